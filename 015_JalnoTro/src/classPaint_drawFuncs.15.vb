' Draws an indicator sub-panel of a bar chart and works out which bars the horizontal scrollbar
' puts on screen. DrawPbxIndic first calls configIndicP to get the indicator kind, its parameters,
' its value rows and a starting value range. It then calls getCurFromIndToInd for the visible bar
' range and computes the vertical scale and labels. Next it draws each visible bar through the
' Draw* routine for that indicator, and last the frame and level lines. Partial repaints depend on
' cp.lastbarOnly, cp._Max/_Min, cp.prevvol and kc.curToInd carrying over between calls.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports FastTranLib
Imports static_lib

Partial Public Module classPaint_drawFuncs    'all inside module classPaint

    ''' <summary>
    ''' Sets kc.curFromInd and kc.curToInd to a run of numkbars bars and returns -1 when there is no
    ''' data, 2 when the last visible index moved (which forces a full redraw), and 0 otherwise.
    ''' </summary>
    Private Function getCurFromIndToInd(ByRef cp As baseClassPaint, ByRef kc As KChart, _
            numkbars As Integer) As Integer
        Dim si, ei As Integer

        ' The scroll value is in pixels, and dividing by the bar width KGap turns it into a bar
        ' index.
        Dim curHpos As Integer = kc.hScroll.Value
        Dim gap As Single = kc.KGap
        Dim ret As Integer = 0
        Dim tFVA()() As Object = kc.tFVArray
        ' tFVArealInd is the newest real bar, and neither end of the range may pass it.
        Dim startInd As Integer = kc.tFVArealInd
        Dim fullNum As Integer = (startInd + 1) * gap

        Try
            If tFVA Is Nothing Then Return -1
            ' Mod binds tighter than +, so this tests curHpos + LargeChange + (Maximum Mod gap);
            ' when the view reaches the right end it is pinned to the newest bar.
            If curHpos + kc.hScroll.LargeChange + _
                        kc.hScroll.Maximum Mod gap >= kc.hScroll.Maximum Then
                si = startInd
            Else
                si = CInt(Floor((curHpos + _
                         kc.hScroll.LargeChange - kc.windowStart) / gap))
            End If


            ' Example: startInd 199, numkbars 50, pinned si 199 gives ei 248, which is clamped to
            ' 199, so si becomes 150.
            ei = si + numkbars - 1
            If ei > startInd Then
                ei = startInd
                si = ei - numkbars + 1
            End If

            ' With fewer bars than fit, the range starts at 0 and ei is cut back to the newest bar
            ' again.
            If si < 0 Then
                si = 0
                ei = numkbars - 1
                If ei > startInd Then ei = startInd
            End If

            kc.curFromInd = si
            ' A changed last index means every column shifts, so drawing only the last bar would
            ' leave stale pixels.
            If kc.curToInd <> ei Then
                cp.lastbarOnly = False
                kc.forceDraw = 1
                ret = 2

            End If
            kc.curToInd = ei
        Catch ex As Exception
            Dim errstr As String = "getCurFromIndToInd:" & ex.ToString & _
                    "=>tFVA.lens:" & tFVA.Length & ",si:" & si & ",ei:" & ei
            sendLogStrToServer(errstr, False, False)
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Draws indicator picture box k of chart kc, as a full repaint or, when kc.forceDraw is 2, by
    ''' redrawing only the newest bars.
    ''' </summary>
    Public Sub DrawPbxIndic(ByRef cp As baseClassPaint, ByRef kc As KChart, k As Integer)

        Dim ct As String = kc.chartType
        Dim blH As Single = kc.KGap
        Dim top As Single
        Dim tN As Integer = kc.numTimeLabels
        Dim h As Single, hpadsize As Single = kc.HpadSize
        Dim LabelDis As Single = kc.labelDis

        Dim pix As Single = 1
        ' Only forceDraw 2 starts an incremental pass, and later steps may still switch it back to
        ' a full repaint.
        cp.lastbarOnly = (kc.forceDraw = 2)


        Dim test As Integer

        Dim i As Integer
        Dim fY As Single
        Dim bH As Single

        Dim heightUsed As Integer, tb As Single


        Dim fmt As String = ""

        Dim tFVA()() As Object
        Dim pTGV() As Integer = {}
        Dim prevMaxV As Single = -99999
        Dim prevMinV As Single = 99999
        Dim kcind As Integer = kc.kcInd

        Dim pObj() As Object = {}
        Dim uph As Single
        Dim curink As Integer
        Dim hWidth As Integer
        Dim diff As Single
        Dim unitPerY As Single


        Const maxLabels As Integer = 5
        Dim labelNames(maxLabels - 1) As String
        Dim LNY(maxLabels - 1) As Single
        Dim Myavail, TmpY, tmpx As Single
        Dim ind, ei As Integer
        Dim barsToShow As Integer

        Dim kdnd As Integer

        Dim pixBound As Integer = -1, pixRecEnd As Integer = -1

        Dim haveToRestart As Boolean

        Dim indics()() As Single = {}

        Dim startIndexOfindexArray As Integer

        Dim IndexInSalf As Integer
        Dim iT As globalVars.indicInd = globalVars.indicInd.undefined
        Dim sDindic, smallWindow As Boolean

        Dim borderindics() As Boolean
        Dim dashStyles() As String
        Dim ibnds(), kdnds() As Integer
        Dim indicscolors() As Color

        ' True when the box background is dark, and it picks the pen setup and the white top and
        ' bottom frame lines.
        Dim needToDrawMainChart As Boolean = Not miscFuncs.BrightEnough(kc.pbx(k))

        Dim g As Graphics = cp._g

        Try
            fmt = "0"
            ' Fills pObj (indicator parameters), indics (value rows), the starting max/min, the
            ' indicator kind iT and its slot IndexInSalf in the layout.
            configIndicP(k, kc, pObj, indics, prevMaxV, prevMinV, iT, IndexInSalf)

        Catch ex As Exception
            Dim errstr As String = "DrawKVLines3_1: " & ex.ToString
            sendLogStrToServer(errstr, False, False)
        End Try

        ' Repeats the whole pass only while handleMMofSomeIndic reports haveToRestart.
        Do
            Try
                hWidth = kc.pbx(k).Width
                heightUsed = kc.pbx(k).Height
                Myavail = hWidth - 80
                ' A layout with a fixed bar count uses it, otherwise as many bars as fit in the
                ' width less 80 pixels.
                If kcLayout(kcind).kbarCnt <> 0 Then
                    barsToShow = kc.numKBars
                Else

                    barsToShow = CInt(Floor(Myavail / blH))
                End If
                If barsToShow <= 0 Then barsToShow = 1


                ' -1 means the chart has no data, so nothing is drawn.
                test = getCurFromIndToInd(cp, kc, barsToShow)
                If test = -1 Then
                    Exit Sub
                End If

                ind = kc.curFromInd
                ei = kc.curToInd


                ' These kinds get their max/min from handleMMofSomeIndic over the visible range;
                ' for KDJ this applies only when the third "|" field of pObj(14) is 0.
                Dim JustDoIt As Boolean = iT = globalVars.indicInd.MACD OrElse _
                    (iT = globalVars.indicInd.KDJ AndAlso CDbl(Split(pObj(14), "|")(2)) = 0) OrElse _
                    (iT >= globalVars.indicInd.FI AndAlso iT <= globalVars.indicInd.ADXR) OrElse _
                    iT = globalVars.indicInd.PB
                sDindic = globalVars.isSdindicI(iT)
                ' smallWindow is the mode where the panel shows bars built from a fixed volume
                ' each instead of time bars.
                smallWindow = sDindic AndAlso CType(pObj(1), sDIndicDLL.indicObj).showKbyV
                If JustDoIt OrElse sDindic Then

                    If iT = globalVars.indicInd.DMI Then
                        ' DMI also collects a second range in cp._DifMax/_DifMin, which is reset
                        ' to an empty range first.
                        cp._DifMax = -9999 : cp._DifMin = 9999
                        Call handleMMofSomeIndic(prevMaxV, prevMinV, indics, iT, haveToRestart, _
                                pObj, ind, ei, kc.tFVArealInd, cp._DifMax, cp._DifMin)
                    Else
                        Call handleMMofSomeIndic(prevMaxV, prevMinV, indics, iT, haveToRestart, _
                                pObj, ind, ei, kc.tFVArealInd, -99999, 99999)
                    End If
                End If
                If iT = globalVars.indicInd.undefined Then globalVars.showMsgBox("DrawPbxIndic: Err case??", MsgBoxStyle.OkOnly, Nothing) : Exit Sub
                If ei = -1 Then Exit Sub

                If ind > UBound(kc.tFVArray) OrElse ei > UBound(kc.tFVArray) Then Exit Sub

                ' In this mode the rows are rebuilt from volume, so the time-based ind/ei and
                ' range are replaced below.
                If smallWindow Then
                    haveToRestart = False
                    ' kdnd is the volume that fills one bar.
                    kdnd = CType(pObj(1), sDIndicDLL.indicObj).sKbVnum
                    ' At least 300 rows are kept, or three screens of bars if that is more.
                    Dim ndays As Integer = 3 * barsToShow
                    If ndays < 300 Then ndays = 300
                    Dim prevVolsum As Integer
                    Dim preDayclose As Single = mainForm.dayClose
                    ' curTn is how far the view's last bar sits behind the newest bar, and it maps
                    ' the view onto the end of the volume rows.
                    Dim curTn As Integer = kc.tFVArealInd - ei
                    Dim si As Integer = UBound(indics)
                    Dim volsum As Single = 0
                    ' cp.prevvol of -1 means no volume has been recorded yet, so the full set of
                    ' rows is built from the day's volume so far.
                    If cp.prevvol = -1 Then
                        If kc.dTind = globalVars.dTselectedInd Then
                            volsum = mainForm.dayVolume
                        Else
                            For i = 0 To kc.tcbCnt - 1
                                volsum += kc.dFVArray(i)(2)
                            Next
                        End If
                        If volsum <> 0 Then
                            showKByVIni(kdnd, CInt(volsum), ndays, kc, indics)
                            ' ei is set again only after rows were built, since a zero total
                            ' leaves indics as it was.
                            ei = UBound(indics) - curTn
                        End If
                        cp.lastbarOnly = False
                        cp.prevvol = volsum
                        cp.pretcbcnt = kc.tcbCnt
                    Else
                        Dim divider As Integer = 1
                        ' Under these mode conditions, volume is counted in halves when split into
                        ' bars.
                        If kc.dTind <> 1 AndAlso globalVars.typeMode <> globalVars.trendType.today Then _
                            If Not (mainForm.is60UpMode AndAlso kc.dTind = globalVars.dTselectedInd) Then divider = 2

                        If kc.dTind = globalVars.dTselectedInd Then
                            volsum = mainForm.dayVolume
                            ' New volume since the last pass plus the part of the last partial bar
                            ' left over from before, scaled by divider.
                            prevVolsum = (volsum - cp.prevvol + (cp.prevvol / divider Mod kdnd) * divider)
                        Else
                            ' Only time bars added since the last pass (from pretcbcnt) are
                            ' summed, and prevvol is added back afterward.
                            For i = cp.pretcbcnt To kc.tcbCnt - 1
                                volsum += kc.dFVArray(i)(2)
                            Next
                            prevVolsum = (volsum + (cp.prevvol / divider Mod kdnd) * divider)
                            volsum = volsum + cp.prevvol
                        End If
                        prevVolsum = prevVolsum / divider
                        'replenish one data
                        If prevVolsum >= kdnd Then
                            Dim totalbar1 As Integer = CInt(Floor(prevVolsum / kdnd))
                            Dim restVol1 As Integer = prevVolsum Mod kdnd
                            Dim tbc As Integer
                            Dim havetobar1 As Boolean
                            Dim startj1 As Integer
                            ' When growing would pass ndays, the oldest totalbar1 rows are dropped
                            ' by shifting the rest down.
                            If indics.Length < ndays Then
                                If indics.Length + totalbar1 > ndays Then
                                    tbc = ndays - totalbar1
                                    havetobar1 = True
                                Else
                                    tbc = indics.Length
                                End If
                                ReDim Preserve indics(tbc + totalbar1 - 1)
                            Else
                                tbc = ndays - totalbar1 : havetobar1 = True
                            End If
                            If havetobar1 Then
                                startj1 = totalbar1
                                For i = 0 To tbc - 1
                                    ' Copying stops at the first empty row, and tbc is cut to the
                                    ' rows actually kept.
                                    If indics(startj1 + i) Is Nothing Then
                                        tbc = i : Exit For
                                    Else : indics(i) = indics(startj1 + i)
                                    End If
                                Next
                            End If
                            ' The former last row becomes a full bar at the current close.
                            i = tbc - 1 : If i >= 0 Then Call updateKbarByDayclose(indics(i), preDayclose, kdnd)
                            For i = tbc To UBound(indics)
                                If i = UBound(indics) Then
                                    indics(i) = New Single() {0, preDayclose, preDayclose, preDayclose, preDayclose, restVol1 Mod kdnd}
                                Else
                                    indics(i) = New Single() {0, preDayclose, preDayclose, preDayclose, preDayclose, kdnd}
                                End If
                            Next
                            ' The newest row index is tbc + totalbar1 - 1, shifted back by curTn
                            ' for the view.
                            ei = tbc + totalbar1 - 1 - curTn
                            cp.lastbarOnly = False
                        Else
                            ' Otherwise only the open bar is updated, with its volume kept at zero
                            ' or more.
                            If prevVolsum < 0 Then prevVolsum = 0
                            If indics.Length > 0 Then Call updateKbarByDayclose(indics(UBound(indics)), preDayclose, prevVolsum)
                            ei = UBound(indics) - curTn
                        End If
                    End If
                    ind = ei - barsToShow + 1
                    cp.prevvol = volsum
                    cp.pretcbcnt = kc.tcbCnt
                    ' Element 2 of each row feeds the maximum and element 3 the minimum, and only
                    ' visible rows count.
                    prevMaxV = 0 : prevMinV = 99999
                    startIndexOfindexArray = ind
                    If startIndexOfindexArray < 0 Then startIndexOfindexArray = 0
                    If Not indics Is Nothing Then
                        If indics.Length > ei Then
                            For i = startIndexOfindexArray To ei
                                If Not indics(i) Is Nothing Then
                                    If indics(i)(2) > prevMaxV Then prevMaxV = indics(i)(2)
                                    If indics(i)(3) < prevMinV Then prevMinV = indics(i)(3)
                                End If
                            Next
                        End If
                    End If
                End If
                ' If any sub-object of the indicator is tick-based, the whole panel is redrawn.
                If sDindic Then
                    Dim sobs() As Object = pObj(3)
                    For i = 0 To sobs.GetUpperBound(0)
                        If sobs(i) Is Nothing Then Continue For
                        If sobs(i)(0)(0) = "tick" Then cp.lastbarOnly = False : Exit For
                    Next
                End If

            Catch ex As Exception
                Dim errstr As String = "DrawPbxIndic1: " & ex.ToString & "=> si/ei:" & _
                 kc.curFromInd & "/" & kc.curToInd & ",k:" & k & ",kcind:" & kcind
                sendLogStrToServer(errstr, False, False)
                Exit Sub
            End Try

            Try
                ' One label band per 30 pixels of height, kept between 2 and 8. Example: 150
                ' pixels gives 5.
                tN = ceiling(heightUsed / 30)
                If tN > 8 Then tN = 8
                If tN < 2 Then tN = 2
                ' top is the drawable height, and h is the equal margin above and below it.
                top = heightUsed * usableRatio

                h = heightUsed * (1 - usableRatio) / 2
                bH = top / tN
                fY = h
                diff = prevMaxV - prevMinV
                uph = (diff) / (tN * 5)
                uph = Ceiling(uph)
                ' A new value range rescales every bar, so an incremental pass becomes a full one.
                If cp._Max <> prevMaxV Then
                    cp.lastbarOnly = False
                ElseIf cp._Min <> prevMinV Then
                    cp.lastbarOnly = False
                End If

                cp._Max = prevMaxV : cp._Min = prevMinV
                If Not cp.lastbarOnly Then
                    cp.Clear()
                    If Not smallWindow Then
                        If Not indics Is Nothing AndAlso indics.Length > 0 Then
                            ' A full repaint discards cached rows so the Draw* routines recompute
                            ' them, except in volume mode where the rows are the data.
                            Array.Clear(indics, 0, indics.Length)
                        End If
                    End If
                End If

            Catch ex As Exception
                Dim errstr As String = "DrawPbxIndic2: " & ex.ToString & _
                    "=> diff:" & diff & ",mul:" & uph & _
                    "max:" & prevMaxV & ",min:" & prevMinV & _
                    ",k:" & k & ",MBoard.lens:" & kc.MBoard.Length & _
                    ",parts:" & tN
                sendLogStrToServer(errstr, False, False)
                Exit Sub
            End Try

            dashStyles = Nothing
            ibnds = Nothing
            kdnds = New Integer(1) {}
            indicscolors = New Color(1) {}
            Try
                Dim y0 As Single
                ' A flat range gets half the height per unit, and max/min are widened by 1 each so
                ' the scale is not zero.
                If diff = 0 Then
                    unitPerY = top / 2
                    tmpx = hWidth - 5
                    cp._Max += 1 : cp._Min -= 1
                    cp._lbMax = Ceiling(cp._Max)
                Else
                    unitPerY = top / diff
                    tmpx = hWidth - 5
                    ' PB keeps its exact maximum, and other kinds round the top label value up.
                    If iT = globalVars.indicInd.PB Then
                        cp._lbMax = cp._Max
                    Else
                        cp._lbMax = Ceiling(cp._Max)
                    End If
                End If
                Dim usablePixels As Single
                Dim tmax As Single = cp._Max, tmin As Single = cp._Min
                ' Half the value range, which sets the spacing of the three labels: top, middle
                ' and bottom.
                usablePixels = (tmax - tmin) / 2

                Dim startY As Single
                ' A fractional maximum gets one decimal, and ranges below 1 get three for the
                ' lower labels.
                If Ceiling(prevMaxV) <> prevMaxV Then fmt = "0.0"
                labelNames(0) = Format(prevMaxV, fmt)
                LNY(0) = h
                ' Example: max 100, min 20 gives a step of 40 and labels 100, 60, 20 at h, h +
                ' top/2 and h + top.
                y0 = CSng(labelNames(0)) - usablePixels
                startY = LNY(0) + usablePixels * unitPerY
                If diff < 1 Then fmt = "0.000"
                For i = 1 To 2
                    labelNames(i) = Format(y0, fmt)
                    LNY(i) = startY
                    startY += usablePixels * unitPerY
                    y0 -= usablePixels
                Next
                ' Every kind except MACD gets two level lines, with value, style, width and colour
                ' taken from its settings or from its own range.
                If iT <> globalVars.indicInd.MACD Then
                    If globalVars.isSdindicI(iT) Then
                        With CType(pObj(1), sDIndicDLL.indicObj)
                            borderindics = .obsEnabled
                            dashStyles = .obsStyle
                            ibnds = .obsWidth
                            kdnds = .obsNum
                            indicscolors = .obsColor
                        End With
                    Else
                        If iT = globalVars.indicInd.BBI OrElse iT = globalVars.indicInd.CCI OrElse _
                                iT = globalVars.indicInd.FI OrElse iT = globalVars.indicInd.PVI OrElse _
                                iT = globalVars.indicInd.NVI OrElse iT = globalVars.indicInd.DMI OrElse _
                                iT = globalVars.indicInd.PB Then
                            ' For these kinds the two levels are the panel's own max and min.
                            kdnds(0) = cp._Max
                            kdnds(1) = cp._Min
                        Else
                            Call IndicPara.getUBLB(pObj, iT, kdnds, indicscolors)
                        End If
                        borderindics = {True, True}
                        dashStyles = {"2", "2"}
                        ibnds = {1, 1}
                    End If
                    ' With both levels shown, the middle label becomes their midpoint and the
                    ' outer labels are blanked.
                    If Not smallWindow AndAlso borderindics(0) AndAlso borderindics(1) Then
                        labelNames(1) = (kdnds(0) + kdnds(1)) / 2
                        labelNames(0) = "" : labelNames(2) = ""
                    End If
                    For i = 0 To 1
                        If borderindics(i) Then
                            labelNames(i + 3) = Format(kdnds(i), fmt)
                            ' Each level's y is measured down from the top label by its distance
                            ' below _Max.
                            LNY(i + 3) = LNY(0) + (cp._Max - kdnds(i)) * unitPerY
                        End If
                    Next
                Else
                    ' MACD labels are made symmetric around zero, using the larger magnitude of
                    ' the top and bottom labels.
                    If Abs(Val(labelNames(2))) < Val(labelNames(0)) Then
                        labelNames(2) = -labelNames(0)
                    Else
                        labelNames(0) = -labelNames(2)
                    End If
                    borderindics = {False, False}
                End If
            Catch ex As Exception
                Dim errstr As String = "DrawPbxIndic3: " & ex.ToString & "=>diff:" & diff & _
                ",i:" & i & ",tMax:" & prevMaxV & ",tMin:" & prevMinV & _
                    ",_Max:" & cp._Max & ",_Min:" & cp._Min
                sendLogStrToServer(errstr, False, False)
                Exit Sub
            End Try

            Try
                SetPanelKVLabels(labelNames, LNY, kc, k)

                tb = fY + top
                Dim eY As Integer = fY
                pixRecEnd = eY + CInt(top)

                'if no para: modified on 12/21/2010
                startIndexOfindexArray = ind
                pixBound = ei
                tFVA = kc.tFVArray
                If Not sDindic Then
                    ' Non-sD kinds need room for every visible index, so indics grows in steps of
                    ' 128. Example: a span of 300 gives 128, then 256, then 384 rows.
                    If indics Is Nothing OrElse UBound(indics) < (pixBound - startIndexOfindexArray) Then
                        'examine if dynmic size of indic is needed
                        Dim bar1inc, joinNum As Integer
                        bar1inc = 128 : joinNum = 1
                        Do
                            ReDim Preserve indics(bar1inc * joinNum - 1)
                            If UBound(indics) >= pixBound - startIndexOfindexArray Then Exit Do
                            joinNum += 1
                        Loop
                    End If
                End If
                ' One parameter block is shared by all Draw* calls, and only ind and x change per
                ' bar.
                Dim tparaS = New indicCal.indicCal.para_struct
                tparaS.dt = tFVA : tparaS.ct = ct : tparaS.pObj = pObj
                tparaS.uph = unitPerY : tparaS.k = k : tparaS.cp = cp
                tparaS.tstarti = ind : tparaS.tendi = ei
                tparaS.indic = indics
                tparaS.tH = tb
                tparaS.tFVArealInd = kc.tFVArealInd
                tparaS.numkbars = barsToShow
                tparaS.tickMode = globalVars.kcLayout(kc.kcInd).tickMode

                Using penForeGround = New Pen(Color.Black)
                    setPenProperty(penForeGround, needToDrawMainChart, 1)
                    ' Bars are laid out left to right, each blH wide, starting from ind.
                    For i = ind To ei
                        If smallWindow Then

                            '============the leftMostbar is not actural complete:=====16
                            'miss 60 min bar in lefmost  may ruin the smooth
                            '===================================
                            If i < 0 Then Continue For

                            ' In volume mode an incremental pass repaints only the last column,
                            ' erased first with the background colour.
                            If cp.lastbarOnly Then
                                If i < ei Then Continue For
                                Using br As New SolidBrush(kc.pbx(k).BackColor)
                                    g.FillRectangle(br, _
                                                    (i - ind) * blH, 1, blH + 1, kc.pbx(k).Height - 2)
                                End Using
                            End If

                        Else      'end of sd indic
                            ' Otherwise the last two bars are drawn, and bar ei-1 is cleared first
                            ' by clearCurBar2.
                            If cp.lastbarOnly Then
                                If i < (ei - 1) Then Continue For
                                If i = ei - 1 Then Call clearCurBar2(g, i - ind, kc, k, 1, top)
                            End If
                        End If

                        TmpY = blH * (i - ind)

                        '---------------------draw scale lines-------------------
                        If Not smallWindow AndAlso showKCgrid Then
                            ' A vertical grid line is drawn through the centre of a bar whose
                            ' index appears in kc.posa.
                            For gridInd As Integer = 0 To kc.posa.GetUpperBound(0)
                                If kc.posa(gridInd) = i Then
                                    curink += 1
                                    Dim gridX As Single = TmpY + blH / 2
                                    g.DrawLine(penForeGround, gridX, eY, gridX, pixRecEnd)
                                    Exit For
                                End If     'same as kdata
                            Next
                        End If


                        tparaS.ind = i : tparaS.x = TmpY + blH / 2
                        tparaS.indictype = iT

                        Select Case iT
                            ' BB and SAR have no drawing here.
                            Case globalVars.indicInd.BB, globalVars.indicInd.SAR
                            Case globalVars.indicInd.sD1 To globalVars.indicInd.sD3
                                DrawsDIndic(kc, tparaS)
                            Case globalVars.indicInd.KDJ
                                DrawKD(kc, tparaS)
                            Case globalVars.indicInd.RSI
                                DrawRSI(kc, tparaS)

                            Case globalVars.indicInd.BBI
                                DrawBBI(kc, tparaS)
                                ' At bar ei-1, BBI and MACD also draw the previous bar, with x
                                ' moved one bar to the left.
                                If i = ei - 1 AndAlso i - 1 >= 0 Then tparaS.x = TmpY - blH / 2 : tparaS.ind = i - 1 : DrawBBI(kc, tparaS)
                            Case globalVars.indicInd.MACD
                                DrawMACD(kc, tparaS)
                                If i = ei - 1 AndAlso i - 1 >= 0 Then tparaS.x = TmpY - blH / 2 : tparaS.ind = i - 1 : DrawMACD(kc, tparaS)
                            Case globalVars.indicInd.WR
                                DrawWR(kc, tparaS)
                            Case globalVars.indicInd.CCI
                                DrawCCI(kc, tparaS)
                            Case globalVars.indicInd.FI
                                DrawFI(kc, tparaS)
                            Case globalVars.indicInd.PVI, globalVars.indicInd.NVI
                                DrawPNVI(kc, tparaS, iT - globalVars.indicInd.PVI)
                            Case globalVars.indicInd.DMI
                                DrawDMI(kc, tparaS)
                            Case globalVars.indicInd.PB
                                DrawPB(kc, tparaS)
                        End Select
                    Next
                End Using
                ' For these kinds the parameter object, possibly updated while drawing, is written
                ' back to the layout slot it came from.
                If globalVars.isSdindicIoBs(iT) Then
                    kcLayout(kcind).IndiPara(IndexInSalf) = tparaS.pObj
                End If
            Catch ex As Exception
                Dim errstr As String = "DrawPbxIndic4: " & ex.ToString
                sendLogStrToServer(errstr, False, False)
                Exit Sub
            End Try

            If Not haveToRestart Then Exit Do
        Loop
        Try
            'draw borderline and bearing line and valueP(Y) labels

            Using penForeGround = New Pen(Color.Black)
                penForeGround.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid

                ' The frame is drawn only on full repaints, with the vertical sides placed by the
                ' price and info positions.
                If Not cp.lastbarOnly Then
                    If needToDrawMainChart Then

                        penForeGround.Color = Color.White
                        g.DrawLine(penForeGround, 0, 0, hWidth, 0)
                        g.DrawLine(penForeGround, 0, heightUsed - 1, hWidth, heightUsed - 1)
                    End If

                    If kcLayout(kcind).pricePos = 0 OrElse kcLayout(kcind).infoPos = 0 Then g.DrawLine(penForeGround, 0, 0, 0, heightUsed)
                    If kcLayout(kcind).pricePos = 1 OrElse kcLayout(kcind).infoPos = 1 Then g.DrawLine(penForeGround, hWidth - 1, 0, hWidth - 1, heightUsed)

                End If

                ' Level lines use their configured colour, width and dash style, and dashed styles
                ' get their gaps stretched four times.
                If showKCgrid Then
                    For i = 0 To 1
                        If borderindics(i) Then
                            Using tmpPen = New Pen(indicscolors(i), ibnds(i))
                                tmpPen.DashStyle = dashStyles(i)
                                If dashStyles(i) > 0 Then
                                    tmpPen.DashPattern = New Single() {tmpPen.DashPattern(0), tmpPen.DashPattern(1) * 4}
                                End If
                                g.DrawLine(tmpPen, pix, LNY(3 + i), tmpx, LNY(3 + i))

                            End Using
                        End If
                    Next

                    ' The middle label gets a gray dotted guide line.
                    Using tmpPen = New Pen(Color.Gray, 1)
                        tmpPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                        tmpPen.DashPattern = New Single() {1, 4}
                        g.DrawLine(tmpPen, pix, LNY(1), tmpx, LNY(1))
                    End Using
                End If
            End Using

            ' AndAlso binds tighter than OrElse, so the rows are stored when the cached array is
            ' shorter, or always in volume mode.
            If iT <> globalVars.indicInd.undefined AndAlso kc.indic(iT).Length < indics.Length OrElse smallWindow Then
                ReDim Preserve kc.indic(iT)(0 To -1)
                kc.indic(iT) = indics
            End If

        Catch ex As Exception
            Dim errstr As String = "DrawPbxIndic5: " & ex.ToString & "=>k:" & k
            sendLogStrToServer(errstr, False, False)
        End Try

    End Sub


End Module
