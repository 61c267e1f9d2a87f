' Event handlers for the form's analysis tools, sharing the boardTypeQuery, pattern_search and
' pskc fields. A board-type query lists the dates or months that match the chosen radio button.
' Clicking a line in pattern_search's result box sets linenum and reruns the search.
' doResultAnalysis needs that linenum: it fetches data after the selected result and fills
' pattern_search.diff, which pbx2 clicks then map back to a bar index that scrolls the pskc chart.
' Wheel and key handlers change pskc.KGap and scroll position, then redraw. dAFClosed releases all
' of these objects when the analysis form closes.
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.Strings
Imports miscDLL.misc
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.InteropServices
Imports System.IO.Path
Imports introDLL
Imports globalVarsNFuncs

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    '盤勢查詢
    Private Sub RB_closing_CheckedChanged(sender As Object, e As EventArgs)
        ' One handler serves every query radio button; CheckedChanged also fires on the button
        ' being unchecked, so only the newly checked one runs the query.
        Dim rb As RadioButton = sender
        If rb.Checked = False Then Exit Sub
        With boardTypeQuery

            ' Product and data-unit boxes still showing the placeholder text containing "選擇" mean
            ' nothing was picked yet, so the query stops.
            If InStr(.product.Text, "選擇") Then
                showMsgBox("尚未選擇商品")
                Exit Sub
            End If
            If InStr(.base.Text, "選擇") Then
                showMsgBox("尚未選擇資料單位")
                Exit Sub
            End If
        End With

        Dim type As Integer
        ' Maps the button name to the integer type code passed to getMatchDayOrMonByType; 0 means
        ' "look up the date picked in DTP1".
        Select Case rb.Name
            Case "RB_date"
                type = 0
            Case "RB_closing"
                type = 7
            Case "RB_latest"
                type = 10
            Case "RB_today"
                type = 8
            Case "RB_up"
                type = 2
            Case "RB_down"
                type = 3
            Case "RB_even"
                type = 6
            Case "RB_killLong"
                type = 4
            Case "RB_killShort"
                type = 5
        End Select

        ' isBTQuery stays True for the whole query and is cleared on every exit path, including
        ' the jump to exit_sub.
        isBTQuery = True
        With boardTypeQuery
            Dim dti As Integer = getDtindOfBTQ()
            Dim dOm As Integer = getdOmOfBTQ()
            ' Day information for dti is checked, and presumably loaded, over a temporary TCP
            ' client, which is disposed right after.
            Using tcp As New TCPCliDLL.TCPCli(-1)
                checkDayInfoExist(dti, tcp)
            End Using

            .RichTextBox2.Clear()

            Dim ss() As String
            Dim tds As String

            If type = 0 Then
                ' Builds a yyyy/MM/dd string, e.g. 5 March 2021 gives "2021/03/05".
                tds = .DTP1.Value.Year & "/" & Format(.DTP1.Value.Month, "00") & "/" & Format(.DTP1.Value.Day, _
                        "00")
                ' With monthly data (dOm = 1), the picked date is replaced by the start of the
                ' MonInfo range "from~to" that contains it.
                If dOm = 1 Then
                    With MonInfo(dti)
                        Dim tmpDate As Date = Date.Parse(tds)
                        Dim dtime0, dtime1 As Date
                        Dim midd As Integer

                        For midd = 0 To UBound(MonInfo(dti))
                            ss = Split(CStr(MonInfo(dti)(midd)(0)), "~")
                            dtime0 = Date.Parse(getDayStrWithSlash(ss(0)))
                            dtime1 = Date.Parse(getDayStrWithSlash(ss(1)))

                            ' A range matches when dtime0 <= tmpDate <= dtime1, compared in whole
                            ' days.
                            If (tmpDate - dtime0).Days >= 0 Then
                                If (tmpDate - dtime1).Days <= 0 Then Exit For
                            End If
                        Next

                        ' If no range matched, the loop ran out with midd equal to the array
                        ' length, so nothing is printed.
                        If midd = .Length Then isBTQuery = False : GoTo exit_sub
                        tds = Split(ss(0), "~")(0).Trim
                    End With
                End If
                .RichTextBox2.AppendText(tds & vbCrLf)
            Else
                ' Each returned index selects a MonInfo or DayInfo row whose first field (range
                ' start, or the day) is printed with slashes.
                Dim res() As Integer = getMatchDayOrMonByType(dOm, dti, type)
                For i As Integer = 0 To UBound(res)
                    If dOm = 1 Then
                        ss = MonInfo(dti)(res(i))
                        tds = Split(ss(0), "~")(0).Trim
                    Else
                        ss = DayInfo(dti)(res(i))
                        tds = ss(0).Trim
                    End If
                    tds = getDayStrWithSlash(tds)

                    .RichTextBox2.AppendText(tds & vbCrLf)
                Next

            End If
        End With
        isBTQuery = False
