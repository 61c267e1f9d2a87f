Imports System.Drawing.Drawing2D
Imports miscDLL

Partial Public Module classPaint_drawFuncs

    ''' <summary>
    ''' cp holds state across calls: rMax/rMin, _Max/_Min, lastbarOnly, clearByV and
    ''' drawAgainForSdi. The incremental path depends on these values being left as the previous
    ''' call set them.
    ''' </summary>
    Public Sub DrawKLines4(ByRef cp As baseClassPaint, ByRef kc As KChart, Optional ByRef daylsrecord() As Object = Nothing)
        Dim sPattern As String = "", pUnit As Integer
        Dim i As Integer
        Dim tMax As Single, tMin As Single
        Dim ind1 As Integer, ind2 As Integer
        Dim diff As Single, tX As Single
        Dim isClearChartInd As Boolean, allowDt As Boolean
        Dim vPriceGap As Single, r3 As Single
        Dim si As Integer, ei As Integer
        Dim chartType As String = kc.chartType
        Dim tFVArray()() As Object = kc.tFVArray
        Dim realKGap As Single = kc.KGap
        Dim isShowRecord As Boolean = kc.ShowRecordMode
        Dim lay As globalVars.KC_LAYOUT = kcLayout(kc.kcInd)
        Dim tickmode As Object = CObj(lay).tickMode
        Dim sMlastSec As Object = CObj(lay).sMlastSec
        Dim dtInd As Integer = kc.dTind
        Dim numTimeLabels As Integer = kc.numTimeLabels
        Dim rFconst As Single = kc.HpadSize
        Dim mult As Single = 1
        Dim kl As globalVars.KC_LAYOUT = kcLayout(kc.kcInd)
        ' Later steps can reset this to False (no stored range, changed label range, clearByV).
        ' Any of these turns the call into a full redraw.
        cp.lastbarOnly = (kc.forceDraw = 2)
        Dim labelStep As Integer, numKbars As Integer, bc As Integer, bw As Integer
        Dim th As Single, uw As Single
        Dim posa() As Integer = kc.posa
        Dim clearStartPos As Integer = -1, clearStartPos2 As Integer = -1, clearEndPos2 As Integer = -1
        Dim kcInd As Integer = kc.kcInd
        Dim showAvgLine As Boolean = kc.showAvgLine
        Dim pObjs() As Object = {}
        Dim gridLineQty As Integer
        Dim tickv As Single
        Dim particularInd As Integer = 0
        Dim ay As Single, yPos As Single
        Dim sa() As String = {}, sa2() As Single = {}
        Dim RH1 As Double
        ' Only this combination routes bars up to a fixed date cutoff to DrawCurveLine further
        ' down.
        Dim isSdi As Boolean = (kc.dTind = 1 AndAlso kc.chartType = "1")
        Dim daylsrecordOB(1) As Object
        Dim xLeft As Single, x As Single
        Dim minAllowedXDis As Integer
        Dim aX As Single, aX2 As Single
        Dim sindex As Integer, eindex As Integer
        Dim avglines() As Integer = {}, avgqty(7) As Integer
        Dim dt()() As Object = {}
        Dim avg_dt()() As Single = {}
        Dim indic()()() As Single = {}
        Dim gs As Graphics = cp._g
        Dim kcIndici() As Integer = {}
        ' On a dark background, isB1 switches pens and brushes to white or yellow.
        Dim isB1 As Boolean = Not miscFuncs.BrightEnough(kc.pbx(0))
        Dim parts As Integer
        Dim adjv As Single
        Dim gc As Single, gstr As String
        Dim avgArray() As String
        Dim ii As Integer, j As Integer

        Try
            ' A failure here is only logged, and drawing goes on with the empty defaults.
            ' getpricepattern also returns pUnit, which later picks the step increment and the
            ' label rounding.
            avg_dt = kc.avgLData(0)
            sPattern = getpricepattern(dtInd, pUnit)
            configIndicW(kc, indic, tMax, tMin, kcIndici, pObjs)
        Catch ex As Exception
            sendLogStrToServer("DrawKVLines3_1: " & ex.ToString, False, False)
        End Try

        Try
            bc = kc.pbx(0).Width
            bw = kc.pbx(0).Height
            ' uw keeps 80 pixels of the width free. With no fixed bar count, the number of bars
            ' that fit is uw / KGap; e.g. width 880 and gap 8 give 100 bars.
            uw = bc - 80
            If kl.kbarCnt <> 0 Then
                numKbars = kc.numKBars
            Else
                numKbars = Math.Floor(uw / realKGap)
            End If

            If numKbars <= 0 Then numKbars = 1
            ' getCurFromIndToInd sets kc.curFromInd/curToInd for this bar count; -1 means there is
            ' nothing to draw.
            If getCurFromIndToInd(cp, kc, numKbars) = -1 Then Exit Sub

            clearStartPos2 = kc.curFromInd
            clearEndPos2 = kc.curToInd
            If clearEndPos2 = -1 Then Exit Sub

            ' Both ends must index into tFVArray, otherwise nothing is drawn.
            If clearStartPos2 > UBound(tFVArray) OrElse clearEndPos2 > UBound(tFVArray) Then Exit Sub
        Catch ex As Exception
            sendLogStrToServer("DrawKVLines3_2: " & ex.ToString & "=> si/ei:" & clearStartPos2 & "/" & clearEndPos2 & ",kcind:" & kcInd, False, False)
            Exit Sub
        End Try

        Try
            ' One grid line per 30 pixels of height, clamped to 2..8; height 200 gives 7, and 400
            ' gives 14, which is cut to 8.
            gridLineQty = Math.Ceiling(bw / 30)
            If gridLineQty > 8 Then gridLineQty = 8
            If gridLineQty < 2 Then gridLineQty = 2

            getIndByCTtype(chartType, ind1, ind2)  ' low,high

            ' th is the usable plot height, and rFconst the top padding derived from it; e.g. bw
            ' 400 and ratio 0.8 give th 320 and rFconst 32.
            th = bw * usableRatio
            rFconst = th * (1 - usableRatio) / 2
        Catch ex As Exception
            sendLogStrToServer("DrawKVLines3_3: " & ex.ToString & "=>tFVA.lens:" & tFVArray.Length & ", i:" & i, False, False)
            Exit Sub
        End Try

        Dim sInd As Integer
        Try
            ' In last-bar mode only the final bar is scanned, seeded with the previous raw range,
            ' so the range can only widen.
            sInd = clearStartPos2
            If cp.lastbarOnly Then sInd = clearEndPos2

            If cp.lastbarOnly Then
                tMax = cp.rMax : tMin = cp.rMin
                ' When no previous range is stored (both zero), the code drops back to a full scan
                ' from the first visible bar.
                If tMax = 0 AndAlso tMin = 0 Then
                    cp.lastbarOnly = False
                    sInd = clearStartPos2
                    tMax = 0
                    tMin = 999999999
                End If
            Else
                ' tMin starts at a large sentinel so any real price lowers it; if it is still the
                ' sentinel after the scan, no price was found and drawing stops.
                tMax = 0 : tMin = 999999999
            End If

            eindex = clearEndPos2
            dt = tFVArray
            getMaxMinVal(sInd, eindex, kc, tMax, tMin, cp)
            ' The raw range is stored so the next last-bar call can seed from it.
            cp.rMax = tMax : cp.rMin = tMin
            If tMin = 999999999 Then  'for some KLinebox MinVal=999999999
                showMsgBox("Err@DrawKVLines3_4", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
        Catch ex As Exception
            sendLogStrToServer("DrawKVLines3_4: " & ex.ToString & "=> tFVA.lens:" & tFVArray.Length & ",i:" & i & ",dt(i).lens:" & dt(i).Length & ",ind1:" & ind1 & ",ind2:" & ind2 & ",ct:" & chartType & ",dt(i)(0~):" & dt(i)(0) & "," & dt(i)(1) & "," & dt(i)(2) & "," & dt(i)(3) & "," & dt(i)(4) & "," & dt(i)(5) & ",dt(0)(0~):" & dt(0)(0) & "," & dt(0)(1) & "," & dt(0)(2) & "," & dt(0)(3) & "," & dt(0)(4) & "," & dt(0)(5) & ",txdate:" & kc.txdatestr, False, False)
            Exit Sub
        End Try

        Dim ok As Integer
        Try
            Dim uu As Integer

            ' Intraday with auto gap: mult = ceil(diff / (gridLineQty*5)); e.g. diff 230 with 8
            ' lines gives 40, so mult is 6.
            If dtInd <= 3 AndAlso autoPG Then ' no auto calculcation for week & month type
                diff = tMax - tMin
                uu = gridLineQty * 5
                mult = Math.Ceiling(diff / uu)
            ElseIf dtInd <= 3 Then
                ' Fixed gap: tMax is snapped up and tMin down to gap multiples; e.g. gap 5, tMax
                ' 103, tMin 97 give 105 and 95, so there are 2 grid intervals.
                vPriceGap = getPriceGap(chartType)
                If tMax Mod vPriceGap <> 0 Then tMax = (Math.Floor((tMax + vPriceGap) / vPriceGap)) * vPriceGap
                If tMin Mod vPriceGap <> 0 Then tMin = (Math.Ceiling((tMin - vPriceGap) / vPriceGap)) * vPriceGap
                diff = tMax - tMin
                gridLineQty = (tMax - tMin) / vPriceGap
            Else
                ' Daily and longer: searches upward from floor(diff/lines) in steps of 0.5 or 0.1
                ' for the first step that covers diff. For diff 17.3 and 8 lines it tries 2.0 and
                ' 2.1, then takes 2.2 (17.6 ≥ 17.3).
                diff = tMax - tMin
                Dim top As Single
                top = Math.Floor(diff / gridLineQty)
                Dim bottom As Single = Math.Ceiling(diff / gridLineQty)
                Dim incr As Single, i0 As Single

                If pUnit = 1 Then
                    incr = 0.5
                Else
                    incr = 0.1
                End If

                For i0 = top To bottom Step incr
                    If (i0 * gridLineQty) >= diff Then Exit For
                Next
                mult = i0
            End If
            ' for some SH600070 2007 Nov, c.p.Max < MaxVal, so _Min is different 
            ' even pre-assigned with MaxVal & MinVal
            If cp._Max <> tMax OrElse cp._Min <> tMin Then
                ' Existing pixels only fit the new bar if the label range is unchanged; otherwise
                ' every bar must be redrawn.
                cp.lastbarOnly = False
            End If
            cp._Max = tMax
            cp._Min = tMin
            ' ok records whether a full clear happened (1) or the pass is incremental (0). It
            ' decides below how posa is reset.
            ok = 0
            If Not cp.lastbarOnly Then
                ' When volume overlaps the K chart, volume is drawn first on the freshly cleared
                ' surface so the bars land on top of it.
                cp.Clear()
                If kl.VoverlapK Then
                    kc.forceDraw = 1
                    DrawVLines4(cp, kc)
                    cp.clearByV = False
                End If
                ok = 1
                ' Non-Sd indicator buffers are zeroed so values from the previous range do not
                ' carry over into this draw.
                kc.mrPos = {}
                For ii = 0 To UBound(indic)
                    If Not isSdindic(kcIndici(ii)) Then
                        If Not indic(ii) Is Nothing AndAlso indic(ii).Length > 0 Then
                            Array.Clear(indic(ii), 0, indic(ii).Length)    ' this line is quite heavy, it is element parallel heavy, no way to improve it.
                        End If
                    End If
                Next
            Else
                ' A set clearByV drops last-bar mode and clears the flag, so the bar loop below
                ' draws every bar.
                If cp.clearByV = True Then
                    cp.lastbarOnly = False
                    cp.clearByV = False
                End If
            End If
            If ok = 0 Then
                ' Incremental: clearStartPos becomes the slot before the last -1 in posa, or the
                ' last slot when there is no -1. For example {3,5,-1,-1} gives 2.
                If posa.Length > 0 Then
                    Dim len As Integer = UBound(posa)
                    For i = 0 To len
                        If posa(i) = -1 Then
                            clearStartPos = i - 1
                        End If
                    Next
                    If clearStartPos = -1 Then
                        clearStartPos = UBound(posa)
                    End If
                End If
            ElseIf ok = 1 Then
                ' Full redraw: every label position is reset and the clear start goes back to -1.
                If posa.Length > 0 Then Array.Clear(posa, 0, posa.Length)
                clearStartPos = -1
            End If
        Catch ex As Exception
            sendLogStrToServer("DrawKVLines3_5: " & ex.ToString & "=> dtInd:" & dtInd & ",diff:" & diff & ",mul:" & mult & "max:" & tMax & ",min:" & tMin & ",MBoard.lens:" & kc.MBoard.Length, False, False)
            Exit Sub
        End Try

        Try
            ' A flat range would make RH1 divide by zero, so the range is widened by ±5 (intraday)
            ' or ±0.5.
            If diff = 0 Then
                If dtInd <= 3 Then
                    cp._Max += 5
                    cp._Min -= 5
                    diff = 10
                    mult = 1
                Else
                    cp._Max += 0.5
                    cp._Min -= 0.5
                    diff = 1
                    mult = 0.5
                End If
            End If

            ' RH1 is pixels per price unit; th 320 over diff 16 gives 20.
            RH1 = th / diff

            ay = bc - 5
            cp._lbMax = Math.Ceiling(cp._Max)
            Dim MMax As Single = cp._lbMax
            Dim tMax2 As Single = cp._Max, tMin2 As Single = cp._Min
            Dim st As Object

            ' Intraday auto gap: the label step is 10 for an even mult and 5 otherwise. r3 is the
            ' drop from the ceiling top to the first label multiple, and tMin is raised to the
            ' next multiple while it stays below tMax. E.g. MMax 123 and step 5 give r3 3 and tMax
            ' 120; tMin2 101.4 becomes 102, then 105.
            If autoPG OrElse dtInd > 3 Then
                Dim uncal As Single

                If dtInd <= 3 Then '<month
                    If mult Mod 2 = 0 Then
                        labelStep = 10
                    Else ' =1,3,5,7,9
                        labelStep = 5
                    End If

                    r3 = MMax Mod labelStep
                    tMax = MMax - r3
                    tMin = Math.Ceiling(tMin2)
                    i = CInt(tMin Mod labelStep)
                    If tMin + (labelStep - i) < tMax Then tMin += (labelStep - i)

                    ' pHLSet 0..3 narrows the step to mult*(5 - pHLSet). Any other value shows a
                    ' message and uses 5.
                    If kl.pHLSet >= 0 AndAlso kl.pHLSet <= 3 Then
                        adjv = mult * (5 - kl.pHLSet)
                    Else
                        MsgBox("Err@DrawKLines4: pHLSet=" & kl.pHLSet)
                        adjv = mult * 5
                    End If
                    diff = tMax - tMin
                    If diff > 0 AndAlso adjv > 0 Then
                        ' For pHLSet ≥ 1, 2 is trimmed from each end and the line count is capped
                        ' at 15, 20 or 25. The step is then diff / count; e.g. pHLSet 2 and diff
                        ' 30 give 20 lines of 1.5.
                        If kl.pHLSet >= 1 Then
                            r3 = 2 : tMax = MMax - r3 : tMin = tMin2 + r3 : diff = tMax - tMin
                            st = 15 + 5 * (kl.pHLSet - 1)
                            If diff > st Then
                                gridLineQty = st
                            Else
                                gridLineQty = Math.Ceiling(diff)
                            End If
                            adjv = diff / gridLineQty
                        Else
                            gridLineQty = Math.Ceiling(diff / adjv)
                        End If

                    End If
                Else ' for D/W/M/Q/Y
                    ' The fractional part is reduced modulo mult to align labels. E.g. mult 0.5:
                    ' tMax2 45.7 becomes 45.5, and tMin2 40.3 is raised to 40.5, giving
                    ' floor(5/0.5+1) = 11 lines.
                    cp._lbMax = tMax2

                    uncal = tMax2 - Math.Floor(tMax2)
                    Do While uncal >= mult
                        uncal -= mult
                    Loop
                    tMax = tMax2 - uncal

                    uncal = tMin2 - Math.Floor(tMin2)
                    Do While uncal >= mult
                        uncal -= mult
                    Loop
                    tMin = tMin2
                    ' if label min not equals to price min, adjust it
                    If uncal > 0 Then
                        tMin += (mult - uncal)
                    End If

                    adjv = mult
                    diff = tMax - tMin
                    If diff > 0 AndAlso adjv > 0 Then
                        gridLineQty = Math.Floor(diff / adjv + 1)
                    End If

                    ' MMax was taken from the ceiling before _lbMax was replaced, so r3 is the gap
                    ' from that ceiling down to the top label.
                    r3 = MMax - tMax
                End If
            Else
                ' Fixed gap path: tMax and tMin were already snapped, so the gap itself is the
                ' step.
                adjv = vPriceGap
                diff = tMax - tMin
            End If

            ' sa holds label text and sa2 the matching y pixel, starting at the top padding plus
            ' r3 and moving down adjv*RH1 per line. E.g. rFconst 32, r3 3 and RH1 20 give 92; with
            ' adjv 5 the next label is at 192.
            parts = gridLineQty - 1
            ReDim sa(gridLineQty)
            ReDim sa2(gridLineQty)
            sa(0) = Format(tMax, sPattern)
            sa2(0) = rFconst + (r3 * RH1)
            ' Later ticks count down from the formatted top label, so any rounding by sPattern
            ' carries through every label.
            tickv = CSng(sa(0)) - adjv
            yPos = sa2(0) + (adjv * RH1)

            For i = 1 To parts
                ' pUnit 0 shows whole numbers.
                sa(i) = Format(If(pUnit = 0, Math.Round(tickv), tickv), sPattern)
                sa2(i) = yPos
                yPos += (adjv * RH1)
                tickv -= adjv
            Next
            ' The extra bottom label is filled only when it still lies inside the panel height.
            If yPos < bw Then
                sa(gridLineQty) = Format(tickv, sPattern)
                sa2(gridLineQty) = yPos
            End If

        Catch ex As Exception
            sendLogStrToServer("DrawKVLines3_6: " & ex.ToString & "=> parts:" & gridLineQty & ",sa.lens:" & sa.Length & ",sa2.lens:" & sa2.Length & ",i:" & i & ",tMax:" & tMax & ",tMin:" & tMin & ",_Max:" & cp._Max & ",_Min:" & cp._Min, False, False)
            Exit Sub
        End Try

        Try
            SetPanelKVLabels(sa, sa2, kc, 0)

            ' tX marks the bottom of the plot area and is passed to helpers as cd.tH.
            tX = rFconst + th
            minAllowedXDis = numKbarsPerChartType(chartType)
            ' Sets the spacing passed to getposa for time labels, capped at 1. For example, 400
            ' bars with a per-type count of 50 and 4 labels gives 2, which is cut to 1.
            minAllowedXDis = Math.Floor((clearEndPos2 - clearStartPos2) / minAllowedXDis) / numTimeLabels
            If minAllowedXDis > 1 Then minAllowedXDis = 1

            ' aX..aX2 is the vertical span used for time lines and the start-day marker.
            aX = CInt(rFconst)
            aX2 = aX + CInt(th)
            sindex = clearStartPos2
            eindex = clearEndPos2
            ' AndAlso binds before OrElse. This is true for a non-zero kcInd whose global
            ' selection matches dtInd, or for kcInd 0 whose trandtInd matches. It gates
            ' handleShowRecord.
            isClearChartInd = kcInd <> 0 AndAlso dTselectedInd = dtInd OrElse kcInd = 0 AndAlso kc.trandtInd = dtInd    ' very important
            allowDt = True
            ' Fills all eight avgqty entries from the second delimited field of each kavgLT entry.
            If showAvgLine Then
                gstr = ""
                avglines = kl.kavgLB
                avgArray = kl.kavgLT
                i = 0
                Do
                    getStrByPosNDelit(avgArray(i), 2, gstr)
                    avgqty(i) = gstr
                    i += 1
                Loop While i <= 7
            End If

        Catch e1 As Exception
            sendLogStrToServer("DrawKVLines3_7: " & e1.ToString & "=> th:" & tX & ",dti:" & dtInd & ",si:" & clearStartPos2 & ",ei:" & clearEndPos2 & ",dtc:" & isClearChartInd & ",kbc:" & allowDt, False, False)
            Exit Sub
        End Try

        Try
            dt = tFVArray

            If showAvgLine Then
                ' Makes sure avg_dt has one row per average line, and that rows whose avgqty is 0
                ' hold the whole visible span.
                If avg_dt Is Nothing OrElse UBound(avg_dt) < avglines.Length - 1 Then
                    ReDim Preserve avg_dt(avglines.Length - 1)
                End If
                For jj As Integer = 0 To UBound(avg_dt) ' this jj is NOT index, is avg line row index, not kplot column index
                    If avgqty(jj) = 0 Then
                        If avg_dt(jj) Is Nothing OrElse UBound(avg_dt(jj)) < eindex - sindex Then
                            ReDim Preserve avg_dt(jj)(eindex - sindex)
                        End If
                    End If
                Next
            End If

            ' Buffers grow in blocks of 128 until they cover the span; a span of 300 reaches 384
            ' entries.
            For ii = 0 To UBound(indic)
                ' very important, handle indic_2D with extra space. 
                If Not isSdindic(kcIndici(ii)) AndAlso indic(ii) Is Nothing OrElse UBound(indic(ii)) < eindex - sindex Then
                    Dim cn As Integer = 128, kk As Integer = 1
                    Do
                        ReDim Preserve indic(ii)(cn * kk - 1)
                        If UBound(indic(ii)) >= eindex - sindex Then
                            ' We just widen indic(ii)'s 2nd dimension for eindex - sindex unit, not just one.
                            Exit Do
                        Else
                            kk += 1
                        End If
                    Loop
                End If
            Next

            ' cd carries the per-draw context to every helper; x and ind are updated for each bar.
            Dim cd As New indicCal.indicCal.para_struct
            cd.dt = kc.tFVArray
            cd.ct = chartType
            cd.uph = RH1
            cd.k = 0

            cd.cp = cp

            cd.tstarti = sindex
            cd.tendi = eindex

            cd.tFVArealInd = kc.tFVArealInd
            cd.tH = tX

            cd.numkbars = numKbars

            cd.tickMode = kcLayout(kc.kcInd).tickMode

            If cp.lastbarOnly = False AndAlso showKCgrid Then
                drawHoriLines(isB1, sa, sa2, gs, ay, yPos, rFconst, bw, 0, ay)
            End If

            ' kcInd_long and pObjs_long track the first Sd indicator found; its state carries
            ' across bars and passes.
            Dim kcInd_long As Integer = -1, pObjs_long() As Object = Nothing
            ' With no Sd indicator there is one pass. Otherwise passes 0, 1 and 2 run while
            ' pObjs_long stays set. The Sd indicator draws in every pass and the bars only in the
            ' last one.
            Do
                Using myPen As New Pen(Color.Black)
                    Dim v As Pen
                    v = myPen

                    setPenProperty(v, isB1, 1)
                    For i = sindex To eindex
                        If dt(i) IsNot Nothing Then

                            ' The slot's left edge comes from its offset to sindex, and x is its
                            ' centre; gap 8 and offset 10 give 80 and 84.
                            xLeft = realKGap * (i - sindex)
                            ' In last-bar mode the first pass skips all but the last two bars.
                            ' Slot eindex-1 is erased (unless volume overlaps) and its grid lines
                            ' are redrawn before both bars are drawn again.
                            If cd.cp.drawAgainForSdi = 0 AndAlso cp.lastbarOnly Then
                                ' if i < ei - 1 (means the first part), do nothing, to save time.
                                If i < eindex - 1 Then Continue For
                                If i = eindex - 1 AndAlso Not kl.VoverlapK Then
                                    clearCurBar(gs, i - sindex, kc, 0, RH1, tX)
                                    If showKCgrid Then
                                        drawHoriLines(isB1, sa, sa2, gs, ay, yPos, rFconst, bw, xLeft, realKGap * (eindex - sindex + 1))
                                    End If
                                End If
                            End If

                            x = xLeft + (realKGap / 2)

                            cd.x = x
                            cd.ind = i

                            Dim dt_i() As Object
                            If i <= UBound(dt) Then
                                dt_i = dt(i)
                            ElseIf i <= UBound(dt) Then
                                dt_i = dt(UBound(dt))
                            Else
                                dt_i = Nothing
                            End If

                            ' Markers, time lines, averages and regular indicators are drawn only
                            ' in the first pass.
                            If cd.cp.drawAgainForSdi = 0 Then
                                Dim retval As Integer = 0
                                ' retval 1 means getposa placed a time label here; particularInd
                                ' counts these labels.
                                If dt_i IsNot Nothing Then retval = getposa(cd, posa, kc, clearStartPos, minAllowedXDis, particularInd)
                                ' th is reused here as half the glyph height to centre the marker
                                ' above aX2.
                                If chartType = "日" AndAlso kc.startDay <> "" AndAlso CInt(dt_i(0)) = CInt(kc.startDay) Then
                                    gstr = "︽"
                                    gc = gs.MeasureString(gstr, srFont).Width / 2
                                    th = gs.MeasureString(gstr, srFont).Height / 2
                                    Using ss As New SolidBrush(Color.Purple)
                                        If isB1 Then ss.Color = Color.White
                                        gs.DrawString(gstr, srFont, ss, xLeft + realKGap / 2 - gc + 1, aX2 - th)
                                    End Using
                                End If

                                ' On a numeric chart type, a bar that is not the last, passes
                                ' isNineBar and shares kc.txdatestr gets a full-height line
                                ' instead of a normal time line.
                                If i <> eindex AndAlso IsNumeric(chartType) AndAlso _
                                        isNineBar(dt_i, tickmode OrElse sMlastSec >= 0, chartType, 0) AndAlso _
                                        chkNgetDatestr(kc, i) = kc.txdatestr Then
                                    ' only draw the last line for the same trading date
                                    Dim pen_v As Pen = getNineLinePen()
                                    If isB1 Then pen_v.Color = Color.Yellow

                                    If showKCgrid Then gs.DrawLine(pen_v, x, 0, x, kc.pbx(0).Height)
                                ElseIf retval = 1 Then
                                    particularInd += 1
                                    If showKCgrid Then gs.DrawLine(myPen, x, aX, x, aX2)
                                End If

                                ' Average lines are drawn for every bar except eindex.
                                If showAvgLine AndAlso i < eindex Then
                                    cd.indic = avg_dt

                                    handleAvgLines(kc, cd, avgqty)
                                End If

                                ' Sd indicators and type 33 are not drawn here. Only the first is
                                ' recorded, together with its slot in kl.IndicatorInd, while types
                                ' 0, 3, 6 and 14 dispatch to their drawers.
                                For ii = 0 To UBound(kcIndici)   'draw indic loop from here.
                                    If isSdindicK(kcIndici(ii)) OrElse kcIndici(ii) = 33 Then    ' sdindicDLL
                                        If kcInd_long = -1 Then
                                            cd.indictype = kcIndici(ii)
                                            cd.indic = indic(ii)
                                            pObjs_long = pObjs(ii)
                                            For j = 0 To kl.IndicatorInd.Length - 1
                                                If kl.IndicatorInd(j) = kcIndici(ii) Then
                                                    kcInd_long = j
                                                End If
                                            Next
                                        End If
                                        Continue For
                                    End If

                                    cd.pObj = pObjs(ii)
                                    cd.indic = indic(ii)


                                    Select Case kcIndici(ii)
                                        Case 0
                                            DrawPC(kc, cd)
                                        Case 3
                                            DrawBB(kc, cd)
                                        Case 6
                                            DrawSAR(kc, cd)
                                        Case 14
                                            DrawTB(kc, cd)
                                    End Select

                                Next

                            End If

                            ' The Sd indicator state round-trips through cd.pObj on every bar and
                            ' in every pass.
                            If kcInd_long <> -1 Then
                                cd.pObj = pObjs_long
                                DrawsDIndic(kc, cd)
                                pObjs_long = cd.pObj
                            End If

                            ' Bars draw either when there is no Sd indicator or in the final pass,
                            ' so they end up on top.
                            If pObjs_long Is Nothing OrElse cd.cp.drawAgainForSdi = 2 Then
                                If dt_i IsNot Nothing Then
                                    daylsrecordOB(0) = Nothing : daylsrecordOB(1) = Nothing
                                    If dt_i IsNot Nothing Then
                                        If isShowRecord Then
                                            If isClearChartInd Then
                                                If i >= kc.kcbaseInd OrElse allowDt Then
                                                    handleShowRecord(kc, dt, dt_i, i, allowDt, daylsrecordOB, si, ei)

                                                End If
                                            End If
                                        End If
                                    End If

                                    ' Matching bars dated at or before the numeric cutoff draw as
                                    ' a curve instead of a bar.
                                    If isSdi AndAlso CDbl(chkNgetDatestr(kc, i)) <= 20110114 Then
                                        DrawCurveLine(cd, kc, daylsrecordOB, 0)

                                    Else
                                        ' The bar drawer gets the Sd state when there is one.
                                        If pObjs_long IsNot Nothing Then
                                            cd.pObj = pObjs_long
                                        End If

                                        DrawOne1KLine2(cd, kc, daylsrecordOB)

                                    End If

                                End If
                            End If
                        End If

                    Next
                End Using
                If pObjs_long Is Nothing OrElse cd.cp.drawAgainForSdi >= 2 Then
                    Exit Do
                Else
                    cp.drawAgainForSdi += 1
                End If
            Loop

            ' The pass counter goes back to 0 so the next call starts at the first pass.
            cd.cp.drawAgainForSdi = 0

            ' The Sd indicator state is kept in the layout for later calls.
            If kcInd_long <> -1 Then
                kl.IndiPara(kcInd_long) = pObjs_long
            End If

            ' this line is very important
            If cp.lastbarOnly = False AndAlso clearStartPos < UBound(posa) Then
                ' Slots after the last used one are marked -1; the incremental path reads these
                ' marks to find clearStartPos.
                For i = clearStartPos + 1 To UBound(posa)
                    posa(i) = -1
                Next
            End If

            kc.posa = posa

        Catch ex As Exception
            sendLogStrToServer("DrawKVLines3_8: " & ex.ToString, False, False)
            Exit Sub
        End Try

        Try

            ' Labels that went unused this call are blanked and moved off-screen at x 9999.
            If cp.lastbarOnly = False Then
                With kc
                    For i = particularInd To numTimeLabels
                        .tLab(i).Text = ""
                        .tLab(i).Location = New Point(9999, 1)
                    Next
                End With
            End If

            If cp.lastbarOnly = False Then
                Using p1 As New Pen(Color.Black)

                    p1.DashStyle = Drawing2D.DashStyle.Solid
                    ' On a dark background, white top and bottom borders are drawn.
                    If isB1 Then
                        p1.Color = Color.White
                        gs.DrawLine(p1, 0, 0, bc, 0)
                        gs.DrawLine(p1, 0, bw - 1, bc, bw - 1)
                    End If

                    ' draw kb coordinates

                    If (kl.pricePos = 0 OrElse kl.infoPos = 0) Then
                        ' Position 0 draws the left axis line and position 1 the right one.
                        gs.DrawLine(p1, 0, 0, 0, bw)
                    End If

                    If (kl.pricePos = 1 OrElse kl.infoPos = 1) Then
                        gs.DrawLine(p1, bc - 1, 0, bc - 1, bw)
                    End If

                End Using
            End If


            ' Grown non-Sd buffers are copied back into kc.indic, so later calls reuse the larger
            ' size.
            For i = 0 To UBound(indic)
                If indic(i).Length > kc.indic(kcIndici(i)).Length Then
                    If Not isSdindic(kcIndici(i)) Then
                        ReDim Preserve kc.indic(kcIndici(i))(-1)
                        kc.indic(kcIndici(i)) = indic(i)
                    End If
                End If
            Next

            kc.avgLData(0) = avg_dt

        Catch ex As Exception
            sendLogStrToServer("DrawKVLines3_10: " & ex.ToString, False, False)
            Exit Sub
        End Try

        pObjs = {}
    End Sub

End Module
