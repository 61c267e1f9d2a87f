' Draws one bar's part of several indicator lines, a volume bar and the moving averages onto the
' chart's Graphics, called once per visible bar with a para_struct that carries the bar index, x
' position, vertical scale and style objects. Each Draw routine turns the absolute bar index into
' a slot of paras.indic counted from tstarti, puts placeholder arrays into empty slots, has the
' matching calSingle routine fill the current slot (and the previous one if it is still empty),
' then hands previous and current values to drawLineByPara2. drawLineByPara2 joins the two values
' from the previous bar's x (x minus KGap, or 0 for the first slot) to the current x. Styles live
' in pObj as "dash|width|flag" strings, with colours at other pObj positions, and every routine
' logs exceptions through sendLogStrToServer instead of rethrowing them.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports miscDLL
Imports miscDLL.miscFuncs
Imports indicCal.indicCal

Partial Public Module classPaint_drawFuncs
    ''' <summary>
    ''' For each series i, pstr(i) and pcolor(i) are pObj indexes of its style string and colour,
    ''' and fA(i+stA) and tA(i+stA) are its previous and current values; stA lets a caller skip
    ''' leading array elements. A value becomes a vertical position as tH minus (value - cp._Min)
    ''' times the per-unit height, so larger values are drawn higher.
    ''' </summary>
    Private Sub drawLineByPara2(ByRef paras As indicCal.indicCal.para_struct, ByRef pstr() As Integer, pcolor() As Integer, ByRef fA() As Single, ByRef tA() As Single, sx As Single, Optional ByVal mulv As Integer = 1, Optional stA As Integer = 0)
        Dim cp As baseClassPaint = paras.cp
        Dim g As Graphics = cp._g
        Dim cMin As Single = cp._Min, x1 As Single, x0 As Single
        Dim Smu As New SizeF
        Dim dW As Single, dH As Single
        Dim str As String
        Dim i As Integer
        Dim pobj() As Object = paras.pObj
        Dim infos() As String, cc As Color
        Try
            ' x2 is the current bar's x; sx, given by the caller, is the previous bar's x.
            Dim uph As Single = paras.uph, tH As Single = paras.tH, x2 As Single = paras.x
            For i = 0 To UBound(pstr)
                infos = Split(pobj(pstr(i)), "|")
                cc = CType(pobj(pcolor(i)), System.Drawing.Color)
                ' A series is drawn only when its third style field is 0; the string is converted
                ' to a number for this test, so a non-numeric or missing field throws into the
                ' outer handler and ends the loop for all remaining series.
                If infos(2) = 0 Then '1：虚线上点，2：实线上点
                    Dim lineWidth As Single = uph
                    ' Only series after the first are scaled by mulv, so DMI can put its second
                    ' and third lines on another scale; e.g. uph 0.5 and mulv 4 give 2 pixels per
                    ' unit for i of 1 and above.
                    If i > 0 AndAlso mulv <> 1 Then lineWidth = uph * mulv
                    ' x1 and x0 are vertical positions: x1 for the previous value at sx, x0 for
                    ' the current value at x2. E.g. tH 200, cMin 10, value 30, lineWidth 2 gives
                    ' 200 - 40 = 160.
                    x1 = tH - (fA(i + stA) - cMin) * lineWidth
                    x0 = tH - (tA(i + stA) - cMin) * lineWidth
                    ' A first style field longer than one character marks a text point: its second
                    ' character is drawn centred on the previous point instead of a line.
                    If infos(0).Length > 1 Then
                        Try
                            str = infos(0)(1)
                            Smu = g.MeasureString(str, srFont)
                            dW = Smu.Width / 2
                            dH = Smu.Height / 2
                            ' The text is skipped when its top-left corner, shifted by one pixel,
                            ' would lie left of or above the origin.
                            If sx - dW + 1 >= 0 AndAlso x1 - dH + 1 >= 0 Then
                                Using sbh As SolidBrush = New SolidBrush(cc)
                                    g.DrawString(str, srFont, sbh, sx - dW + 1, x1 - dH + 1)
                                End Using
                            End If
                        Catch ex As Exception
                            sendLogStrToServer("drawLineByPara2_1: " & ex.ToString)
                        End Try
                    Else
                        ' Segments whose start is left of or above the origin are skipped, not
                        ' clipped.
                        If sx < 0 OrElse x1 < 0 Then Continue For
                        Try
                            Using p As Pen = New Pen(cc)
                                ' The first field is read as a DashStyle number and the second as
                                ' the pen width; a conversion failure is logged under the _2 tag
                                ' and skips only this series.
                                p.DashStyle = CType(infos(0), DashStyle)
                                p.Width = CType(infos(1), Single)
                                g.DrawLine(p, sx, x1, x2, x0)
                            End Using
                        Catch ex As Exception
                            sendLogStrToServer("drawLineByPara2_2: " & ex.ToString)
                        End Try
                    End If
                End If
            Next
        Catch ex As Exception
            ' The message records the loop position and pObj length so a bad index in pstr or
            ' pcolor can be traced.
            sendLogStrToServer("drawLineByPara2_3: " & ex.ToString & "=>i=" & i & ",pstr(i)=" & pstr(i) & ",pcolor(i)=" & pcolor(i) & ",pobj.lens=" & pobj.Length)
        End Try
    End Sub
    ''' <summary>
    ''' Computes DMI for bar paras.ind into a six-element slot and draws three series (styles at
    ''' pObj 2, 5, 8, colours at 1, 4, 7) from the previous bar to this one.
    ''' </summary>
    Public Sub DrawDMI(ByRef kc As KChart, ByRef paras As indicCal.indicCal.para_struct)
        Try
            Dim cInd As Integer = paras.ind
            Dim kind As Integer = cInd - paras.tstarti
            Dim x As Integer = paras.x
            Dim indicdt()() As Single, ind As Integer, prei As Integer, aArr() As Single
            indicdt = paras.indic
            Dim kGap As Single = kc.KGap
            ' When the current slot is empty, every empty slot from here back to 0 gets a
            ' six-element array, so the calculation and the previous-bar lookup can index them.
            If indicdt(kind) Is Nothing Then '清除
                For ind = kind To 0 Step -1
                    If indicdt(ind) Is Nothing Then ReDim indicdt(ind)(5)
                Next
            End If
            calSingleDMI(paras, cInd)
            prei = kind - 1
            Dim prex As Integer
            ' With no previous slot the segment starts at x 0 and uses the first slot's own values
            ' at both ends, giving a horizontal piece from the left edge.
            If prei >= 0 Then
                prex = x - kGap
            ElseIf kind >= 0 Then
                prex = 0
            End If
            If prei < 0 Then
                aArr = indicdt(0)
            Else
                ' If the previous slot is still empty it is created and computed for cInd - 1 so
                ' this bar still gets a joined segment.
                If indicdt(prei) Is Nothing Then
                    ReDim indicdt(prei)(5)
                    calSingleDMI(paras, cInd - 1)
                    aArr = indicdt(prei)
                Else
                    aArr = indicdt(prei)
                End If
            End If
            If aArr IsNot Nothing AndAlso aArr.Length > 0 Then
                If indicdt(kind) IsNot Nothing AndAlso indicdt(kind).Length > 0 Then
                    Dim cp As baseClassPaint = paras.cp
                    Dim mul As Integer
                    ' mul is the price range divided by the DMI range, stored as an Integer and so
                    ' rounded; e.g. 100 over 30 gives 3. A zero or negative DMI range falls back
                    ' to 1.
                    If cp._DifMax - cp._DifMin > 0 Then
                        mul = (cp._Max - cp._Min) / (cp._DifMax - cp._DifMin)
                    Else
                        mul = 1
                    End If
                    cp = Nothing
                    ' The scale is written into the last pObj entry, which is shared through paras
                    ' with other readers of pObj.
                    paras.pObj(paras.pObj.Length - 1) = mul
                    drawLineByPara2(paras, {2, 5, 8}, {1, 4, 7}, aArr, indicdt(kind), prex, mul)
                End If
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' PorN is only passed through to calSinglePNVI; placeholder slots hold the base value from
    ''' pObj(0) in both elements, so an uncomputed bar sits at the base level instead of 0.
    ''' </summary>
    Public Sub DrawPNVI(ByRef kc As KChart, ByRef paras As indicCal.indicCal.para_struct, PorN As Integer)
        Try
            Dim cInd As Integer = paras.ind
            Dim ind As Integer = cInd - paras.tstarti
            Dim x As Integer = paras.x
            Dim indicdt()() As Single, i As Integer, prei As Integer, aArr() As Single
            Dim base As Single = paras.pObj(0)
            indicdt = paras.indic
            Dim kGap As Single = kc.KGap
            If indicdt(ind) Is Nothing Then
                For i = ind To 0 Step -1
                    If indicdt(i) Is Nothing Then ReDim indicdt(i)(1) : indicdt(i)(0) = base : indicdt(i)(1) = base
                Next
            End If
            calSinglePNVI(paras, cInd, PorN)
            prei = ind - 1
            Dim prex As Integer
            If prei >= 0 Then
                prex = x - kGap
            ElseIf ind >= 0 Then
                prex = 0
            End If
            If prei < 0 Then
                aArr = indicdt(0)
            Else
                If indicdt(prei) Is Nothing Then
                    ReDim indicdt(prei)(1) : indicdt(prei)(0) = base : indicdt(prei)(1) = base
                    calSinglePNVI(paras, cInd - 1, PorN)
                End If
                aArr = indicdt(prei)
            End If
            If aArr IsNot Nothing AndAlso aArr.Length > 0 Then
                If indicdt(ind) IsNot Nothing AndAlso indicdt(ind).Length > 0 Then
                    ' Two series are drawn: styles at pObj 2 and 5, colours at 1 and 4.
                    drawLineByPara2(paras, {2, 5}, {1, 4}, aArr, indicdt(ind), prex)
                End If
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        Finally
        End Try
    End Sub
    Public Sub DrawPC(ByRef kc As KChart, ByRef paras As indicCal.indicCal.para_struct)
        Try
            Dim cInd As Integer = paras.ind
            Dim ind As Integer = cInd - paras.tstarti
            Dim x As Integer = paras.x
            Dim indicdt()() As Single, i As Integer, prei As Integer, aArr() As Single
            indicdt = paras.indic
            ' dRete is a lag, in bars, between the computed bar and the drawn values.
            Dim dRete As Integer = paras.pObj(1)
            Dim kGap As Single = kc.KGap
            If indicdt(ind) Is Nothing Then '清除
                For i = ind To 0 Step -1
                    If indicdt(ind) Is Nothing Then indicdt(i) = New Single() {0, 9999999} Else Exit For
                Next
            End If
            calSinglePC(paras, cInd)
            ' After the current bar is computed, drawing moves dRete slots back: the values of
            ' slots ind - dRete - 1 and ind - dRete are drawn between x - KGap and x. E.g.
            ' relative index 10 and dRete 3 draw slot 6 to slot 7 at the current position; fewer
            ' than dRete slots means nothing is drawn.
            ind = ind - dRete
            If ind < 0 Then Exit Sub
            prei = ind - 1
            Dim prex As Integer
            If prei >= 0 Then
                prex = x - kGap
            ElseIf ind >= 0 Then
                prex = 0
            End If
            If prei < 0 Then
                aArr = indicdt(0)
            Else
                If indicdt(prei) Is Nothing Then
                    indicdt(prei) = New Single() {0, 9999999}
                    calSinglePC(paras, cInd - 1)
                End If
                aArr = indicdt(prei)
            End If
            If aArr IsNot Nothing AndAlso aArr.Length > 0 Then
                If indicdt(ind) IsNot Nothing AndAlso indicdt(ind).Length > 0 Then
                    ' Elements 0 and 1 are drawn with styles at pObj 4 and 5 and colours at 2 and
                    ' 3.
                    drawLineByPara2(paras, {4, 5}, {2, 3}, aArr, indicdt(ind), prex)
                End If
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        Finally
        End Try
    End Sub

    Public Sub DrawBB(ByRef kc As KChart, ByRef paras As indicCal.indicCal.para_struct)
        Try
            Dim cInd As Integer = paras.ind
            Dim ind As Integer = cInd - paras.tstarti
            Dim indicdt()() As Single, x As Integer = paras.x, i As Integer, prei As Integer, aArr() As Single
            indicdt = paras.indic
            ' paras.mode is taken from pObj(5) on the shared struct before calSingleBB runs, and
            ' it stays set for later users of paras.
            paras.mode = paras.pObj(5)
            Dim kGap As Single = kc.KGap
            If indicdt(ind) Is Nothing Then '清除
                For i = ind To 0 Step -1
                    If indicdt(ind) Is Nothing Then indicdt(i) = New Single() {0, -1, 9999999}
                Next
            End If
            calSingleBB(paras, cInd)
            prei = ind - 1
            Dim prex As Integer
            If prei >= 0 Then
                prex = x - kGap
            ElseIf ind >= 0 Then
                prex = 0
            End If
            If prei < 0 Then
                aArr = indicdt(0)
            Else
                If indicdt(prei) Is Nothing Then
                    indicdt(prei) = New Single() {0, -1, 9999999}
                    calSingleBB(paras, cInd - 1)
                End If
                aArr = indicdt(prei)
            End If
            Dim bArr() As Single = indicdt(ind)
            If aArr IsNot Nothing AndAlso aArr.Length > 0 AndAlso bArr IsNot Nothing AndAlso bArr.Length > 0 Then
                ' Three series from elements 0, 1 and 2, with styles at pObj 7, 6, 8 and colours
                ' at 2, 3, 4.
                drawLineByPara2(paras, {7, 6, 8}, {2, 3, 4}, aArr, bArr, prex)
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        Finally
        End Try
    End Sub

    Public Sub DrawTB(ByRef kc As KChart, ByRef paras As indicCal.indicCal.para_struct)
        Try
            Dim cInd As Integer = paras.ind
            Dim ind As Integer = cInd - paras.tstarti
            Dim indicdt()() As Single
            Dim x As Integer = paras.x
            Dim kGap As Single = kc.KGap
            Dim i As Integer, prei As Integer, aArr() As Single
            indicdt = paras.indic
            ' The backfill stops at the first slot already present, so only the run of empty slots
            ' just before the current bar gets five -1 placeholders.
            If indicdt(ind) Is Nothing Then '清除
                For i = ind To 0 Step -1
                    If indicdt(i) Is Nothing Then indicdt(i) = New Single() {-1, -1, -1, -1, -1} Else Exit For
                Next
            End If
            calSingleTB(paras, cInd)
            prei = ind - 1
            Dim prex As Integer
            If prei >= 0 Then
                prex = x - kGap
            ElseIf ind >= 0 Then
                prex = 0
            End If
            If prei < 0 Then
                aArr = indicdt(0)
            Else
                If indicdt(prei) Is Nothing Then
                    indicdt(prei) = New Single() {-1, -1, -1, -1, -1}
                    calSingleTB(paras, cInd - 1)
                End If
                aArr = indicdt(prei)
            End If
            Dim bArr() As Single = indicdt(ind)
            If aArr IsNot Nothing AndAlso aArr.Length > 0 AndAlso bArr IsNot Nothing AndAlso bArr.Length > 0 Then
                ' Five series, styles at the even-numbered pObj entries from 2 up to 11 and
                ' colours at 1, 4, 6, 8, 10.
                drawLineByPara2(paras, {2, 5, 7, 9, 11}, {1, 4, 6, 8, 10}, aArr, bArr, prex)
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        Finally
        End Try
    End Sub

    Public Sub DrawPB(ByRef kc As KChart, ByRef paras As indicCal.indicCal.para_struct)
        Try
            Dim cInd As Integer = paras.ind
            Dim ind As Integer = cInd - paras.tstarti
            Dim indicdt()() As Single, x As Integer = paras.x, i As Integer, prei As Integer, aArr() As Single
            indicdt = paras.indic
            Dim kGap As Single = kc.KGap
            If indicdt(ind) Is Nothing Then '清除
                For i = ind To 0 Step -1
                    If indicdt(ind) Is Nothing Then indicdt(i) = New Single() {0, -1, 9999999, 9999999}
                Next
            End If
            calSinglePB(paras, cInd)
            prei = ind - 1
            Dim prex As Integer
            If prei >= 0 Then
                prex = x - kGap
            ElseIf ind >= 0 Then
                prex = 0
            End If
            If prei < 0 Then
                aArr = indicdt(0)
            Else
                If indicdt(prei) Is Nothing Then
                    indicdt(prei) = New Single() {0, -1, 9999999, 9999999}
                    calSinglePB(paras, cInd - 1)
                End If
                aArr = indicdt(prei)
            End If
            Dim bArr() As Single = indicdt(ind)
            If aArr IsNot Nothing AndAlso aArr.Length > 0 AndAlso bArr IsNot Nothing AndAlso bArr.Length > 0 Then
                ' Only element 3 of each slot is drawn; wrapping it in one-element arrays lets
                ' drawLineByPara2 read it at index 0 with the style at pObj 3 and the colour at
                ' pObj 2.
                drawLineByPara2(paras, {3}, {2}, {aArr(3)}, {bArr(3)}, prex)
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Draws SAR, whose value is element 1 of each slot; no placeholder slots are made here, so an
    ''' empty previous slot raises an exception that is logged.
    ''' </summary>
    Public Sub DrawSAR(ByRef kc As KChart, ByRef paras As indicCal.indicCal.para_struct)
        Try
            Dim pObj() As Object = paras.pObj, kArr()() As Object = paras.dt, gap As Single = kc.KGap, infos() As String, cc As Color
            Dim cp As baseClassPaint = paras.cp, g As Graphics = cp._g, cmin As Single = cp._Min, preX As Single, uph As Single = paras.uph, tH As Single = paras.tH, x2 As Single, x1 As Single, x0 As Single
            Dim cInd As Integer = paras.ind
            Dim ind As Integer = cInd - paras.tstarti
            Dim indicdt()() As Single = paras.indic, arr() As Single
            cc = pObj(2)
            calSingleSAR(cInd, paras)
            ' preX first holds the previous slot index and is later used to index indicdt; x1
            ' becomes the previous bar's x.
            preX = ind - 1
            If preX >= 0 Then
                x1 = paras.x - gap
            ElseIf ind >= 0 Then
                x1 = 0
            End If
            If preX < 0 Then
                arr = indicdt(0)
            Else
                arr = indicdt(preX)
            End If
            infos = Split(pObj(3), "|")
            ' The style string at pObj(3) is used in the same way as in drawLineByPara2: the third
            ' field turns drawing on, the first is the dash style and the second the pen width.
            If infos(2) = 0 Then
                x0 = tH - (arr(1) - cmin) * uph
                x2 = tH - (indicdt(ind)(1) - cmin) * uph
                Using p As Pen = New Pen(cc, infos(1))
                    p.DashStyle = infos(0)
                    ' When element 3 differs between the two bars no segment is drawn, except on
                    ' the last bar of paras.dt, where a short horizontal tick 0.8 KGap wide marks
                    ' the current value.
                    If arr(3) = indicdt(ind)(3) Then '连线
                        g.DrawLine(p, x1, x0, paras.x, x2)
                    ElseIf cInd = UBound(kArr) Then
                        g.DrawLine(p, paras.x - gap * 0.4F, x2, paras.x + gap * 0.4F, x2)
                    End If
                End Using
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        End Try
    End Sub
    '输入的kLayout要有如下参数：VoKscale,VoverlapK, kGap, tickMode
    Public Sub DrawOneVLine3(ByRef kc As KChart, ByRef paras As indicCal.indicCal.para_struct)
        ' Draws one volume bar: a rectangle centred on paras.x that rises from tH by column 4 of
        ' the bar row times uph, using the layout at kcLayout(kc.kcInd).
        Dim kcInd As Integer = kc.kcInd, kLayout As KC_LAYOUT = kcLayout(kcInd), [ctype] As String = kc.chartType, eventKGap As Single = kc.KGap

        Dim ctm As Integer = kcLayout(kc.kcInd).tickMode
        Dim kArr() As Object = paras.dt(paras.ind), preKArr() As Object
        ' The first bar uses itself as the previous bar, so its preClose equals its own close.
        If paras.ind > 0 Then preKArr = paras.dt(paras.ind - 1) Else preKArr = paras.dt(0)
        Dim bottomY As Single = paras.tH, x As Single = paras.x
        Dim preClose As Single = getKValue(preKArr, 3, [ctype]), open As Single = getKValue(kArr, 0, [ctype]), curClose As Single = getKValue(kArr, 3, [ctype]), v As Single = getKValue(kArr, 4, [ctype])
        Dim overlapK As Boolean = kLayout.VoverlapK
        Dim height As Single = v * paras.uph
        ' The bar is at least one pixel high; e.g. v 2000 and uph 0.05 give 100, and with
        ' overlapping candles a VoKScale of 0.5 makes it 50.
        If height < 1 Then height = 1
        If overlapK Then height *= kLayout.VoKScale
        Dim g As Graphics = paras.cp._g
        With kc
            Dim cc As Color, nc As Single
            ' When dTind is 2 the bar is yellow, opaque when BrightEnough reports false for the
            ' background and half transparent otherwise, and it is a full KGap wide.
            If .dTind = 2 Then
                If overlapK Then
                    cc = kLayout.VoKColor
                Else
                    If BrightEnough(.pbx(1)) = False Then
                        cc = Color.FromArgb(255, 255, 255, 0)
                    Else
                        cc = Color.FromArgb(150, 128, 128, 0)
                    End If
                End If
                nc = eventKGap
            Else
                ' Otherwise the colour comes from getColorByBrightness with preClose - curClose
                ' for special mode index 0 or open - curClose for normal mode; the bar is 0.8 KGap
                ' wide, and the overlap colour overrides both.
                If kLayout.Vspecial Then
                    If kLayout.vspecialIdx = 0 Then cc = getColorByBrightness(1, kcInd, .pbx(1), preClose - curClose)
                Else
                    cc = getColorByBrightness(1, kcInd, .pbx(1), open - curClose)
                End If
                If overlapK Then cc = kLayout.VoKColor
                nc = eventKGap * 0.8F
            End If
            Using pn As Pen = New Pen(cc)
                Using sb As SolidBrush = New SolidBrush(cc)
                    ' vEmpty draws only the outline; otherwise the rectangle is filled.
                    If kLayout.vEmpty Then
                        g.DrawRectangle(pn, x - nc / 2, bottomY - height, nc, height)
                    Else
                        g.FillRectangle(sb, x - nc / 2, bottomY - height, nc, height)
                    End If
                End Using
            End Using
        End With
    End Sub
    ''' <summary>
    ''' Draws every moving-average line whose NavgLineShow entry is 0 for the current bar, and
    ''' records the line values at bar kc.avgLineInd into kc.avgLineInfo(k).
    ''' </summary>
    Public Sub handleAvgLines(ByRef kc As KChart, ByRef paras As indicCal.indicCal.para_struct, ByRef NavgLineShow() As Integer)
        Dim gap As Single = kc.KGap
        Dim ind As Integer, tsi As Integer, tei As Integer, ivL As Integer
        Dim x As Single
        Dim kArr()() As Object, indicdt()() As Single, k As Integer
        Try
            ind = paras.ind : tsi = paras.tstarti : tei = paras.tendi : kArr = paras.dt
            indicdt = paras.indic
            x = paras.x
            k = paras.k
            Dim kInd As Integer = ind - tsi
            ' In last-bar-only mode the bar before the last is drawn too, at x = (kInd - 0.5) *
            ' gap; e.g. kInd 5 and gap 10 give 45.
            If paras.cp.lastbarOnly AndAlso ind = tei - 1 Then
                For ivL = 0 To UBound(NavgLineShow)
                    If NavgLineShow(ivL) = 0 Then
                        ' paras.tdt3 must point at the line's series before each DrawAvgLine call,
                        ' which reads it from the shared struct.
                        paras.tdt3 = indicdt(ivL)
                        DrawAvgLine(kc, paras, (kInd - 1 + 0.5) * gap, ind - 1, ivL)
                    End If
                Next
            End If
            For ivL = 0 To UBound(NavgLineShow)
                If NavgLineShow(ivL) = 0 Then
                    paras.tdt3 = indicdt(ivL)
                    DrawAvgLine(kc, paras, x, ind, ivL)
                End If
            Next
            If ind = kc.avgLineInd Then
                ' ReDim without Preserve means a too-short avgLineInfo(k) is replaced by an array
                ' of zeros.
                If UBound(kc.avgLineInfo(k)) < NavgLineShow.Length - 1 Then ReDim kc.avgLineInfo(k)(NavgLineShow.Length - 1)
                For ivL = 0 To UBound(NavgLineShow)
                    ' A zero value is not written, so that entry keeps what it held before.
                    If NavgLineShow(ivL) = 0 AndAlso indicdt(ivL)(kInd) <> 0 Then kc.avgLineInfo(k)(ivL) = indicdt(ivL)(kInd) : Continue For
                Next
            End If
        Catch ex As Exception
            sendLogStrToServer("handleAvgLines: i=" & ind & ",avgLineInd:" & kc.avgLineInd & ",k:" & k & ",tsi:" & tsi & ",tei:" & tei & ",x:" & x & ",avgLineinfo.lens:" & kc.avgLineInfo(k).Length)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a style number to alternating dash and gap lengths, in multiples of the pen width as a
    ''' GDI+ DashPattern uses them; 0 and any unlisted number give {3, 1}.
    ''' </summary>
    Private Function getDashPattern(ind As Integer) As Single()
        Select Case ind
            Case 1
                Return {4, 3}
            Case 2
                Return {1, 4}
            Case 3
                Return {6, 6, 1, 6}
            Case 4
                Return {4, 4, 1, 4, 1, 4}
            Case Else
                Return {3, 1}
        End Select
    End Function
End Module
