' Manages the user notes pinned to chart times, the form's disposal and a few help and menu
' handlers. isNoteInScope checks whether a note's tag time falls between the rows at curFromInd
' and curToInd, using rules that differ by chartType. checkNotePos uses that check and
' getIndOfDailyDataByTime to place each note over pbx(0), or to push it behind. addNote and
' delNote keep the notes array and ComboBox1's items in the same order, so each note's indexToNote
' equals its array slot; -1 marks a note not yet added. Dispose releases the controls and empties
' the data arrays, guarded by disposedValue.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Partial Public Class KChart
    Implements IDisposable
    'Public priceLab()() As Label
    'Public dFVArray()() As Object
    'Public tFVArray()() As Object
    'Public DIF()() As Object
    'Public dFVArray2()() As Object
    'Public tFVArray2()() As Object
    'Public avgLData()()() As Single
    'Public avgLineInfo()() As Single
    'Public indic()()() As Single

    Private Function isNoteInScope(ByVal tagTime As String) As Boolean
        ' cnt is a running row offset, used below to find which entry of curDataItems holds a
        ' given row index.
        Dim cnt As Integer = 0
        ' A tag time is either "date@time" or a bare time; a bare time takes its date from
        ' txdatestr.
        Dim atPos As Integer = InStr(tagTime, "@")
        Try
            Dim dateStr, timeStr As String
            If atPos <> 0 Then
                dateStr = Mid(tagTime, 1, atPos - 1)
                timeStr = Mid(tagTime, atPos + 1)
            Else
                dateStr = txdatestr
                timeStr = tagTime
            End If
            Dim idx As Integer
            If chartType = "日" Then
                Dim dayStr As String = dateStr.Replace("/", "")
                ' Day chart: the note date with slashes removed is compared as an integer with
                ' column 0 of the first and last visible rows, so both must be in the same
                ' digit-only form.
                If CInt(dayStr) >= CInt(tFVArray(curFromInd)(0)) AndAlso CInt(dayStr) <= CInt(tFVArray(curToInd)(0)) Then
                    Return True
                End If
            ElseIf chartType = "週" Then
                ' Week chart: dateStr must be eight digits with no slashes; it is rebuilt with
                ' slashes so DateTime.Parse can read it.
                Dim weekDate As String = dateStr.Substring(0, 4) + "/" + dateStr.Substring(4, 2) + "/" + dateStr.Substring(6, 2)
                ' Column 1 of a week row holds "start~end"; the range runs from the first visible
                ' week's start to the last visible week's end.
                Dim weekFrom As String = Split(CStr(tFVArray(curFromInd)(1)), "~")(0)
                Dim weekTo As String = Split(CStr(tFVArray(curToInd)(1)), "~")(1)
                ' Both differences are whole days, so the note counts as in scope on the boundary
                ' days themselves.
                Dim diff As TimeSpan = DateTime.Parse(weekDate) - DateTime.Parse(weekFrom)
                If diff.Days >= 0 Then
                    diff = DateTime.Parse(weekDate) - DateTime.Parse(weekTo)
                    If diff.Days <= 0 Then
                        Return True
                    End If
                End If
            ElseIf chartType = "月" Then
                Dim yearStr As String = Mid(dateStr, 1, 4)
                Dim monthStr As String = Mid(dateStr, 5, 2)
                Dim fromItem As String = ""
                Dim toItem As String = ""
                ' Each curDataItems entry covers curDataItemSize(idx) consecutive rows. The entry
                ' whose span [cnt, cnt+size) holds the index is chosen. With sizes 12 and 12 and
                ' curFromInd 15, the second entry matches because 12 <= 15 < 24.
                For idx = 0 To curDataItems.Length - 1
                    If cnt <= curFromInd AndAlso cnt + curDataItemSize(idx) > curFromInd Then
                        fromItem = curDataItems(idx)
                    End If
                    If cnt <= curToInd AndAlso cnt + curDataItemSize(idx) > curToInd Then
                        toItem = curDataItems(idx)
                    End If
                    cnt += curDataItemSize(idx)
                Next
                Dim noteYear As Integer = CInt(yearStr)
                Dim noteMonth As Integer = CInt(monthStr)
                ' Month chart: the chosen entries give the years and column 0 gives the months, so
                ' (year, month) pairs are compared in order. If no entry matched, CDbl("") throws
                ' and the Catch returns False.
                If (noteYear > CDbl(fromItem) OrElse (noteYear = CDbl(fromItem) AndAlso noteMonth >= CInt(tFVArray(curFromInd)(0)))) AndAlso (noteYear < CDbl(toItem) OrElse (noteYear = CDbl(toItem) AndAlso noteMonth <= CInt(tFVArray(curToInd)(0)))) Then
                    Return True
                End If
            Else
                Dim fromItem As String = ""
                Dim toItem As String = ""
                ' Intraday chart: the first four characters of the time are read as an HHmm
                ' integer.
                Dim noteTime As Integer = CInt(Mid(timeStr, 1, 4))
                Dim fromTime, toTime, noteDate As Integer
                For idx = 0 To curDataItems.Length - 1
                    If cnt <= curFromInd AndAlso cnt + curDataItemSize(idx) > curFromInd Then
                        fromItem = curDataItems(idx)
                    End If
                    If cnt <= curToInd AndAlso cnt + curDataItemSize(idx) > curToInd Then
                        toItem = curDataItems(idx)
                    End If
                    cnt += curDataItemSize(idx)
                Next
                fromTime = CInt(tFVArray(curFromInd)(0))
                toTime = CInt(tFVArray(curToInd)(0))
                ' Only fromTime's length is tested, but both bounds are cut. Row times longer than
                ' four digits lose their last two, so 93000 becomes 930 to match the HHmm note
                ' time.
                If CStr(fromTime).Length > 4 Then
                    fromTime = CInt(Math.Floor(fromTime / 100))
                    toTime = CInt(Math.Floor(toTime / 100))
                End If
                noteDate = CInt(dateStr.Replace("/", ""))
                ' The chosen entries hold dates here, so the note is in scope when its (date,
                ' time) pair lies between the (date, time) pairs of the first and last visible
                ' rows.
                If (noteDate > CDbl(fromItem) OrElse (noteDate = CDbl(fromItem) AndAlso noteTime >= fromTime)) AndAlso (noteDate < CDbl(toItem) OrElse (noteDate = CDbl(toItem) AndAlso noteTime <= toTime)) Then
                    Return True
                End If
            End If
        Catch ex As Exception
            ' Any parse or index failure is logged and ends in False, so a malformed note is
            ' simply treated as out of view.
            Dim errStr As String = ex.ToString
            globalVarsNFuncs.sendLogStrToServer(errStr, False, False)
        End Try
        Return False
    End Function

    Private Sub checkNotePos()
        Dim i, ind, x As Integer
        Dim tnote As Note
        ' lw is the width of the left label panel, used as the x offset when the info panel sits
        ' on the left.
        Dim lw As Integer = labelPanel(0).Width
        If notes IsNot Nothing AndAlso notes.Length > 0 Then
            For i = 0 To UBound(notes)
                tnote = notes(i)
                ' In show-all mode every note is made visible before it is positioned, even if it
                ' is then sent back.
                If isShowAllNotes Then
                    tnote.Visible = True
                End If
                If Not isNoteInScope(tnote.tagTime) Then
                    tnote.SendToBack()
                Else
                    Dim minX, maxX As Integer
                    ' A negative index leaves the note where it was.
                    ind = getIndOfDailyDataByTime(tnote.tagTime, Me)
                    If ind >= 0 Then
                        ' The note's x is the centre of its candle relative to the first visible
                        ' one. With ind 25, curFromInd 20 and KGap 8, x = 5*8 + 4 = 44.
                        x = CInt((ind - curFromInd) * KGap + KGap / 2)
                        If kcLayout(kcInd).infoPos = 0 Then
                            x += lw
                            minX = lw
                            maxX = minX + pbx(0).Width
                        Else
                            minX = 0
                            maxX = pbx(0).Width
                        End If
                        ' ypos is a fraction of the plot height, so notes keep their vertical
                        ' place when the chart is resized.
                        tnote.Location = New Point(x, CInt(pbx(0).Height * tnote.ypos))
                        ' A note in scope but outside the plot's horizontal span stays visible but
                        ' is pushed behind the other controls.
                        If x < minX OrElse x > maxX Then
                            tnote.SendToBack()
                        Else
                            tnote.BringToFront()
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The release runs only once; later calls skip to the flag and SuppressFinalize.
        If Not Me.disposedValue Then
            ' 處置 Managed 資源
            pbx(0).ContextMenuStrip = Nothing
            labelPanel(0).ContextMenuStrip = Nothing
            Dim j As Integer
            For i As Integer = 0 To UBound(MBoard)
                If (MBoard(i) IsNot Nothing) Then
                    MBoard(i).Dispose()
                    ' CBoard is released by the same index and only when MBoard at that index
                    ' exists.
                    CBoard(i).Dispose()
                End If
            Next
            For i As Integer = 0 To priceLab.Length - 1
                For j = 0 To priceLab(i).Length - 1
                    priceLab(i)(j).Dispose()
                Next
            Next
            For i As Integer = 0 To tLab.Length - 1
                tLab(i).Dispose()
            Next
            If (notes IsNot Nothing) Then
                For i As Integer = 0 To notes.Length - 1
                    notes(i).DisposeNote()
                Next
            End If
            notestr = ""
            If (commentTLP IsNot Nothing) Then commentTLP.Dispose()
            icTLP.Dispose()
            If (tTLP IsNot Nothing) Then tTLP.Dispose()
            If (ComboBox1 IsNot Nothing) Then ComboBox1.Dispose()
            For i As Integer = 0 To typeSelectBtn.Length - 1
                If (typeSelectBtn(i) IsNot Nothing) Then typeSelectBtn(i).Dispose()
            Next
            InfoLabel.Dispose()
            cLabel.Dispose()
            For i As Integer = 0 To UBound(tInfoLabel)
                For j = 0 To UBound(tInfoLabel(i))
                    If (tInfoLabel(i)(j) IsNot Nothing) Then tInfoLabel(i)(j).Dispose()
                Next
            Next
            Dim j1 As Integer
            For i As Integer = 0 To UBound(indicLabel)
                If (indicLabel(i) IsNot Nothing) Then
                    For j1 = 0 To UBound(indicLabel(i))
                        If (indicLabel(i)(j1) IsNot Nothing) Then indicLabel(i)(j1).Dispose()
                    Next
                End If
            Next
            chartType = ""
            sc1.Dispose()
            scKV.Dispose()
            For i As Integer = 0 To UBound(scKI)
                If (scKI(i) IsNot Nothing) Then scKI(i).Dispose()
            Next
            KVPanel.Dispose()
            For i As Integer = 0 To UBound(labelPanel)
                labelPanel(i).Dispose()
            Next
            For i As Integer = 0 To UBound(infoPanel)
                infoPanel(i).Dispose()
            Next
            tlabelPanel.Dispose()
            For i As Integer = 0 To UBound(pbx)
                pbx(i).Dispose()
            Next
            hScroll.Dispose()
            ' These arrays hold data rather than controls, so they are emptied instead of
            ' disposed.
            disposeObjArray(dFVArray)
            disposeObjArray(tFVArray)
            disposeObjArray(DIF)
            disposeObjArray(dFVArray2)
            disposeObjArray(tFVArray2)
            txdatestr = ""
            DayLongShortRecord = {}
            singleRecord = {}
            bw.Dispose()
            curDataItems = {}
            curDataItemSize = {}
            cTselInd = ""
            posa = {}
            avgLData = {}
            avgLineInfo = {}
            jobname = ""
            startDay = ""
            If (ktcpc IsNot Nothing) Then ktcpc.Dispose()
            indic = {}
            If (paraTLP(0) IsNot Nothing) Then paraTLP(0).Dispose()
            If (paraTLP(1) IsNot Nothing) Then paraTLP(1).Dispose()
            ttimer2.Dispose()
            If (tooltip1 IsNot Nothing) Then tooltip1.Dispose()
        End If
        Me.disposedValue = True
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' ByRef lets the final assignment replace the caller's field itself. Each non-null row is
    ''' emptied first, then the outer array.
    ''' </summary>
    Private Sub disposeObjArray(ByRef obja()() As Object)
        If obja Is Nothing Then Return
        For i As Integer = 0 To UBound(obja)
            If obja(i) IsNot Nothing Then obja(i) = {}
        Next
        obja = {}
    End Sub

    Public Function getcurItem(ByVal cT As String) As String
        ' A non-numeric cT yields only the first four characters of txdatestr, which is the year
        ' when the date starts with a four-digit year; otherwise the whole string is returned.
        If Not IsNumeric(cT) Then Return Mid(txdatestr, 1, 4)
        Return txdatestr
    End Function

    Public Sub addNote(ByRef tnote As Note)
        ' Only a note still marked -1 is appended, so adding the same note twice does nothing. Its
        ' tagTime is added to ComboBox1 at the same position, which the selection handler relies
        ' on.
        If (tnote.indexToNote = -1) Then
            If notes Is Nothing Then notes = New Note() {}
            ReDim Preserve notes(UBound(notes) + 1)
            notes(UBound(notes)) = tnote
            tnote.indexToNote = UBound(notes)
            If ComboBox1 Is Nothing Then ComboBox1 = New ComboBox
            ComboBox1.Items.Add(tnote.tagTime)
        End If
    End Sub

    Public Sub canNote(ByRef tnote As Note)
        ' A note never added is removed and disposed; ByRef clears the caller's reference too. For
        ' a saved note, show-all mode is turned off and the toggle button in cell (1,0) is
        ' relabelled.
        If (tnote.indexToNote = -1) Then
            basePanel.Controls.Remove(tnote)
            tnote.Dispose()
            tnote = Nothing
            Return
        End If
        isShowAllNotes = False
        commentTLP.GetControlFromPosition(1, 0).Text = "顯示所有註解"
    End Sub

    Public Sub delNote(ByRef tnote As Note)
        ' An unsaved note is only taken off basePanel and not disposed here.
        If (tnote.indexToNote = -1) Then ' the note not saved yet
            basePanel.Controls.Remove(tnote)
            Return
        End If

        Dim ind As Integer = tnote.indexToNote
        Dim i As Integer
        Dim tagtime As String = notes(ind).tagTime
        tnote.Dispose()
        ' Later notes shift down one slot and their indexToNote drops by one to keep index equal
        ' to slot. Deleting slot 1 of 4 moves slots 2 and 3 to 1 and 2, then the array shrinks.
        For i = ind To UBound(notes) - 1
            If (i + 1 > UBound(notes)) Then
                Exit For
            End If
            notes(i) = notes(i + 1)
            notes(i).indexToNote -= 1
        Next
        ReDim Preserve notes(UBound(notes) - 1)
        ' The matching tag time is removed from ComboBox1 so combo positions keep tracking notes;
        ' a missing entry is reported with a message box.
        If ComboBox1 IsNot Nothing AndAlso ComboBox1.Items.IndexOf(tagtime) <> -1 Then
            ComboBox1.Items.Remove(tagtime)
        Else
            showMsgBox("Err@delNote", MsgBoxStyle.OkOnly, Nothing)
        End If

    End Sub

    Private Sub button2_click(sender As Object, e As EventArgs)
        ' Runs the fourth sub-item of the third entry of the plot's context menu.
        Dim tool1 As ToolStripMenuItem = CType(pbx(0).ContextMenuStrip.Items(2), ToolStripMenuItem)
        tool1.DropDownItems(3).PerformClick()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs)
        If ComboBox1.SelectedIndex < 0 Then Return
        Dim note As Note = notes(ComboBox1.SelectedIndex)
        ' The double-click action may start bw, so the loop pumps messages until it finishes
        ' before the note's row index is looked up.
        doMouseDoubleClick("mouseDoubleClickN")
        While bw.IsBusy
            Application.DoEvents()
        End While
        scrollToMax = False
        Dim target As String = note.tagTime
        Dim ind As Integer = getIndOfDailyDataByTime(target, Me)
        ' The scroll value centres the note: the plot width less 80 pixels, over KGap, gives the
        ' visible candle count, and half of that is subtracted. With width 880 and KGap 10 that is
        ' 80 candles, so 40*10 = 400 is subtracted.
        Dim value As Single = CSng(windowStart + ind * KGap - (Math.Floor(Math.Floor((pbx(0).Width - 80) / KGap) / 2) * KGap))
        ' Clamping keeps the value inside the scrollbar's range before it is assigned.
        If value > hScroll.Maximum Then
            value = hScroll.Maximum
        End If
        If value < hScroll.Minimum Then
            value = hScroll.Minimum
        End If
        hScroll.Value = CInt(value)
        DrawAll(True, Nothing)
        note.Visible = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        ' The button text acts as the toggle state: text containing "顯示" switches to show-all mode
        ' and repositions notes; any other text hides every note.
        If (sender.Text.ToString.IndexOf("顯示") <> -1) Then
            sender.Text = "關閉所有註解"
            isShowAllNotes = True
            checkNotePos()
        Else
            If notes IsNot Nothing AndAlso UBound(notes) > -1 Then
                For i As Integer = 0 To UBound(notes)
                    notes(i).Visible = False
                Next
            End If
            sender.Text = "顯示所有註解"
            isShowAllNotes = False
        End If
    End Sub
    Private Sub iniToolTip()
        ' The tooltip is created once and reused on later hovers.
        If tooltip1 Is Nothing Then
            tooltip1 = New ToolTip
            tooltip1.InitialDelay = 500
            tooltip1.AutoPopDelay = 10000
            tooltip1.Active = True
        End If
    End Sub
    Private Sub panel_MouseHover(sender As Object, e As EventArgs)
        If isShowTip Then
            iniToolTip()
            tooltip1.Active = True
            ' With no chart type the tooltip is left active but no text is set.
            If (chartType Is Nothing) Then Return
            Dim infoStr As New Text.StringBuilder(128)
            ' The help text includes the current chart type and the zoom keys, shown through Chr
            ' of their key codes.
            tooltip1.SetToolTip(CType(sender, Control), infoStr.Append("預設為 " + chartType + " 分K走勢圖。" + vbCrLf + vbCrLf + "Tip: 1) 將滑鼠游標移至 K 線圖時，使用滑鼠滾輪或按 " + Chr(zoomInKey) + "／" + Chr(zoomOutKey) + " 鍵可放大縮小，在""參數設定""區可變更預設鍵。" + vbCrLf + "       2) 滑鼠 Double-click 可將線圖移至最右邊。" + vbCrLf + "       3) 按滑鼠右鍵可叫出選單來設定均線，增加註解... 等。" + vbCrLf + "       4) 波段單時，︽ 符號為當月波段單起始日。").ToString)
        Else
            ' Turning tips off only deactivates an existing tooltip; none is created.
            If tooltip1 IsNot Nothing Then tooltip1.Active = False
        End If
    End Sub

    Private Delegate Sub hscrollStopEventHandler()

End Class
