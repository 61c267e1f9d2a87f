' Drives the chart's horizontal scrolling, redrawing, time labels, mouse-wheel zoom and a small
' comment toolbar. A scroll event either loads data and redraws at once, or starts ttimer2 polling
' that raises hscrollStop once the bar settles, which then hands the load to the background
' worker. DrawAll adjusts the scroll position, then clearNDrawKBoard redraws the boards, and
' pb_Paint stacks the board bitmaps onto each picture box. Reentry is blocked by the shared
' isUseFillData counter and the isLoading and isDrawing flags. prevHScrollValue holds the last
' drawn scroll position, and each handler compares against it to find the scroll direction.
Option Explicit On
Imports System.ComponentModel
Imports miscDLL

Partial Public Class KChart
    Implements IDisposable

    'Public dFVArray()() As Object
    'Public tFVArray()() As Object

    Public Sub iniTableLayoutPanel()
        ' Builds a hidden one-row toolbar with the combo box in column 0, the show-all button in
        ' column 1 and the close button in column 2, then adds it to basePanel.
        commentTLP = New TableLayoutPanel()
        With commentTLP
            .Name = "commentBar"
            .AutoSize = True
        End With
        ' An existing ComboBox1 is reused, so calling this again moves the same combo box into the
        ' new panel.
        If ComboBox1 Is Nothing Then ComboBox1 = New ComboBox()
        commentTLP.Controls.Add(ComboBox1)
        commentTLP.SetCellPosition(ComboBox1, New TableLayoutPanelCellPosition(0, 0))
        With ComboBox1
            .Margin = New Padding(0)
            .Text = "顯示註解"
            .Size = New Size(.PreferredSize)
            .Dock = DockStyle.Fill
        End With
        Dim btn_ShowAllNote As New Button()
        commentTLP.Controls.Add(btn_ShowAllNote)
        commentTLP.SetCellPosition(btn_ShowAllNote, New TableLayoutPanelCellPosition(1, 0))
        With btn_ShowAllNote
            .Name = "showAllNotes"
            .Margin = New Padding(0)
            .AutoSize = True
            .BackColor = Color.WhiteSmoke
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "顯示所有註解"
        End With
        Dim btn_closeCTLP As New Button()
        commentTLP.Controls.Add(btn_closeCTLP)
        commentTLP.SetCellPosition(btn_closeCTLP, New TableLayoutPanelCellPosition(2, 0))
        With btn_closeCTLP
            .Margin = New Padding(0)
            .AutoSize = True
            .BackColor = Color.WhiteSmoke
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "關閉工具列"
        End With

        commentTLP.Height = ComboBox1.Height
        ' The starting width is the sum of the three controls' widths, and commentTLP_SizeChanged
        ' restores this sum after any resize.
        commentTLP.Width = ComboBox1.Width + btn_ShowAllNote.Width + btn_closeCTLP.Width

        commentTLP.Visible = False

        ' Each handler is removed before it is added, so repeated calls never attach it twice;
        ' this matters for ComboBox1, which outlives a single call.
        RemoveHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
        RemoveHandler btn_ShowAllNote.Click, AddressOf Button1_Click
        RemoveHandler btn_closeCTLP.Click, AddressOf button2_click
        RemoveHandler commentTLP.SizeChanged, AddressOf commentTLP_SizeChanged
        AddHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
        AddHandler btn_ShowAllNote.Click, AddressOf Button1_Click
        AddHandler btn_closeCTLP.Click, AddressOf button2_click
        AddHandler commentTLP.SizeChanged, AddressOf commentTLP_SizeChanged
        basePanel.Controls.Add(commentTLP)
    End Sub
    Private Sub commentTLP_SizeChanged(sender As Object, e As EventArgs)
        Dim cmtTLP As TableLayoutPanel = sender
        ' Controls(0) to Controls(2) are the three controls in the order they were added, so the
        ' panel must keep exactly these three children.
        cmtTLP.Width = cmtTLP.Controls(0).Width + cmtTLP.Controls(1).Width + cmtTLP.Controls(2).Width

    End Sub
    Public Function getMaxhScrollValue() As Integer
        ' Rounds (Maximum - LargeChange) up to the next multiple of KGap. For example, Maximum
        ' 1000, LargeChange 200 and KGap 7 give 800, remainder 2, result 805.
        Dim mx1 As Single = hScroll.Maximum - hScroll.LargeChange
        Dim bal As Single = mx1 Mod KGap
        Return mx1 + (KGap - bal)
    End Function
    Public Sub setMaxhScrollValue()
        ' The chart loader thread calls this; under Mono a scroll bar moved off the UI thread hangs, so it moves on the UI thread.
        If hScroll.InvokeRequired Then hScroll.Invoke(New MethodInvoker(AddressOf setMaxhScrollValue)) : Exit Sub
        hScroll.Value = getMaxhScrollValue()
    End Sub
    Private Sub ttimer2_Tick(sender As Object, e As EventArgs)
        ' The timer is stopped on every tick and started again only while waiting, so it stays off
        ' once hscrollStop is raised.
        ttimer2.Stop()
        If hScroll.Value <> checkScrollValue Then
            checkScrollValue = hScroll.Value
            hsdonecnt = 0
        Else
            hsdonecnt += 1
            ' The value must stay unchanged for three ticks in a row (200 ms apart, as set by
            ' hscroll_scroll2) before hscrollStop fires; any movement resets the count.
            If hsdonecnt = 3 Then
                hsdonecnt = 0
                RaiseEvent hscrollStop()
                Exit Sub
            End If
        End If
        ttimer2.Start()

    End Sub
    ''' <summary>
    ''' Handled by checkScrollDone through its Handles clause.
    ''' </summary>
    Private Event hscrollStop As hscrollStopEventHandler
    Public Sub hscroll_scroll2(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        Try
            ' Skips work when the bar is disabled, when a big step is already pending, or when
            ' both arrays exist but neither holds any rows.
            If hScroll.Enabled = False OrElse inHscrollBigstep OrElse (tFVArray IsNot Nothing AndAlso tFVArealInd = -1 AndAlso dFVArray IsNot Nothing AndAlso dFVArealInd = -1) Then
                Exit Sub
            End If
            ' isLoading stays set and doFillData stays cleared until the end of this handler; the
            ' lines after the Try restore them even when the Try exits early.
            isLoading = True
            doFillData = False
            If kbarWithLastDay Then
                ' A jump of more than three LargeChanges since the last drawn position counts as a
                ' big step. For example, LargeChange 100 with prev 500 and value 900 is a jump of
                ' 400. Loading is then put off until scrolling stops.
                If Math.Abs(hScroll.Value - prevHScrollValue) > hScroll.LargeChange * 3 Then
                    If inHscrollBigstep = False Then
                        If hScroll.Enabled Then
                            scrollToMax = False
                            ttimer2.Interval = 200
                            startScrollValue = hScroll.Value
                            checkScrollValue = hScroll.Value
                            ' Both handlers are removed first because ttimer2 is shared with
                            ' showprogressbar_tick, so only ttimer2_Tick fires.
                            RemoveHandler ttimer2.Tick, AddressOf showprogressbar_tick
                            RemoveHandler ttimer2.Tick, AddressOf ttimer2_Tick
                            AddHandler ttimer2.Tick, AddressOf ttimer2_Tick
                            ttimer2.Start()
                            inHscrollBigstep = True
                        End If
                    End If
                Else
                    ' When more than 100 long/short records are shown, they are switched off while
                    ' scrolling; checkScrollDone turns them back on and redraws once the bar
                    ' settles.
                    If DayLongShortRecord.Length > 100 AndAlso isshowAllRecord Then
                        isshowAllRecord = False
                        scrollToMax = False
                        ttimer2.Interval = 200
                        RemoveHandler ttimer2.Tick, AddressOf showprogressbar_tick
                        RemoveHandler ttimer2.Tick, AddressOf ttimer2_Tick
                        AddHandler ttimer2.Tick, AddressOf ttimer2_Tick
                        startScrollValue = hScroll.Value
                        checkScrollValue = hScroll.Value
                        ttimer2.Start()
                    End If
                    ' An unchanged value loads nothing in either direction.
                    If hScroll.Value > prevHScrollValue Then '往右捲動
                        KChart_funcs.bw_checkDataForMovingRight(Me)
                    ElseIf hScroll.Value < prevHScrollValue Then
                        KChart_funcs.bw_checkDataForMovingLeft(Me, False)
                    End If
                End If
            Else
                ' Without kbarWithLastDay all bars are already loaded, so the scroll range is
                ' clamped to exactly (tFVArealInd + 1) * KGap. For example, prev 1000, KGap 5, 100
                ' bars and numKBars 40 give Minimum 1000, Maximum 1500 and windowStart 1500 - 60 *
                ' 5 = 1200.
                If curFromInd = 0 AndAlso hScroll.Value < prevHScrollValue Then
                    '未滿時，hscrollValue不允許減少
                    hScroll.Minimum = prevHScrollValue
                    hScroll.Value = prevHScrollValue
                    hScroll.Maximum = hScroll.Minimum + (tFVArealInd + 1) * KGap
                    windowStart = hScroll.Maximum - ((tFVArealInd + 1) - numKBars) * KGap
                    Exit Try
                ElseIf curToInd = tFVArealInd AndAlso hScroll.Value >= prevHScrollValue Then
                    '已到底
                    hScroll.Maximum = prevHScrollValue
                    hScroll.Value = prevHScrollValue
                    ' At the right end the range is anchored at Maximum and reaches back the width
                    ' of all bars; if that would go below zero, it starts at 0 and Maximum is
                    ' widened instead.
                    Dim tempscr As Integer = hScroll.Maximum - ((tFVArealInd + 1) * KGap)

                    If tempscr < 0 Then
                        hScroll.Minimum = 0
                        hScroll.Maximum = hScroll.Minimum + (tFVArealInd + 1) * KGap
                    Else
                        hScroll.Minimum = tempscr
                    End If
                    windowStart = hScroll.Maximum - ((tFVArealInd + 1) - numKBars) * KGap
                    Exit Try
                End If
            End If


            ' The normal path snaps the value to KGap, redraws, and shows the info for the last
            ' visible bar.
            avgLineInd = curToInd
            forceDraw = 1
            modifyhScrollValue()
            DrawAll(True)
            updateKVinfoLabel(curToInd)
        Catch ex As Exception
            Dim msg As String = ex.ToString()
            ' Exceptions are logged and not rethrown.
            sendLogStrToServer(msg, False, False)
        End Try
        ' doFillData comes back only when the last entry of curDataItems matches the current item
        ' for chartType.
        If curDataItems.Length > 0 AndAlso curDataItems(UBound(curDataItems)) = getcurItem(chartType) Then
            doFillData = True
        End If
        isLoading = False
    End Sub
    Private Sub checkScrollDone() Handles Me.hscrollStop
        Try
            ' Snaps to a KGap multiple before the direction is measured against startScrollValue.
            modifyhScrollValue()
            If inHscrollBigstep Then
                startProgressBar("此操作耗時較久，請稍候...")
                isLoading = True
                ' Pumps messages until the worker is free, because RunWorkerAsync fails on a busy
                ' worker.
                Do While (bw.IsBusy)
                    Application.DoEvents()
                Loop
                If hScroll.Value > startScrollValue Then
                    jobname = "checkDataForMovingRight"
                ElseIf hScroll.Value < startScrollValue Then
                    jobname = "checkDataForMovingLeft"
                End If
                bw.RunWorkerAsync()
            Else
                ' The non-big-step case ends the pause started by hscroll_scroll2 for long/short
                ' records.
                isshowAllRecord = True
                DrawAll(True)
            End If
        Catch ex As Exception
            Dim msg As String = ex.ToString()
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub

    Public Sub DrawAll(ByVal byHscrollValue As Boolean, Optional ByRef daylsrecord() As Object = Nothing)
        Try
            ' These early exits happen before isUseFillData is touched, so they skip the decrement
            ' at the end on purpose.
            If curDataItems.Length = 0 OrElse dTind = -1 OrElse Not pbx(0).Enabled OrElse skipDraw OrElse isDrawing OrElse kcLayout(kcInd).showStatus = 1 Then Exit Sub
            If isUseFillData > 0 Then Exit Sub
            ' isUseFillData acts as a reentry counter. If another caller incremented it first, the
            ' result is above 1, so this call undoes its own increment and leaves.
            If System.Threading.Interlocked.Increment(isUseFillData) > 1 Then
                isUseFillData -= 1
                Exit Sub
            End If
            isDrawing = True '12589
            newKBoard(Me)
            syncdata()
            ' A redraw not caused by scrolling follows the right edge only when scrollToMax is
            ' set.
            If Not byHscrollValue Then
                If scrollToMax Then
                    setMaxhScrollValue()
                End If
            Else 'by hscroll scroll event
                Dim horiValue As Integer = hScroll.Value
                If horiValue < prevHScrollValue Then
                    scrollToMax = False
                End If
                ' Moving right to within LargeChange + 2 * SmallChange of Maximum turns on
                ' follow-the-edge. For example, Maximum 5000, LargeChange 400 and SmallChange 10
                ' give a value of 4580 or more.
                If horiValue >= prevHScrollValue AndAlso hScroll.Maximum - hScroll.Value <= hScroll.LargeChange + hScroll.SmallChange * 2 Then
                    scrollToMax = True
                End If
                If horiValue > hScroll.Maximum Then
                    setMaxhScrollValue()
                ElseIf horiValue < 0 Then
                    hScroll.Value = 0
                Else
                    hScroll.Value = horiValue
                End If
                If scrollToMax Then
                    setMaxhScrollValue()
                End If
            End If
            If hScroll.Value < 0 Then
                hScroll.Value = 0
            End If


            ' kcInd 0 always gets a full clear and redraw.
            If kcInd = 0 Then forceDraw = 1
            targetbarInd = -1
            clearNDrawKBoard()

            ' For live data with no real overlay, the average line follows the last visible bar,
            ' or the last bar of all when curToInd is 0.
            If curDataItems IsNot Nothing AndAlso curDataItems.Length > 0 AndAlso curDataItems(UBound(curDataItems)) = getcurItem(chartType) AndAlso Not isRealOverBoard Then
                If curToInd = 0 Then
                    avgLineInd = tFVArealInd
                Else
                    avgLineInd = curToInd
                End If

                If Not isLoading AndAlso doFillData Then
                    ' Uses targetbarInd when drawing set it to something other than -1; otherwise
                    ' it uses the last bar.
                    If targetbarInd <> -1 Then
                        updateKVinfoLabel(targetbarInd)
                    Else
                        updateKVinfoLabel(tFVArealInd)
                    End If
                End If
            End If
            ' At the right end of live data the slack past the viewport is removed, but Maximum is
            ' never set below 50000.
            If curToInd > 0 AndAlso curDataItems(curDataItems.Length - 1) = getcurItem(chartType) AndAlso curToInd = tFVArealInd AndAlso hScroll.Maximum > hScroll.Value + hScroll.LargeChange Then
                'reached max right end
                hScroll.Maximum = hScroll.Value + hScroll.LargeChange
                If hScroll.Maximum < 50000 Then
                    hScroll.Maximum = 50000
                End If
            End If
            ' Records the drawn position that later scroll handlers compare against.
            prevHScrollValue = hScroll.Value
        Catch ex As Exception
            ' Exceptions whose message contains this text are not logged.
            If InStr(ex.Message, "執行緒已經中止") = 0 Then
                Dim msg As String = ex.ToString()
                sendLogStrToServer(msg, False, False)
            End If
        End Try
        ' Reached after the Try even on an exception, and this releases the counter taken above.
        isDrawing = False '12589
        System.Threading.Interlocked.Decrement(isUseFillData)
    End Sub
    Public Sub clearNDrawKBoard()
        Try
            ' Locks on the chart instance, so threads that lock the same KChart draw one at a
            ' time.
            SyncLock Me
                ' forceDraw 1 means clear and redraw, and 2 means redraw without clearing. A chart
                ' with 3 bars or fewer, while fewer than numKBars, always gets a full clear.
                If tFVArealInd < numKBars Then
                    If tFVArealInd + 1 <= 3 Then
                        forceDraw = 1
                    ElseIf forceDraw = 0 Then
                        forceDraw = 2
                    End If
                End If

                ' Redraws only when something requires it; otherwise it returns without refreshing
                ' the boards.
                If forceDraw > 0 OrElse scrollToMax OrElse curToInd = tFVArealInd OrElse prevHScrollValue <> hScroll.Value OrElse kcInd = 3 Then
                    If forceDraw = 1 OrElse prevHScrollValue <> hScroll.Value Then
                        clearKboard()
                    ElseIf curToInd = tFVArealInd Then
                        forceDraw = 2
                    End If

                    ' Volume is drawn on the price board when it overlaps the K lines, otherwise
                    ' on MBoard(1).
                    If kcLayout(kcInd).VoverlapK Then
                        DrawVLines4(MBoard(0), Me)
                    ElseIf kcLayout(kcInd).isShowV Then
                        DrawVLines4(MBoard(1), Me)
                    End If

                    If dTind <> 2 AndAlso dTind <> 6 Then '非dif,dea指標
                        Dim indicInds() As Integer = kcLayout(kcInd).IndicatorInd
                        Dim indcnt As Integer
                        ' Indicator boards start at MBoard(2), and each panel indicator takes the
                        ' next free board until they run out. For example, indicators a, b, c with
                        ' only a and c as panel indicators and four boards put a on MBoard(2) and
                        ' c on MBoard(3).
                        For i = 0 To indicInds.Length - 1
                            If isPbxIndic(indicInds(i)) AndAlso indcnt + 2 < MBoard.Length Then
                                DrawPbxIndic(MBoard(indcnt + 2), Me, indcnt + 2)
                                indcnt += 1
                            End If
                        Next
                        DrawKLines4(MBoard(0), Me, Nothing)

                    Else
                        DrawDIFLines(MBoard(0), Me)
                    End If
                    If Not isRealOverBoard AndAlso kcLayout(kcInd).HLineOnTick Then
                        Using _pr = New Pen(kcLayout(kcInd).HLOTColor)
                            Dim curpricefi As Integer
                            ' The price column is 5 for the chart types in the first Case and 4
                            ' for all others.
                            Select Case chartType
                                Case "日", "週"
                                    curpricefi = 5
                                Case Else
                                    curpricefi = 4
                            End Select
                            Dim avgPriceLater As Single = tFVArray(curToInd)(curpricefi)
                            Dim yvalue As Single = getYPosFromValue(Me, 0, avgPriceLater)
                            ' The board index comes from the fourth character of pbx(0)'s name,
                            ' while the label's x position is measured on labelPanel(0).
                            Dim tgtCBInd = Val(pbx(0).Name(3))
                            Dim tgtPBXInd = 0

                            ' The price line goes on the overlay board, which pb_Paint draws only
                            ' while isOverBoard is set.
                            setOverBoard(True, Nothing)
                            clearCboard()
                            CBoard(tgtCBInd).DrawHorizontalLine(pbx(tgtCBInd).Width, _pr, yvalue)
                            If (avgPriceLater.ToString <> cLabel.Text) Then
                                If cLabel.Parent IsNot labelPanel(tgtCBInd) Then labelPanel(tgtCBInd).Controls.Add(cLabel)
                                cLabel.BringToFront()
                                cLabel.Text = getPriceLabel(Me, tgtCBInd, avgPriceLater, getpricepattern(dTind, 0))
                                If kcLayout(kcInd).pricePos = 0 Then
                                    ' The label is centred on the line vertically, right-aligned
                                    ' in the panel when pricePos is 0, otherwise placed at x = 1.
                                    cLabel.Location = New Point(labelPanel(tgtPBXInd).Width - cLabel.Width - 1, yvalue - (cLabel.Height \ 2))
                                Else
                                    cLabel.Location = New Point(1, yvalue - (cLabel.Height \ 2))
                                End If
                                cLabel.BackColor = Color.LightSalmon
                                cLabel.ForeColor = Color.Black
                            End If
                        End Using
                    End If

                    ' Drawing tools are redrawn on their own board whenever any exist.
                    If dt_var.dto IsNot Nothing Then
                        clearDboard()
                        doDrawToolAllDtoByTfvaIndNYValue(Me)
                    End If
                    forceDraw = 0
                Else
                    Exit Sub
                End If
                ' In this loading state, calls return without RefreshKVBoard while cnt Mod 3 is
                ' nonzero, and each such call moves cnt forward.
                If kcInd <> 0 AndAlso
            globalVars.typeMode <> trendType.today AndAlso isRealOverBoard AndAlso Not mainForm.isDataComplete AndAlso mainForm.Timer2.Enabled AndAlso cnt Mod 3 <> 0 Then

                    cnt += 1
                    Return
                End If
                RefreshKVBoard()
                checkNotePos()
            End SyncLock
        Catch ex As Exception
            ' The log includes the bar count and kcInd to locate the failing chart.
            Dim msg As String = "clearNDrawKBoard: " & ex.ToString & "=>tfva.lens:" & tFVArealInd + 1 & ",kci:" & kcInd
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub
    Private Sub pb_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pb As PictureBox = CType(sender, PictureBox)
        ' A box whose name has 1 as its fourth character paints board 1.
        Dim pbInd As Integer = Val(pb.Name(3))
        'UpperBoard---------------------------
        e.Graphics.DrawImage(MBoard(pbInd).GetBitmap, 0, 0)
        ' The colour key makes the box's back colour transparent, so only the strokes of the tool
        ' and overlay boards cover the main board.
        Using imgAttributes As Imaging.ImageAttributes = New Imaging.ImageAttributes()
            imgAttributes.SetColorKey(pb.BackColor, pb.BackColor)
            If dt_var.dto IsNot Nothing Then
                e.Graphics.DrawImage(DBoard(pbInd).GetBitmap,
                     New Rectangle(0, 0, pb.Width, pb.Height),
                     0, 0, pb.Width, pb.Height, GraphicsUnit.Pixel, imgAttributes)
            End If
            If isOverBoard Then
                e.Graphics.DrawImage(CBoard(pbInd).GetBitmap,
                     New Rectangle(0, 0, pb.Width, pb.Height),
                     0, 0, pb.Width, pb.Height, GraphicsUnit.Pixel, imgAttributes)
            End If
        End Using
    End Sub
    Public Function getEmptytLabInd() As Integer
        ' Returns the index just after the last filled label, or 0 if all are empty. For example,
        ' filled 0 to 2 gives 3, and all filled gives UBound + 1, which setTLabels rejects.
        For i = UBound(tLab) To 0 Step -1
            If tLab(i).Text <> "" Then
                Return i + 1
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Returns 1 when the index is past the array, 2 when a non-time label would overlap, 3 when it
    ''' would overlap a date label on a numeric chart type, and 0 once placed.
    ''' </summary>
    Public Function setTLabels(ByRef ind As Integer, ByVal ts As String, ByVal pos As Single) As Integer
        If ind > UBound(tLab) Then Return 1
        tLab(ind).Text = ts
        Dim xpos As Single
        ' x is pos centred on the label, shifted past the info panel and the price panel when they
        ' are on the left. For example, 100 + 60 + 200 - 40 \ 2 - 1 gives 339.
        If kcLayout(kcInd).pricePos = 0 Then
            If kcLayout(kcInd).infoPos = 0 Then
                xpos += infoPanel(0).Width
            End If
            xpos += labelPanel(0).Width + pos - tLab(ind).Width \ 2 - 1
        Else
            If kcLayout(kcInd).infoPos = 0 Then
                xpos = infoPanel(0).Width
            End If
            xpos += pos - tLab(ind).Width \ 2 - 1
            If xpos <= 0 Then
                xpos = 1
            End If
        End If
        Dim schInd As Integer = InStr(ts, ":")
        ' A label counts as a time label when it has no colon and chartType is numeric, or when it
        ' has neither a slash nor a colon.
        Dim istimetype As Boolean = (schInd = 0 AndAlso IsNumeric(chartType)) OrElse (InStr(ts, "/") = 0 AndAlso schInd = 0)
        Dim overlapif As Boolean
        If ind > 0 Then
            ' Overlap means the new left edge does not clear the right edge of the previous label.
            If xpos <= tLab(ind - 1).Location.X + tLab(ind - 1).Width Then
                overlapif = True
            End If
        End If
        If istimetype = False AndAlso overlapif Then Return 2
        If overlapif Then
            If IsNumeric(chartType) AndAlso InStr(tLab(ind - 1).Text, "/") Then
                Return 3
            Else
                ' A time label wins the overlap by blanking the previous label.
                tLab(ind - 1).Text = ""
            End If
        End If

        tLab(ind).Location = New Point(xpos, 1)
        Dim txtColor As Color
        Dim bgcolor As Color

        If miscFuncs.BrightEnough(tLab(ind)) Then
            bgcolor = Color.Blue
            txtColor = Color.Black
        Else
            bgcolor = Color.Blue
            txtColor = Color.White
        End If
        ' Time labels get Cyan or Blue depending on BrightEnough and are brought to the front;
        ' other labels get White or Black.
        If istimetype Then
            If txtColor = Color.Black Then
                tLab(ind).ForeColor = Color.Cyan
            Else
                tLab(ind).ForeColor = Color.Blue
            End If
            tLab(ind).BringToFront()
        Else
            If txtColor = Color.Black Then
                tLab(ind).ForeColor = Color.White
            Else
                tLab(ind).ForeColor = Color.Black
            End If
        End If
        Return 0
    End Function

    Public Sub modifyhScrollValue()
        If hScroll.InvokeRequired Then hScroll.Invoke(New MethodInvoker(AddressOf modifyhScrollValue)) : Exit Sub ' under Mono a scroll bar moved off the UI thread hangs
        ' Snaps Value to a multiple of KGap, rounding down but never below Minimum. For example,
        ' KGap 6 and Value 125 give 120.
        Dim bal As Single = hScroll.Value Mod KGap
        If bal = 0 Then Exit Sub

        If hScroll.Value > bal Then
            If hScroll.Value - bal < hScroll.Minimum Then
                hScroll.Value = hScroll.Minimum
            Else
                hScroll.Value -= bal
            End If
        ElseIf hScroll.Value + (KGap - bal) <= hScroll.Maximum - hScroll.LargeChange Then
            hScroll.Value += (KGap - bal)
        Else
            setMaxhScrollValue()
        End If
    End Sub
    ''' <summary>
    ''' Started on a worker thread, it runs on the UI thread; zoomchart waits until isLoading and
    ''' isDrawing are both clear.
    ''' </summary>
    Private Sub doZoomChart()
        If hScroll.InvokeRequired Then hScroll.Invoke(New MethodInvoker(AddressOf doZoomChart)) : Exit Sub ' the chart's controls change on the UI thread, which pumps messages in zoomchart's wait
        Try
            setKGapRelated(Me, KGap)
            modifyhScrollValue()
            ' Picks the bar to keep in view after the KGap change: avgLineInd for a real overlay,
            ' otherwise the middle visible bar. For example, bars 40 to 79 give 59.
            If dTind <> 2 Then
                Dim tgtFVAind As Integer
                If kbarWithLastDay Then
                    If kcInd <> 0 Then skipDraw = True

                    If isRealOverBoard Then
                        tgtFVAind = avgLineInd
                    Else
                        tgtFVAind = Math.Floor((curFromInd + curToInd) / 2)
                    End If
                    If tgtFVAind > tFVArealInd Then tgtFVAind = tFVArealInd
                    ' -1 means no bars; the flags are cleared here because this return skips the
                    ' resets at the end.
                    If tgtFVAind = -1 Then
                        skipDraw = False
                        isLoading = False
                        Return
                    End If
                    Dim txtime As String = gettime(chartType, tFVArray(tgtFVAind))
                    Dim nowdatestr = chkNgetDatestr(Me, tgtFVAind)
                    Dim tgtcursorstr As String = txtime
                    ' A date string of 0 stops the zoom. Numeric chart types search by date@time,
                    ' the type in the next branch by date followed by time, and all others by time
                    ' alone.
                    If nowdatestr = "0" Then
                        Exit Try
                    ElseIf IsNumeric(chartType) Then
                        tgtcursorstr = New Text.StringBuilder(nowdatestr & "@" & txtime).ToString
                    ElseIf chartType = "月" Then
                        tgtcursorstr = New Text.StringBuilder(nowdatestr & tgtcursorstr).ToString
                    End If
                    ' The scroll range is rebuilt first so that setHScrollValueFromKbarIndex can
                    ' move to the chosen bar.
                    If curDataItems(UBound(curDataItems)) = getcurItem(chartType) AndAlso kcInd <> 0 Then
                        initHscrollNwindow(Me)
                    Else
                        getDataNCheckHscrollValueFromRightEnd(Me, getMaxhScrollValue)
                        tcbCnt = 0
                    End If

                    setHScrollValueFromKbarIndex(tgtcursorstr, Me)
                    If tcbCnt = 0 AndAlso kcInd <> 0 And
                        curDataItems(UBound(curDataItems)) = getcurItem(chartType) Then
                        doFillData = True
                        ' Stores how many bars the refill added. For example, 500 bars before and
                        ' 520 after store 20.
                        Dim prevetfvaind As Integer = tFVArealInd + 1
                        If mainForm.tcbCnt > 0 Then mainForm.dFVA2tFVA_Singletkchart(mainForm.tcbCnt,
                        kcInd, False)
                        curDataItemSize(UBound(curDataItemSize)) = tFVArealInd + 1 - prevetfvaind
                    End If
                End If
            End If
        Catch ex As Exception
            Dim msg As String = ex.ToString()
            sendLogStrToServer(msg, False, False)
        End Try
        ' zoomchart's wait loop ends only once these are cleared.
        skipDraw = False
        isLoading = False
    End Sub
    Private Sub zoomchart()
        Dim prdItem As String = chartType
        Dim curdatestr As String = txdatestr
        ' Set before the thread starts, so the wait cannot see the flag clear before doZoomChart
        ' has begun.
        isLoading = True
        Dim t As New Threading.Thread(AddressOf doZoomChart) With {.IsBackground = True}
        t.Start()
        Do While isLoading OrElse isDrawing
            Application.DoEvents()
        Loop
        forceDraw = 1
        ' The caller already holds isUseFillData, so it is released for DrawAll's guard and then
        ' taken back so the caller's decrement balances.
        System.Threading.Interlocked.Decrement(isUseFillData)
        DrawAll(False)
        System.Threading.Interlocked.Increment(isUseFillData)

    End Sub

    ''' <summary>
    ''' Returns True, with no change, when KGap is already at the limit in the requested direction;
    ''' otherwise it steps KGap and clamps it to 2 to 240. For example, 5 with -1 gives 4 and False.
    ''' </summary>
    Private Function checkKGapMaxMin(ByVal kshft As Integer) As Boolean
        Dim KGapMax As Single = 240
        Dim KGapMin As Single = 2
        If KGap = KGapMax AndAlso kshft > 0 Then
            Return True
        ElseIf KGap = KGapMin AndAlso kshft < 0 Then
            Return True
        Else
            KGap += kshft
            If KGap > KGapMax Then KGap = KGapMax
            If KGap < KGapMin Then KGap = KGapMin
        End If
        Return False
    End Function
    Public Sub panel_mousewheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim kstep As Single = 1
            If Not pbx(0).Enabled Then Exit Sub
            ' Uses the same counter guard as DrawAll; Exit Try still reaches the decrement below.
            If isLoading OrElse isUseFillData > 0 Then Exit Sub
            If System.Threading.Interlocked.Increment(isUseFillData) > 1 Then
                isUseFillData -= 1
                Exit Sub
            End If
            ' Wheel up widens bars by one pixel step and wheel down narrows them; at a limit
            ' nothing is redrawn.
            If e.Delta > 0 Then
                If checkKGapMaxMin(kstep) Then Exit Try
            ElseIf checkKGapMaxMin(-kstep) Then
                Exit Try
            End If
            zoomchart()
        Catch ex As Exception
            Dim msg As String = ex.ToString()
            sendLogStrToServer(msg, False, False)
        End Try
        System.Threading.Interlocked.Decrement(isUseFillData)
    End Sub
    Public Sub panel_keyup(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Releasing Control clears the modifier state kept for other handlers.
        If e.KeyCode = Keys.ControlKey Then
            isCtrlPressed = False
        End If
    End Sub
End Class
