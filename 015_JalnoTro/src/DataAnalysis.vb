' Builds a window for statistics on historical data. The user picks day or month units, a value
' column, a dataset, and optional numeric and type filters; the matching records are sorted,
' grouped into fixed-width value intervals and plotted as percentages. The run button checks the
' criteria, starts doExecute on a background thread, and pumps messages until that thread names
' itself "ok" or gets an exception text as its name. Only a successful run is drawn. doExecute
' leaves shared state (tDISB, matchIndByInterval, mArray, startValue, interval, dtind, dayOrMon),
' which DrawStatistics, sethLabels and the match-list window read later, so they depend on the
' last completed run.
Imports System.Threading
Imports miscDLL.miscFuncs
Imports System.Drawing.Drawing2D
Imports fastTranDLL_ProxyOrPure
Imports fastTranDLL_ProxyOrPure.globalVars
Imports fastTranDLL_ProxyOrPure.globalVarsNFuncs
Public Class DataAnalysis
    Inherits miscfuncsDLL.baseFuncClass

    Private tb1, tb2 As TextBox
    Private cbox(2) As ComboBox, rbtn(1), rbtnSet2(4) As RadioButton
    Private resLabel As Label
    Private gbox(3) As GroupBox
    ''' <summary>
    ''' mArray holds one plotted percentage per non-empty interval. startValue and interval are the
    ''' lower bound of the first interval and the interval width. tDISB is the record array of the
    ''' dataset in use.
    ''' </summary>
    Private mArray(-1) As Single, startValue, interval As Single, tDISB() As Object
    ''' <summary>
    ''' Each entry is one non-empty value interval, holding the tDISB indices that fall in it.
    ''' Entries follow ascending value order, and empty intervals have no entry.
    ''' </summary>
    Private matchIndByInterval(-1)() As Integer, tbclr As New Button
    ''' <summary>
    ''' dtind is the dataset index after remapping: combo index 0 stays 0, and index k above 0
    ''' becomes k+2. dayOrMon is 0 for daily data and otherwise monthly.
    ''' </summary>
    Private dtind, dayOrMon As Integer

    Public Sub New(ByVal w As Integer, ByVal h As Integer)
        MyBase.New(w, h, "歷史資料分析模組")
        nf.Icon = My.Resources.profile_pic_50x50
        ttip.IsBalloon = True
        ttip.AutoPopDelay = 10000
        ' The criteria controls must be created first, because new_DrawChart calls setLeftLabel,
        ' which reads rbtn(0).
        new_CriteriaSelection(w, h)
        new_DrawChart(w, h, leftLabel, rightLabel)
        setColorByBrightness()

        AddHandler bPanel.KeyDown, AddressOf panel_keydown
    End Sub

    ''' <summary>
    ''' Disposes every created control, empties the result arrays and then disposes the instance
    ''' itself. Null checks let it run even if construction stopped partway.
    ''' </summary>
    Public Sub DisposeAll()
        Dim ind As Integer
        If tb1 IsNot Nothing Then tb1.Dispose()
        If tb2 IsNot Nothing Then tb2.Dispose()
        For ind = 0 To UBound(cbox)
            If cbox(ind) IsNot Nothing Then cbox(ind).Dispose()
        Next
        For ind = 0 To UBound(rbtn)
            If rbtn(ind) IsNot Nothing Then rbtn(ind).Dispose()
        Next
        For ind = 0 To UBound(rbtnSet2)
            If rbtnSet2(ind) IsNot Nothing Then rbtnSet2(ind).Dispose()
        Next
        If resLabel IsNot Nothing Then resLabel.Dispose()
        For ind = 0 To UBound(gbox)
            If gbox(ind) IsNot Nothing Then gbox(ind).Dispose()
        Next
        ReDim mArray(-1), tDISB(-1), matchIndByInterval(-1)
        tbclr.Dispose()
        Me.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub panel_keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim tStep As Double = 1

        ' The step sent to checkDGAPMaxMin is +1 to zoom in and -1 to zoom out. A True result
        ' means the limit is reached, so zoomchart is skipped.
        If (e.KeyCode = zoomInKey OrElse e.KeyCode = zoomOutKey) Then
            If e.KeyCode = zoomInKey Then
                If checkDGAPMaxMin((tStep)) = True Then Exit Sub
            ElseIf e.KeyCode = zoomOutKey Then
                If checkDGAPMaxMin((-tStep)) = True Then Exit Sub
            End If
            Call zoomchart()
        End If
    End Sub

    Public Sub ContextMenuStrip1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub new_DrawChart(ByVal w As Integer, ByVal h As Integer, ByRef leftLabel As Label, ByRef rightlabel As Label)
        _BackColor = DataAnalysisBackColor
        bPanel.Visible = True
        bPanel.AutoScroll = False
        nf.Controls.Add(bPanel)
        bPanel.Dock = DockStyle.Fill
        ' createbPanel runs after bPanel is added to nf and docked, so it sees the panel's final
        ' size.
        Call dataAnalysisDLL.dataAnalysisModule.createbPanel(Me)
        setLeftLabel()
    End Sub

    Private Sub new_CriteriaSelection(ByVal w As Integer, ByVal h As Integer)
        Dim ind2 As Integer
        ' sd is only the fixed start date shown in the tooltip. ed is today's date formatted as
        ' yyyy/MM/dd.
        Dim sd As String = "2000/01/04", ed As String, tbt2(1) As Button
        ed = Format(Now.Year, "0000") & "/" & Format(Now.Month, "00") & "/" & Format(Now.Day, "00")
        Call dataAnalysisDLL.dataAnalysisModule.createCriteriaSelection(w, h, bPanel, gbox, cbox, combo1items, tb1, tb2, rbtn, rbtnSet2, tbclr, resLabel, tbt2)
        ' The loop walks the four group boxes and wires each group's controls. Group 3's buttons,
        ' tbt2, are filled by createCriteriaSelection: the first one starts a run, and the second
        ' resets the form.
        For ind As Integer = 0 To UBound(gbox)
            If ind = 0 Then
                AddHandler cbox(0).SelectedIndexChanged, AddressOf cbox1_SelectedIndexChanged
                AddHandler cbox(2).SelectedIndexChanged, AddressOf cbox1_SelectedIndexChanged
                Dim str As String = "資料區間為 " & sd & "~" & ed & vbCrLf & "月統計意義為上個結算日至當月結算日為一個單位。"
                ttip.SetToolTip(gbox(0), str)
                ttip.SetToolTip(cbox(0), str)
            ElseIf ind = 1 Then
                AddHandler cbox(1).SelectedIndexChanged, AddressOf cbox1_SelectedIndexChanged
                ttip.SetToolTip(cbox(1), "如果是月為單位，則開收盤差值是以上個結算價與當月結算價做計算。")
                AddHandler rbtn(0).CheckedChanged, AddressOf rbtnSet2_CheckedChanged
                AddHandler rbtn(1).CheckedChanged, AddressOf rbtnSet2_CheckedChanged
            ElseIf ind = 2 Then
                For ind2 = 0 To UBound(rbtnSet2)
                    AddHandler rbtnSet2(ind2).CheckedChanged, AddressOf rbtnSet2_CheckedChanged
                Next
                AddHandler tbclr.Click, AddressOf tbclr_Click
            ElseIf ind = 3 Then
                AddHandler tbt2(0).Click, AddressOf tb1_Click
                AddHandler tbt2(1).Click, AddressOf tb2_Click
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clearing every type radio button removes the type filter. Each uncheck also fires
    ''' rbtnSet2_CheckedChanged, which rebuilds the criteria summary.
    ''' </summary>
    Private Sub tbclr_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        For ind As Integer = 0 To UBound(rbtnSet2)
            rbtnSet2(ind).Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by tb1_Click. It signals completion only through the
    ''' thread's Name, which is set to "ok" or to the exception text, so every path must reach one
    ''' of those two assignments.
    ''' </summary>
    Private Sub doExecute()
        Try
            Dim ind As Integer, ind2 As Integer, ind3 As Integer
            Dim ind0 As Integer
            dayOrMon = cbox(0).SelectedIndex
            ' tb2's text is converted to a Long. Non-numeric input throws here, and the exception
            ' text becomes the thread name shown to the user.
            Dim ltpd As Integer = cbox(1).SelectedIndex, criteria As String = LCase(tb1.Text.Trim), Interval As Long = tb2.Text
            Dim combStr(4) As String, crteri As Single = Interval, tcritype$ = ""
            Dim byd As Integer = -1
            Dim tarr() As Integer
            ' Only the first checked type button counts; an empty tcritype means no type filter.
            For ind2 = 0 To UBound(rbtnSet2)
                If rbtnSet2(ind2).Checked = True Then
                    tcritype$ = rbtnSet2(ind2).Text
                    Exit For
                End If
            Next
            If rbtn(0).Checked = True Then byd = 0
            If rbtn(1).Checked = True Then byd = 1

            ' A numeric condition like "> 100 and < 200" splits into combStr as {op1, value1,
            ' and/or, op2, value2}. A single condition like "< 50" shrinks combStr to {op, value}.
            ' The first character is always taken as the operator.
            If ltpd >= 2 Then
                Dim lop$, rop$
                If InStr(criteria, "and") <> 0 OrElse InStr(criteria, "or") <> 0 Then
                    ind = InStr(criteria, "and")
                    If ind <> 0 Then
                        combStr(2) = "and" : rop = Mid(criteria, ind + 3).Trim
                    Else
                        ind = InStr(criteria, "or") : combStr(2) = "or" : rop = Mid(criteria, ind + 2).Trim
                    End If
                    lop = Mid(criteria, 1, ind - 1).Trim
                    combStr(0) = lop(0) : combStr(1) = Mid(lop, 2).Trim : combStr(3) = rop(0) : combStr(4) = Mid(rop, 2).Trim
                Else
                    ReDim combStr(1)
                    combStr(0) = criteria(0) : combStr(1) = Mid(criteria, 2).Trim
                End If
            End If
            ReDim tarr(-1)
            Dim tdat() = Nothing
            dtind = cbox(2).SelectedIndex
            ' Combo index 0 maps to dataset 0, and any higher index skips two slots. For example,
            ' index 1 maps to 3 and index 2 maps to 4.
            If dtind > 0 Then dtind += 2
            tDISB = Nothing
            If dayOrMon = 0 Then
                If dtind <= UBound(DayInfo) Then tDISB = DayInfo(dtind)
            Else
                If dtind <= UBound(MonInfo) Then tDISB = MonInfo(dtind)
            End If
            ' If the cached day or month table is empty, the dataset is loaded once from its file
            ' and the lookup is repeated.
            If tDISB Is Nothing OrElse tDISB.Length = 0 Then
                Dim msd As String = getMMInfoFile(tcpc, dtind)
                If msd <> "" Then LoadDayInfo2(dtind, msd)
                If dayOrMon = 0 Then
                    tDISB = DayInfo(dtind)
                Else
                    tDISB = MonInfo(dtind)
                End If
            End If
            Dim ltpInd As Integer
            ' ltpInd is the record column for the chosen condition. Indices 0 and 1 map to columns
            ' 1 and 2, indices 2 and up map back to ltpd-1, and no selection (-1) falls back to
            ' column 2.
            If ltpd >= 2 Then
                ltpInd = ltpd - 1
            ElseIf ltpd >= 0 Then
                ltpInd = ltpd + 1
            Else
                ltpInd = 2
            End If
            Dim oMiArr As Object() = Nothing
            For ind0 = 0 To UBound(tDISB)
                oMiArr = tDISB(ind0)
                Dim criFlat As Boolean = True
                If ltpd >= 2 Then
                    criFlat = True
                    Dim tdata As Long = oMiArr(ltpInd), tcri As Long = combStr(1)
                    ' The first comparison is strict: ">" needs the value above value1, and any
                    ' other operator needs it below. "and" can only clear criFlat, while "or" can
                    ' only set it. For example, "> 100 or < 20" keeps 150 and 10 and drops 50.
                    If combStr(0) = ">" Then
                        If tdata <= tcri Then criFlat = False
                    Else
                        If tdata >= tcri Then criFlat = False
                    End If
                    If combStr.Length > 2 Then
                        tcri = combStr(4)
                        If combStr(3) = ">" Then
                            If combStr(2) = "and" Then
                                If tdata <= tcri Then criFlat = False
                            ElseIf combStr(2) = "or" Then
                                If tdata > tcri Then criFlat = True
                            End If
                        Else
                            If combStr(2) = "and" Then
                                If tdata >= tcri Then criFlat = False
                            ElseIf combStr(2) = "or" Then
                                If tdata < tcri Then criFlat = True
                            End If
                        End If
                    End If
                    If criFlat = False Then Continue For
                End If

                If tcritype$ <> "" Then
                    ' The type filter is a substring test of the chosen button's text against the
                    ' record's type name.
                    If InStr(getTypeStrFromTypeInd(getInfoType(dayOrMon, dtind, ind0, Nothing)), tcritype$) = 0 Then Continue For
                End If

                ind = tarr.Length : ReDim Preserve tarr(ind) : tarr(ind) = ind0
            Next
            ReDim mArray(-1), matchIndByInterval(-1), indData(-1)
            If tarr.Length <> 0 Then
                ' Exchange sort into ascending order of the column value. Column 2 is compared by
                ' absolute value, so -30 sorts before 40.
                For ind0 = 0 To UBound(tarr)
                    Dim false_open As Long = tDISB(tarr(ind0))(ltpInd)
                    If ltpInd = 2 Then false_open = Math.Abs(false_open)
                    For ind3 = ind0 + 1 To UBound(tarr)
                        Dim true_open As Long = tDISB(tarr(ind3))(ltpInd)
                        If ltpInd = 2 Then true_open = Math.Abs(true_open)
                        If true_open < false_open Then
                            ind = tarr(ind0)
                            tarr(ind0) = tarr(ind3)
                            tarr(ind3) = ind
                            false_open = true_open
                        End If
                    Next
                Next
                Dim nexVal As Long = tDISB(tarr(0))(ltpInd)
                ' The first interval is aligned to a multiple of the width. With a smallest value
                ' of 37 and a width of 10, Int(47/10)*10 = 40, minus 10 gives 30, so the first
                ' interval is [30,40). For -37 the same steps give -40, and the interval ends at
                ' -30.
                Dim startValue As Long = Int((Math.Abs(nexVal) + crteri) / crteri) * crteri
                If nexVal < 0 Then startValue *= -1 Else startValue -= crteri
                Dim endValue As Long = startValue + crteri
                Dim tarr2(-1) As Integer : ReDim matchIndByInterval(-1)
                For ind0 = 0 To UBound(tarr)
                    nexVal = tDISB(tarr(ind0))(ltpInd)
                    If ltpInd = 2 Then nexVal = Math.Abs(nexVal)
                    ' A value below endValue joins the current interval. Otherwise the current
                    ' interval is stored and endValue steps forward until it passes the value. For
                    ' example, with width 10 the values 31, 35 and 52 give the groups {31,35} and
                    ' {52}, and 40–50 gets no entry.
                    If nexVal < endValue Then
                        ind = tarr2.Length : ReDim Preserve tarr2(ind) : tarr2(ind) = tarr(ind0)
                    Else
                        If tarr2.Length > 0 Then
                            ind = matchIndByInterval.Length
                            ReDim Preserve matchIndByInterval(ind)
                            ReDim matchIndByInterval(ind)(UBound(tarr2))
                            Array.ConstrainedCopy(tarr2, 0, matchIndByInterval(ind), 0, tarr2.Length)
                        End If
                        While nexVal >= endValue
                            endValue += crteri
                        End While
                        ReDim tarr2(0) : tarr2(0) = tarr(ind0)
                    End If
                Next
                ' The last open interval never meets a larger value, so it is stored here.
                If tarr2.Length > 0 Then
                    ind = matchIndByInterval.Length
                    ReDim Preserve matchIndByInterval(ind)
                    ReDim matchIndByInterval(ind)(UBound(tarr2))
                    Array.ConstrainedCopy(tarr2, 0, matchIndByInterval(ind), 0, tarr2.Length)
                End If

                Dim totarr As Integer = 0
                For ind = 0 To UBound(matchIndByInterval)
                    totarr += matchIndByInterval(ind).Length
                Next
                ' Every sorted match must land in exactly one interval. A mismatch is reported but
                ' does not stop the run.
                If totarr <> tarr.Length Then
                    globalVars.showMsgBox("Match Cnt not match: " & totarr & " and " & tarr.Length, MsgBoxStyle.OkOnly, Nothing)
                End If
                ReDim mArray(UBound(matchIndByInterval))
                Dim ts As Single
                ' Percentages use every record in the dataset as the base, not just the matches.
                ' With 200 records and groups of 10 and 30, independent mode gives 5 and 15, and
                ' cumulative mode (byd=1) gives 5 and 20.
                For ind = 0 To UBound(mArray)
                    If byd = 0 Then
                        ts = matchIndByInterval(ind).Length * 100 / tDISB.Length
                    Else
                        ts += (matchIndByInterval(ind).Length * 100 / tDISB.Length)
                    End If
                    mArray(ind) = ts
                Next
                Dim crrTarr As Double = 0
                For ind = 0 To UBound(mArray)
                    crrTarr += mArray(ind)
                Next
                ReDim indData(UBound(mArray))
                For ind = 0 To UBound(indData)
                    indData(ind) = ind
                Next

                ' The local Long startValue shadows the field, so it is copied out explicitly for
                ' sethLabels.
                Me.startValue = startValue
                Me.interval = crteri
            End If

            System.Threading.Thread.CurrentThread.Name = "ok"
        Catch ex As System.Exception
            Dim tsr As String = ex.ToString()
            globalVarsNFuncs.sendLogStrToServer(tsr, False, False)
            System.Threading.Thread.CurrentThread.Name = ex.ToString()
        End Try
    End Sub

    Private Sub tb1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If check_combine_criteria() = False Then Exit Sub

        ' A new run starts only when no worker is alive, so repeated clicks during a run do
        ' nothing.
        If thd Is Nothing OrElse thd.IsAlive = False Then
            thd = New Threading.Thread(AddressOf Me.doExecute)
            thd.IsBackground = True
            thd.Start()
            Dim tP As New miscDLL.progressPanel(200, 150, "執行統計中，請稍後...")
            bPanel.Controls.Add(tP)
            tP.Location = New Point(nf.Width / 2 - tP.Width / 2, nf.Height / 2 - tP.Height * 2 / 3)
            tP.BringToFront()
            tP.Visible = True
            ' A thread's Name is Nothing until doExecute assigns it, and Nothing compares equal to
            ' "". So this loop keeps the UI responsive until the worker reports.
            Do While thd.Name = ""
                Application.DoEvents()
            Loop
            tP.stopProgressBar()
            tP.Dispose()
            If thd.Name <> "ok" Then
                ' Failures whose text contains the localized thread-aborted message get no popup.
                ' Any other exception text is shown.
                If InStr(thd.Name, "執行緒已經中止") = 0 Then
                    globalVars.showMsgBox(thd.Name, MsgBoxStyle.OkOnly, Nothing)
                End If
            Else
                Call dataAnalysisDLL.dataAnalysisModule.resetDrawControls(Me)
                drawPbx(mArray)
            End If
            If thd IsNot Nothing AndAlso thd.IsAlive = True Then
                thd.Abort() : thd = Nothing
            End If
        End If
    End Sub

    Private Sub drawPbx(ByRef mA() As Single, Optional ByVal setlab As Boolean = True)
        _g.Clear(_BackColor)
        Call DrawStatistics(pbx, mA, pbx.Width / (mA.Length + 1), setlab)
        _g.DrawImage(_bmp, 0, 0) : pbx.Refresh()
    End Sub

    ''' <summary>
    ''' Draws the axes, picks an integer grid, rescales values to the rounded top label, and draws
    ''' the points and the segments between them. With no data it draws only a centre line labelled
    ''' 0.
    ''' </summary>
    Private Sub DrawStatistics(ByRef pbx As PictureBox, ByRef dt() As Single, ByVal DGap As Single, Optional ByVal setlab As Boolean = True)
        Dim ind As Integer, tDGap As Single, GN As Single
        Dim mah As Integer = pbx.Height, maw As Integer = pbx.Width
        Dim oB As Color, gpen As Color
        If bEnough = True Then gpen = Color.Blue : oB = Color.Black Else oB = Color.White : gpen = Color.Cyan
        Using tPen As New Pen(gpen)
            _g.DrawLine(tPen, 0, 0, 0, mah)
            _g.DrawLine(tPen, 0, mah - 1, maw - 1, mah - 1)
        End Using
        If UBound(dt) = -1 Then
            ind = mah / 2
            Using tPen As New Pen(oB)
                _g.DrawLine(tPen, 0, ind, maw - 1, ind)
            End Using
            Call setPanelLabels({"0"}, New Single() {ind}, vLab, vPanel, pbx, 0)
            Exit Sub
        End If

        Dim lld As Single = maw - 5
        ' Shrinks the point spacing in 0.5 px steps until more points than values would fit. GN is
        ' then capped to the value count. For example, a width of 500 with 4 values gives 4
        ' points.
        For tDGap = DGap To 2 Step -0.5
            GN = Math.Floor(lld / tDGap)
            If GN > UBound(dt) + 1 Then Exit For
        Next
        If GN > UBound(dt) + 1 Then GN = UBound(dt) + 1
        ' There are height\50 grid lines, kept between 2 and 5. For example, a height of 180 gives
        ' 3.
        Dim Tnum As Object = mah \ 50
        If Tnum > 5 Then
            Tnum = 5
        ElseIf Tnum < 2 Then
            Tnum = 2
        End If

        Dim lc As Integer = maw
        Dim pbxLabTxts(-1) As String, pbxLabLocs(-1) As Single
        If BrightEnough(pbx) = False Then setPenProperty(_pen, True, 1) Else setPenProperty(_pen, False, 1)
        Dim StdH As Single = mah - 20, tintY As Single = StdH / Tnum, tmax As Single, tmin As Single
        _Max = -1.0E+10 : _Min = 1.0E+10
        For ind = 0 To GN - 1
            tmax = dt(ind) : If _Max < tmax Then _Max = tmax
            tmin = dt(ind) : If _Min > tmin Then _Min = tmin
        Next
        ' The minimum is forced to 0, so the vertical scale always runs from 0 up to the largest
        ' value.
        If GN = 1 Then _Max += _Max : _Min = 0
        _Min = 0
        Dim hdif As Double = _Max - _Min
        Dim yGap As Single = StdH / hdif

        ReDim pbxLabTxts(Tnum), pbxLabLocs(Tnum)
        Dim uToWh As Single
        ' uToWh is the smallest whole step whose Tnum multiples reach the maximum. With a maximum
        ' of 23.4 and Tnum=4, the step is 6, the top label is 24, and the grid lines read 18, 12,
        ' 6 and 0.
        For ind = 1 To 10000000
            If ind * Tnum >= hdif Then Exit For  '取uint值
        Next
        uToWh = ind
        Dim TmpF = New Label().Font
        pbxLabTxts(0) = Format(_Min + Tnum * uToWh, "0")
        pbxLabLocs(0) = 0
        Dim tum As Integer = CDbl(pbxLabTxts(0)) - uToWh
        ' The top margin is 20 px. Grid line k sits at 20 + k*StdH/Tnum, so the last one lands at
        ' the picture's bottom edge.
        Dim loc As Integer = tintY + 20
        For ind = 1 To Tnum
            _g.DrawLine(_pen, 5, loc, lc, loc)
            pbxLabTxts(ind) = Format(tum, "0") : pbxLabLocs(ind) = loc
            loc += tintY : tum -= uToWh
        Next
        ReDim Preserve pbxLabTxts(UBound(pbxLabTxts) + 1), pbxLabLocs(UBound(pbxLabLocs) + 1)
        pbxLabTxts(UBound(pbxLabTxts)) = Format(0, "0")
        tum = Math.Abs(_Max - 0) * yGap + 20
        pbxLabLocs(UBound(pbxLabLocs)) = tum
        Using tPen As New Pen(oB)
            _g.DrawLine(tPen, 0, tum, lc, tum)
        End Using

        setPanelLabels(pbxLabTxts, pbxLabLocs, vLab, vPanel, pbx, 0)
        ' Points are scaled to the rounded top label rather than the raw maximum, so a value of 12
        ' against a top of 24 falls exactly on the 12 grid line.
        _Max = pbxLabTxts(0)
        yGap = StdH / pbxLabTxts(0)

        Dim tx As Single, ty As Single, ty2 As Single
        ty = dt(0)

        ' A single value is drawn as a lone dot. Otherwise each pair of neighbouring values
        ' becomes one segment, spaced DGap apart and starting at x=5.
        If GN = 1 Then
            DrawOneDataLine(5, DGap, ty, ty, yGap, True)
        Else
            For ind = 0 To GN - 2
                tx = DGap * (ind) + 5
                ty2 = ty
                If ind + 1 <= UBound(dt) Then
                    ty = dt(ind + 1)
                Else
                    ty = _Min - 1
                End If
                Call DrawOneDataLine(tx, DGap, ty2, ty, yGap)
            Next
        End If

        If setlab = True Then
            Call sethLabels(dt, DGap)
        End If

        SetForeColorWhenBackColorTooDark(bPanel, True)
    End Sub

    ''' <summary>
    ''' x1 and x2 are vertical pixel positions: (_Max - value) * uH + 20. Each drawn dot's position
    ''' is appended to mrPos.
    ''' </summary>
    Private Sub DrawOneDataLine(ByVal x As Single, ByVal DGap As Single, ByVal yfrom As Single, ByVal totsum As Single, ByVal uH As Single, Optional ByVal firstone As Boolean = False)
        Dim tp As Pen = Nothing, b As Brush = Nothing
        If bEnough = True Then tp = Pens.Orange : b = Brushes.Orange Else tp = Pens.OrangeRed : b = Brushes.OrangeRed
        Dim x1 As Integer, x2 As Integer
        x1 = (_Max - yfrom) * uH + 20
        x2 = (_Max - totsum) * uH + 20

        If firstone = False Then
            _g.DrawLine(tp, x, x1, x + DGap, x2)
        End If

        ' Only the first point starts at x=5. Later segments only add their end dot, so no point
        ' is drawn twice.
        If x = 5 Then
            ReDim Preserve mrPos(UBound(mrPos) + 1)
            mrPos(UBound(mrPos)) = New Integer() {x, x1}
            _g.FillPie(b, x - 5, x1 - 5, 10, 10, 0, 360)
        End If

        If firstone = False Then
            ReDim Preserve mrPos(UBound(mrPos) + 1)
            _g.FillPie(b, x + DGap - 5, x2 - 5, 10, 10, 0, 360)
            mrPos(UBound(mrPos)) = New Integer() {x + DGap, x2}
        End If
    End Sub

    ''' <summary>
    ''' Builds one clickable label per interval, placed under the matching point. Its Name holds a
    ''' summary of the range and probability, and its Text holds the group index used by hLab_Click.
    ''' </summary>
    Sub sethLabels(ByRef dt() As Single, ByVal DGap As Single)
        Dim timeStr As String = "", ind As Integer : Dim usenText As String = ""
        Dim tstr As String, vb As Color = Color.Black, ind2 As Integer, crtFrom As Single = startValue
        If bEnough = False Then vb = Color.White

        ' This repeats the column mapping from doExecute using the current combo value, so the
        ' labels assume the condition has not changed since the last run.
        Dim cind As Integer
        cind = cbox(1).SelectedIndex
        If cind >= 2 Then
            cind -= 1
        ElseIf cind >= 0 Then
            cind += 1
        Else
            cind = 2
        End If

        If UBound(dt) > UBound(hLab) Then ReDim Preserve hLab(UBound(dt))
        For ind = 0 To dt.Length - 1
            If hLab(ind) Is Nothing Then
                hLab(ind) = New Label : hLab(ind).ForeColor = vb : hLab(ind).AutoSize = True : hLab(ind).Width = 5
                hPanel.Controls.Add(hLab(ind)) : hLab(ind).Visible = True
            End If
            hLab(ind).Text = ind
            hLab(ind).Font = DataAnalysisFont
            Dim tcri As Single = tDISB(matchIndByInterval(ind)(0))(cind)
            If cind = 2 Then tcri = Math.Abs(tcri)
            ' crtFrom carries over between labels and only moves upward, which matches the
            ' ascending group order. With a start of 30, a width of 10 and a group whose smallest
            ' value is 52, it stops at 50, and the label reads 50~59.
            While crtFrom + interval <= tcri
                crtFrom += interval
            End While

            tstr = "區間 " & ind & ": " & crtFrom & "~" & (crtFrom + interval - 1)
            usenText = tstr : timeStr = tstr & vbCrLf & vbCrLf
            ' The probability again uses all dataset records as its base, matching the independent
            ' values in mArray.
            Dim prbt As Single = matchIndByInterval(ind).Length / tDISB.Length * 100
            tstr = " 機率: " & matchIndByInterval(ind).Length & "/" & tDISB.Length & " = " & Format(prbt, "0.00") & "%"
            If rbtn(1).Checked = True Then tstr &= ", 累進機率: " & Format(mArray(ind), "00.00") & "%"
            usenText &= "," & tstr : timeStr &= tstr & vbCrLf & vbCrLf

            ' At most the first three records of the interval are listed, each shown as its column
            ' 0 and its value, followed by "...".
            For ind2 = 0 To UBound(matchIndByInterval(ind))
                If ind2 > 2 Then timeStr &= "..." : Exit For
                timeStr &= tDISB(matchIndByInterval(ind)(ind2))(0) & ": " & tDISB(matchIndByInterval(ind)(ind2))(cind) & vbCrLf
            Next

            ' Offsetting by vPanel.Width + 5 + DGap*ind centres the label under the point drawn at
            ' x = DGap*ind + 5 in the picture box.
            hLab(ind).Name = usenText : hLab(ind).Location = New Point(vPanel.Width + 5 + DGap * ind - hLab(ind).Width / 2, 1)
            AddHandler hLab(ind).MouseEnter, AddressOf MyBase.hLab_MouseEnter
            AddHandler hLab(ind).MouseLeave, AddressOf MyBase.hLab_MouseLeave
            AddHandler hLab(ind).Click, AddressOf hLab_Click
        Next
    End Sub

    Public Overrides Sub hLab_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tlabel As Label = sender
        ' The label Text holds the group index, which converts to the Integer parameter of
        ' doShowML.
        doShowML(tlabel, tlabel.Text)
    End Sub

    Private Sub tb2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Resets the three combos to no selection and restores their prompt text. tbclr then
        ' clears the type filter.
        cbox(0).SelectedIndex = -1 : cbox(0).Text = "選擇單位"
        cbox(1).SelectedIndex = -1 : cbox(1).Text = "選擇條件"
        cbox(2).SelectedIndex = -1 : cbox(2).Text = "選擇期貨別"
        resLabel.Text = ""
        tbclr.PerformClick()
    End Sub

    Private Function check_combine_criteria() As Boolean
        Return dataAnalysisDLL.dataAnalysisModule.do_check_combine_criteria(rbtnSet2, cbox, tb1, tb2, resLabel, rbtn)
    End Function

    ''' <summary>
    ''' Handles both the independent/cumulative pair and the type buttons. The criteria summary is
    ''' rebuilt, and the left axis caption follows the mode.
    ''' </summary>
    Private Sub rbtnSet2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call dataAnalysisDLL.dataAnalysisModule.do_combine_criteria(rbtnSet2, cbox, tb1, tb2, resLabel, rbtn)
        setLeftLabel()
    End Sub

    Private Sub setLeftLabel()
        ' The vertical caption reads "probability | each interval", followed by "independent" or
        ' "cumulative" depending on rbtn(0).
        leftLabel.Text = "機" & vbCrLf & "率" & vbCrLf & "｜" & vbCrLf & "各" & vbCrLf & "區" & vbCrLf & "間" & vbCrLf
        If rbtn(0).Checked = True Then
            leftLabel.Text &= "獨" & vbCrLf & "立"
        Else
            leftLabel.Text &= "累" & vbCrLf & "計"
        End If
    End Sub

    Private Sub cbox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only condition indices 2 and above use a numeric expression (see doExecute), so the
        ' expression box is enabled just for them.
        If cbox(1).SelectedIndex >= 2 Then
            tb1.Enabled = True
        Else
            tb1.Enabled = False
        End If
        Call dataAnalysisDLL.dataAnalysisModule.do_combine_criteria(rbtnSet2, cbox, tb1, tb2, resLabel, rbtn)
    End Sub

    Private Sub doShowML(ByRef lb As Label, ByVal ind As Integer)
        ' The match-list window receives the label's summary text, the dataset selection, the
        ' records and the index group for one interval.
        Dim mL As New showMatchList(lb.Name, dayOrMon, dtind, tDISB, matchIndByInterval(ind))
        mL.Show()

    End Sub

    Public Overrides Sub showsdpr(ByRef lb As Label)
        ' Opens the match list for the group one below the label's number.
        doShowML(lb, CInt(lb.Text) - 1)
    End Sub

End Class
