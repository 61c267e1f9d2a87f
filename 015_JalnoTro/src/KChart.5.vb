' Routes keyboard and mouse input on the chart's picture boxes to zooming, trading hotkeys,
' drawing tools, drag-and-drop, data reloading and the hover info labels. The counter
' isUseFillData and the flag isLoading keep zooming and reloading from overlapping. Drawing tools
' take doDrawTool mode 0 on press and mode 2 on release, and the horizontal-line dialog replays
' that same pair. clickcnt links a second mouse press to a reload. xposOverPb and yposOverPb hold
' the last pointer position used by the mouse-move and Delete handlers.
Imports System.ComponentModel
Imports System.Text
Imports miscDLL.miscFuncs
Imports System.Threading
Imports introDLL
Imports System.Math
Imports miscDLL
Imports sDIndicDLL
Imports drawToolDLL
Imports GlobalVars.comm
Imports childFormHotKey
Imports GlobalVars.inst
Imports GlobalVars.KTrader
Imports GlobalVars.BItem
Imports System.Threading.Thread
Imports tranRelatedDLL
Imports GlobalVars.chart
Imports System.ComponentModel.BackgroundWorker

Imports GlobalVars.stratStats
Imports dataAnalysisDLL
Imports System.Threading.Timer
Imports GlobalVars.tradeRecord
Imports GlobalVars.drawTool
Imports GlobalVars.fut
Imports GlobalVars.KChartGlobalVar
Imports System.Windows.Forms.Keys
Imports fastTranDLL
Imports GlobalVars.customK