exit_sub:
    End Sub

    Private Sub dAFClosed(sender As Object, e As FormClosedEventArgs)
        ' Each tool object is released and set to Nothing so later handlers see it as absent.
        If data_analysis IsNot Nothing Then
            data_analysis.DisposeAll()
            data_analysis = Nothing
        End If
        If pattern_search IsNot Nothing Then
            pattern_search.DisposeAll()
            pattern_search = Nothing
        End If

        If pskc IsNot Nothing Then
            pskc.Dispose()
            pskc = Nothing
        End If

        If boardTypeQuery IsNot Nothing Then
            With boardTypeQuery
                ' The board query's sdpr is disposed before the query object itself.
                If .sdpr IsNot Nothing Then
                    .sdpr.Dispose()
                End If
                .Dispose()
                boardTypeQuery = Nothing
            End With
        End If

        If dataAnalysisForm IsNot Nothing Then
            dataAnalysisForm.Dispose()
            dataAnalysisForm = Nothing
        End If

    End Sub

    Private Sub ps_Button7_Click(sender As Object, e As EventArgs)
        doResultAnalysis()
    End Sub

    Private Sub pbx2_MouseClick(sender As Object, e As MouseEventArgs)
        Dim matchStrs As String = ""
        With pattern_search
            ' Nothing is mapped until doResultAnalysis has filled diff.
            If .diff.Length <= 0 Then Exit Sub

            .doResultAnalysis()
            ' Turns the click x into a bar index: e.g. endind 50, diff length 100, width 400, x
            ' 200 gives 50 + 200*100/400 = 100.
            Dim ind As Integer = .endind + _
                e.X * .diff.Length / .PictureBox2.Width

            ' The match string is built per interval: seconds as date@0000-style index, day as-is,
            ' week from the first date of its range packed to yyyyMMdd, month as year plus month
            ' field.
            If IsNumeric(.ct) Then
                matchStrs = chkNgetDatestr(pskc, ind) & "@" & _
                    Format(CInt(pskc.tFVArray(ind)(0)), "0000")
            ElseIf .ct = "day" Then
                matchStrs = pskc.tFVArray(ind)(0)
            ElseIf .ct = "week" Then
                matchStrs = pskc.tFVArray(ind)(1)
                Dim ss() As String = Split(matchStrs, "~")
                ss = Split(ss(0), "/")
                matchStrs = ss(0) & Format(CInt(ss(1)), "00") & Format(CInt(ss(2)), "00")
            ElseIf .ct = "month" Then
                matchStrs = pskc.getYear(ind) & pskc.tFVArray(ind)(0)
            End If
            .pbx2mcstr = matchStrs

            Using bluePen As New Pen(Color.Blue)
                .bcp._g.DrawLine(bluePen, e.X, .PictureBox2.Height, e.X, 0)
            End Using
            .PictureBox2.Refresh()

            ' Scrolls pskc so the clicked bar is reached, one KGap per bar from Minimum, clamped
            ' to Maximum.
            Dim sv As Single = pskc.hScroll.Minimum + ind * pskc.KGap
            If sv > pskc.hScroll.Maximum Then
                pskc.hScroll.Value = pskc.hScroll.Maximum
            Else
                pskc.hScroll.Value = sv
            End If
            pskc.DrawAll(True)
        End With
    End Sub

    Private Sub ps_bPanel_SizeChanged(sender As Object, e As EventArgs)
        If dataAnalysisForm.WindowState = FormWindowState.Minimized Then Exit Sub

        For i As Integer = 1 To 6
            ' Moving the caret far right then back to 0 makes each combo box show its text from
            ' the first character after a resize.
            Dim cb As ComboBox = pattern_search.bPanel.Controls("ComboBox" & i)
            cb.SelectionStart = 100
            cb.SelectionStart = 0
        Next
        pskc.DrawAll(False)

        pattern_search.initPbx2()
        pattern_search.doResultAnalysis()
    End Sub

    Private Sub ps_rt_mouseclick(sender As Object, e As MouseEventArgs)
        Dim rt As RichTextBox = sender
        Dim charInd As Integer, cind As Integer
        ' An empty box or an empty result list psa leaves nothing to select.
        If rt.Text.Trim = "" OrElse UBound(pattern_search.psa) = -1 OrElse _
            cind = -1 Then Exit Sub

        Dim ln As String = pattern_search.getCurLineContent(rt, charInd, cind)
        pattern_search.linenum = rt.GetLineFromCharIndex(charInd)
        If ln.Trim = "" OrElse pattern_search.linenum > UBound(rt.Lines) Then Exit Sub

        handleCurLine(rt, pattern_search.linenum, False)

        With pattern_search
            ' rtBase offsets the visible line into psa; the first field is "start~end", where each
            ' part may carry "@index" for second-based data.
            Dim s() As String = Split(CStr(.psa(.rtBase + .linenum)(0)), "~")
            Dim s0() As String = Split(s(0), "@")
            Dim s1() As String = Split(s(1), "@")
            If InStr(s(0), "@") Then
                setDayStr(.TextBox1.Text, s0(0))
                setDayStr(.TextBox2.Text, s1(0))
            Else
                setDayStr(.TextBox1.Text, s(0))
                setDayStr(.TextBox2.Text, s(1))
            End If
            .pbx2mcstr = ""
            .isRTClicked = True

            ' Selecting the last ComboBox3 item before dopsexec, then resetting pbx2, redraws the
            ' search for the clicked result.
            .ComboBox3.SelectedIndex = .ComboBox3.Items.Count - 1
            dopsexec()
            .Pbx2Reset()
        End With
    End Sub

    Private Sub doResultAnalysis()
        With pattern_search
            If .linenum < 0 Then
                showMsgBox("請在 ""搜尋或自選結果"" 選定一個項目")
                Exit Sub
            End If

            ' The selected result row: field 0 is "start~end", fields 1 and 2 feed the reference
            ' value oind.
            Dim slt() As Object = .psa(.rtBase + .linenum)
            Dim s() As String = Split(CStr(slt(0)), "~")
            Dim s0() As String = Nothing
            Dim ds As String = ""
            s0 = Split(s(0), "@")
            Dim s1() As String = Split(s(1), "@")
            If InStr(s(0), "@") Then
                ds = s1(0)
            Else
                ds = s(1)
            End If

            .ComboBox5.Text = .ComboBox2.Text

            Dim tFSAA()() As Object = New Object(-1)() {}
            Dim tFDays() As String = New String(-1) {}
            Dim tFDelts() As Integer = New Integer(-1) {}

            Dim nvi As Integer = .dti
            Dim ivs As String = .ComboBox5.Text.Trim
            Dim ind As String = ivs
            Dim oind As Single
            ' The reference is the mean of fields 1 and 2, field 1 alone, or field 2 alone,
            ' depending on ComboBox6.
            If .ComboBox6.Text = "均值" Then
                oind = (slt(1) + slt(2)) / 2
            ElseIf .ComboBox6.Text = "最高" Then
                oind = slt(1)
            Else
                oind = slt(2)
            End If
            Dim dataDLen As Integer

            ' dataDLen caps how many diff entries are kept; for seconds it is 300/(n/2), e.g. "5"
            ' gives 120 and "60" gives 10.
            If Not IsNumeric(ivs) Then
                If ivs = "日" Then ivs = "day" : dataDLen = 100
                If ivs = "週" Then ivs = "week" : dataDLen = 100
                If ivs = "月" Then ivs = "month" : dataDLen = 28
            Else
                dataDLen = 300 / (CInt(ivs) / 2)
            End If

            .pb = ps_startprogress(.bPanel)
            ' Fills tFSAA with bars and, for second and month data, tFDays/tFDelts with day labels
            ' and bars per day.
            doGetDataFiles(nvi, ivs, ds, tFSAA, tFDays, tFDelts, dataDLen)
            ps_stopprogress(.pb)

            Dim ind2 As Integer, ind3 As Integer = 0
            Dim matchInd As Integer
            Dim j As Integer
            Dim lds As String = ""
            Dim pds As String = ""
            Dim tdd As String = ""

            Dim rec As Boolean

            ' Recording starts at the first bar on the result's end day (and, for seconds, at its
            ' "@" index); every later bar adds its K value minus oind to diff.
            If IsNumeric(ivs) OrElse ivs = "day" Then
                If IsNumeric(ivs) Then
                    matchInd = CInt(s1(1))
                    tdd = s1(0)
                Else
                    matchInd = CInt(s(1))
                    tdd = s(1)
                End If

                For i As Integer = 0 To UBound(tFSAA)
                    If IsNumeric(ivs) Then 'sec
                        ' Walks cumulative bar counts to find the day of bar ind3: tFDelts {3,4}
                        ' with ind3 5 passes 3, stops at 7, so lds = tFDays(1).
                        For j = 0 To UBound(tFDelts)
                            If ind3 < tFDelts(j) + ind2 Then Exit For
                            ind2 += tFDelts(j)
                        Next
                        If j <= UBound(tFDays) Then lds = tFDays(j)
                    Else
                        lds = tFSAA(i)(0)
                    End If

                    If Not rec AndAlso lds = tdd Then
                        If ivs = "day" OrElse (IsNumeric(ivs) AndAlso CInt(tFSAA(i)(0)) = matchInd) Then
                            rec = True
                            ReDim .diff(UBound(tFSAA))
                        End If
                    End If
                    If rec Then .diff(ind3) = getKValue(tFSAA(i), 3, ind) - oind : ind3 += 1
                Next
            ElseIf ivs = "week" Then
                ' For weeks, recording starts at the first bar whose range end date is later than
                ' the result's end date.
                setDayStr(ds, s(1))
                For i As Integer = 0 To UBound(tFSAA)
                    Dim tfs() As String = Split(tFSAA(i)(1), "~")
                    If Not rec Then
                        If (Date.Parse(tfs(1)) - Date.Parse(ds)).Days > 0 Then
                            rec = True
                            ReDim .diff(UBound(tFSAA))
                        End If
                    End If
                    If rec Then .diff(ind3) = getKValue(tFSAA(i), 3, ind) - oind : ind3 += 1
                Next
            Else
                For i As Integer = 0 To UBound(tFSAA)
                    For j = 0 To UBound(tFDelts)
                        If ind3 < tFDelts(j) + ind2 Then Exit For
                        ind2 += tFDelts(j)
                    Next
                    If j <= UBound(tFDays) Then lds = tFDays(j)
                    ' For months, year plus two-digit month is compared with the first six
                    ' characters of the end date, e.g. "2020" and "3" give 202003 against
                    ' "20200315".
                    If Not rec AndAlso CInt(lds & Format(CInt(tFSAA(i)(0)), "00")) = Mid(s(1), 1, 6) Then
                        rec = True
                        ReDim .diff(UBound(tFSAA))
                    End If
                    If rec Then .diff(ind3) = getKValue(tFSAA(i), 3, ind) - oind : ind3 += 1
                Next
            End If

            ' Keeps at most dataDLen+1 values; when no bar matched, ind3 is 0 and diff becomes
            ' empty.
            If ind3 - 1 > dataDLen Then
                ReDim Preserve .diff(dataDLen)
            Else
                ReDim Preserve .diff(ind3 - 1)
            End If

            .doResultAnalysis()
        End With

    End Sub

    '-------------------------------------------------------------------------------
    Public Sub pskc_mousewheel(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Each wheel notch changes KGap by one, clamped to minkgap..maxkgap.
        If e.Delta > 0 Then
            pskc.KGap += 1
        Else
            pskc.KGap -= 1
        End If
        If pskc.KGap < minkgap Then pskc.KGap = minkgap
        If pskc.KGap > maxkgap Then pskc.KGap = maxkgap
        ' Records the value at the middle of the visible range before doShow redraws.
        getcenterV(centerV, Math.Floor((pskc.curFromInd + pskc.curToInd) / 2))
        doShow()
    End Sub

    Private Sub getcenterV(ByRef centerV As String, cind As Integer)
        Dim nvi As Integer = pattern_search.dti
        Dim ivs As String = pattern_search.ComboBox2.Text
        Dim ss As String
        If IsNumeric(ivs) Then 'sec
            ' centerV is formatted per interval like the pbx2 match string.
            centerV = chkNgetDatestr(pskc, cind) & "@" & _
            Format(CInt(pskc.tFVArray(cind)(0)), "0000")
        ElseIf ivs = "週" Then
            ss = pskc.tFVArray(cind)(1)
            Dim s() As String = Split(Split(ss, "~")(0), "/")
            centerV = s(0) & Format(CInt(s(1)), "00") & Format(CInt(s(2)), "00")
        ElseIf ivs = "日" Then
            ss = pskc.tFVArray(cind)(0)
            centerV = ss.Trim
        ElseIf ivs = "月" Then
            Dim tc As Integer = 0
            Dim j As Integer
            ' For months, the entry where the running total of curDataItems first reaches cind is
            ' decremented and suffixed with 1231, e.g. 2021 gives "20201231".
            For j = 0 To 100000
                tc += pskc.curDataItems(j)
                If tc >= cind Then Exit For
            Next
            ss = pskc.curDataItems(j)
            centerV = CInt(ss) - 1 & "1231"
        End If
    End Sub

    Public Sub pskc_keydown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = zoomInKey OrElse e.KeyCode = zoomOutKey Then
            If e.KeyCode = zoomInKey Then
                pskc.KGap += 1
            ElseIf e.KeyCode = zoomOutKey Then
                pskc.KGap -= 1
            End If
            If pskc.KGap < minkgap Then pskc.KGap = minkgap
            If pskc.KGap > maxkgap Then pskc.KGap = maxkgap
            getcenterV(centerV, Math.Floor((pskc.curFromInd + pskc.curToInd) / 2))
            ' Keeping SmallChange equal to KGap makes each arrow key move the view by one bar.
            pskc.hScroll.SmallChange = pskc.KGap
            doShow()
        ElseIf e.KeyCode = pattern_search.rightKey Then
            ' Arrow scrolling moves only when the full step stays within the scroll bar's range;
            ' otherwise the view just redraws in place.
            If pskc.hScroll.Value + pskc.hScroll.SmallChange <= pskc.hScroll.Maximum Then
                pskc.hScroll.Value += pskc.hScroll.SmallChange
            End If
            pskc.DrawAll(True)
        ElseIf e.KeyCode = pattern_search.leftKey Then
            If pskc.hScroll.Value - pskc.hScroll.SmallChange >= pskc.hScroll.Minimum Then
                pskc.hScroll.Value -= pskc.hScroll.SmallChange
            End If
            pskc.DrawAll(True)
        End If
    End Sub

End Class
