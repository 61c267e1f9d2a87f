' Event handlers for the practice form, covering three features. The first jumps to a chosen time
' of day: it checks or clamps the requested time against the loaded data, restores the minute
' array when 60-up mode is on, runs doMoveTo on a background thread and redraws. The second builds
' the history-analysis window with three tabs and wires the handlers of its panels. The third is
' the board query: clicking a line in boardTypeQuery.RichTextBox2 leads to doShowBoardQuery, which
' uses getdOmOfBTQ and getDtindOfBTQ to choose the data set and then builds the price labels and
' the chart. The board-query handlers assume Button18_Click has already created boardTypeQuery.
Imports datastruc
Imports System.Threading
Imports miscDLL.miscFuncs
Imports miscDLL.coloringFuncs
Imports sDIndicDLL
Imports sDIndicDLL.DIndicDefs
Imports sDIndicDLL.DIndicClass
Imports drawToolDLL
Imports drawToolDLL.ltLine
Imports drawToolDLL.rectangle
Imports drawToolDLL.colorSelForm
Imports drawToolDLL.circle
Imports drawToolDLL.linearRegression
Imports drawToolDLL.baseOscillator
Imports UIComp
Imports NoteDLL
Imports JalnoTro.InputData
Imports System.Threading.Thread
Imports tranRelatedDLL.tranDataStruc
Imports JalnoTro.globalVarsNFuncs
Imports JalnoTro.modifiedNT
Imports selfDefinedK_DLL
Imports tranRelatedDLL
Imports dataAnalysisDLL
Imports fastTranDLL
Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim tInd As Integer
        Dim intTS1, intTS2 As Integer
        Dim txtTS1, txtTS2 As String
        Dim intSeek As Integer
        Dim tmpStr As String
        ' When the pre-check returns True, the handler returns before Timer2 is stopped, so
        ' practice goes on untouched.
        If checkBeforePerformButtonClick() = True Then Exit Sub

        ' Timer2 stays stopped during the seek. It is restarted at the end of the handler, or
        ' early on the non-numeric input path.
        StopTimer(2)
        Try
            ' Only interface modes 0 and 1 check TextBox8. Any other mode only logs, and the seek
            ' then uses whatever timeToSeek already holds.
            If interfaceMode = 0 Or interfaceMode = 1 Then
                If checkTimeSeekFormat(Trim(TextBox8.Text)) = False Then
                    ' In 60-up mode dFVArray holds the tick array, so the valid range comes from
                    ' the backed-up minute array instead.
                    If is60UpMode = True Then
                        intTS1 = CInt(dFVA_bak(0)(0))
                        intTS2 = CInt(dFVA_bak(dFVARealInd_bak)(0))
                    Else
                        intTS1 = CInt(dFVArray(0)(0))
                        intTS2 = CInt(dFVArray(dFVArealInd)(0))
                    End If
                    txtTS1 = Format(CInt(intTS1), "000000")
                    txtTS2 = Format(CInt(intTS2), "000000")
                    ' A numeric time outside the range is clamped to the nearer end after a
                    ' notice. With a range of 100–500, an input of 600 becomes 500 and an input of
                    ' 50 becomes 100. The seek then continues.
                    If IsNumeric(TextBox8.Text) = True Then
                        If CDbl(TextBox8.Text) > intTS2 Then
                            showMsgBox("[移至 " & Trim(TextBox8.Text) & "] 時間超出範圍。" + vbCrLf _
                                       + vbCrLf _
                                       & "本日交易時間為 " & txtTS1 & "~" & txtTS2 & ",  將自動設為 " & txtTS2, MsgBoxStyle.OkOnly, Nothing)
                            TextBox8.Text = txtTS2
                        ElseIf CDbl(TextBox8.Text) < intTS1 Then
                            showMsgBox("[移至 " & Trim(TextBox8.Text) & "] 時間超出範圍。" + vbCrLf _
                                       + vbCrLf _
                                       & "本日交易時間為 " & txtTS1 & "~" & txtTS2 & ",  將自動設為 " & txtTS1, MsgBoxStyle.OkOnly, Nothing)
                            TextBox8.Text = txtTS1
                        End If
                    Else
                        ' Non-numeric text cannot be clamped, so the handler restarts the timer
                        ' and gives up on the seek.
                        showMsgBox("[移至 " & Trim(TextBox8.Text) & "] 時間超出範圍或格式錯誤。" + vbCrLf _
                                   + vbCrLf _
                                   & "本日交易時間為 " & txtTS1 & "~" & txtTS2 & ", 視窗關閉後將自動繼續練習。", MsgBoxStyle.OkOnly, Nothing)
                        TriggerTimer(2)
                        Exit Sub
                    End If
                End If
                timeToSeek = Trim(TextBox8.Text)
            Else
                tmpStr = "Button15_Click: 1"
                sendLogStrToServer(tmpStr, False, False)
            End If
            '### end of 1) get user input, 2) calculate the position of the data to show

            changeOtherControls(False)
            setKchartComp(False, 0, -1)

            startProgressBar("處理中，請稍候...", 10, 5, False, False)
            ' The minute array must be back in dFVArray before ResetGlobal_wo_TickDataArray and
            ' doMoveTo run, so the seek works on minute rows and not on ticks.
            If is60UpMode = True Then
                '下面是把60UP mode dFVArray從原先tick array -> loaded min array
                dFVArray = dFVA_bak
                dFVArealInd = dFVARealInd_bak
                is60UpMode = False
            End If


            tInd = CInt(dFVArray(0)(0))
            intSeek = CInt(timeToSeek)
            If tcbCnt > 0 Then
                If tcbCnt > dFVArealInd Then
                    tInd = CInt(dFVArray(dFVArealInd)(0))
                Else
                    tInd = CInt(dFVArray(tcbCnt - 1)(0))
                End If
            End If
            keepTranData = True
            ResetGlobal_wo_TickDataArray(True, False)


            ' The worker is a background thread, so it will not keep the process alive on exit.
            ' The loop below pumps UI messages while it waits.
            countingDownThd = New Thread(AddressOf doMoveTo)
            countingDownThd.IsBackground = True
            countingDownThd.Start()

            '下面是希望doMoveTo真正開始執行才離開Button15_Click()
            Do Until countingDownThd.Name <> ""
                Application.DoEvents()
            Loop

            ' Any thread Name other than "ok" counts as failure. The handler then exits with
            ' isPracticing False, without re-enabling controls and without retriggering Timer2.
            If countingDownThd.Name <> "ok" Then
                isPracticing = False
                Exit Sub
            End If

            ' This needs tcbCnt to be at least 1 after the move. Index -1 would throw, which the
            ' Catch logs before Timer2 is restarted below.
            TimeToShow = dFVArray(tcbCnt - 1)(0)

            ShowTimeOnly = False
            ShowTimeCnt = 0

            forceDrawAll()
            Call UpdateDailyLabel(TimeToShow, False, True)

            If practiceSpeed >= 60 Then
                is60UpMode = False
            End If


            stopProgressBar(4)
            changeOtherControls(True)
            setKchartComp(True, 0, -1)
            DrawAll(False, -1)
        Catch ex As Exception
            tmpStr = ex.ToString
            sendLogStrToServer(tmpStr, False, False)
        End Try
        ' Every path that reaches the end, including after an exception, sets the one-second
        ' interval and restarts Timer2.
        Timer2.Interval = 1000

        TriggerTimer(2)
    End Sub

    ''' <summary>
    ''' Returns True only when ts is numeric and lies between the first and last timestamps of
    ''' dFVArray, ends included. For example, with rows 100..500, "300" gives True and "600" gives
    ''' False. Non-numeric text, a value out of range and an exception (logged) all give False.
    ''' </summary>
    Private Function checkTimeSeekFormat(ts As String) As Boolean
        Dim li, hii As Integer
        Dim loi As Integer
        Dim tmpStr As String

        Try
            If IsNumeric(ts) = True Then
                loi = CInt(ts)
                hii = dFVArealInd
                ' li starts at 0. In 60-up mode it becomes 1, so the lower bound is taken from row
                ' 1 instead of row 0.
                If is60UpMode = True Then li = 1
                ' hii is capped at the array's upper bound so that dFVArray(hii) cannot go past
                ' the end when dFVArealInd is larger.
                If hii > UBound(dFVArray) Then hii = UBound(dFVArray)

                '耿耿於懷dFVArray(0)(0)為開盤，但別怕試試看就知道啦
                If li > dFVArealInd OrElse loi < dFVArray(li)(0) OrElse loi > dFVArray(hii)(0) Then
                    Return False
                End If
            Else
                Return False
            End If
            Return True
        Catch ex As Exception
            tmpStr = ex.ToString
            sendLogStrToServer(tmpStr, False, False)
        End Try

        Return False
    End Function
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        initBrowser(disBoardUrl) ' Process.Start(url) fails under Mono 6.8 (mono/mono#19836); initBrowser starts the browser/opener
    End Sub

    ''' <summary>
    ''' Builds the analysis window as a TabControl with three tabs. Only swVerType 1 fills the first
    ''' two tabs. The board-query tab is always filled.
    ''' </summary>
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        Dim hii, wii As Integer
        If checkAuthBeforePerformClick() = True Then
            Exit Sub
        End If
        ' When this check returns True the handler stops, and no new window is built.
        If checkFormExistNChangeState(dataAnalysisForm, False) = True Then Exit Sub

        ' hii takes the form width and wii takes the height, each capped at a fixed size. A width
        ' of 1200 gives 950 because 1150 > 950. A width of 980 stays 980 because 930 is not
        ' greater than 950.
        hii = Me.Width
        wii = Me.Height
        If hii - 50 > 950 Then hii = 950
        If wii - 50 > 600 Then wii = 600

        If swVerType = 1 Then
            'mini版不載入形態分析模組！！！
            data_analysis = New DataAnalysis(hii, wii)
            pattern_search = New dataAnalysisDLL.PatternSearch(combo1items, combo2items, decDir)
        End If
        boardTypeQuery = New 盤勢查詢()

        dataAnalysisForm = New miscfuncsDLL.baseSimpleFormClass(hii, wii, "歷史資料分析模組")
        dataAnalysisForm.MaximizeBox = True
        dataAnalysisForm.MinimizeBox = True

        Dim tc As New TabControl
        tc.Name = "tc"
        dataAnalysisForm.Controls.Add(tc)
        tc.Dock = DockStyle.Fill


        Dim li As Integer
        Dim tpName() As String = {"資料統計分析", "形態搜尋分析", "盤勢查詢"}
        Dim tp(UBound(tpName)) As TabPage
        For li = 0 To UBound(tpName)
            tp(li) = New TabPage
            tp(li).Text = tpName(li)
            tp(li).Margin = New Padding(0)
            tp(li).Padding = New Padding(0)
            tc.TabPages.Add(tp(li))
            tp(li).Size = New Size(hii, wii)
            tc.TabPages(li).Size = New Size(hii, wii)

            '從original code抄回來
            tc.TabPages(li).Margin = New Padding(0)
            tc.TabPages(li).Padding = New Padding(0)
            If li = 0 Then
                If swVerType = 1 Then
                    tc.TabPages(li).Controls.Add(data_analysis.bPanel)
                    '下一行非常重要，不加則bPanel無法填滿tc
                    data_analysis.bPanel.Dock = DockStyle.Fill
                End If
            ElseIf li = 1 Then
                If swVerType = 1 Then
                    tc.TabPages(li).Controls.Add(pattern_search.bPanel)
                    '下一行非常重要，不加則bPanel無法填滿tc
                    pattern_search.bPanel.Dock = DockStyle.Fill
                    '以下避免重覆加入event handler
                    RemoveHandler pattern_search.Button2.Click, AddressOf ps_exec
                    RemoveHandler pattern_search.Button1.Click, AddressOf PS_Button1_Click
                    RemoveHandler pattern_search.Button3.Click, AddressOf PS_Button3_Click
                    RemoveHandler pattern_search.RichTextBox1.MouseClick, AddressOf ps_rt_mouseclick
                    RemoveHandler pattern_search.bPanel.SizeChanged, AddressOf ps_bPanel_SizeChanged
                    RemoveHandler pattern_search.PictureBox2.MouseClick, AddressOf pbx2_MouseClick
                    RemoveHandler pattern_search.Button7.Click, AddressOf ps_Button7_Click


                    AddHandler pattern_search.Button2.Click, AddressOf ps_exec
                    AddHandler pattern_search.Button1.Click, AddressOf PS_Button1_Click
                    AddHandler pattern_search.Button3.Click, AddressOf PS_Button3_Click
                    AddHandler pattern_search.RichTextBox1.MouseClick, AddressOf ps_rt_mouseclick
                    AddHandler pattern_search.bPanel.SizeChanged, AddressOf ps_bPanel_SizeChanged
                    AddHandler pattern_search.PictureBox2.MouseClick, AddressOf pbx2_MouseClick
                    AddHandler pattern_search.Button7.Click, AddressOf ps_Button7_Click

                    pskc = New KChart(pattern_search.Panel2,
                                              pattern_search.Panel2.Width,
                                              pattern_search.Panel2.Height, kcLayout(0))

                    ' The KChart's own scroll, wheel and key handlers are detached and replaced
                    ' with this form's versions. Its picture boxes lose double-click handling and
                    ' gain a single-click handler.
                    RemoveHandler pskc.hScroll.Scroll, AddressOf pskc.hscroll_scroll2
                    RemoveHandler pskc.hScroll.Scroll, AddressOf pskcHScroll
                    AddHandler pskc.hScroll.Scroll, AddressOf pskcHScroll
                    RemoveHandler pskc.basePanel.MouseWheel, AddressOf pskc.panel_mousewheel
                    RemoveHandler pskc.basePanel.KeyDown, AddressOf pskc.panel_keydown
                    AddHandler pskc.basePanel.MouseWheel, AddressOf pskc_mousewheel
                    AddHandler pskc.basePanel.KeyDown, AddressOf pskc_keydown
                    For li1 As Integer = 0 To UBound(pskc.pbx)
                        RemoveHandler pskc.pbx(li1).MouseDoubleClick, AddressOf pskc.pbx_MouseDoubleClick
                        AddHandler pskc.pbx(li1).MouseClick, AddressOf pskcMouseClick
                    Next
                    pskc.typeSelectBtn(0).Enabled = False
                    pskc.typeSelectBtn(1).Enabled = False
                    ' One small scroll step moves by pskc.KGap.
                    pskc.hScroll.SmallChange = pskc.KGap
                End If
            ElseIf li = 2 Then
                tc.TabPages(li).Controls.Add(boardTypeQuery.bPanel)
                '下一行非常重要，不加則bPanel無法填滿tc
                boardTypeQuery.bPanel.Dock = DockStyle.Fill
                With boardTypeQuery
                    ' All nine radio buttons share RB_closing_CheckedChanged.
                    RemoveHandler .RB_closing.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    RemoveHandler .RB_latest.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    RemoveHandler .RB_today.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    RemoveHandler .RB_up.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    RemoveHandler .RB_down.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    RemoveHandler .RB_even.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    RemoveHandler .RB_killLong.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    RemoveHandler .RB_killShort.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    RemoveHandler .RB_date.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    AddHandler .RB_closing.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    AddHandler .RB_latest.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    AddHandler .RB_today.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    AddHandler .RB_up.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    AddHandler .RB_down.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    AddHandler .RB_even.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    AddHandler .RB_killLong.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    AddHandler .RB_killShort.CheckedChanged, AddressOf RB_closing_CheckedChanged
                    AddHandler .RB_date.CheckedChanged, AddressOf RB_closing_CheckedChanged

                    AddHandler .RichTextBox2.Click, AddressOf BTQ_RTB_Clicked

                End With
            End If
        Next


        ' Other versions open directly on the board-query tab. SelectedIndex is set before the
        ' handler is attached, so this first selection shows no warning. Version 1 gets no tab
        ' warning at all.
        If swVerType <> 1 Then
            tc.SelectedIndex = 2
            AddHandler tc.SelectedIndexChanged, AddressOf tc_TabIndexChanged
        Else
            RemoveHandler tc.SelectedIndexChanged, AddressOf tc_TabIndexChanged
        End If

        dataAnalysisForm.Show()

        ' dAFClosed is attached only after the window is shown.
        AddHandler dataAnalysisForm.FormClosed, AddressOf dAFClosed

    End Sub

    Private Sub tc_TabIndexChanged(sender As Object, e As EventArgs)
        Dim tc As TabControl
        Dim tpName() As String = {"資料統計", "形態搜尋"}
        Dim diffTypeName As String = ""

        tc = CType(sender, TabControl)
        ' Shows a notice only for versions 0 and 2, and only when tab 0 or tab 1 is selected.
        ' Index 2 is outside tpName, so selecting the board-query tab shows nothing.
        If (swVerType = 0 OrElse swVerType = 2) AndAlso tc.SelectedIndex >= 0 AndAlso tc.SelectedIndex <= UBound(tpName) Then
            diffTypeName = tpName(tc.SelectedIndex)
            showMsgBox("基本版不支援" & diffTypeName & "分析", MsgBoxStyle.OkOnly, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Shows one day's (or, in month mode, one month's) board information from the row matching
    ''' tdaystr. It builds a row of labels with the previous close, OHLC, volume, amplitude, change
    ''' and board type, then loads the day chart into Panel5.
    ''' </summary>
    Private Sub doShowBoardQuery(ByVal tdaystr As String)
        Dim li, pm, dOm As Integer
        Dim lastdayClose As Single
        Dim diOfDTI() As Object
        Dim diOfDTIT As Object = Nothing
        Dim diOfDTI_Row As Integer
        Dim str() As String
        Dim lbl() As Windows.Forms.Label
        Dim btInd, btStr As String
        Dim pan0 As Panel
        Dim isNewLbl As Boolean

        pan0 = Nothing

        dOm = getDtindOfBTQ()
        pm = getdOmOfBTQ()
        Using tc As New TCPCliDLL.TCPCli(-1)
            lastdayClose = getDayCloseByDatetypeNDate(tc, dOm, getDateByOffset(tdaystr, 1))
        End Using
        ' A previous close of 0 ends the query silently, before any label or chart changes.
        If lastdayClose = 0 Then Exit Sub


        checkDayInfoExist(dOm, Nothing)
        If pm = 0 Then
            diOfDTI = DayInfo(dOm)
        Else
            diOfDTI = MonInfo(dOm)
        End If
        ' InStr returns a position above 0 on a match. In month mode the row's full key replaces
        ' tdaystr so the chart loads by that key.
        For diOfDTI_Row = 0 To UBound(diOfDTI)
            If InStr(diOfDTI(diOfDTI_Row)(0), tdaystr) Then
                If pm = 1 Then
                    tdaystr = diOfDTI(diOfDTI_Row)(0)
                End If
                Exit For
            End If
        Next
        ' When nothing matches, the For loop leaves the row index at UBound+1, which equals
        ' Length.
        If diOfDTI_Row = diOfDTI.Length Then
            MsgBox("Can't find " & tdaystr)
            Exit Sub
        End If
        diOfDTIT = diOfDTI(diOfDTI_Row)

        ' The labels alternate caption and value. The values sit at indexes 1, 3, 5, 7 (open,
        ' high, low, close), 9, 11 and 13 (change), and index 15 holds the board type. For
        ' example, a close of 98.5 against a previous close of 100 gives the change "-1.50".
        str = {"昨收：" & lastdayClose & ", 開盤：", diOfDTIT(3).trim, ", 最高：", diOfDTIT(4).trim, ", 最低：", diOfDTIT(5).trim _
                        , ", 收盤：", diOfDTIT(6).trim, "總量：", diOfDTIT(7).trim, ", 震幅：", diOfDTIT(1).trim _
                        , ", 漲跌：", Format(diOfDTIT(6) - lastdayClose, "0.00"), ", 盤勢：", ""}
        ReDim lbl(UBound(str))
        For li = 0 To UBound(str)
            lbl(li) = New Windows.Forms.Label
            lbl(li).Name = "lbl" & li
            lbl(li).AutoSize = True
            lbl(li).Text = str(li)
            lbl(li).Padding = New Padding(0)
            lbl(li).Margin = New Padding(0)
        Next

        ' Prices are compared with their decimals: a close of 100.4 against a previous close of
        ' 100.2 shows red.
        For li = 1 To 7 Step 2
            If CSng(str(li)) > lastdayClose Then
                lbl(li).ForeColor = Color.Red
            ElseIf CSng(str(li)) < lastdayClose Then
                lbl(li).ForeColor = Color.Green
            End If
        Next
        ' Label 13, the change, takes the same red or green as the close, judged against the
        ' previous close.
        If CSng(str(7)) > lastdayClose Then
            lbl(13).ForeColor = Color.Red
        ElseIf CSng(str(7)) < lastdayClose Then
            lbl(13).ForeColor = Color.Green
        End If

        btInd = getTypeStrFromTypeInd(getInfoType(pm, dOm, diOfDTI_Row, Nothing))
        btStr = btInd
        lbl(UBound(lbl)).Text = btStr

        With boardTypeQuery
            ' The labels are added to Panel1 only the first time. Later queries find the existing
            ' labels by name, copy the text across and reset the colour, so only red or green
            ' carries over.
            isNewLbl = .Panel1.Controls("lbl0") Is Nothing
            If isNewLbl Then
                ' The first query creates the display object. Later ones reuse sdpr: they empty
                ' its kc.tFVArray and reload it into the existing bPanel_0.
                .sdpr = New 顯示盤勢(.Panel5.Width, .Panel5.Height, tdaystr, pm, dOm, tdaystr _
                        , lbl, mainForm.PanelInfo)
            Else
                pan0 = .Panel5.Controls("bPanel_0")
                With .sdpr
                    .kc.dTind = dOm
                    .pracmode = pm
                    .charttype = ""
                    .kc.tFVArray = {}
                    .setNLoad(tdaystr, pan0)
                End With
            End If

            Dim cx0, cx, cy As Integer
            ' The labels start 40 px to the right of RB_killShort at y 15. Each label moves x on
            ' by its width minus 5, so neighbours overlap slightly.
            cx0 = .RB_killShort.Location.X + .RB_killShort.Width + 40
            cx = cx0
            cy = 15

            Dim lbl1, firstLbl As Label
            firstLbl = CType(.Panel1.Controls("lbl0"), Label)
            For li = 0 To UBound(lbl)
                If isNewLbl Then
                    lbl1 = lbl(li)
                    If li = 0 Then firstLbl = lbl1
                    .Panel1.Controls.Add(lbl1)
                Else
                    lbl1 = CType(.Panel1.Controls("lbl" & li), Label)
                    lbl1.Text = lbl(li).Text.Trim
                    lbl1.ResetForeColor()
                    If lbl(li).ForeColor = Color.Red OrElse lbl(li).ForeColor = Color.Green Then lbl1.ForeColor = lbl(li).ForeColor
                End If
                lbl1.Font = New Font("新細明體", 10)
                lbl1.TextAlign = ContentAlignment.MiddleLeft
                With lbl1
                    ' Label 8, the volume caption, starts a second row two label heights below the
                    ' first label.
                    If li = 8 Then
                        cx = cx0
                        cy = firstLbl.Location.Y + firstLbl.Height * 2
                    End If
                    .Location = New Point(cx, cy)
                    .BringToFront()
                    cx = cx + (lbl1.Width - 5)
                End With
            Next

            If isNewLbl Then
                ' On the first query the chart panel bPanel_0 moves from sdpr.bbPanel into Panel5
                ' and is docked to fill it.
                pan0 = .sdpr.bbPanel.Controls("bPanel_0")
                .Panel5.Controls.Add(pan0)
                pan0.Dock = DockStyle.Fill
            Else
                pan0 = .Panel5.Controls("bPanel_0")
            End If
            pan0.BringToFront()

            With .sdpr.kc
                .resize(Nothing)
                .DrawAll(False, Nothing)
            End With
        End With
    End Sub

    ''' <summary>
    ''' Loads the board query for the clicked line of the RichTextBox, showing a progress panel over
    ''' bPanel while doShowBoardQuery runs on the UI thread.
    ''' </summary>
    Private Sub BTQ_RTB_Clicked(sender As Object, e As System.EventArgs)
        Dim pgp As miscDLL.progressPanel
        Dim rt As RichTextBox
        Dim firstChar, lineNumber As Integer
        Dim firstCharPos As Point
        Dim curLine As String

        pgp = CType(boardTypeQuery.bPanel.Controls("tempPB"), miscDLL.progressPanel)
        ' A visible progress panel means a load is still running, so the click is ignored to avoid
        ' re-entry.
        If Not pgp Is Nothing Then
            If pgp.Visible = True Then
                Exit Sub
            End If
        End If

        rt = CType(sender, RichTextBox)
        With rt
            firstChar = rt.GetFirstCharIndexOfCurrentLine()
            firstCharPos = rt.GetPositionFromCharIndex(firstChar)

            curLine = rt.Text.Substring(firstChar)
            ' A line with no line feed after it, such as a last line without a trailing newline,
            ' is ignored.
            If curLine.IndexOf(vbLf) = -1 Then
                Exit Sub
            Else
                lineNumber = .GetLineFromCharIndex(firstChar)
            End If
            handleCurLine(rt, lineNumber, False)

            If pgp Is Nothing Then
                newProgressPanel(pgp, "載入中，請稍候 ...")

            Else
                pgp.updateLblText("載入中，請稍候 ...", 10, True, 2)
            End If
            With boardTypeQuery
                .bPanel.Controls.Add(pgp)
                pgp.Location = New Point(.bPanel.Width / 2 - pgp.Width / 2, .bPanel.Height / 2 - pgp.Height / 2)
                setForeColorWhenBackColorTooDark(pgp, True)
                pgp.BringToFront()
                pgp.Visible = True
                .bPanel.Update()
            End With

            Try
                ' Slashes are removed from the line text, so "12/34" becomes "1234" before the
                ' lookup.
                doShowBoardQuery(rt.Lines(lineNumber).Replace("/", "").Trim())
            Catch ex As Exception
                sendLogStrToServer(ex.ToString, False, False)
            Finally
#Disable Warning
                pgp.stopProgressBar()
#Enable Warning
                pgp.Visible = False
                ' The panel is handed back to PanelChart. The next click then finds no "tempPB" in
                ' bPanel and makes a new panel through newProgressPanel.
                boardTypeQuery.bPanel.Controls.Remove(pgp)    '很重要
                PanelChart.Controls.Add(pgp)
            End Try
        End With
    End Sub


    ''' <summary>
    ''' Returns 1 only when the base text is exactly "以月為單位", and 0 otherwise. doShowBoardQuery uses
    ''' this to choose MonInfo over DayInfo.
    ''' </summary>
    Private Function getdOmOfBTQ() As Integer
        If boardTypeQuery.base.Text = "以月為單位" Then
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns the index of the product text in combo1items. With no match, the For counter ends at
    ''' UBound+1, which is returned; the initial -1 is overwritten by the loop.
    ''' </summary>
    Private Function getDtindOfBTQ() As Integer
        Dim dti As Integer = -1

        With boardTypeQuery
            For dti = 0 To UBound(combo1items)
                If combo1items(dti) = .product.Text Then
                    Exit For
                End If
            Next
        End With

        Return dti
    End Function

End Class