Partial Public Class KChart
    Implements IDisposable


    'Public tFVArray()() As Object

    Public Sub panel_keydown(sender As Object, e As KeyEventArgs)
        ' Charts that are disabled ignore all keys, including Ctrl.
        If Not pbx(0).Enabled Then Exit Sub
        Dim tzoomval As Single = 1
        If e.KeyCode = Keys.ControlKey Then
            isCtrlPressed = True
        ElseIf e.KeyCode = globalVars.zoomInKey OrElse e.KeyCode = globalVars.zoomOutKey Then
            Try
                ' A zoom is skipped while a load or another zoom holds the counter. The
                ' Interlocked increment then catches a race between this check and the claim: the
                ' loser undoes its own increment and leaves.
                If isLoading OrElse isUseFillData > 0 Then Exit Sub
                If Interlocked.Increment(isUseFillData) > 1 Then
                    isUseFillData -= 1
                    Exit Sub
                End If
                ' Zoom in passes +1 and zoom out passes -1. When checkKGapMaxMin returns true,
                ' Exit Try skips zoomchart but still reaches the decrement below, so the counter
                ' is always released.
                If e.KeyCode = globalVars.zoomInKey Then
                    If checkKGapMaxMin(tzoomval) Then Exit Try
                ElseIf e.KeyCode = globalVars.zoomOutKey Then
                    If checkKGapMaxMin(-tzoomval) Then Exit Try
                End If
                zoomchart()
            Catch ex As Exception
                sendLogStrToServer(ex.ToString)
            End Try
            Interlocked.Decrement(isUseFillData)
        ElseIf e.KeyCode = globalVars.psSMKey AndAlso globalVars.psStepMode Then
            ' The branch condition already requires step mode; this extra check also blocks the
            ' step button while practicing.
            If Not globalVars.psStepMode OrElse mainForm.isPracticing Then Exit Sub
            mainForm.Button7.PerformClick()
            Exit Sub
        ElseIf e.KeyCode = Keys.Delete Then
            With dt_var
                If .focusDto <> -1 Then
                    ' Deletes the focused drawing object at the last pointer position recorded by
                    ' pbx_MouseMove, then redraws without reloading.
                    chkNDelOneDto(Me, .dto(.focusDto).pbxind, xposOverPb, yposOverPb)
                    DrawAll(False, Nothing)
                End If
            End With
        ElseIf globalVars.useKBMode Then
            If e.KeyCode = globalVars.buyKey Then
                mainForm.doBuyClick(7, -1)
            End If
            If e.KeyCode = globalVars.sellKey Then
                mainForm.doSellClick(8, -1)
            End If
            If e.KeyCode = Keys.Space Then
                With mainForm
                    If .isPracticing Then
                        If .Button6.Enabled AndAlso Not isLoading Then
                            .Button6.PerformClick()
                        End If
                    Else
                        If .Button7.Enabled AndAlso Not isLoading Then
                            .Button7.PerformClick()
                        End If
                    End If
                End With
            End If
            If e.KeyCode = globalVars.evenKey Then
                mainForm.doAllEvenTran()
            End If
            ' Set after any key in keyboard-trading mode, whether or not it matched a trading key.
            forceDraw = 2
        End If
    End Sub

    Public Sub syncdata()
        ' Only applies when this chart has a non-zero kcInd and is neither a week nor a month
        ' chart.
        If kcInd = 0 OrElse chartType = "週" OrElse chartType = "月" Then Exit Sub
        Dim tdatasize As Integer = sumCurDataSize(curDataItemSize, UBound(curDataItemSize))
        If curDataItems.Length > 0 AndAlso curDataItems(UBound(curDataItems)) = getcurItem(chartType) Then
            ' Grows the last item's size to cover tFVArealInd + 1 bars. Example: a total size of
            ' 100 and tFVArealInd 102 give tmax 3, so the last size grows by 3; with KGap 5 the
            ' scroll maximum grows by 15.
            If curDataItems.Length > 0 AndAlso tdatasize < tFVArealInd + 1 Then
                Dim tmax As Integer = tFVArealInd + 1 - tdatasize
                curDataItemSize(UBound(curDataItemSize)) += tmax
                tmax = tmax * KGap
                If kbarWithLastDay OrElse tFVArealInd >= numKBars Then
                    hScroll.Maximum += tmax
                End If
            End If
            Exit Sub
        End If
    End Sub

    Public Sub bw_doMouseDoubleClick()
        ' Skipped while dTind is 2 or a load or zoom is running. isLoading is reset after the Try,
        ' so an exception cannot leave the chart locked.
        If dTind = 2 OrElse isLoading OrElse isUseFillData > 0 Then Exit Sub
        Try
            isLoading = True 'bw_doMouseDoubleClick
            If dTind <> 2 AndAlso kcInd > 0 Then 'and kline to stock chart
                iniSdindicWhenLoad(kcInd - 1, True, True, Me)
            End If
            setMaxhScrollValue()
            scrollToMax = True 'when mDoubleClick, to show result at right end initially
            FLLog(getCurInfo() + ": doMouseDoubleClick Start: isUseFillData:" + CStr(isUseFillData) + ", isLoading:" + _
                  CStr(isLoading) + ",dtI:" + CStr(dTind))
            ' When the newest loaded item is not the current one, the history is first refetched,
            ' with the scroll position counted from the right end.
            If curDataItems(UBound(curDataItems)) <> getcurItem(chartType) Then
                FLLog(getCurInfo() + ": doMouseDoubleClick 1: kcind:" + CStr(kcInd))
                If kcInd <> 0 Then
                    doFillData = False
                    tcbCnt = 0
                End If
                Call getDataNCheckHscrollValueFromRightEnd(Me, -999)
            End If

            If kcInd <> 0 Then
                ' Without kbarWithLastDay the bars are discarded and the chart keeps only the
                ' current item before the copy from mainForm refills it.
                If Not kbarWithLastDay Then
                    ReDim tFVArray(-1)
                    tcbCnt = 0
                    ReDim curDataItems(0), curDataItemSize(0)
                    curDataItems(0) = getcurItem(chartType)
                End If

                FLLog(getCurInfo() + ": doMouseDoubleClick 2: mainForm.tcbCnt:" + CStr(mainForm.tcbCnt) + _
                      ",curDataItems(0):" + curDataItems(0))
                doFillData = True
                mainForm.dFVA2tFVA_Singletkchart(mainForm.tcbCnt, kcInd, False)
            End If
            FLLog(getCurInfo() + ": doMouseDoubleClick 2: DrawAll")
            forceDraw = 1
            DrawAll(True, Nothing)
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        End Try
        isLoading = False
    End Sub

    Public Sub doMouseDoubleClick(jn As String)
        ' Ignored while the worker is still busy, so only one load runs at a time.
        If bw.IsBusy OrElse Not pbx(0).Enabled Then Exit Sub
        startProgressBar("載入資料中")
        jobname = jn
        bw.RunWorkerAsync()
        clrNsetNotes()

        ' Swaps the timer's tick handler to the progress-bar tick for the duration of the load.
        RemoveHandler ttimer2.Tick, AddressOf ttimer2_Tick
        AddHandler ttimer2.Tick, AddressOf showprogressbar_tick 'showIdioLbl => showprogressbar_tick
        ttimer2.Start()
    End Sub

    Public Sub pbx_MouseRightButtonClick(ByVal pbxind As Integer)
        Try
            ' The dialog needs loaded bars, because the typed value is converted to a y position
            ' on the chart.
            If Not pbx(0).Enabled OrElse tFVArray.Length = 0 Then Exit Sub
            Console.WriteLine("pbx_MouseClick: Right Button")
            Dim nform As New Form
            nform.AutoScaleMode = AutoScaleMode.None
            nform.FormBorderStyle = FormBorderStyle.FixedSingle
            nform.ShowIcon = False
            nform.HelpButton = False
            nform.MaximizeBox = False
            nform.MinimizeBox = False
            nform.StartPosition = FormStartPosition.CenterScreen
            nform.Size = New Size(200, 200)
            nform.ControlBox = False

            ' The hidden label "hl" carries the panel index and the text box "nt" holds the value.
            ' nbClick and nfFormClosed find both controls by these names, so the names must stay
            ' in step.
            Dim tlbl0 As Label = New Label
            tlbl0.Visible = False
            tlbl0.Name = "hl"
            tlbl0.Text = CStr(pbxind)
            nform.Controls.Add(tlbl0)


            Dim tlbl As Label = New Label
            tlbl.AutoSize = True
            tlbl.Text = "輸入要畫橫線的數值"
            nform.Controls.Add(tlbl)
            tlbl.Location = New Point((nform.Size.Width - tlbl.Size.Width) / 2, nform.Size.Height / 5)
            Dim TextBox1 As TextBox = New TextBox
            TextBox1.Size = New Size(100, 40)
            TextBox1.Name = "nt"
            nform.Controls.Add(TextBox1)
            TextBox1.Location = New Point((nform.Size.Width - TextBox1.Size.Width) / 2, nform.Size.Height / 3)
            Dim nb As New Button
            nb.Text = "OK"
            nb.AutoSize = True
            nform.Controls.Add(nb)
            nb.Location = New Point((nform.Size.Width - nb.Size.Width) / 2, nform.Size.Height / 2)
            AddHandler nb.Click, AddressOf nbClick

            Dim nb2 As New Button
            nb2.Text = "Cancel"
            nb2.AutoSize = True
            nform.Controls.Add(nb2)
            nb2.Location = New Point((nform.Size.Width - nb.Size.Width) / 2, nform.Size.Height / 1.5)
            AddHandler nb2.Click, AddressOf nbClick2
            AddHandler nform.FormClosed, AddressOf nfFormClosed
            ' ShowDialog blocks until nbClick or nbClick2 closes the form, and the form is
            ' disposed only after that.
            Console.WriteLine(nform.ShowDialog)
            nform.Dispose()
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        End Try
    End Sub

    Public Sub nbClick(sender As Object, e As System.EventArgs)
        Dim tform As Form = DirectCast(DirectCast(sender, Button).Parent, Form)
        Dim pbxind As String = tform.Controls.Item("hl").Text
        Dim tval As String = tform.Controls.Item("nt").Text
        Console.WriteLine("Write horizon line @ pbx" & pbxind & " & value " & tval)
        ' Val on the index text, which was written from an Integer, turns it back into a number.
        Dim pbxind0 As Integer = Val(pbxind)
        ' A non-numeric entry leaves the dialog open. pbx(0).Enabled was checked before the dialog
        ' opened (pbx_MouseRightButtonClick); while it is open, Mono reports the charts disabled.
        If IsNumeric(tval) Then
            ' Returning here leaves the dialog open.
            If tFVArray.Length = 0 Then Exit Sub
            ' With no drawing tool selected, the dialog closes without drawing anything.
            If dt_var.tarTool >= dt.drawTool.tline Then
                Dim tlx As Single = pbx(0).Width / 2
                Dim tly As Single = getYPosFromValue(Me, pbxind0, CSng(tval))
                ' A new line, not the object the right click was over.
                dt_var.focusDto = -1
                ' Replays the press (mode 0) and release (mode 2) that pbx_MouseDown and
                ' pbx_MouseUp send, at the middle of the chart and at the y position for the typed
                ' value.
                doDrawTool(Me, pbxind0, tlx, tly, 0)
                doDrawTool(Me, pbxind0, tlx, tly, 2)
                clickcnt = 0
            End If
            tform.Close()
        End If
    End Sub

    Public Sub nbClick2(sender As Object, e As System.EventArgs)
        Dim tform As Form = DirectCast(DirectCast(sender, Button).Parent, Form)
        Console.WriteLine(tform.Controls.Item("nt").Text)
        tform.Close()
    End Sub

    Public Function nfFormClosed(sender As Object, e As FormClosedEventArgs) As Object
        Dim tform As Form = DirectCast(sender, Form)
        Return tform.Controls.Item("nt").Text
    End Function


    Public Sub pbx_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            If Not pbx(0).Enabled OrElse tFVArray.Length = 0 Then Exit Sub
            ' Only left double-clicks reload.
            If e.Button = MouseButtons.Left Then
                doMouseDoubleClick("mouseDoubleClick")
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        End Try
    End Sub

    Public Sub doPbxMouseEnter()
        ' Selecting the panel lets hotkeys reach it; focus is also taken in step or practice mode
        ' so key presses reach the keydown handling.
        basePanel.Select() 'support hotkey
        If globalVars.psStepMode OrElse mainForm.isPracticing Then
            basePanel.Focus() 'support keydown method
        End If
    End Sub


    Private Sub pbx_MouseEnter(sender As Object, e As EventArgs)
        doPbxMouseEnter()

        ' Passing True as realEnter marks the pointer as really over the chart, which setOverBoard
        ' records in isRealOverBoard.
        setOverBoard(True, True)
        With mainForm

            .PanelMenu_MouseLeave()
            If Not .Timer2.Enabled Then 'not play
                RefreshKVBoard()
            End If
        End With
    End Sub

    Private Sub pbx_MouseLeave(sender As Object, e As EventArgs)
        ' Ignored while dTind is 6, the same state in which pbx_MouseMove does nothing.
        If dTind = 6 Then Exit Sub
        setOverBoard(False)
        InfoLabel.Visible = False
        mainForm.Cursor = Cursors.Default
        ' The panel index is the fourth character of the PictureBox name, so a box named "pbx2"
        ' gives 2. This only works for indices 0 to 9.
        Dim pbxind As Integer = Val(DirectCast(sender, PictureBox).Name(3))

        ' Stops at the first unset board. Board 1 is left alone when kcLayout's isShowV is off.
        For i As Integer = 0 To UBound(CBoard)
            If CBoard(i) Is Nothing Then Exit For
            If i = 1 AndAlso Not globalVars.kcLayout(kcInd).isShowV Then
                Continue For
            End If
            CBoard(i).Clear()
        Next
        cLabel.Text = ""
        ' Shows the target bar if one is set, otherwise the last visible bar.
        If targetbarInd <> -1 Then
            updateKVinfoLabel(targetbarInd)
        Else
            updateKVinfoLabel(curToInd)
        End If
        RefreshKVBoard()
    End Sub

    Public Sub RefreshKVBoard()
        For i As Integer = 0 To pbx.Length - 1
            If pbx(i) Is Nothing Then Exit For
            pbx(i).Refresh()
        Next
    End Sub

    Private Sub setOverBoard(status As Boolean, Optional ByRef realEnter As Object = Nothing)
        ' A leave clears both flags. An enter without realEnter sets isOverBoard but keeps the
        ' previous isRealOverBoard.
        If Not status Then 'realLeave
            isRealOverBoard = False
        ElseIf realEnter IsNot Nothing Then 'status true
            isRealOverBoard = CBool(realEnter)
        End If
        isOverBoard = status
    End Sub

    Private Function showC()
        Return globalVars.kcLayout(kcInd).isShowC
    End Function

    Private Sub pbx_MouseDown(sender As Object, e As MouseEventArgs)
        Dim pbxind As Integer = Val(DirectCast(sender, PictureBox).Name(3))
        ' Counts presses, and only the drag path reads the count. The other paths reset it, so the
        ' double-click reload fires only on a second press in the drag path.
        clickcnt += 1

        ' A right click opens the value dialog only when the selection tool is active. With a
        ' drawing tool active, the right click starts a drawing instead.
        If e.Button = MouseButtons.Right AndAlso dt_var.tarTool = dt.drawTool.selectPiC Then
            pbx_MouseRightButtonClick(pbxind)
        ElseIf dt_var.tarTool >= dt.drawTool.tline Then
            doDrawTool(Me, pbxind, e.X, e.Y, 0)
            clickcnt = 0
            ' The pattern-search chart takes single clicks for its ROI (pskcMouseClick); a drag here would swallow them.
        ElseIf globalVars.kcLayout(kcInd).showStatus = 0 AndAlso e.Button = MouseButtons.Left AndAlso (pattern_search Is Nothing OrElse basePanel IsNot pattern_search.Panel2) Then
            ' DoDragDrop returns only when the drag ends, so the double-click check below runs
            ' after that.
            basePanel.DoDragDrop(basePanel, DragDropEffects.All)
            If clickcnt > 1 Then
                doMouseDoubleClick("mouseDoubleClick")
                clickcnt = 0
            End If
        End If
    End Sub

    Private Sub pbx_MouseUp(sender As Object, e As MouseEventArgs)
        Dim pbxind As Integer = Val(DirectCast(sender, PictureBox).Name(3))
        ' Finishes a drawing that pbx_MouseDown started with mode 0, but only while the chart is
        ' enabled and has bars.
        If pbx(0).Enabled AndAlso tFVArray.Length <> 0 Then
            If dt_var.tarTool >= dt.drawTool.tline Then
                doDrawTool(Me, pbxind, e.X, e.Y, 2)
                clickcnt = 0
            End If
        End If
    End Sub

    Private Sub pbx_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim pbx0 As PictureBox = DirectCast(sender, PictureBox)
        If pbx0.Enabled = False OrElse dTind = 6 Then Exit Sub
        If dt_var.focusDto = -1 Then
            mainForm.Cursor = Cursors.Cross
        End If
        ' Moves of 5 pixels or less in both x and y are dropped to reduce redraws; only larger
        ' moves update the stored position.
        If Abs(e.X - xposOverPb) > 5 OrElse Abs(e.Y - yposOverPb) > 5 Then
            xposOverPb = e.X 'optimize (e.x,e.y not always real)
            yposOverPb = e.Y 'optimize
            Dim pbxind As Integer = Val(pbx0.Name(3))
            ' The shared crosshair label is moved into the label panel of whichever chart the
            ' pointer is over.
            If cLabel.Parent IsNot labelPanel(pbxind) Then
                labelPanel(pbxind).Controls.Add(cLabel)
            End If
            cLabel.BringToFront()

            MouseMove(xposOverPb, yposOverPb, pbxind)
        End If
    End Sub

    Public Function getcurtime() As String
        ' A numeric chartType shows the main form's clock text; all other chart types use
        ' txdatestr.
        If IsNumeric(chartType) Then Return Trim(mainForm.timeLabel.Text)
        Return txdatestr
    End Function

    Public Function getstartday(ByRef dt() As Object, ind As String) As String
        'usedByupdateVinfoLabel
        Dim startday As String = ""
        ' Formats the first bar's start. Day: "abcd1234" gives "1234", then "12/34". Week: the
        ' text before "~", from its sixth character. Month: the year from getYear plus the value
        ' of dt(0). Other chart types return "".
        Select Case chartType
            Case "日"
                startday = Mid(dt(0), 5)
                startday = New StringBuilder(Mid(startday, 1, 2) & "/" & Mid(startday, 3, 2)).ToString
            Case "週"
                startday = Mid(dt(1), 1, InStr(dt(1), "~") - 1)
                startday = Mid(startday, 6)
            Case "月"
                ' ind is a String here and is converted to Integer implicitly when passed to
                ' getYear.
                startday = New StringBuilder(getYear(ind) & "/" & CStr(dt(0))).ToString
        End Select
        Return startday
    End Function

    Public Function getYear(ind As Integer) As String
        Dim sum As Integer = 0
        Dim i As Integer = 0
        ' Finds which loaded item holds global bar ind by summing item sizes. With sizes {250,
        ' 245}, ind 260 fails the first test (260 < 250), so sum becomes 250; it passes the second
        ' (260 < 495) and returns curDataItems(1).
        Do While i <= UBound(curDataItemSize)
            If ind < curDataItemSize(i) + sum Then
                Exit Do
            End If
            sum += curDataItemSize(i)
            i += 1
        Loop
        ' An index past all sizes gives the item after the last sized one if such an item exists,
        ' otherwise "".
        If i <= UBound(curDataItems) Then
            Return curDataItems(i)
        Else
            Return ""
        End If
    End Function
    Public Sub pTLP_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' sender is late-bound; the drag carries the TableLayoutPanel two parents up. The screen
        ' position is recorded first so it is available once the drag has started.
        Dim tbp As TableLayoutPanel = DirectCast(sender.parent.parent, TableLayoutPanel)
        sxpos = System.Windows.Forms.Control.MousePosition.X
        sypos = System.Windows.Forms.Control.MousePosition.Y
        sender.DoDragDrop(tbp, DragDropEffects.Copy)

    End Sub

    Public Sub updateKVinfoLabel(ind As Integer)
        ' Skipped while a forced redraw is pending, the chart is disabled or loading, or, during a
        ' global load, in any mode other than today.
        If forceDraw = 1 OrElse Not pbx(0).Enabled OrElse isLoading Then Exit Sub
        If globalVars.isLoading AndAlso globalVars.typeMode <> globalVars.trendType.today Then Exit Sub 'fulllog problem
        ' ind must lie between curFromInd and tFVArealInd, and at least one bar must be loaded.
        If ind < 0 OrElse ind - curFromInd < 0 OrElse tFVArray Is Nothing OrElse _
            tFVArealInd = -1 OrElse ind > tFVArealInd Then Exit Sub
        updateVinfoLabel(Me, ind)
        updateKinfoLabel(Me, ind)
        updateIinfoLabel(Me, ind)
    End Sub

    Public Sub clearDboard()
        For i As Integer = 0 To UBound(DBoard)
            ' Stops at the first unset board, unlike clearCboard, which skips unset entries and
            ' keeps going.
            If DBoard(i) Is Nothing Then Exit For
            DBoard(i).Clear()
        Next
    End Sub

    Public Sub clearCboard()
        For i As Integer = 0 To UBound(CBoard)
            If CBoard(i) IsNot Nothing Then CBoard(i).Clear()
        Next
    End Sub


End Class
