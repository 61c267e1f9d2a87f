' Shows the result of one practice session: a K-line chart on the left, and an info panel on the
' right with the trade list, the day's statistics and the profit figures. The constructor splits
' the colon-separated mode:date:type:practice-day:market-type string, lays out both panels, sets
' up the chart and fills the day's price labels. The Load handler then parses the stored practice
' text for that date into trade records and notes, and lists the trades. Clicking a trade line
' positions the chart at that record. On close, or through the send button, the session is
' serialized together with its "gain:" line, which is the same format the loader parses.
Option Explicit On

Imports miscDLL

Public Class 單次練習成果2 : Inherits baseKChartFormClass

    ''' <summary>
    ''' When this is set and the window title contains "回測結果", clicking a trade line also moves this
    ''' object's cross marker to that line.
    ''' </summary>
    Public glrc As 損益記錄 = Nothing
    ''' <summary>
    ''' pInfo must be a SplitContainer and Panel2 must be one too, because addcomponents casts both.
    ''' tData, when given, replaces pracHis(prachistind) as the text source.
    ''' </summary>
    Public Sub New(ByRef kct As KChart, ByVal wid As Integer, ByVal hei As Integer,
                   ByRef pInfo As Control, ByVal p2bc As Color,
                   ByVal pm_date_dT_pracday_typeMode As String,
                   Optional ByVal prachistind As Integer = -1,
                   Optional ByRef tData As String = Nothing,
                   Optional ByVal titlestr As String = "單次練習成果",
                   Optional ByVal noUpperInfo As Boolean = False)
        MyBase.New(wid, hei, titlestr)
        Try
            Me.ShowIcon = True
            Me.Icon = My.Resources.profile_pic_50x50
            AddHandler Me.Load, AddressOf Me.單次練習成果表單_Load
            AddHandler FormClosing, AddressOf 單次練習成果_FormClosing

            If kct IsNot Nothing Then
                charttype = kct.chartType
                dtind = kct.dTind
                kc = kct
                Panel1 = kct.basePanel
            End If
            Dim bbPwid As Integer = bbPanel.Width
            Dim bbPhei As Integer = bbPanel.Height

            ' At least five fields are expected. Fewer raise an index error, which the Catch below
            ' only logs, leaving the form half built.
            Dim tarr() As String = Split(pm_date_dT_pracday_typeMode, ":")
            Dim pracmodeArr() As String = {"當沖", "波段"}
            Dim manualsetWid As Integer = 13
            Dim bbPanelHei As Integer = bbPanel.Height
            ' Panel1 gets 85% of the width. For an 800×600 bbPanel it is 680 wide, and its height
            ' starts at the full 600.
            Dim panel1Wid As Single = bbPwid * 8.5 / 10
            Dim panel1BottomPos As Single = bbPanelHei

            pracmode = Trim(tarr(0))
            tDateStr = Trim(tarr(1)).Replace("/", "")
            Dim tdttype = Trim(tarr(2))
            ' A leading "r" is dropped and only the next single character is kept, so "r3" becomes
            ' "3".
            If tdttype(0) = "r" Then
                tdttype = tdttype(1)
            End If
            practiceday = Trim(tarr(3)).Replace("/", "")
            tpMode = Trim(tarr(4))
            If noUpperInfo = False Then
                Dim pmlabel As New Label
                bbPanel.Controls.Add(pmlabel)
                pmlabel.Location = New Point(10, manualsetWid)
                pmlabel.Size = New Size(356, 19)
                pmlabel.Font = New Font("新細明體", 10)
                pmlabel.Text = "盤型：" & tpMode
                Dim btn = New Button()
                bbPanel.Controls.Add(btn)
                btn.Text = "傳送此記錄"
                btn.Padding = New Padding(0)
                btn.Margin = New Padding(0)
                btn.Font = New Font("新細明體", 9)
                btn.AutoSize = True
                btn.Location = New Point(bbPwid - btn.Width - 10, manualsetWid - 4)
                AddHandler btn.Click, AddressOf Button1_Click

                checkbox2.Font = New Font("新細明體", 10)
                bbPanel.Controls.Add(checkbox2)
                checkbox2.AutoSize = True
                checkbox2.Text = "關閉視窗自動儲存修改"
                checkbox2.Checked = True
                bbPanel.Controls.Add(checkbox2)
                checkbox2.Location = New Point(btn.Location.X - checkbox2.Width - 5, manualsetWid)
                ' The upper row takes 13 + 19 + 10 = 42 pixels, so with a height of 600 Panel1
                ' becomes 558 high and sits at y = 42.
                panel1BottomPos -= pmlabel.Location.Y + pmlabel.Height + 10
            End If
            bbPanel.Controls.Add(Panel1)
            bbPanel.Controls.Add(Panel2)

            Panel1.Size = New Size(panel1Wid, panel1BottomPos)
            Panel1.Location = New Point(2, bbPanelHei - panel1BottomPos)
            ' Panel2 fills what is left to the right. With the numbers above it is 800 - 2 - 680 -
            ' 5 = 113 wide, at x = 684.
            Panel2.Size = New Size(bbPwid - Panel1.Location.X - Panel1.Width - 5, panel1BottomPos)
            Panel2.BackColor = p2bc
            Panel2.BorderStyle = BorderStyle.FixedSingle
            Panel2.Location = New Point(Panel1.Location.X + Panel1.Width + 2, Panel1.Location.Y)
            Panel2.Name = "PanelInfo"
            addcomponents(pInfo, Panel2)

            tfont = globalVars.sdprFont
            If tData IsNot Nothing Then
                transData = tData
            End If
            ' A phind of -1 combined with a non-null transData marks a record opened from outside
            ' the history, and closing such a window writes nothing back.
            phind = prachistind

            If Me.Text = "單次練習成果" Then
                ' pracmode is used as an index into pracmodeArr, so the first field must be "0" or
                ' "1". The title is only extended while it still has its default text.
                Me.Text = Me.Text & ": " & pracmodeArr(pracmode) &
                        "單@" & tDateStr & ", 練習於 " & practiceday
            End If
            Dim startDate = ""
            ' In 波段 mode the chart starts one offset before the previous closing day. An empty
            ' result aborts construction after the message box.
            If pracmode = 1 Then
                startDate = getDateByOffset(getPrevTXClosingDay(tDateStr), -1)
                If startDate = "" Then
                    showMsgBox("Err@單次練習成果#New", MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If
            End If
            ' dtind comes from the type field here, overriding the value copied from kct, before
            ' setKChart builds the chart with it.
            dtind = Val(tdttype)
            setKChart(kc, Panel1, startDate)
            Dim prevday As Single
            ' For a 日 chart the day's values come from the bar at tFVArealInd, and the previous
            ' close is column 5 of the bar before kcbaseInd.
            If charttype = "日" Then
                With kc
                    Dim tempvar = .tFVArray(.tFVArealInd)
                    tdayinfo(0) = tempvar(2) 'open
                    tdayinfo(1) = tempvar(3) 'high
                    tdayinfo(2) = tempvar(4) 'low
                    tdayinfo(3) = tempvar(5) 'close
                    tdayinfo(4) = tempvar(6) 'volume
                    ' Slot 6 holds the day's range, high minus low, shown as 振幅.
                    tdayinfo(6) = tdayinfo(1) - tdayinfo(2)
                    prevday = .tFVArray(.kcbaseInd - 1)(5)
                End With
            Else
                ' With no earlier bar loaded, the previous close is looked up for the date one
                ' offset from kc.txdatestr. Otherwise column 4 of the preceding bar is used.
                If kc.kcbaseInd = 0 Then
                    Dim dtstr = getDateByOffset(kc.txdatestr, 1)
                    prevday = getDayCloseByDatetypeNDate(kc.ktcpc, dtind, dtstr)
                Else
                    prevday = kc.tFVArray(kc.kcbaseInd - 1)(4)
                End If
            End If

            ' The same numeric type value also serves as the decimal count for the price format.
            Dim pricedotnum As Integer = Val(tdttype)
            Dim isFutureStock As Integer = 0
            Dim formatstr As String = getpricepattern(pricedotnum, isFutureStock)

            Dim pc1 As Panel = Panel2.Panel2
            pc1.Controls("dTLabel").Text = miscFuncs.combo1items(Val(tdttype)) & "(" & miscFuncs.ind2dT(Val(tdttype)) & ")"
            pc1.Controls("dateLabel").Text = getDateStrWSlashByNumStr(tDateStr)
            pc1.Controls("dayopenLabel").Text = Format(tdayinfo(0), formatstr)
            pc1.Controls("dayhighLabel").Text = Format(tdayinfo(1), formatstr)
            pc1.Controls("daylowLabel").Text = Format(tdayinfo(2), formatstr)
            pc1.Controls("daycloseLabel").Text = Format(tdayinfo(3), formatstr)
            pc1.Controls("dayvolumeLabel").Text = Format(tdayinfo(4), formatstr)
            ' Change is close minus previous close. For example, a close of 103 after 100 shows 3.
            pc1.Controls("daydiffLabel").Text = Format((tdayinfo(3) - prevday), formatstr)
            pc1.Controls("dayMMLabel").Text = Format(tdayinfo(6), formatstr)
            checkBright(Panel1, Panel2)
            Dim tfcolor As Pen = Nothing, tfbrush As Brush = Nothing
            ' getPenBrush receives previous close minus price, so 100 - 103 = -3 for a close of
            ' 103. The change label reuses the close colour because both have the same sign.
            getPenBrush(0, 0, pc1, tfcolor, tfbrush, prevday - tdayinfo(0))
            pc1.Controls("dayopenLabel").ForeColor = tfcolor.Color
            getPenBrush(0, 0, pc1, tfcolor, tfbrush, prevday - tdayinfo(1))
            pc1.Controls("dayhighLabel").ForeColor = tfcolor.Color
            getPenBrush(0, 0, pc1, tfcolor, tfbrush, prevday - tdayinfo(2))
            pc1.Controls("daylowLabel").ForeColor = tfcolor.Color
            getPenBrush(0, 0, pc1, tfcolor, tfbrush, prevday - tdayinfo(3))
            pc1.Controls("daycloseLabel").ForeColor = tfcolor.Color
            pc1.Controls("daydiffLabel").ForeColor = tfcolor.Color

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    Private Sub 單次練習成果表單_Load(sender As Object, e As EventArgs)
        ' This must run after the constructor has built the labels and RichTextBox1, which the
        ' loader fills. kc.notes is made non-null before drawing.
        loadTransDataByDate(tDateStr, kc, phind) '載入該天數據: kc.tda -> tda.txdata()
        If kc.notes Is Nothing Then kc.notes = New Note() {}
        kc.DrawAll(0, Nothing)
    End Sub
    ''' <summary>
    ''' Copies the orientation and splitter width of the template container, then builds the trade
    ''' list (top) and the caption/value label grid (bottom) into the destination.
    ''' </summary>
    Private Sub addcomponents(ByRef ctrlsrc As Control, ByRef ctrldst As Control)
        Dim wDiff As Single = ctrldst.Width / ctrlsrc.Width
        Dim hDiff As Single = ctrldst.Height / ctrlsrc.Height
        If wDiff < 1 Then wDiff += wDiff / 20
        If hDiff < 1 Then hDiff += hDiff / 20
        Dim pInf As SplitContainer = CType(ctrlsrc, SplitContainer)
        Dim sc2 As SplitContainer = CType(ctrldst, SplitContainer)
        sc2.Orientation = pInf.Orientation
        sc2.SplitterWidth = pInf.SplitterWidth
        Dim cbx1 As New CheckBox With {.Name = "CheckBox1", .Text = "顯示全部", .Checked = True, .Location = New Point(2, 2)}
        ' Lines don't wrap: a clicked line's number is its record's index.
        Dim rTB1 As New RichTextBox With {.Name = "RichTextBox1", .Width = sc2.Panel1.Size.Width - 5, .ReadOnly = True, .WordWrap = False, .Location = New Point(2, cbx1.Location.Y + cbx1.Height + 2)}
        sc2.Panel1.Controls.Add(cbx1)
        sc2.Panel1.Controls.Add(rTB1)

        rTB1.Height = Me.Height / 2.5
        ' The splitter is placed 5 pixels below the trade list, so the list alone fills the upper
        ' pane.
        sc2.SplitterDistance = sc2.Panel1.Controls("RichTextBox1").Location.Y + sc2.Panel1.Controls("RichTextBox1").Height + 5
        AddHandler cbx1.CheckedChanged, AddressOf CheckBox1_CheckedChanged
        AddHandler rTB1.Click, AddressOf RichTextBox1_Click
        Dim labelName() As String = {"類別", "日期",
                                   "開盤", "最高", "最低", "成交", "總量", "漲跌", "振幅", "已成交口數", "已實現損益", "未平倉口數", "未實現損益"}
        Dim label1(UBound(labelName)) As Object, label2(UBound(labelName)) As Object
        Dim labelcNames() As String = {"dtLabel", "dateLabel",
                                   "dayopenLabel", "dayhighLabel", "daylowLabel", "daycloseLabel", "dayvolumeLabel", "daydiffLabel", "dayMMLabel", "transLabel", "gain1Label", "unclosedtransLabel", "gain2Label"}

        ' The available height is split into 13 + 5 = 18 rows. The layout below uses 9 single rows
        ' plus 4 double rows, which is 17 rows, so it fits.
        ' Size, not Width/Height: Mono's SplitterPanel reports 0 for those until the form is shown.
        Dim lineGap As Integer = Math.Floor(sc2.Panel2.Size.Height / (labelName.Length + 5))
        For Li = 0 To UBound(labelName)
            label1(Li) = New Label
            label2(Li) = New Label
            label1(Li).margin = New Padding(0)
            label2(Li).margin = New Padding(0)
            label1(Li).padding = New Padding(0)
            label2(Li).padding = New Padding(0)
            label1(Li).autosize = True
            label2(Li).autosize = True
            sc2.Panel2.Controls.Add(label1(Li))
            sc2.Panel2.Controls.Add(label2(Li))
            label2(Li).name = labelcNames(Li)
            label1(Li).text = labelName(Li) & ": "
            ' Rows 0–8 put the value beside its caption. Rows 9–12 put the value on the row below.
            ' With lineGap 20, caption 8 sits at y = 165, caption 9 at 185 with its value at 205,
            ' and caption 10 at 225.
            If Li <= 8 Then
                If Li = 0 Then
                    label1(Li).location = New Point(2, 5)
                Else
                    label1(Li).location = New Point(2, label1(Li - 1).location.y + lineGap)
                End If
                label2(Li).location = New Point(label1(Li).location.x + label1(Li).width + 2, label1(Li).location.y)
            Else
                label1(Li).location = New Point(2, label2(Li - 1).location.y + lineGap)
                label2(Li).location = New Point(label1(Li).location.x, lineGap + label1(Li).location.y)
            End If
        Next
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs)
        ' Events fired during construction are ignored until isFormCreated is set. After that,
        ' toggling only flips isshowAllRecord and redraws.
        If isFormCreated Then
            If sender.checked Then
                kc.isshowAllRecord = True
            Else
                kc.isshowAllRecord = False
            End If
            kc.DrawAll(True, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' The clicked line's number is used directly as the index into kc.DayLongShortRecord, matching
    ''' the order in which the loader appended the lines.
    ''' </summary>
    Private Sub RichTextBox1_Click(sender As Object, e As EventArgs)
        Dim thisRtB As RichTextBox = CType(sender, RichTextBox)
        If thisRtB.Text <> "" Then
            kc.ShowRecordMode = True
            Dim recordInd As String = thisRtB.Name

            Dim backc = thisRtB.BackColor
            Dim txtStartPos As Integer = thisRtB.GetFirstCharIndexOfCurrentLine
            ' txtLen is the offset of the line's newline. The empty line after the last trade has
            ' none, so clicks there do nothing.
            Dim txtLen = thisRtB.Text.Substring(txtStartPos).IndexOf(vbLf)

            If txtLen <> -1 Then
                Dim ln = thisRtB.GetLineFromCharIndex(txtStartPos)
                handleCurLine(thisRtB, ln, False)

                Dim curstr() As String = Split(thisRtB.Text.Substring(txtStartPos, txtLen), "@")
                kc.singleRecord = kc.DayLongShortRecord(ln)
                ' The box built in addcomponents is named "RichTextBox1", which is not numeric, so
                ' clicks on it take the date path and always show the wait label.
                Dim rBtnIsDate As Boolean = Not IsNumeric(recordInd)
                Dim isOutsideNowRange As Boolean = False
                If Not rBtnIsDate Then
                    Dim tmpdt1 As Date = Date.Parse(getDateStrWSlashByNumStr(Mid(kc.singleRecord(0), 1, InStr(kc.singleRecord(0), "@") - 1)))
                    Dim tmpdt0 As Date = Date.Parse(getDateStrWSlashByNumStr(Mid(kc.DayLongShortRecord(CInt(recordInd))(0), 1, InStr(kc.DayLongShortRecord(CInt(recordInd))(0), "@") - 1)))
                    ' The record's date is compared with the date of the record named by
                    ' recordInd. The search is flagged when they are more than 1 day apart for
                    ' numeric chart types, or more than 60 days for other types.
                    If (IsNumeric(kc.chartType) AndAlso Math.Abs((tmpdt1 - tmpdt0).Days) > 1) OrElse
                        (Not IsNumeric(kc.chartType) AndAlso Math.Abs((tmpdt1 - tmpdt0).Days) > 60) Then '當沖跨日>1天, 波段跨日>60天
                        isOutsideNowRange = True
                    End If
                End If

                Dim waitlabel1 As Label = Nothing
                If rBtnIsDate OrElse isOutsideNowRange Then
                    waitlabel1 = New Label
                    With waitlabel1
                        .Text = "搜尋中，請稍候..."
                        .Size = New Size(240, 100)
                        .TextAlign = ContentAlignment.MiddleCenter
                        .Font = New Font("Arial", 11)
                        kc.basePanel.Controls.Add(waitlabel1)
                        .BringToFront()
                        .Visible = True
                        .Location = New Point(kc.basePanel.Width / 2 - .Width / 2, kc.basePanel.Height / 2 - .Height)
                        miscFuncs.setForeColorWhenBackColorTooDark(waitlabel1, True)
                        kc.basePanel.Update()

                    End With
                End If
                ' The wait label is painted with Update before this possibly long search and
                ' removed right after it, whatever the result.
                Dim isValid As Boolean = setHScrollValueFromKbarIndex(kc.singleRecord(0), kc)
                If rBtnIsDate OrElse isOutsideNowRange Then
                    kc.basePanel.Controls.Remove(waitlabel1)
                    waitlabel1.Dispose()
                End If
                ' Only a found record changes txdatestr to the date part before "@" and resets the
                ' indicators for chart 0. The arrow is redrawn either way.
                If isValid Then
                    kc.txdatestr = Mid(kc.singleRecord(0), 1, InStr(kc.singleRecord(0), "@") - 1)
                    clrobjDataNrslvtsByKci(kc, 0)
                    iniSdindicWhenLoad(-1, 0, 1, kc)

                End If
                kc.DrawAll(1, Nothing) '畫箭頭
                If glrc IsNot Nothing AndAlso InStr(Me.Text, "回測結果") <> 0 Then
                    glrc.setCrossPosNdraw(ln)
                End If
            End If
        End If
    End Sub
    Private Sub loadTransDataByDate(tardate As String, ByRef kc As KChart, phind As Integer)
        Dim tstrline As String, tarr() As String

        Dim foundData As Boolean = False
        Dim tsection As Integer = 0,
            colAry() As String,
            ln As Integer

        Dim nScript As String = ""
        Dim holdstr As String = ""
        Dim tnote() As Note = {}
        Dim tarr2() As String = {}
        ' The source is the passed-in text when present, otherwise the history entry phind, which
        ' must then be a valid index.
        If transData Is Nothing Then
            tarr2 = Split(pracHis(phind), vbCrLf)
        Else
            tarr2 = Split(transData, vbCrLf)
        End If
        For pl = 0 To UBound(tarr2)
            tstrline = Trim(tarr2(pl))
            If Not foundData Then '找到正確的行數 查到正確日期
                ' A block starts at the first line containing both the target date and "]". Lines
                ' before that are skipped.
                If InStr(tstrline, tardate) <> 0 AndAlso InStr(tstrline, "]") <> 0 Then
                    foundData = True
                End If
            Else
                ' Lines containing "transaction" or "notes" only switch the section and are not
                ' parsed as data themselves.
                If InStr(tstrline, "transaction") <> 0 Then
                    tsection = 1
                ElseIf InStr(tstrline, "notes") <> 0 Then
                    tsection = 2
                    ' The header's last character is cut before splitting on "_". Its second and
                    ' third fields are passed into every Note built from the lines that follow.
                    tarr = Split(Mid(tstrline, 1, tstrline.Length - 1), "_")
                    ln = tarr(1)
                    nScript = tarr(2)
                    holdstr = ""
                Else
                    ' This test runs before the section dispatch, so the gain line itself is
                    ' parsed as section 3.
                    If InStr(tstrline, "gain") <> 0 Then
                        tsection = 3
                    End If
                    If tsection = 1 Then
                        '把每一行的資料再拆開成數個trans資料存起來
                        tarr = Split(tstrline, "|")
                        For pl2 = 0 To UBound(tarr)
                            If Trim(tarr(pl2)) <> "" Then
                                ' Records are appended to kc.DayLongShortRecord without clearing
                                ' it first, so loading twice would duplicate them.
                                ReDim Preserve kc.DayLongShortRecord(UBound(kc.DayLongShortRecord) + 1)
                                colAry = Split(Trim(tarr(pl2)), ",")
                                Dim dayo(4) As Object
                                dayo(0) = colAry(0)
                                ' Any non-zero second field is stored as 1. An entry with only
                                ' four fields gets 1 as its fifth value.
                                If CInt(colAry(1)) <> 0 Then dayo(1) = 1 Else dayo(1) = 0
                                dayo(2) = CSng(colAry(2))
                                dayo(3) = colAry(3)
                                If UBound(colAry) = 3 Then
                                    dayo(4) = 1
                                Else
                                    dayo(4) = colAry(4)
                                End If
                                kc.DayLongShortRecord(UBound(kc.DayLongShortRecord)) = dayo
                            End If
                        Next
                    ElseIf tsection = 2 Then
                        ' Note lines are concatenated until at least seven comma fields exist.
                        ' Then one Note is built and the buffer is cleared.
                        holdstr = holdstr & tstrline '原本只要讀一行 但現在note可能會跨行
                        tarr = Split(holdstr, ",")

                        If UBound(tarr) >= 6 Then
                            ' Seven fields use a black first colour and Arial 9. Eight or more
                            ' fields supply both colours, the font name and the size.
                            If tarr.Length < 8 Then
                                Dim t4 As New Note(tarr(0), tarr(1), tarr(2), tarr(3), Color.Black, Color.FromName(tarr(6)),
                                                       "Arial", 9, tarr(5), kc, ln, nScript)
                                ReDim Preserve tnote(UBound(tnote) + 1)
                                tnote(UBound(tnote)) = t4
                                holdstr = ""
                            Else
                                Dim t4 As New Note(tarr(0), tarr(1), tarr(2), tarr(3), Color.FromName(tarr(4)), Color.FromName(tarr(5)),
                                                       tarr(6).Trim, tarr(7), tarr(8), kc, ln, nScript)
                                ReDim Preserve tnote(UBound(tnote) + 1)
                                tnote(UBound(tnote)) = t4
                                holdstr = ""
                            End If

                        End If
                    ElseIf tsection = 3 Then
                        Dim instP As Panel = Panel2.Panel2
                        ' Expects "gain: a,b,c,d", the format createOnePrachisStr writes. Leaving
                        ' foundData False ends the block, so later lines are ignored until the
                        ' date matches again.
                        tarr = Split(tstrline, "gain: ")
                        tarr = Split(tarr(1), ",")
                        instP.Controls("transLabel").Text = tarr(0)
                        instP.Controls("gain1Label").Text = tarr(1)
                        instP.Controls("gain1Label").ForeColor = getColorByBrightness(0, 0, instP, -tarr(1))
                        instP.Controls("unclosedtransLabel").Text = tarr(2)
                        ' The first character of the open-position text picks the colour: "買"
                        ' gives dark red, anything else dark green.
                        Dim tdirection = Mid(tarr(2), 1, 1)
                        Dim tcount As Object = Mid(tarr(2), 2, InStr(tarr(2), "(") - 2)
                        If IsNumeric(tcount) Then tcount = CInt(tcount)
                        If tdirection = "買" Then
                            instP.Controls("unclosedtransLabel").ForeColor = Color.DarkRed
                        Else
                            instP.Controls("unclosedtransLabel").ForeColor = Color.DarkGreen
                        End If
                        instP.Controls("gain2Label").Text = tarr(3)
                        instP.Controls("gain2Label").ForeColor = getColorByBrightness(0, 0, instP, -tarr(3))
                        foundData = False
                    End If
                End If
            End If
        Next

        If UBound(tnote) > -1 Then
            sortNotes(tnote)
            For pl = 0 To UBound(tnote)
                ' Notes matching the chart's type and chart kind go into kc.notes, each
                ' remembering its own index. The others are serialized into kc.notestr so they are
                ' kept.
                If tnote(pl).dtInd = kc.dTind AndAlso tnote(pl).ct = kc.chartType Then
                    If kc.notes Is Nothing Then kc.notes = {}
                    ReDim Preserve kc.notes(UBound(kc.notes) + 1)
                    tnote(pl).indexToNote = UBound(kc.notes)
                    kc.notes(UBound(kc.notes)) = tnote(pl)
                Else
                    kc.notestr &= "notes_" & tnote(pl).dtInd & "_" & tnote(pl).ct & ": " & vbCrLf & getOneNoteStr(tnote(pl))
                End If
            Next
            kc.clrNsetNotes()
        End If

        Dim dtype1 As Integer, dokeyp As Object(), rtb1 As RichTextBox = Nothing, tstr2 As String = ""


        Dim pc1 As Panel = Panel2.Panel1
        rtb1 = pc1.Controls.Item("RichTextBox1")

        For labelint = 0 To UBound(kc.DayLongShortRecord)
            dokeyp = kc.DayLongShortRecord(labelint)
            dtype1 = dokeyp(3)
            tstr2 = ""
            ' Records with a second field of 0 are written in red and the others in green. The
            ' pattern suffix is added only for types 1–2 and 3–4 respectively.
            If dokeyp(1) = 0 Then
                rtb1.SelectionColor = Color.Red
                If dtype1 = 2 OrElse dtype1 = 1 Then
                    tstr2 = buyPattern(1)
                End If
            Else
                rtb1.SelectionColor = Color.Green
                If dtype1 = 4 OrElse dtype1 = 3 Then
                    tstr2 = sellPattern(1)
                End If
            End If
            ' Each line reads price@part-after-"@" plus the suffix, so a record "X@Y" at price 100
            ' shows as "100@Y".
            rtb1.AppendText(dokeyp(2) & "@" & Mid(dokeyp(0), InStr(dokeyp(0), "@") + 1) & " " & tstr2 & vbCrLf)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the whole history text. Each non-blank entry is prefixed with "[" again, and entry
    ''' phind is replaced by a fresh serialization of the current session.
    ''' </summary>
    Private Function createSingleDayPracticeData() As String
        Dim tstr = ""
        For Di = 0 To UBound(pracHis)
            If Trim(pracHis(Di)) <> "" Then
                If Di = phind Then
                    tstr &= createOnePrachisStr()
                Else
                    tstr &= "[" & pracHis(Di)
                End If
            End If
        Next
        Return tstr
    End Function
    ''' <summary>
    ''' The mode, date, type, practice day and market type form the header, and the four profit
    ''' labels become the "gain:" line that the loader reads back.
    ''' </summary>
    Private Function createOnePrachisStr() As String
        Dim pinfP As Object = Panel2.Panel2.Controls
        Dim allinfo() As String = {pracmode, tDateStr, kc.dTind, practiceday, tpMode}
        Return mainForm.saveCurPrac2Str(kc, allinfo) & "gain: " & pinfP("transLabel").Text & "," & pinfP("gain1Label").Text & "," &
                    pinfP("unclosedtransLabel").Text & "," & pinfP("gain2Label").Text & vbCrLf
    End Function

    Private Sub 單次練習成果_FormClosing(sender As Object, e As FormClosingEventArgs)
        ' Records opened from outside the history are never written back. All other records are
        ' saved only while the auto-save checkbox is ticked.
        If phind = -1 AndAlso transData IsNot Nothing Then '如果是搜尋訊號打開來看這筆交易的話..
            phind = phind
        Else
            If checkbox2.Checked Then
                Dim str = createSingleDayPracticeData()
                writebackPracHis(str)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sends the current session's serialized text with the chart's current date through
    ''' mainForm.sendMsg.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Dim tstr As String = createOnePrachisStr()
        mainForm.sendMsg(1, "", kc.txdatestr, tstr)
    End Sub
End Class
