' Draws a two-part chart panel. The upper area is built from kc.tFVArray and kc.tFVArray2. The
' lower area plots, per bar, column 4 of the main series minus column 4 of the second series. The
' second series is first padded into tFVA3, a buffer aligned by index with the main one; both are
' then scanned for a shared vertical range, drawn through curve and grid helpers, and the per-bar
' differences are written into kc.DIF. State kept in cp (_Max, _Min, _DifMax, _DifMin,
' lastbarOnly, clearByV) and in kc.posa carries between calls, so forceDraw = 2 can repaint just
' the last bars while the stored ranges still hold; otherwise the Do loop restarts as a full
' redraw. The upper and difference labels are combined and passed to SetPanelKVLabels.
Imports System.Math
Imports indicCal.indicCal
Imports miscDLL

Partial Public Module classPaint_drawFuncs

    ''' <summary>
    ''' Draws into cp._g from kc's series. Every stage catches its own exceptions, logs them through
    ''' sendLogStrToServer and returns, so a failing stage leaves the panel partly drawn.
    ''' </summary>
    Public Sub DrawDIFLines(ByRef cp As baseClassPaint, ByRef kc As KChart)

        Dim i, cb As Integer
        Dim l1, Msig, lx, TX0 As Single
        Dim drawcolorseK, drawdtcseK As Boolean
        Dim firdtI As Integer
        Dim minP_open As Single
        Dim cktype As String = kc.chartType
        Dim tFVA As Object()() = kc.tFVArray
        Dim tFVArealInd As Integer = kc.tFVArealInd
        Dim kW As Single = kc.KGap
        Dim ticMode As Object = kcLayout(kc.kcInd).tickMode
        Dim lastSecT As Object = kcLayout(kc.kcInd).sMlastSec
        Dim lastdayclose As Single = kc.prevDayClose
        Dim endTi As Integer = kc.numTimeLabels
        Dim yTop As Single = kc.HpadSize
        Dim labelDis As Single = kc.labelDis
        Dim v1 As Single = 1
        Dim kcl As KC_LAYOUT = kcLayout(kc.kcInd)
        ' Partial repaint is requested here, but it is cancelled below when the stored ranges are
        ' both zero, when the scanned range differs from the stored one, or when clearByV is set.
        cp.lastbarOnly = (kc.forceDraw = 2)
        Dim avan, barcnt, pbw, pbwh As Integer
        Dim up4Max As Single
        Dim ctstr As String = ""
        Dim posa() As Integer = kc.posa
        Dim lastposaInd As Integer = -1
        Dim _FromInd As Integer = -1
        Dim _ToInd As Integer = -1
        Dim Max0, Min0 As Single
        Dim ci As Integer = kc.kcInd
        Dim kcn As String = kc.chartType
        Dim p3, p2, parts As Integer
        Dim TW As Single
        Dim SIC As Integer = 0
        Dim tW2 As Single
        Dim Shr() As String = {}
        Dim valuesR() As Single = {}
        Dim uph As Single
        Dim DigicanW As Boolean = globalVars.showTWTXforDIF
        Dim x, x02 As Single
        Dim ncnt2 As Integer
        Dim Y03, y1 As Single
        Dim startI, cdI As Integer
        Dim curI As Integer = 0
        Dim tFVA2 As Object()() = kc.tFVArray2
        Dim tFVA2realInd As Integer = kc.tFVA2realInd
        Dim tFVA3 As Object()() = {}
        Dim BOdev2 As Object()() = {}
        Dim difa2 As Object()() = kc.DIF
        Dim DKc As Boolean = Not miscFuncs.BrightEnough(kc.pbx(0))
        Dim pi3 As Integer
        Dim toK As Integer
        Dim NewHigh, ncnt As Integer
        Dim avaniy, dnLmt, UpperLmt, tmpMin, mhv As Single
        Dim tmpArgs As Object()
        Dim FPT2 As Boolean
        Dim tmpHm As Single
        Dim StrDTv1, StrDTv2 As String
        Dim cStruct As para_struct
        Dim cp2 As Graphics
        Dim lk, posi2 As Integer
        Dim startDif, kslen As Integer
        Dim sMhsA() As String
        Dim sMhsA2() As Single
        Dim tmpStruct As para_struct
        Dim iy, drawdtc As Integer

        Try

            ctstr = globalVars.getpricepattern(2, cb)
            pbw = kc.pbx(0).Width
            pbwh = kc.pbx(0).Height

            ' Visible bar count leaves 80 pixels of the width unused by bars; a width of 880 with
            ' KGap 8 gives floor(800 / 8) = 100 bars.
            barcnt = CInt(Floor((pbw - 80) / kW))
            ' getCurFromIndToInd sets kc.curFromInd and kc.curToInd from this count; a result of
            ' -1 means there is nothing to draw.
            If getCurFromIndToInd(cp, kc, barcnt) = -1 Then Exit Sub

            _FromInd = kc.curFromInd
            _ToInd = kc.curToInd
            kc.curToInd = _ToInd
            If _ToInd = -1 Then Exit Sub

            ' Both ends must lie inside tFVA, because the range scan and the draw loops index it
            ' directly without further checks.
            If _FromInd > UBound(tFVA) OrElse (_ToInd > UBound(tFVA)) Then
                Exit Sub
            End If

            ' Label bands grow with height at one per 30 pixels, clamped to 2..8; a 200-pixel
            ' panel gives ceil(6.67) = 7 bands.
            parts = Ceiling(pbwh / 30)
            If parts > 8 Then parts = 8
            If parts < 2 Then parts = 2

            ' Column indices for the range scan: p3 feeds the maximum and p2 the minimum. Rows of
            ' chart types 日 and 週 use columns one step further right.
            If cktype = "日" OrElse cktype = "週" Then
                p3 = 3
                p2 = 4
            Else
                p3 = 2
                p2 = 3

            End If

            ' Drawable height of the upper area. With showTWTXforDIF it keeps only the
            ' dataRatioOfDiffMode share, and the difference area later takes the remainder.
            up4Max = pbwh * globalVars.usableRatio
            If globalVars.showTWTXforDIF Then
                up4Max *= globalVars.dataRatioOfDiffMode
            End If
            ' The top margin is half of the unused (1 - usableRatio) fraction, applied to up4Max.
            yTop = up4Max * (1 - globalVars.usableRatio) / 2

            labelDis = (up4Max) / parts


            ' Finds curI, the first main row whose column 0 is at or after tFVA2's first column 0.
            ' Rows before it get padding and tFVA2 is copied from there, so tFVA3(i) lines up with
            ' tFVA(i). Example: curI = 3, tFVA2realInd = 4, _ToInd = 9 ≥ 8, so cdI = 4 and tFVA3
            ' has 8 rows: rows 0–2 are padding and rows 3–7 come from tFVA2(0–4).
            If Not tFVA2 Is Nothing AndAlso tFVA2realInd > 0 Then
                For i = 0 To tFVArealInd
                    If tFVA(i)(0) >= tFVA2(0)(0) Then
                        curI = i
                        Exit For
                    End If
                Next
                ' cdI limits how many tFVA2 rows are copied: all of them when the visible range
                ' reaches past tFVA2's end, otherwise just enough to reach _ToInd.
                If _ToInd >= tFVA2realInd + 1 + curI Then
                    cdI = tFVA2realInd
                Else
                    cdI = _ToInd - curI
                End If
                If curI > 0 Then
                    pi3 = curI
                    If cdI >= 0 Then pi3 += cdI
                Else
                    pi3 = cdI
                End If
                ReDim Preserve tFVA3(pi3)
                For i = 0 To curI - 1
                    ' Padding rows keep the main row's column 0 and hold zeros elsewhere. The
                    ' zeros are skipped by the minimum scan and produce the -9999 marker in the
                    ' difference pass.
                    tFVA3(i) = New Object() {tFVA(i)(0), 0, 0, 0, 0, 0, 0}

                Next
                For i = 0 To cdI
                    tFVA3(curI + i) = tFVA2(i)
                Next
            End If
        Catch ex As Exception
            sendLogStrToServer("DrawDIFLines1: " & ex.ToString & "=> tFVA.lens:" & tFVA.Length & ",tFVA2.lens:" & If(tFVA2 Is Nothing, 0, tFVA2.Length) & ",tFVA3.lens:" & tFVA3.Length & ", i:" & i, False, False)
            Exit Sub
        End Try


        ' The loop body normally runs once; the Continue Do after the difference-range check
        ' restarts it as a full redraw.
        Do
            Try
                toK = _FromInd
                ' Partial mode scans only from _ToInd and seeds from the stored range. Stored
                ' zeros mean there was no earlier full draw, so the method switches back to a full
                ' scan from _FromInd.
                If cp.lastbarOnly Then
                    toK = _ToInd
                End If
                If cp.lastbarOnly Then
                    Max0 = cp._Max
                    Min0 = cp._Min
                    If Max0 = 0 AndAlso Min0 = 0 Then
                        cp.lastbarOnly = False
                        toK = _FromInd
                        Max0 = 0
                        Min0 = 1000000000.0F
                    End If
                Else
                    Max0 = 0
                    Min0 = 1000000000.0F
                End If
                ' Pass 0 scans tFVA and pass 1 scans tFVA3, the latter clipped to its own upper
                ' bound, so a single range covers both series.
                For l1 = 0 To 1
                    cdI = _ToInd
                    If l1 = 0 Then
                        BOdev2 = tFVA
                    Else
                        BOdev2 = tFVA3
                        If BOdev2 Is Nothing OrElse BOdev2.Length = 0 Then Exit For


                        If UBound(BOdev2) < _ToInd Then
                            cdI = UBound(BOdev2)
                        End If

                    End If
                    For i = toK To cdI

                        If (Max0 < BOdev2(i)(p3)) Then
                            Max0 = BOdev2(i)(p3)
                            cp._Maxind = i
                        End If
                        If (Min0 > BOdev2(i)(p2)) Then
                            ' On the second pass a zero in column p2 is skipped, which keeps
                            ' padding rows from pulling the minimum down to zero.
                            If l1 Then
                                If (l1 = 1 AndAlso BOdev2(i)(p2)) = 0 Then
                                    Continue For

                                End If
                            End If
                            Min0 = BOdev2(i)(p2)
                            cp._Minind = i

                        End If
                    Next
                Next
                ' The previous day's close is folded into the range, so it always falls inside the
                ' panel.
                If lastdayclose < Min0 Then
                    Min0 = lastdayclose
                End If
                If lastdayclose > Max0 Then
                    Max0 = lastdayclose
                End If
                ' If Min0 still holds its seed value, no row took part in the scan, and the method
                ' stops after showing a message.
                If Min0 = 1000000000.0F Then
                    showMsgBox("Err@DrawKVLines3_4", MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If
            Catch ex As Exception
                Try
                    sendLogStrToServer("DrawDIFLines2: " & ex.ToString & "=> tFVA.lens:" & tFVA.Length & ",tFVA3.lens:" & tFVA3.Length & ",i:" & i & ",dt(i).lens:" & BOdev2(i).Length & ",ind1:" & p3 & ",ind2:" & p2 & ",sind:" & l1 & ",ct:" & cktype & ",dt(i)(0~):" & BOdev2(i)(0) & "," & BOdev2(i)(1) & "," & BOdev2(i)(2) & "," & BOdev2(i)(3) & "," & BOdev2(i)(4) & "," & BOdev2(i)(5) & ",dt(0)(0~):" & BOdev2(0)(0) & "," & BOdev2(0)(1) & "," & BOdev2(0)(2) & "," & BOdev2(0)(3) & "," & BOdev2(0)(4) & "," & BOdev2(0)(5) & ",txdate:" & kc.txdatestr, False, False)
                Catch
                    sendLogStrToServer("DrawDIFLines2: " & ex.ToString & "=> tFVA.lens:" & tFVA.Length & ",tFVA3.lens:" & tFVA3.Length & ",i:" & i & ",ind1:" & p3 & ",ind2:" & p2 & ",sind:" & l1 & ",ct:" & cktype & ",txdate:" & kc.txdatestr, False, False)
                End Try
                Exit Sub
            End Try


            Try

                ' The label step v1 aims for about five value units per band: a range of 123 with
                ' 5 parts gives NewHigh = 25 and v1 = ceil(4.92) = 5.
                NewHigh = parts * 5

                Msig = Max0 - Min0

                v1 = Ceiling(Msig / NewHigh)
                ' Every bar's y position depends on the range, so any change in the range forces a
                ' full repaint.
                If cp._Max <> Max0 OrElse (cp._Min <> Min0) Then
                    cp.lastbarOnly = False
                End If
                cp._Max = Max0
                cp._Min = Min0
                ncnt = 0

                ' A full repaint clears the surface and, when the layout overlays volume, draws
                ' DrawVLines4 first. ncnt = 1 then makes posa reset below.
                If Not cp.lastbarOnly Then
                    cp.Clear()
                    If kcl.VoverlapK Then
                        kc.forceDraw = 1
                        DrawVLines4(cp, kc)
                        cp.clearByV = False
                    End If
                    ncnt = 1
                Else
                    ' When clearByV is set, partial mode is cancelled and the flag is reset; the
                    ' surface itself is not cleared on this path.
                    If cp.clearByV Then
                        cp.lastbarOnly = False
                        cp.clearByV = False
                    End If
                End If
                If ncnt = 0 Then
                    ' Partial mode keeps the existing grid positions. lastposaInd ends one below
                    ' the last -1 marker in posa, or at the end of posa when it holds no marker.
                    If posa.Length > 0 Then
                        For i = 0 To UBound(posa)
                            If posa(i) = -1 Then
                                lastposaInd = i - 1

                            End If
                        Next
                        If lastposaInd = -1 Then
                            lastposaInd = UBound(posa)
                        End If
                    End If
                ElseIf ncnt = 1 Then
                    ' A full repaint zeroes posa; getposa refills it during the draw pass.
                    If posa.Length > 0 Then
                        Array.Clear(posa, 0, posa.Length)
                    End If
                    lastposaInd = -1

                End If
            Catch ex As Exception
                sendLogStrToServer("DrawDIFLines3: " & ex.ToString & "=> diff:" & Msig & ",mul:" & v1 & "max:" & Max0 & ",min:" & Min0 & ",MBoard.lens:" & kc.MBoard.Length, False, False)
                Exit Sub
            End Try
            Try
                ' For a flat range, the stored bounds widen by 5 in each direction and Msig
                ' becomes 10, so uph stays finite.
                If Msig = 0 Then
                    cp._Max += 5
                    cp._Min -= 5
                    Msig = 10
                    v1 = 1

                End If

                ' uph converts value units into pixels of the upper area.
                uph = up4Max / Msig

                tW2 = pbw - 5
                If globalVars.showTWTXforDIF Then


                    cp._lbMax = Ceiling(cp._Max)
                    mhv = cp._lbMax
                    tmpMin = cp._Min
                    ' Round values for the upper labels use a unit of 10 when the step is even and
                    ' 5 when it is odd.
                    If v1 Mod 2 = 0 Then
                        avan = 10

                    Else
                        avan = 5
                    End If

                    ' Example: with _Max 123.4, _Min 57.2 and v1 5, avan is 5, mhv is 124, avaniy
                    ' is 4 and Max0 is 120. Min0 goes from 58 to 60, dnLmt is 25, UpperLmt is 60
                    ' and parts is 3. The labels are 120, 95 and 70, plus 45 if its y still lies
                    ' within up4Max.
                    avaniy = mhv Mod avan
                    Max0 = mhv - avaniy
                    Min0 = Ceiling(tmpMin)


                    i = Min0 Mod avan
                    ' Min0 is raised to the next multiple of avan (by a whole avan when it is
                    ' already a multiple), unless that would reach Max0.
                    If Min0 + (avan - i) < Max0 Then
                        Min0 += (avan - i)

                    End If
                    dnLmt = v1 * 5
                    UpperLmt = Max0 - Min0
                    If UpperLmt > 0 AndAlso dnLmt > 0 Then
                        parts = Ceiling(UpperLmt / dnLmt)

                    End If

                    Dim j2 As Integer = parts - 1
                    ReDim Shr(parts), valuesR(parts)
                    Shr(0) = Format(Max0, ctstr)

                    ' The first label sits avaniy units below yTop, because Max0 was rounded down
                    ' from the ceiling of the maximum.
                    valuesR(0) = (yTop + (avaniy) * uph)
                    TW = CSng(Shr(0)) - (dnLmt)
                    lx = (valuesR(0) + (dnLmt * uph))

                    For i = 1 To j2
                        Shr(i) = Format(TW, ctstr)
                        valuesR(i) = lx
                        lx += dnLmt * uph
                        TW -= dnLmt

                    Next
                    ' The final slot is filled only when its y lies inside up4Max; otherwise it
                    ' stays empty, and the grid code below checks the same condition.
                    If lx < up4Max Then
                        Shr(parts) = Format(TW, ctstr)
                        valuesR(parts) = lx


                    End If

                End If
            Catch ex As Exception
                sendLogStrToServer("DrawDIFLines4: " & ex.ToString & "=> parts:" & parts & ",sa.lens:" & Shr.Length & ",sa2.lens:" & valuesR.Length & ",i:" & i & ",tMax:" & Max0 & ",tMin:" & Min0 & ",_Max:" & cp._Max & ",_Min:" & cp._Min, False, False)
                Exit Sub
            End Try
            'real draw============================
            Try
                ' TX0 is the pixel baseline of the upper area and is handed to the curve helper as
                ' tH.
                TX0 = yTop + up4Max
                ' ncnt2 is a spacing value for getposa: the bars in view divided by
                ' numKbarsPerChartType for this chart type, then divided by a third of the
                ' time-label count.
                ncnt2 = Floor((_ToInd - _FromInd) / globalVars.numKbarsPerChartType(cktype)) / (endTi / 3)
                Y03 = CInt(yTop)
                y1 = Y03 + CInt(up4Max)
                startI = _FromInd
                cdI = _ToInd
                drawcolorseK = ci <> 0 OrElse (ci = 0 AndAlso kc.trandtInd = 2)
                drawdtcseK = True

            Catch ex As Exception
                sendLogStrToServer("DrawDIFLines5: " & ex.ToString & "=> th:" & TX0 & ",si:" & _FromInd & ",ei:" & _ToInd & ",dtc:" & drawcolorseK & ",kbc:" & drawdtcseK, False, False)
                Exit Sub
            End Try
            Try
                tmpArgs = Nothing
                StrDTv1 = ""
                StrDTv2 = ""
                ' Draw pass 0 uses tFVA and places the grid positions; pass 1 uses tFVA3 and fills
                ' difa2.
                For l1 = 0 To 1
                    If l1 = 0 Then
                        BOdev2 = tFVA
                    Else
                        BOdev2 = tFVA3
                        ' difa2 grows in blocks of 64 until it covers cdI. With UBound 100 and cdI
                        ' 200, 128 slots are added, giving UBound 228.
                        If UBound(difa2) < cdI Then
                            lk = 64
                            Do While UBound(difa2) + lk < cdI
                                lk += 64
                            Loop
                            ReDim Preserve difa2(UBound(difa2) + lk)
                        End If
                        ' The time-label text, with its colons removed, and the day-close label
                        ' text feed the last-bar override further down.
                        StrDTv1 = Trim(globalVarsNFuncs.mainForm.timeLabel.Text).Replace(":", "")
                        StrDTv2 = Trim(globalVarsNFuncs.mainForm.daycloseLabel.Text)

                    End If
                    cStruct = New para_struct
                    cStruct.dt = BOdev2
                    cStruct.ct = kcn
                    cStruct.uph = uph
                    cStruct.k = 0
                    cStruct.cp = cp
                    cStruct.tstarti = startI
                    cStruct.tendi = cdI
                    cStruct.tFVArealInd = kc.tFVArealInd
                    cStruct.tH = TX0
                    cp2 = cp._g
                    Using pen1 As New Pen(Color.Black)
                        setPenProperty(pen1, DKc, 1)
                        For i = startI To cdI
                            ' FPT2 compares chkNgetDatestr's result with a fixed constant.
                            ' Together with DigicanW it decides whether curves are drawn and which
                            ' bar-clearing routine is used.
                            FPT2 = chkNgetDatestr(kc, i) <= 20110114

                            ' Partial mode visits only the last two bars. On the first pass
                            ' without an overlay, the bar before last is cleared before it is
                            ' redrawn.
                            If cp.lastbarOnly Then
                                If i < cdI - 1 Then Continue For
                                If i = cdI - 1 AndAlso l1 = 0 AndAlso kcl.VoverlapK = False Then
                                    If (DigicanW OrElse FPT2) Then
                                        clearCurBar2(cp2, i - startI, kc, 0, 1, up4Max)
                                    Else
                                        clearCurBar(cp2, i - startI, kc, 0, uph, TX0)
                                    End If
                                End If
                            End If
                            ' Past the end of tFVA3, pass 1 reuses its last row, so the curve can
                            ' continue up to _ToInd.
                            If l1 = 0 OrElse i <= UBound(BOdev2) Then
                                tmpArgs = BOdev2(i)
                            ElseIf l1 = 1 Then
                                If BOdev2.Length > 0 Then
                                    tmpArgs = BOdev2(UBound(BOdev2))

                                Else
                                    tmpArgs = Nothing
                                End If
                            End If
                            ' x is the bar's left edge and x02 its centre.
                            x = kW * (i - startI)


                            x02 = x + kW / 2
                            cStruct.x = x02
                            cStruct.ind = i

                            posi2 = 0
                            ' A getposa result of 1 draws a grid line at the bar's centre and
                            ' increments SIC; time labels from index SIC onward are blanked at the
                            ' end.
                            If Not tmpArgs Is Nothing AndAlso l1 = 0 Then
                                posi2 = getposa(cStruct, posa, kc, lastposaInd, ncnt2, SIC)

                                If posi2 = 1 Then
                                    SIC += 1
                                End If
                                If showKCgrid Then
                                    ' The nine-bar line spans the full height, turns yellow on a
                                    ' dark background and takes precedence over the regular grid
                                    ' line. It is checked only for numeric chart types, on bars
                                    ' other than the last, on the current trading date.
                                    If i <> cdI AndAlso IsNumeric(cktype) AndAlso isNineBar(tmpArgs, ticMode OrElse (lastSecT >= 0), cktype, 2) AndAlso chkNgetDatestr(kc, i) = kc.txdatestr Then

                                        Dim nlp = getNineLinePen()
                                        If DKc Then
                                            nlp.Color = Color.Yellow
                                        End If

                                        cp2.DrawLine(nlp, x02, 0, x02, kc.pbx(0).Height)

                                    ElseIf (posi2 = 1) Then

                                        cp2.DrawLine(pen1, x02, Y03, x02, y1)
                                    End If
                                End If
                            End If
                            If Not tmpArgs Is Nothing Then

                                If DigicanW OrElse FPT2 Then
                                    DrawCurveLine(cStruct, kc, Nothing, l1)

                                End If
                            End If
                            ' The difference for bar i is tFVA(i)(4) minus column 4 of the aligned
                            ' tFVA3 row. A zero in that row stores -9999, which marks the bar as
                            ' having no data.
                            If l1 = 1 AndAlso Not tmpArgs Is Nothing Then
                                If i <= BOdev2.Length - 1 Then
                                    If BOdev2(i) IsNot Nothing Then
                                        firdtI = BOdev2(i)(0)
                                        minP_open = BOdev2(i)(4)
                                    End If
                                Else
                                    firdtI = BOdev2(UBound(BOdev2))(0)
                                    minP_open = BOdev2(UBound(BOdev2))(4)
                                End If
                                If difa2(i) Is Nothing Then
                                    difa2(i) = New Object() {firdtI, 0, 0, 0, 0}
                                End If

                                tmpHm = tFVA(i)(4)

                                ' On the last bar of the selected series, the displayed time (four
                                ' characters starting at the second) is compared with the bar's
                                ' shifted time. If the displayed time is earlier, the day-close
                                ' label value replaces tFVA(i)(4).
                                If i = tFVA.Length - 1 And dTselectedInd = kc.dTind Then
                                    If CInt(StrDTv1.Substring(1, 4)) < getShiftTimeForm(CInt(Mid(gettime(cktype, difa2(i)), 1, 4)), shft(cktype)) Then
                                        tmpHm = CSng(StrDTv2)
                                    End If
                                End If


                                If minP_open = 0 Then
                                    difa2(i)(4) = -9999
                                Else
                                    difa2(i)(4) = (tmpHm - minP_open)
                                End If

                            End If
                        Next
                    End Using


                Next



                ' After a full redraw, posa entries past the last used slot are set to -1, which
                ' is what the partial-mode search above relies on.
                If Not cp.lastbarOnly AndAlso lastposaInd < UBound(posa) Then
                    For i = lastposaInd + 1 To UBound(posa)
                        posa(i) = -1
                    Next
                End If
                kc.posa = posa
            Catch ex As Exception
                sendLogStrToServer("DrawDIFLines6: " & ex.ToString, False, False)
                Exit Sub
            End Try

            If globalVars.showTWTXforDIF AndAlso showKCgrid Then
                cp2 = cp._g
                Using pen1 As New Pen(Color.Black)

                    setPenProperty(pen1, DKc, 1)
                    ' The top grid line is skipped when it lies within 5 pixels of yTop. The
                    ' bottom line is drawn only when its label slot was filled.
                    If valuesR(0) > yTop + 5 Then
                        cp2.DrawLine(pen1, 0, valuesR(0), tW2, valuesR(0))
                    End If
                    For i = 1 To UBound(Shr)
                        If i < UBound(Shr) Then
                            cp2.DrawLine(pen1, 0, valuesR(i), tW2, valuesR(i))
                        Else

                            If lx < up4Max Then
                                cp2.DrawLine(pen1, 0, valuesR(i), tW2, valuesR(i))

                            End If
                        End If
                    Next
                End Using
            End If
            Try
                ' The difference area uses three bands. With showTWTXforDIF it starts below the
                ' upper area and gets the remaining height share; otherwise it starts at yTop with
                ' the same height.
                If difa2.Length > 0 Then
                    parts = 3
                    If globalVars.showTWTXforDIF Then
                        Y03 = yTop + pbwh * globalVars.usableRatio * globalVars.dataRatioOfDiffMode
                        up4Max = (pbwh * globalVars.usableRatio) * (1 - globalVars.dataRatioOfDiffMode)
                        labelDis = up4Max / parts
                    Else
                        Y03 = yTop
                        labelDis = up4Max / parts
                    End If

                    ' Partial mode scans only the last two slots, seeded from the stored
                    ' difference range. The -9999 markers are kept out of the minimum.
                    kslen = UBound(difa2)
                    If cp.lastbarOnly Then
                        Max0 = cp._DifMax
                        Min0 = cp._DifMin
                        startDif = kslen - 1
                    Else
                        Max0 = -9999999
                        Min0 = 1000000000.0F
                        startDif = 0
                    End If
                    For i = startDif To kslen
                        If difa2(i) Is Nothing Then Continue For

                        If (Max0 < difa2(i)(4)) Then
                            Max0 = difa2(i)(4)
                        End If
                        If (Min0 > difa2(i)(4) AndAlso difa2(i)(4) <> -9999) Then

                            Min0 = difa2(i)(4)

                        End If

                    Next
                    ' If the partial scan moves the range, the whole Do loop restarts as a full
                    ' redraw, with forceDraw set to 1 and SIC reset.
                    If cp.lastbarOnly Then
                        Msig = cp._DifMax - cp._DifMin
                        If cp._DifMax = Max0 AndAlso (cp._DifMin = Min0) Then

                        Else
                            cp.lastbarOnly = False
                            kc.forceDraw = 1
                            SIC = 0
                            Continue Do
                        End If

                    Else
                        cp._DifMax = Max0
                        cp._DifMin = Min0
                        Msig = Max0 - Min0
                    End If

                    ReDim sMhsA(parts), sMhsA2(parts)

                    cp2 = cp._g

                    ' When no valid difference exists, the labels are fixed at 1, 0 and -1 at the
                    ' top, middle and bottom, and the stored range becomes -5..5.
                    If cp._DifMin = 1000000000.0F Then
                        cp._DifMin = -5
                        cp._DifMax = 5
                        sMhsA(0) = Format(1, ctstr)
                        sMhsA2(0) = Y03
                        sMhsA(1) = Format(0, ctstr)
                        iy = CInt(up4Max)
                        sMhsA2(1) = Y03 + iy / 2
                        sMhsA(2) = Format(-1, ctstr)
                        sMhsA2(2) = Y03 + iy
                        labelDis = iy / 2
                        v1 = 1
                    Else
                        ' The step v1 is the smallest multiple of 0.5 between floor and ceiling of
                        ' Msig / 3 whose three steps cover Msig. For Msig 7 it tries 2 (covers 6)
                        ' and then 2.5 (covers 7.5), so v1 = 2.5. For Msig 0, v1 becomes 0 and is
                        ' replaced by 1 below.
                        startDif = Floor(Msig / parts)
                        kslen = Ceiling(Msig / parts)
                        For l1 = startDif To kslen Step 0.5F
                            If l1 * parts >= Msig Then Exit For
                        Next
                        v1 = l1

                        ' The top label is _DifMin plus three steps, so the labels count down by
                        ' v1 to _DifMin, with inner grid lines every labelDis pixels.
                        cp._DiflbMax = cp._DifMin + (parts * v1)
                        sMhsA(0) = Format(cp._DiflbMax, ctstr)
                        y1 = Y03 + CInt(up4Max)
                        sMhsA2(0) = Y03
                        TW = CSng(sMhsA(0)) - v1
                        lx = labelDis + sMhsA2(0)
                        Using pen1 As New Pen(Color.Black)
                            setPenProperty(pen1, DKc, 1)
                            For i = 1 To parts - 1

                                If showKCgrid Then
                                    cp2.DrawLine(pen1, 0, lx, tW2, lx)
                                End If

                                sMhsA(i) = Format(TW, ctstr)
                                sMhsA2(i) = lx
                                lx += labelDis
                                TW -= v1
                            Next
                        End Using
                        sMhsA(parts) = Format(cp._DifMin, ctstr)
                        sMhsA2(parts) = lx
                    End If
                    ' When upper labels exist, both label sets are shown together; otherwise only
                    ' the difference labels are shown.
                    If globalVars.showTWTXforDIF Then
                        For i = 0 To UBound(sMhsA)
                            ReDim Preserve Shr(UBound(Shr) + 1)
                            Shr(UBound(Shr)) = sMhsA(i)
                            ReDim Preserve valuesR(UBound(valuesR) + 1)
                            valuesR(UBound(valuesR)) = sMhsA2(i)


                        Next
                    Else
                        Shr = sMhsA
                        valuesR = sMhsA2
                    End If

                    SetPanelKVLabels(Shr, valuesR, kc, 0)
                    startI = _FromInd
                    cdI = _ToInd
                    If UBound(difa2) < _ToInd Then
                        cdI = UBound(difa2)
                    End If
                    If v1 = 0 Then v1 = 1
                    ' uph here converts difference units into pixels; TX0 becomes the baseline for
                    ' DrawCurveLineDiff.
                    uph = labelDis / v1
                    TX0 = pbwh - yTop

                    tmpStruct = New para_struct
                    tmpStruct.dt = difa2
                    tmpStruct.ct = kcn
                    tmpStruct.uph = uph
                    tmpStruct.k = 0

                    tmpStruct.cp = cp
                    tmpStruct.tstarti = startI
                    tmpStruct.tendi = cdI
                    tmpStruct.tH = TX0
                    Using pen1 As New Pen(Color.Black)
                        setPenProperty(pen1, DKc, 1)
                        For i = startI To cdI
                            If cp.lastbarOnly Then
                                If i < cdI - 1 Then Continue For
                            End If


                            If difa2(i) Is Nothing Then
                                Continue For

                            End If
                            x = kW * (i - startI)
                            x02 = x + kW / 2
                            ' DrawCurveLineDiff receives the bar's left edge x, while the upper
                            ' pass passed the centre.
                            tmpStruct.x = x
                            tmpStruct.ind = i
                            ' Bars marked -1...
                            If difa2(i)(4) = -9999 Then

                                If showKCgrid Then
                                    For avan = 0 To lastposaInd
                                        If posa(avan) = i Then
                                            cp2.DrawLine(pen1, x02, Y03, x02, y1)

                                        End If
                                    Next
                                End If
                                If cp._DifMin <> 1000000000.0F Then
                                    Continue For


                                End If


                            End If

                            DrawCurveLineDiff(tmpStruct, kc, up4Max)
                            ' drawdtc is set when the bar index appears in posa up to lastposaInd.
                            ' A nine-bar line, when drawn, wins and skips the regular line.
                            If showKCgrid Then
                                drawdtc = 0
                                If posa.Length > 0 Then

                                    For avan = 0 To lastposaInd
                                        If posa(avan) = i Then
                                            drawdtc = 1
                                            Exit For

                                        End If
                                    Next
                                End If
                                If i <> cdI AndAlso IsNumeric(cktype) Then
                                    If isNineBar(difa2(i), ticMode OrElse (lastSecT >= 0), cktype, 2) Then
                                        If chkNgetDatestr(kc, i) = kc.txdatestr Then
                                            Dim nlp = getNineLinePen()
                                            If DKc Then
                                                nlp.Color = Color.Yellow
                                            End If
                                            cp2.DrawLine(nlp, x02, 0, x02, kc.pbx(0).Height)
                                            Continue For
                                        End If
                                    End If

                                End If
                                If drawdtc = 1 Then
                                    cp2.DrawLine(pen1, x02, Y03, x02, y1)
                                End If
                            End If


                        Next
                        ' A solid gray line marks the top of the difference area when the previous
                        ' close is more than 2 above the stored minimum.
                        If globalVars.showTWTXforDIF AndAlso lastdayclose - cp._Min > 2 Then
                            pen1.DashStyle = Drawing2D.DashStyle.Solid
                            pen1.Color = Color.Gray
                            cp2.DrawLine(pen1, 0, Y03, tW2, Y03)

                        End If
                    End Using
                    ' difa2 starts as kc.DIF itself, so in-place writes already land there. Only
                    ' an enlarged copy made by ReDim Preserve needs to be stored back.
                    If difa2.Length > kc.DIF.Length Then
                        ReDim kc.DIF(-1)
                        kc.DIF = difa2

                    End If
                End If
            Catch ex As Exception
                sendLogStrToServer("DrawDIFLines7: " & ex.ToString, False, False)

                Exit Sub
            End Try
            Exit Do
        Loop
        Try
            If Not cp.lastbarOnly Then
                ' After a full redraw, time labels from SIC through endTi, which getposa did not
                ' claim this time, are blanked.
                For i = SIC To endTi
                    kc.setTLabels(i, "", 9999)
                Next
            End If
            If Not cp.lastbarOnly Then
                cp2 = cp._g
                Using pen1 As New Pen(Color.Black)

                    pen1.DashStyle = Drawing2D.DashStyle.Solid
                    ' On a dark background the pen turns white and draws the top and bottom edges.
                    ' The left and right edges follow pricePos and infoPos.
                    If DKc Then
                        pen1.Color = Color.White
                        cp2.DrawLine(pen1, 0, 0, pbw, 0)
                        cp2.DrawLine(pen1, 0, pbwh - 1, pbw, pbwh - 1)
                    End If

                    If kcl.pricePos = 0 OrElse kcl.infoPos = 0 Then cp2.DrawLine(pen1, 0, 0, 0, pbwh)
                    If kcl.pricePos = 1 OrElse kcl.infoPos = 1 Then cp2.DrawLine(pen1, pbw - 1, 0, pbw - 1, pbwh)

                End Using
            End If
        Catch ex As Exception
            sendLogStrToServer("DrawDIFLines8: " & ex.ToString, False, False)
            Exit Sub
        End Try

        ' tFVA3 only referenced rows of tFVA2 and tFVA, so replacing it with an empty array drops
        ' the buffer without touching those rows.
        If Not tFVA3 Is Nothing Then

            tFVA3 = New Object(-1)() {}
        End If

    End Sub
End Module
