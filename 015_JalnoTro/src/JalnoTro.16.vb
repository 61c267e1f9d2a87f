' Handles range selection and navigation for the pskc bar chart that serves pattern_search. Two
' mouse clicks pick a bar range, which getFromEndDay turns into start and end date strings and
' writes into pattern_search.startind and endind. pskcMouseClick then records that range with its
' high and low values in pattern_search.psa and in the RichTextBox. doShow sizes the scroll range,
' positions the scrollbar through setHscrollValue and redraws through doDrawPskc. The two button
' handlers move the date window in TextBox1 and TextBox2 by one day, clamp it to the data bounds
' and rerun dopsexec.
Imports System.Drawing.Drawing2D
Imports miscDLL
Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns bar indexes into a start and an end date string in the format each chart type uses.
    ''' When sind is given, it and eind replace pattern_search.startind and endind. Otherwise the
    ''' stored values are used. An empty (0,0), reversed or overlong range has its end snapped to
    ''' the last bar, and that end is stored back. A start past the last bar is reset to 0 locally
    ''' only.
    ''' </summary>
    Private Sub getFromEndDay(ByVal ct As String, ByRef fdaystr As String, ByRef edaystr As String, Optional ByVal sind As Integer = -1, Optional ByVal eind As Integer = -1)
        Dim tday As String
        Dim si As Integer, ei As Integer, tdate() As String, i As Integer, sumr As Integer
        Dim sumColU As Integer, scu As Integer, lastday As String
        si = pattern_search.startind
        ei = pattern_search.endind
        If sind <> -1 Then
            si = sind
            ei = eind
            pattern_search.startind = si
            pattern_search.endind = ei
        Else
            si = pattern_search.startind
            ei = pattern_search.endind
        End If
        ' Check example: with 300 bars (UBound 299), si=10 and ei=400 gives ei=299 and endind=299.
        If (si = 0 And ei = 0) Or ei < si Or ei > UBound(pskc.tFVArray) Then
            ei = UBound(pskc.tFVArray)
            pattern_search.endind = ei
        End If
        If si > UBound(pskc.tFVArray) Then
            si = 0
        End If

        ' Numeric chart types read both dates through chkNgetDatestr and skip all date-string
        ' building below.
        If IsNumeric(ct) Then
            fdaystr = chkNgetDatestr(pskc, si)
            edaystr = chkNgetDatestr(pskc, ei)
            Exit Sub
        End If

        ' Column 1 of a weekly bar holds "y/m/d~y/m/d". The first date is zero-padded, so
        ' "2020/3/5~2020/3/9" becomes "20200305".
        If ct = "週" Then
            tday = pskc.tFVArray(si)(1)
            tdate = Split(Split(tday, "~")(0), "/")
            fdaystr = tdate(0) & Format(CInt(tdate(1)), "00") & Format(CInt(tdate(2)), "00")
        ElseIf ct = "日" Then
            tday = pskc.tFVArray(si)(0)
            fdaystr = tday.Trim
        ElseIf ct = "月" Then
            ' Walks the cumulative group sizes until they reach si. Example: sizes {12,12,5} with
            ' si=15 give running sums 12 and then 24, so i=1.
            sumr = UBound(pskc.curDataItems)
            i = 0
            While i <= sumr
                sumColU = sumColU + pskc.curDataItemSize(i)
                If sumColU >= si Then
                    Exit While
                End If
                i = i + 1
            End While
            If i > UBound(pskc.curDataItems) Then
                i = UBound(pskc.curDataItems)
            End If
            tday = pskc.curDataItems(i)
            ' tday is compared with the first four characters of a yyyymmdd string, so it is a
            ' four-character year. The scan starts from Dec 31 of the year before it.
            lastday = CInt(tday) - 1 & "1231"
            Dim latestdaystr As String = ""
            chkNsetLatestDataDay(latestdaystr)
            scu = 1
            ' Steps through dates two at a time, for at most 100001 tries. It stops at
            ' latestdaystr, compared as strings, or at the first date whose year is tday and whose
            ' month equals column 0 of the start bar.
            While scu <= 100000
                lastday = getDateByOffset(lastday, -2)
                If lastday >= latestdaystr OrElse (Mid(lastday, 1, 4) = tday AndAlso CInt(Mid(lastday, 5, 2)) = CInt(pskc.tFVArray(si)(0))) Then Exit While
                scu = scu + 1
            End While
            fdaystr = lastday.Trim
        End If

        If ct = "週" Then
            tday = pskc.tFVArray(ei)(1)
            tdate = Split(Split(tday, "~")(0), "/")
            edaystr = tdate(0) & Format(CInt(tdate(1)), "00") & Format(CInt(tdate(2)), "00")
        ElseIf ct = "日" Then
            tday = pskc.tFVArray(ei)(0)
            edaystr = tday.Trim
        ElseIf ct = "月" Then
            sumr = UBound(pskc.curDataItems)
            sumColU = 0
            i = 0
            While i <= sumr
                sumColU = sumColU + pskc.curDataItemSize(i)
                ' Unlike the start search, i is moved one group further once the running sum
                ' reaches ei. With sizes {12,12,5} and ei=15 the group is i=2, which is then
                ' clamped to the last group.
                If sumColU >= ei Then
                    i = i + 1
                    Exit While
                End If
                i = i + 1
            End While
            If i > UBound(pskc.curDataItems) Then
                i = UBound(pskc.curDataItems)
            End If
            tday = pskc.curDataItems(i)
            ' The end scan starts from DayInfo(0)(0)(0). It stops at or below minDataDay for the
            ' current data index, or at the year/month matching column 0 of the end bar.
            lastday = DayInfo(0)(0)(0)
            If ei > UBound(pskc.tFVArray) Then
                ei = UBound(pskc.tFVArray)
            End If
            scu = 0
            While scu <= 100000
                lastday = getDateByOffset(lastday, 2)
                If CDbl(lastday) <= minDataDay(pskc.dTind) OrElse (Mid(lastday, 1, 4) = tday AndAlso CInt(Mid(lastday, 5, 2)) = CInt(pskc.tFVArray(ei)(0))) Then Exit While
                scu = scu + 1
            End While
            edaystr = lastday.Trim
        End If
    End Sub
    ''' <summary>
    ''' A first click (mcsi = -1) stores the start bar. The second click stores the end bar, which
    ''' completes a selection. Selections spanning 5 bars or fewer are discarded and the state is
    ''' reset. Every click ends with a redraw, and exceptions are logged rather than raised.
    ''' </summary>
    Private Sub pskcMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim dti As Integer
        Dim ct As String
        Dim fdaystr As String
        Dim edaystr As String
        Dim maxV As Single
        Dim minV As Single
        Dim tmp As Integer
        Dim v1 As Single
        Dim v2 As Single
        Dim titlestr As String
        Dim rvarr() As Object
        Dim retaddr As Object
        dti = pattern_search.dti
        ct = pattern_search.ComboBox2.Text
        fdaystr = ""
        edaystr = ""
        Dim renewStr As String = ""
        Try
            If pattern_search.mcsi <> -1 Then
                ' Pixel to bar: with KGap 8, X=100 and curFromInd 200, Floor(12.5)+200 gives bar
                ' 212, clamped to the last bar.
                pattern_search.mcei = Math.Floor(e.X / pskc.KGap) + pskc.curFromInd
                If pattern_search.mcei > UBound(pskc.tFVArray) Then
                    pattern_search.mcei = UBound(pskc.tFVArray)
                End If
                If Math.Abs(pattern_search.mcei - pattern_search.mcsi) <= 5 Then
                    showMsgBox("選定範圍太小。")
                    pattern_search.mcsi = -1
                    pattern_search.mcei = -1
                    pattern_search.isKCClicked = False
                Else
                    ' Swaps the ends so the range runs forward whichever way the user clicked.
                    If pattern_search.mcei < pattern_search.mcsi Then
                        tmp = pattern_search.mcei
                        pattern_search.mcei = pattern_search.mcsi
                        pattern_search.mcsi = tmp
                    End If

                    ' Also writes mcsi/mcei into pattern_search.startind/endind, which the loop
                    ' below reads.
                    getFromEndDay(ct, fdaystr, edaystr, pattern_search.mcsi, pattern_search.mcei)
                    ' Sentinels: a high below -1000 or a low above 99999 leaves them unchanged.
                    maxV = -1000
                    minV = 99999
                    titlestr = ""
                    ' Takes the highest value-1 and the lowest value-2 from getKValue across the
                    ' selected bars.
                    For ind = pattern_search.startind To pattern_search.endind
                        If ind > UBound(pskc.tFVArray) Then
                            Exit For
                        End If
                        v1 = getKValue(pskc.tFVArray(ind), 1, ct)
                        v2 = getKValue(pskc.tFVArray(ind), 2, ct)
                        If v1 > maxV Then
                            maxV = v1
                        End If
                        If v2 < minV Then
                            minV = v2
                        End If
                    Next
                    ' Numeric chart types add "@" plus column 0 as four digits to each date. This
                    ' is the "date@time" form that setHscrollValue splits.
                    If IsNumeric(ct) Then
                        titlestr = fdaystr & "@" & Format(CInt(pskc.tFVArray(pattern_search.mcsi)(0)), "0000")
                        renewStr = titlestr & "~" & edaystr & "@" & Format(CInt(pskc.tFVArray(pattern_search.mcei)(0)), "0000")
                    Else
                        titlestr = fdaystr
                        renewStr = fdaystr & "~" & edaystr
                    End If
                    ' Each selection becomes {range text, high, low, -1} appended to psa. The list
                    ' only grows here.
                    rvarr = {renewStr, maxV, minV, -1}
                    ReDim Preserve pattern_search.psa(UBound(pattern_search.psa) + 1)
                    pattern_search.psa(UBound(pattern_search.psa)) = rvarr

                    pattern_search.RichTextBox1.AppendText(titlestr + vbCrLf)
                    pattern_search.RichTextBox1.ScrollToCaret()
                    ' AppendText ends with CrLf, so the last line is empty. Subtracting 1 points
                    ' linenum at the title line just written, which handleCurLine then marks.
                    retaddr = pattern_search.RichTextBox1.GetFirstCharIndexFromLine(pattern_search.RichTextBox1.Lines.Length - 1)
                    Dim pos As Integer = pattern_search.RichTextBox1.Text.Substring(retaddr).IndexOf(vbLf)
                    pattern_search.linenum = pattern_search.RichTextBox1.GetLineFromCharIndex(retaddr) - 1
                    handleCurLine(pattern_search.RichTextBox1, pattern_search.linenum, True)
                    pattern_search.CheckBox1.Checked = True
                End If
            Else
                pattern_search.isKCClicked = True
                pattern_search.mcsi = Math.Floor(e.X / pskc.KGap) + pskc.curFromInd
                If pattern_search.mcsi > UBound(pskc.tFVArray) Then
                    pattern_search.mcsi = UBound(pskc.tFVArray)
                End If
                If pattern_search.mcsi = -1 Then
                    MsgBox("Shouldn't happen.")
                End If
            End If
            pskc.DrawAll(False)
        Catch ex As Exception
            sendLogStrToServer(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' On scroll the average line is reset to the rightmost visible bar and a forced full redraw
    ''' runs. The info label is then refreshed for that bar.
    ''' </summary>
    Private Sub pskcHScroll(sender As Object, e As ScrollEventArgs)
        Try
            pskc.avgLineInd = pskc.curToInd
            pskc.forceDraw = 1
            pskc.modifyhScrollValue()
            pskc.DrawAll(True)
            pskc.updateKVinfoLabel(pskc.curToInd)
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Scrolls so the bar matching centerV sits about two thirds of the way across the view. An
    ''' empty centerV goes to the minimum. Errors are logged with dti and the chart type.
    ''' </summary>
    Private Sub setHscrollValue()
        Dim ind As Integer, dti As Integer, tval() As String
        Dim maxI As Single
        dti = pattern_search.dti
        Dim ct As String = pattern_search.ComboBox2.Text
        ComboBox2.Text.Trim()

        Try
            If centerV = "" Then
                pskc.hScroll.Value = pskc.hScroll.Minimum
            Else
                tval = Split(centerV.Trim, "@")
                Dim tmpr As Single
                ' When no bar matches, the loop leaves ind at tFVArealInd+1, so the scrollbar is
                ' clamped toward the far end.
                For ind = 0 To pskc.tFVArealInd
                    If IsNumeric(ct) Then
                        ' Numeric types expect centerV as "date@time". The first bar with that
                        ' date and a time not below the given one is used.
                        If chkNgetDatestr(pskc, ind) <> tval(0) OrElse CInt(pskc.tFVArray(ind)(0)) < CInt(tval(1)) Then Continue For
                        Exit For
                    End If
                    If ct = "週" Then
                        ' Weekly bars match when centerV, read as yyyymmdd, falls within the bar's
                        ' week range, both ends included.
                        tval = Split(pskc.tFVArray(ind)(1), "~")
                        Dim t1val() As String = Split(tval(0), "/")
                        Dim day1val As String = t1val(0) & Format(CInt(t1val(1)), "00") & Format(CInt(t1val(2)), "00")
                        Dim t2val() As String = Split(tval(1), "/")
                        Dim day2val As String = t2val(0) & Format(CInt(t2val(1)), "00") & Format(CInt(t2val(2)), "00")
                        If CInt(centerV) < CInt(day1val) OrElse CInt(centerV) > CInt(day2val) Then
                            Continue For
                        Else
                            Exit For
                        End If
                    ElseIf ct = "日" Then
                        If centerV <> pskc.tFVArray(ind)(0) Then Continue For
                        Exit For
                    ElseIf ct = "月" Then
                        While tmpr < pattern_search.startind
                            tmpr = tmpr + pskc.curDataItemSize(maxI)
                            maxI = maxI + 1
                        End While
                        ' For monthly charts the target is always pattern_search.startind.
                        ind = pattern_search.startind
                        Exit For
                    End If
                Next
                ' Example: Minimum 0, KGap 8, 60 bars shown, ind 100 gives 8*(100-40)=480, then
                ' clamped into the scroll range.
                Dim newVal As Single = pskc.hScroll.Minimum + pskc.KGap * (ind - pskc.numKBars * 2 / 3)
                If newVal > pskc.hScroll.Maximum Then
                    pskc.hScroll.Value = pskc.hScroll.Maximum
                ElseIf newVal < pskc.hScroll.Minimum Then
                    pskc.hScroll.Value = pskc.hScroll.Minimum
                Else
                    pskc.hScroll.Value = newVal
                End If
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString & "=> dti:" & dti & ", ct:" & ct)
        End Try
    End Sub
    ''' <summary>
    ''' Moves the date window in TextBox1/TextBox2 one day along from ds and reruns the search. If
    ''' the window would reach past minDataDay, TextBox1 is pinned to minDataDay.
    ''' </summary>
    Private Sub PS_Button1_Click(sender As Object, e As EventArgs)
        Dim ct As String
        Dim ds As String, dd As String, tdate As String, tdate1 As String
        Dim dti As Integer
        dti = pattern_search.dti
        ct = pattern_search.ct
        ds = pattern_search.TextBox1.Text
        ds = ds.Replace("/", "")
        dd = pattern_search.TextBox2.Text.Trim
        dd = dd.Replace("/", "")
        ' The "StartDay" placeholder resets the window to begin at minDataDay and span maxdays.
        If InStr(ds, "StartDay") Then
            ds = minDataDay(dti).ToString
            dd = getDateByOffset(ds, -maxdays)
        Else
            ' Comparison is by string, which works for equal-length yyyymmdd values. At or past
            ' the bound the handler returns without a search.
            If ds <= minDataDay(dti).ToString Then ds = minDataDay(dti).ToString : Exit Sub
            dd = getDateByOffset(ds, 1)
            tdate1 = ""
            setDayStr(tdate1, dd)
            tdate = minDataDay(dti)
            setDayStr(tdate, tdate)
            Dim t1 As DateTime = DateTime.Parse(tdate1)
            ' The check uses the calendar date maxdays-1 days before dd. If that date is before
            ' minDataDay, TextBox1 gets minDataDay itself.
            Dim ti As TimeSpan = t1.AddDays(-maxdays + 1) - DateTime.Parse(tdate)
            If ti.Days < 0 Then
                ds = minDataDay(dti)
            Else
                ds = getDateByOffset(dd, maxdays - 1)
            End If
        End If

        setDayStr(pattern_search.TextBox1.Text, ds)
        setDayStr(pattern_search.TextBox2.Text, dd)

        dopsexec()
    End Sub
    ''' <summary>
    ''' Moves the window one day from dd toward the latest data day and reruns the search. TextBox2
    ''' is pinned to that day when the window would pass it.
    ''' </summary>
    Private Sub PS_Button3_Click(sender As Object, e As EventArgs)
        Dim ct As String
        Dim ds As String, dd As String, tdate As String, tdate1 As String
        Dim dti As Integer
        Dim ds1 As String
        Dim td1 As String
        dti = pattern_search.dti
        ct = pattern_search.ct
        ds = pattern_search.TextBox1.Text
        ds = ds.Replace("/", "")
        dd = pattern_search.TextBox2.Text.Trim
        dd = dd.Replace("/", "")
        If InStr(ds, "StartDay") Then
            ds = minDataDay(dti).ToString
            dd = getDateByOffset(ds, -maxdays)
        Else
            td1 = ""
            chkNsetLatestDataDay(td1)
            ' Already at the latest data day: nothing moves and no search runs.
            If dd >= td1 Then Exit Sub
            ds = getDateByOffset(dd, -1)
            tdate1 = ""
            tdate = ""
            chkNsetLatestDataDay(tdate)
            setDayStr(tdate1, tdate)
            ds1 = ""
            setDayStr(ds1, ds)
            Dim t1 As DateTime = DateTime.Parse(ds1)
            ' If ds plus maxdays-1 calendar days lies after the latest data day, the end date is
            ' set to that day.
            Dim ti As TimeSpan = t1.AddDays(maxdays - 1) - DateTime.Parse(tdate1)
            If ti.Days > 0 Then
                dd = tdate
            Else
                dd = getDateByOffset(ds, -(maxdays - 1))
            End If
        End If
        setDayStr(pattern_search.TextBox1.Text, ds)
        setDayStr(pattern_search.TextBox2.Text, dd)
        dopsexec()
    End Sub
    ''' <summary>
    ''' The order matters here. Minimum must be set before setHscrollValue reads it, and the drawing
    ''' happens last.
    ''' </summary>
    Private Sub doShow()
        Dim dti As Integer, maxI As Integer
        Dim ct As String
        Dim startday As String
        dti = pattern_search.dti
        ct = pattern_search.ct
        Dim ComboBox2Txt As String
        ComboBox2Txt = pattern_search.ComboBox2.Text
        startday = pattern_search.TextBox1.Text.Trim
        Try
            pskc.dTind = dti
            pskc.chartType = ComboBox2Txt
            ' Example: 500 bars in total, 60 shown, KGap 8 and Maximum 10000 give maxI 440,
            ' windowStart 6480 and Minimum 6480-240=6240.
            maxI = sumCurDataSize(pskc.curDataItemSize, UBound(pskc.curDataItemSize)) - pskc.numKBars
            pskc.windowStart = pskc.hScroll.Maximum - maxI * pskc.KGap
            pskc.hScroll.Minimum = pskc.windowStart - pskc.numKBars * pskc.KGap / 2
            setHscrollValue()
            doDrawPskc()
        Catch ex As Exception
            sendLogStrToServer(ex.ToString & "=> dti:" & dti & ", ct:" & ct & ", startday:" & startday)
        End Try
    End Sub
    ''' <summary>
    ''' Clears and redraws the board. The info label shows the target bar when one is set (not -1),
    ''' otherwise the last bar.
    ''' </summary>
    Private Sub doDrawPskc()
        pskc.forceDraw = 1
        pskc.clearNDrawKBoard()
        pskc.avgLineInd = pskc.curToInd
        If pskc.targetbarInd <> -1 Then
            pskc.updateKVinfoLabel(pskc.targetbarInd)
        Else
            pskc.updateKVinfoLabel(UBound(pskc.tFVArray))
        End If
        pskc.DrawAll(False)
    End Sub
End Class
