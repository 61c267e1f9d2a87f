' Runs a pattern search over one product's chart data. ps_exec checks the chart type, clears
' earlier results and calls dopsexec, which checks the selections and turns the chosen time range
' into yyyyMMdd start and end days written back to the text boxes. dopsexec then runs getPS_Files
' on a background thread and pumps UI events until the worker reports through its thread Name,
' either "ok" or an error text. getPS_Files loads files through doGetDataFiles, finds the start
' and end rows, and fills psa and RichTextBox1 with the pattern hits in range; doShow runs only
' after "ok". The remaining handlers open the parameter dialog, toggle record mode on the charts,
' and log in or out.
Imports System.Threading
Imports TCPCliDLL
Imports miscDLL
Imports introDLL
Imports sDIndicDLL
Imports indicCal
Imports miscfuncsDLL
Imports drawToolDLL
Imports UIComp
Imports NoteDLL
Imports userFuncDLL
Imports selfDefinedK_DLL
Imports tranRelatedDLL
Imports dataAnalysisDLL
Imports fastTranDLL
Partial Public Class JalnoTro
    Inherits Form

    Private Sub dopsexec()
        Dim all_cb_texts = {"商品", "分K", "時間範圍", "形態"}
        Dim i As Integer, default_msg As String = "選擇"
        Dim dtis As Integer = -1
        Dim ps_start_d As String, ps_end_d As String
        Dim tday As String
        Dim cbs(3) As ComboBox
        ps_start_d = pattern_search.TextBox1.Text
        ps_end_d = pattern_search.TextBox2.Text
        pattern_search.ct = pattern_search.ComboBox2.Text
        ' Chart labels for day, week and month become "day", "week" and "month"; numeric minute
        ' counts stay as typed.
        If Not IsNumeric(pattern_search.ct) Then
            If pattern_search.ct = "日" Then pattern_search.ct = "day"
            If pattern_search.ct = "週" Then pattern_search.ct = "week"
            If pattern_search.ct = "月" Then pattern_search.ct = "month"
        End If

        ' dtis stays -1 when no item matches ComboBox1, and the search stops with a logged error.
        For i = 0 To UBound(combo1items)
            If combo1items(i) = pattern_search.ComboBox1.Text Then dtis = i
        Next
        If dtis = -1 Then
            sendLogStrToServer("Err@ps_exec", False, False)
            Exit Sub
        End If
        pattern_search.dti = dtis
        ' Combobox1 to Combobox4 are found by name in bPanel. Any that still shows the placeholder
        ' containing default_msg stops the search with a message naming that field from
        ' all_cb_texts.
        For i = 1 To all_cb_texts.Length
            cbs(i - 1) = pattern_search.bPanel.Controls("Combobox" & i)
            If InStr(cbs(i - 1).Text, default_msg) <> 0 Then MsgBox("""" & all_cb_texts(i - 1) & """ 未選擇") : Exit Sub
        Next

        tday = ""
        ' The last time-range item means custom dates from the text boxes. Each must split on "/"
        ' into a four-digit numeric year, a month in 0..12 and a day in 0..31, so "2023/5/7"
        ' passes.
        If cbs(2).SelectedIndex = cbs(2).Items.Count - 1 Then
            Dim ar = {ps_start_d, ps_end_d}, arr() As String
            For i = 0 To UBound(ar)
                arr = Split(ar(i), "/")
                If arr.Length <> 3 OrElse Not IsNumeric(arr(0)) OrElse arr(0).Trim.Length <> 4 OrElse
                        Not IsNumeric(arr(1)) OrElse arr(1) < 0 OrElse arr(1) > 12 OrElse
                        Not IsNumeric(arr(2)) OrElse arr(2) < 0 OrElse arr(2) > 31 Then showMsgBox("日期格式不正確。") : Exit Sub
            Next
            ' The start is normalized with offset 0 and then handed to chkNsetFirstDataDay for
            ' this product. The end is capped at the latest data day that chkNsetLatestDataDay
            ' puts into tday.
            ps_start_d = getDateByOffset(ps_start_d.Replace("/", ""), 0)
            Call chkNsetFirstDataDay(dtis, ps_start_d)
            ps_end_d = getDateByOffset(ps_end_d.Replace("/", ""), 0)
            Call chkNsetLatestDataDay(tday)
            If ps_end_d > tday Then ps_end_d = tday
        Else
            ' Any other range takes its end from TextBox2, passed through chkNsetLatestDataDay.
            ' The second-to-last item starts at the product's first data day in minDataDay.
            ps_end_d = ps_end_d.Replace("/", "")
            Call chkNsetLatestDataDay(ps_end_d)
            If cbs(2).SelectedIndex = cbs(2).Items.Count - 2 Then
                ps_start_d = minDataDay(dtis).ToString
            Else
                Dim dt As DateTime
                ' Indexes 0 to 4 go back 30, 180, 365, 730 and 1825 days from now, formatted as
                ' yyyyMMdd with zero padding.
                Select Case cbs(2).SelectedIndex
                    Case 0
                        dt = DateAdd(DateInterval.Day, -30, Now)
                    Case 1
                        dt = DateAdd(DateInterval.Day, -180, Now)
                    Case 2
                        dt = DateAdd(DateInterval.Day, -365, Now)
                    Case 3
                        dt = DateAdd(DateInterval.Day, -365 * 2, Now)
                    Case 4
                        dt = DateAdd(DateInterval.Day, -365 * 5, Now)
                End Select
                ps_start_d = dt.Year & Format(dt.Month, "00") & Format(dt.Day, "00")
            End If

        End If
        ' Passing a property ByRef makes VB copy the result back into the text box, and
        ' getPS_Files reads the dates from there.
        setDayStr(pattern_search.TextBox1.Text, ps_start_d)
        setDayStr(pattern_search.TextBox2.Text, ps_end_d)

        ' The worker signals completion only by setting its Name. DoEvents keeps the form
        ' responsive and lets the worker's Invoke calls on the progress label and RichTextBox1
        ' run; a blocking wait would stall those calls.
        Dim thand As New Thread(AddressOf getPS_Files)
        thand.IsBackground = True
        pattern_search.pb = ps_startprogress(pattern_search.bPanel)
        thand.Start()
        Do Until thand.Name <> ""
            System.Windows.Forms.Application.DoEvents()
        Loop
        ps_stopprogress(pattern_search.pb)
        ' A Name other than "ok" holds an error text. Texts containing the abort message are not
        ' shown.
        If thand.Name <> "ok" Then
            If InStr(thand.Name, "執行緒已經中止") = 0 Then
                showMsgBox(thand.Name)
            End If
        Else

            Call doShow()

        End If
    End Sub
    Private Sub ps_exec(sender As Object, e As EventArgs)
        ' Minute charts, where ComboBox2 is numeric, are accepted only with CheckBox1 checked.
        If pattern_search.CheckBox1.Checked = False AndAlso IsNumeric(pattern_search.ComboBox2.Text) Then
            showMsgBox("目前形態搜尋只有支援 日/週/月 線圖，如果要顯示 n 分線圖，請勾選 ""自選 ROI""")
            Exit Sub
        End If
        ' Earlier selections, hits and row indexes are cleared. An empty psa makes the
        ' minute-chart branch of getPS_Files start at the first row of the chosen day.
        pattern_search.isKCClicked = False : pattern_search.isRTClicked = False

        pattern_search.mcsi = -1 : pattern_search.mcei = -1 : pattern_search.psa = {}
        pattern_search.RichTextBox1.Clear()
        pskc.tFVArealInd = -1 : pskc.tFVA2realInd = -1 : pskc.dFVArealInd = -1 : pskc.dFVA2realInd = -1
        Call dopsexec()
        pattern_search.Pbx2Reset()
        ' The chosen product and chart type are copied onto pskc's two typeSelectBtn buttons.
        pskc.typeSelectBtn(0).Text = pattern_search.ComboBox1.Text : pskc.typeSelectBtn(1).Text = pattern_search.ComboBox2.Text

        pattern_search.RichTextBox1.Name = "rt1"
    End Sub

    ''' <summary>
    ''' Loads consecutive data files forward from tday and appends their rows to tFVArray. It
    ''' records a label (year or day) and a row count for each file in curDataItems and
    ''' curDataItemSize, and returns a date for the last loaded data through tday.
    ''' </summary>
    Private Sub doGetDataFiles(dti As Integer, ct As String, ByRef tday As String, ByRef tFVArray As Object()(),
                       ByRef curDataItems As String(), ByRef curDataItemSize As Integer(), maxDataCnt As Integer)
        Dim dataFile2() As Byte, curYear As String, dend_d As String
        Dim curFileSize As Integer, maxFileSize As Integer
        Dim dfs() As String
        Dim di As Integer

        ' Walking from the last DayInfo entry toward index 0, tday becomes the first recorded day
        ' that is on or after it.
        For di = UBound(DayInfo(dti)) To 0 Step -1
            If DayInfo(dti)(di)(0) = CInt(tday) OrElse DayInfo(dti)(di)(0) >= CInt(tday) Then
                tday = DayInfo(dti)(di)(0)
                Exit For
            End If
        Next

        ' For day, week and month charts there is one file per year, so both bounds shrink to the
        ' year: "20210304" becomes "2021".
        dend_d = "" : Call chkNsetLatestDataDay(dend_d) : If Not IsNumeric(ct) Then tday = Mid(tday, 1, 4) : dend_d = Mid(dend_d, 1, 4)


        ' The outputs are reset; tFVArealInd of -1 means no rows are loaded yet.
        tFVArray = {} : curDataItems = {} : curDataItemSize = {} : pskc.tFVArealInd = -1
        Do Until tday > dend_d
            ' Integer comparison against DayInfo(0)(0)(0) stops the loop past that day. A
            ' four-digit year is always smaller, so only day labels can trigger this.
            If CInt(tday) > CInt(DayInfo(0)(0)(0)) Then Exit Do
            Dim lblMsg As String = "傳送 " & tday & " 資料中，請稍候..."
            ' The loop runs on the worker thread, so the label text and its horizontal centring go
            ' through Invoke.
            pattern_search.pb.Invoke(New MethodInvoker(Sub()
                                                           pattern_search.pb.Controls("label").Text = lblMsg
                                                           pattern_search.pb.Controls("label").Location = New Point(pattern_search.pb.Width / 2 - pattern_search.pb.Controls("label").Width / 2, pattern_search.pb.Controls("label").Location.Y)
                                                           pattern_search.pb.Update()
                                                       End Sub))
            dataFile2 = getFileByDate2(pattern_search.pstcpc, ind2dT(dti), CInt(tday), ct, False)
            ' A missing file ends loading and keeps the rows already read.
            If dataFile2 Is Nothing Then Exit Do

            ReDim Preserve curDataItems(UBound(curDataItems) + 1)
            ReDim Preserve curDataItemSize(UBound(curDataItemSize) + 1)
            curYear = Mid(tday, 1, 4)
            ' ind is the first row this file adds. Example: 250 rows are loaded and the file adds
            ' 240, so ind is 250, tFVArealInd becomes 489 and the recorded size is 489+1-250 =
            ' 240.
            Dim ind = pskc.tFVArealInd + 1
            GetFutureValues4(pskc.tFVArealInd, dataFile2, tFVArray, , ",")
            pskc.tFVArealInd = UBound(tFVArray)
            If Not IsNumeric(ct) Then curDataItems(UBound(curDataItems)) = curYear Else curDataItems(UBound(curDataItems)) = tday
            curDataItemSize(UBound(curDataItemSize)) = pskc.tFVArealInd + 1 - ind

            '算 KWidth 可能會造成 pskc.hScroll.Maximum 大於 32767
            curFileSize = System.Math.Round((pskc.tFVArealInd + 1) * pskc.KGap)

            ' maxFileSize counts files, not bytes. The limits apply only after the first file.
            ' Both branches stop loading, but with maxDataCnt 9999, the value getPS_Files passes,
            ' the scroll bar maximum is first raised to fit curFileSize plus LargeChange.
            maxFileSize += 1
            If maxFileSize > 1 AndAlso (curFileSize > pskc.hScroll.Maximum OrElse maxFileSize >= maxdays OrElse pskc.tFVArealInd + 1 >= maxDataCnt) Then
                If maxDataCnt <> 9999 Then Exit Do
                ' Under Mono a scroll bar changed off the UI thread hangs, so it changes on it.
                pskc.hScroll.Invoke(New MethodInvoker(Sub() pskc.hScroll.Maximum = curFileSize + pskc.hScroll.LargeChange))
                Exit Do
            End If

            ' Year labels step by one and stop past the current year. Day labels step through
            ' getDateByOffset with -1 and stop once past today's yyyyMMdd.
            If Not IsNumeric(ct) Then
                tday = (CInt(tday) + 1).ToString
                If tday > Now.Year Then Exit Do
            Else
                tday = getDateByOffset(tday, -1)
                If tday > Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") Then Exit Do
            End If
        Loop
        ' Afterwards tday becomes the date of the last loaded data. For "day" it is column 0 of
        ' the last row. For "week" it is the part after "~" in column 1: parts Y, 3 and 6 give Y &
        ' "03" & "06". For "month" it is the first DayInfo(0) day in the last loaded year. For
        ' minute charts tday is left as the loop ended it.
        If pskc.tFVArray.Length Then
            If ct = "day" Then
                tday = pskc.tFVArray(UBound(pskc.tFVArray))(0)
            ElseIf ct = "week" Then
                '更早的週先 (時間其實是在後面加入的)
                dfs = Split(pskc.tFVArray(UBound(pskc.tFVArray))(1), "~") : dfs = Split(dfs(1), "/")
                tday = dfs(0) & Format(CInt(dfs(1)), "00") & Format(CInt(dfs(2)), "00")
            Else
                curYear = pskc.curDataItems(UBound(pskc.curDataItems))
                For di = 0 To UBound(DayInfo(0))
                    If Mid(DayInfo(0)(di)(0), 1, 4) = curYear Then tday = DayInfo(0)(di)(0) : Exit For
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by dopsexec. It reads the dates that dopsexec normalized
    ''' and reports through the thread Name.
    ''' </summary>
    Private Sub getPS_Files()
        Dim bsd As String, bed As String, ct As String, tsd As String, ted As String
        bsd = pattern_search.TextBox1.Text.Replace("/", "") : tsd = bsd
        bed = pattern_search.TextBox2.Text.Replace("/", "") : ted = bed
        ct = pattern_search.ct : Dim ori_ct As String = ct
        Dim dataFile2() As Byte
        Dim i, k, ind As Integer, p2 As Integer, dti As Integer, ind1 As Integer
        Dim lineSt As Integer, lineEd As Integer
        Dim dfs() As String, curMaxDNo As String, tokD As String

        Try
            ' Setting the Name before leaving ends dopsexec's wait loop.
            If userData(0) = "" OrElse decDir Is Nothing Then sendLogStrToServer("Err@getPS_Files: not login yet?", False, False) : Thread.CurrentThread.Name = "Err@getPS_Files: not login yet?" : Exit Sub
            checkDayInfoExist(pattern_search.dti, tcpc1)

            dti = pattern_search.dti

            '取得該商品第一天資料
            doGetDataFiles(dti, ct, tsd, pskc.tFVArray, pskc.curDataItems, pskc.curDataItemSize, 9999)

            If pskc.tFVArray.Length Then

                '設定搜尋範圍(主要是 pskc.startind 及 pskc.endind 的計算)
                tokD = tsd
                ' Pass k=0 finds the row for the start date bsd and pass k=1 the row for the end
                ' date ted. The results go to startind and endind.
                For k = 0 To 1
                    ind = 0
                    If k = 0 Then tsd = bsd
                    If k = 1 Then tsd = ted
                    If ori_ct = "day" Then
                        ' Day chart: the first row whose yyyyMMdd is not before tsd, or the last
                        ' row when none is.
                        For i = 0 To pskc.tFVArealInd
                            If pskc.tFVArray(i)(0) >= tsd Then Exit For
                        Next
                        p2 = i
                        If p2 > pskc.tFVArealInd Then p2 = pskc.tFVArealInd
                    ElseIf ori_ct = "week" Then
                        '設定 tsd 的值為 loop 中每一個 sd
                        setDayStr(tsd, tsd)
                        For i = 0 To pskc.tFVArealInd
                            dfs = Split(pskc.tFVArray(i)(1), "~")
                            If k = 0 Then
                                If DateTime.Parse(tsd).Subtract(DateTime.Parse(dfs(0))).Days >= 0 Then Exit For
                            End If
                            If k = 1 Then
                                If DateTime.Parse(tsd).Subtract(DateTime.Parse(dfs(0))).Days <= 0 Then Exit For
                            End If
                        Next
                        p2 = i
                    ElseIf ori_ct = "month" Then
                        ' Month chart: rows of earlier years are skipped by summing their sizes,
                        ' then the row whose column 0 equals the month is found. "20220615" gives
                        ' year "2022" and month 6.
                        curMaxDNo = tsd : tsd = Mid(tsd, 1, 4)
                        For i = 0 To UBound(pskc.curDataItems)
                            If tsd = pskc.curDataItems(i) Then Exit For
                            ind += pskc.curDataItemSize(i)
                        Next
                        For i = ind To pskc.tFVArealInd
                            If pskc.tFVArray(i)(0) = CInt(Mid(curMaxDNo, 5, 2)) Then Exit For
                        Next
                        p2 = i
                    ElseIf IsNumeric(ori_ct) Then
                        ' Minute chart: ind is the first row of the day whose label equals tsd.
                        ' When hits exist, the selected RichTextBox1 line maps to psa(rtBase +
                        ' line). The part after "@" in the k-th "~" half of that hit's column 0 is
                        ' matched against the rows; without hits, the day's first row is used.
                        For i = 0 To UBound(pskc.curDataItems)
                            If tsd = pskc.curDataItems(i) Then Exit For
                            ind += pskc.curDataItemSize(i)
                        Next
                        ind1 = -1
                        If pattern_search.psa.Length > 0 Then
                            Call pattern_search.getCurLineContent(pattern_search.RichTextBox1, lineSt, lineEd)
                            ind1 = pattern_search.RichTextBox1.GetLineFromCharIndex(lineSt)
                            dfs = Split(pattern_search.psa(pattern_search.rtBase + ind1)(0), "~")
                            For i = ind To pskc.tFVArealInd
                                If pskc.tFVArray(i)(0) = Split(dfs(k), "@")(1) Then Exit For
                            Next
                            p2 = i
                        Else
                            p2 = ind
                        End If
                    End If
                    If k = 0 Then
                        pattern_search.startind = p2
                    Else
                        pattern_search.endind = p2
                    End If

                Next
                getcenterV(centerV, pattern_search.startind)


                '利用 pattern_search.psa 設定 rt1

                If pattern_search.isRTClicked = False AndAlso Not IsNumeric(ori_ct) Then

                    Dim pti As String = pattern_search.patternstr(pattern_search.ComboBox4.SelectedIndex)

                    dataFile2 = getFileByDate2(pattern_search.pstcpc, ind2dT(dti), pti, ori_ct, False)
                    If dataFile2 Is Nothing Then sendLogStrToServer(ind2dT(dti) & "_" & pti & "_" & ori_ct & " not found.", False, False)

                    pattern_search.psa = {}
                    Dim psai As Integer = -1
                    ' Rows are split on ":" and psai returns the last filled index, so the ReDim
                    ' trims psa to psai+1 entries.
                    GetFutureValues4(psai, dataFile2, pattern_search.psa, , ":")
                    ReDim Preserve pattern_search.psa(psai)
                    pattern_search.rtBase = -1
                    For i = 0 To psai
                        dfs = Split(pattern_search.psa(i)(0), "~")
                        ' A hit is listed when it starts on or after bsd and ends on or before
                        ' ted. The text box is updated through Invoke, and rtBase keeps the first
                        ' listed index so a line maps back to psa as the minute branch expects.
                        If dfs(0) >= bsd AndAlso dfs(1) <= ted Then
                            ' Under Mono a text box that scrolls off the UI thread hangs, so the line is added on it.
                            pattern_search.RichTextBox1.Invoke(New Action(Of String)(AddressOf pattern_search.RichTextBox1.AppendText), dfs(0) & vbNewLine)
                            If pattern_search.rtBase = -1 Then pattern_search.rtBase = i
                        End If
                    Next
                    pattern_search.RichTextBox1.Name = "rt1"
                End If

                ' A second-to-last time-range choice is switched to the last item. TextBox2 then
                ' gets tokD, the last loaded date.
                If pattern_search.ComboBox3.SelectedIndex = pattern_search.ComboBox3.Items.Count - 2 Then pattern_search.ComboBox3.SelectedIndex = pattern_search.ComboBox3.Items.Count - 1
                setDayStr(pattern_search.TextBox2.Text, tokD)

            End If
            ' "ok" is set only after every step succeeds; any exception puts its full text into
            ' the Name instead.
            Thread.CurrentThread.Name = "ok"
        Catch ex As Exception
            Thread.CurrentThread.Name = ex.ToString()
        End Try
    End Sub

    ''' <summary>
    ''' The panel is added to bpanel and offset from the centre by two thirds of its own size.
    ''' </summary>
    Private Function ps_startprogress(ByRef bpanel As Panel) As progressPanel
        Dim pb As New progressPanel(300, 150, "處理中，請稍候...")
        bpanel.Controls.Add(pb) : pb.Location = New Point(bpanel.Width / 2 - pb.Width * 2 / 3, bpanel.Height / 2 - pb.Height * 2 / 3)
        pb.BringToFront() : pb.Visible = True
        Return pb
    End Function

    ''' <summary>
    ''' Called by dopsexec only after the worker has set its Name.
    ''' </summary>
    Private Sub ps_stopprogress(ByRef pb As progressPanel)
        pb.stopProgressBar() : pb.Dispose()
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        If checkLoadingBeforePerformClick() Then Exit Sub
        If checkAuthBeforePerformClick() Then Exit Sub
        ' The dialog is refused while Timer2 runs a practice session. It opens modally and is
        ' disposed after closing.
        If Timer2.Enabled Then showMsgBox("正在練習中，請先暫停練習。") : Exit Sub
        Call loadIntoParasetting() : Call parasetting.pSet.ShowDialog() : parasetting.Dispose()
    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        If checkBeforePerformButtonClick() Then Exit Sub
        ' The new state is the opposite of tkchart(0)'s and is applied to both flags on charts 0
        ' to 4. The button text swaps only when isTextButton is set.
        Dim newV As Boolean = Not tkchart(0).ShowRecordMode
        If isTextButton Then
            If Button20.Text = txtButton20Enabled Then Button20.Text = txtButton20Disabled Else Button20.Text = txtButton20Enabled
        End If

        For k As Integer = 0 To 4 : tkchart(k).ShowRecordMode = newV : tkchart(k).isshowAllRecord = newV : Next
        Call forceDrawAll() : DrawAll(False, -1)
    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        ' With isAuthenticated at -1, Timer2 stops, state resets and the login form opens.
        ' Otherwise the user id is read before logout so the message can show it, and the tooltip
        ' returns to login.
        If isAuthenticated = -1 Then
            Timer2.Stop() : Call ResetGlobal(False, False) : Call showLoginForm()
        Else
            Dim uid = userData(0) : logout() : ToolTip1.SetToolTip(Button21, "帳號登入") : Call showMsgBox("已經登出 " & uid)
        End If
    End Sub

End Class
