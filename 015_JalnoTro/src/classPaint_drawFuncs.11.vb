' Draws a chart pane's grid, y-axis labels and bars, and decides which bars carry time labels.
' DrawVLines4 is the entry point. It resolves the visible bar range, scans one data column for the
' maximum, fixes the minimum at zero and builds label text with pixel offsets. It then walks the
' bars, drawing grid lines, average lines and each bar through DrawOneVLine3. Cached range values
' on baseClassPaint decide whether only the last bar is repainted or the whole pane is cleared.
' getposa decides whether one bar gets a time label and records its index in a posa array, the
' same shape as the kc.posa array DrawVLines4 scans.
Imports System.Drawing.Drawing2D

Partial Public Module classPaint_drawFuncs
    ''' <summary>
    ''' Draws one horizontal line per offset in sa2, from x=fi to x=ti. sa only supplies the upper
    ''' bound, so both arrays must share it. The first line is drawn only when it lies more than
    ''' HpadSize+5 below the top. The last line is drawn only when posY, the running offset past the
    ''' final computed label, is still above pbHeight.
    ''' </summary>
    Private Sub drawHoriLines(bef As Boolean, ByRef sa() As String, ByRef sa2() As Single,
                              ByRef _g As Graphics, posX As Single, posY As Single, HpadSize As Single, pbHeight As Single,
                              fi As Single, ti As Single)
        Dim i As Integer
        Using p As System.Drawing.Pen = New System.Drawing.Pen(Color.Black)
            globalVars.setPenProperty(p, bef, 1)
            If sa2(0) > HpadSize + 5 Then
                _g.DrawLine(p, fi, sa2(0), ti, sa2(0))
            End If
            For i = 1 To UBound(sa)
                If i < UBound(sa) Then
                    _g.DrawLine(p, fi, sa2(i), ti, sa2(i))
                ElseIf posY < pbHeight Then
                    _g.DrawLine(p, fi, sa2(i), ti, sa2(i))
                End If
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Same as drawHoriLines, except the last offset in sa2 is never drawn, whatever posY is.
    ''' </summary>
    Private Sub drawHoriLinesV(bef As Boolean, ByRef sa() As String, ByRef sa2() As Single,
                               ByRef _g As Graphics, posX As Single, posY As Single, HpadSize As Single, pbHeight As Single,
                               fi As Single, ti As Single)
        Dim i As Integer
        Using p As System.Drawing.Pen = New System.Drawing.Pen(Color.Black)
            globalVars.setPenProperty(p, bef, 1)
            If sa2(0) > HpadSize + 5 Then
                _g.DrawLine(p, fi, sa2(0), ti, sa2(0))
            End If
            For i = 1 To UBound(sa)
                If i < UBound(sa) Then
                    _g.DrawLine(p, fi, sa2(i), ti, sa2(i))
                End If
            Next
        End Using

    End Sub
    ''' <summary>
    ''' Each phase runs in its own Try block that logs the exception and leaves the method, so a
    ''' failure in an early phase leaves later drawing undone.
    ''' </summary>
    Public Sub DrawVLines4(ByRef cp As miscDLL.baseClassPaint, ByRef kc As KChart)
        Dim i As Integer
        Dim diff As Single, ypos As Single, hpadHGapArea As Single
        With kc
            Dim tFVA As Object()() = .tFVArray
            Dim KGap As Single = .KGap
            Dim ct As String = .chartType
            Dim tickMode As Object = globalVars.kcLayout(.kcInd).tickMode
            Dim sMlastSec As Object = globalVars.kcLayout(.kcInd).sMlastSec
            Dim numTimeLabels As Integer = .numTimeLabels
            Dim HpadSize As Single = .HpadSize, labelDis As Integer = .labelDis
            Dim mul As Single = 1

            ' A forceDraw value of 2 asks for a repaint of the last bars only. Later phases may
            ' drop this flag when the value range has changed.
            cp.lastbarOnly = If(.forceDraw = 2, True, False)
            Dim curKP As globalVars.KC_LAYOUT
            Dim numBars As Integer, _pbWidth As Integer, _pbHeight As Integer
            Dim chartHt As Single, kWid As Single
            Dim yAxisFmt As String = ""
            Dim posa() As Integer = .posa, end_i As Integer = -1, start_pt As Integer = -1, end_pt As Integer = -1
            Dim curMax As Single, curMin As Single
            Dim kcInd As Integer = .kcInd
            Dim showAvgLine As Boolean = .showAvgLine
            Dim pcH As Integer, pcL As Integer, nParts As Integer
            Dim lbVal As Single
            Dim showAvglineInSystem As Integer = 0
            Dim vokWid As Single
            Dim labelArr() As String = {}, labeloArr() As Single = {}
            Dim labYUnit As Double
            Dim hasHLStruct As Boolean = False
            Dim bw As Single
            Dim showStructLines As Integer = 0
            Dim vLStart As Single, vLEnd As Single
            Dim si As Integer, ei As Integer
            Dim Vokinds() As Integer = {}, lbTT(7) As Integer
            Dim curData As Object()() = {}
            Dim avgLData As Single()() = {}
            Dim gAreaT = cp._g
            Dim row_ind() As Integer = {}
            Dim not_VopK As Boolean, nonBrightEnough As Boolean, rtn As Integer

            '2. check show section lines
            Try
                curKP = globalVars.kcLayout(.kcInd)
                not_VopK = Not curKP.VoverlapK
                ' A dark background is passed as the bef argument of setPenProperty and switches
                ' several pens to light colours.
                Dim brightEnough As Boolean = miscDLL.miscFuncs.BrightEnough(.pbx(1))
                nonBrightEnough = Not brightEnough
                avgLData = .avgLData(1)
                yAxisFmt = "0"
                ' When volume overlaps the K pane, its size is taken from pbx(0), otherwise from
                ' pbx(1).
                If globalVars.kcLayout(kcInd).VoverlapK Then
                    _pbWidth = .pbx(0).Width
                    _pbHeight = .pbx(0).Height
                Else
                    _pbWidth = .pbx(1).Width
                    _pbHeight = .pbx(1).Height
                End If
                ' 80 px are kept free. Without a fixed bar count, width 880 and KGap 8 give
                ' floor(800/8) = 100 bars, with at least 1.
                kWid = _pbWidth - 80
                If curKP.kbarCnt <> 0 Then
                    numBars = .numKBars
                Else
                    numBars = CInt(Math.Floor(kWid / KGap))
                End If
                If numBars <= 0 Then
                    numBars = 1
                End If
                ' getCurFromIndToInd sets curFromInd/curToInd. A result of -1 always aborts, while
                ' 2 aborts only in overlap mode.
                rtn = getCurFromIndToInd(cp, kc, numBars)
                If rtn = -1 Then
                    Exit Sub
                End If
                start_pt = .curFromInd
                end_pt = .curToInd
                If rtn = 2 AndAlso curKP.VoverlapK Then
                    Exit Sub
                End If
                If not_VopK Then
                    .curToInd = end_pt
                End If
                If end_pt = -1 Then
                    Exit Sub
                End If
                ' A range reaching past tFVArealInd, the last real data row, is not drawn.
                If start_pt > .tFVArealInd OrElse end_pt > .tFVArealInd Then
                    Exit Sub
                End If
                ' About one section per 30 px, clamped to 2..8. A height of 150 gives 5.
                nParts = CInt(Math.Ceiling(_pbHeight / 30))
                If nParts > 8 Then
                    nParts = 8
                End If
                If nParts < 2 Then
                    nParts = 2
                End If
                ' The high and low column indexes are equal, so the maximum is read from a single
                ' data column per bar. The "日" and "週" chart types use column 6, the others column
                ' 5.
                If ct = "日" OrElse ct = "週" Then
                    pcH = 6
                    pcL = 6
                Else
                    pcH = 5
                    pcL = 5
                End If
                ' HpadSize is derived from chartHt, not from the full height. Height 200 and ratio
                ' 0.8 give chartHt 160 and HpadSize 16.
                chartHt = _pbHeight * globalVars.usableRatio
                HpadSize = chartHt * (1 - globalVars.usableRatio) / 2
                Dim secWid As Single = chartHt / nParts
            Catch ex As Exception
                globalVarsNFuncs.sendLogStrToServer("DrawVLines4_1: " & ex.ToString & "=>tFVA.lens:" & tFVA.Length & ", i:" & i, False, False)
                Exit Sub
            End Try
            '3. determine amount
            Try
                Dim fromInd As Integer = start_pt
                ' In last-bar mode only the final bar is scanned, seeded with the cached range of
                ' the matching pane.
                If cp.lastbarOnly Then
                    fromInd = end_pt
                End If
                If cp.lastbarOnly Then
                    If curKP.VoverlapK Then
                        curMax = cp._vokMax
                        curMin = cp._vokMin
                    Else
                        curMax = cp._Max
                        curMin = cp._Min
                    End If
                    ' A cached range of zero means nothing was drawn yet, so a full scan starting
                    ' from start_pt is forced.
                    If curMax = 0 AndAlso curMin = 0 Then
                        cp.lastbarOnly = False
                        fromInd = start_pt
                        curMax = 0 : curMin = 1000000000
                    End If
                Else
                    ' 1000000000 is a sentinel so the first real low replaces it.
                    curMax = 0 : curMin = 1000000000
                End If
                ei = end_pt
                curData = tFVA
                ' Null rows are skipped. _Maxind/_Minind record bar indexes only for the
                ' non-overlapping pane.
                For i = fromInd To ei
                    If curData(i) Is Nothing Then
                        Continue For
                    End If
                    '#4. find max, min
                    If curMax < curData(i)(pcH) Then
                        curMax = curData(i)(pcH)
                        If not_VopK Then
                            cp._Maxind = i
                        End If
                    End If
                    If curMin > curData(i)(pcL) Then
                        curMin = curData(i)(pcL)
                        If not_VopK Then
                            cp._Minind = i
                        End If
                    End If
                Next
                ' The minimum is pinned to 0, so the scale always starts from zero.
                curMin = 0
                If curMin = 1000000000 Then
                    globalVars.showMsgBox("Err@DrawVLines4_2", MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If
            Catch ex As Exception
                ' When the failing row exists, the log adds its length and its first six columns.
                Dim msg As String = "DrawVLines4_2: " & ex.ToString & "=> tFVA.lens:" & tFVA.Length & ",i:" & i & ",ind1:" & pcH & ",ind2:" & pcL & ",ct:" & ct & ",txdate:" & .txdatestr
                If i <= UBound(curData) AndAlso curData(i) IsNot Nothing Then
                    msg &= ",dt(i).lens:" & curData(i).Length
                    msg &= ",dt(i)(0~):" & curData(i)(0) & "," & curData(i)(1) & "," & curData(i)(2) & "," & curData(i)(3) & "," & curData(i)(4) & "," & curData(i)(5)
                End If
                globalVarsNFuncs.sendLogStrToServer(msg, False, False)
                Exit Sub
            End Try

            Try
                Dim gridts = nParts * 5
                '5. determine parts
                diff = curMax - curMin
                ' mul is the value per grid step, rounded up. Diff 1234 with nParts 5 gives gridts
                ' 25 and mul ceil(49.36) = 50.
                mul = Math.Ceiling(diff / gridts)
                ' Any change from the cached range cancels last-bar mode. Storing the new range
                ' lets the next call compare against it.
                If curKP.VoverlapK Then
                    If cp._vokMax <> curMax OrElse cp._vokMin <> curMin Then
                        cp.lastbarOnly = False
                    End If
                    cp._vokMax = curMax
                    cp._vokMin = curMin
                Else
                    If cp._Max <> curMax OrElse cp._Min <> curMin Then
                        cp.lastbarOnly = False
                    End If
                    cp._Max = curMax
                    cp._Min = curMin
                End If
                ' A full redraw clears the canvas. In overlap mode clearByV is also set.
                If Not cp.lastbarOnly Then
                    cp.Clear()
                    'clear kclicks
                    If curKP.VoverlapK Then
                        cp.clearByV = True
                    End If
                End If
                ' end_i ends one less than the index of the last -1 entry, or at UBound when posa
                ' has none. With an empty posa it stays -1, and the per-bar scan of posa then
                ' never runs.
                If posa.Length > 0 Then
                    For i = 0 To UBound(posa)
                        If posa(i) = -1 Then
                            end_i = i - 1
                        End If
                    Next
                    If end_i = -1 Then
                        end_i = UBound(posa)
                    End If
                End If
            Catch ex As Exception
                globalVarsNFuncs.sendLogStrToServer("DrawVLines4_3: " & ex.ToString & "=> diff:" & diff & ",mul:" & mul & "max:" & curMax & ",min:" & curMin & ",MBoard.lens:" & .MBoard.Length, False, False)
                Exit Sub
            End Try
            Try
                '6. determine title
                If diff = 0 Then
                    ' A flat range is widened by 5 each way in the cache, with diff 10 and mul 1,
                    ' so labYUnit never divides by zero.
                    cp._Max = cp._Max + 5 : cp._Min = cp._Min - 5
                    diff = 10
                    mul = 1
                End If

                labYUnit = chartHt / diff
                vokWid = _pbWidth - 5
                If not_VopK Then
                    ' The top label is the ceiling of _Max, rounded down to a multiple of 10 when
                    ' mul is even and of 5 otherwise. Example: _Max 1234.2 gives 1235, mul 50
                    ' gives t_mode 10 and remVal 5, so label 1230 sits at HpadSize+5*labYUnit.
                    cp._lbMax = Math.Ceiling(cp._Max)
                    Dim start_lbVal = cp._lbMax
                    Dim dDiff = cp._Max - cp._Min
                    Dim t_mode As Integer

                    Dim remVal As Single
                    If (mul Mod 2) = 0 Then
                        t_mode = 10
                    Else
                        t_mode = 5
                    End If
                    '7. find section lines (findV_label, set Max~Min)
                    remVal = start_lbVal Mod t_mode
                    curMax = start_lbVal - remVal
                    ' Labels step by mul*5, and nParts is recomputed from the rounded top. With
                    ' top 1230, min 0 and step 250, ceil(4.92) = 5 sections.
                    Dim secDiff = mul * 5
                    Dim diff1 As Single = curMax - curMin
                    If diff1 > 0 AndAlso secDiff > 0 Then
                        nParts = Math.Ceiling(diff1 / secDiff)
                    End If
                    Dim numParts As Integer = nParts - 1
                    ' There is one more slot than sections. The last slot is pinned to value 0 at
                    ' the pane bottom.
                    labelArr = New String(nParts) {} : labeloArr = New Single(nParts) {}

                    labelArr(0) = Format(curMax, yAxisFmt)
                    labeloArr(0) = HpadSize + remVal * labYUnit
                    ' The next value is taken from the formatted top label, so it continues from
                    ' the whole-number value actually shown.
                    lbVal = CSng(labelArr(0)) - secDiff
                    ypos = labeloArr(0) + secDiff * labYUnit

                    ' Each label is secDiff lower and secDiff*labYUnit px further down. The
                    ' example continues 980, 730, 480, 230, then "0" at _pbHeight. After the loop
                    ' ypos is one step past the last computed label.
                    For i = 1 To numParts
                        labelArr(i) = Format(lbVal, yAxisFmt)
                        labeloArr(i) = ypos
                        ypos += secDiff * labYUnit
                        lbVal -= secDiff
                    Next
                    labelArr(nParts) = 0
                    labeloArr(nParts) = _pbHeight
                End If
            Catch ex As Exception
                globalVarsNFuncs.sendLogStrToServer("DrawVLines4_4: " & ex.ToString & "=> parts:" & nParts & ",sa.lens:" & labelArr.Length & ",sa2.lens:" & labeloArr.Length & ",i:" & i & ",tMax:" & curMax & ",tMin:" & curMin & ",_Max:" & cp._Max & ",_Min:" & cp._Min, False, False)
                Exit Sub
            End Try
            Try
                '9. draw y-label
                If not_VopK Then
                    ' Hands label text and offsets to the panel. hasHLStruct keeps the closing
                    ' block from doing it again.
                    globalVars.SetPanelKVLabels(labelArr, labeloArr, kc, 1)
                    hasHLStruct = True
                End If
                hpadHGapArea = HpadSize + chartHt
                Dim numSections As Integer = Math.Floor((end_pt - start_pt) / globalVars.numKbarsPerChartType(ct)) / (numTimeLabels / 3)
                ' Section lines span only the chart area, from HpadSize to HpadSize+chartHt, in
                ' whole pixels.
                vLStart = CInt(HpadSize)
                vLEnd = vLStart + CInt(chartHt)
                si = start_pt : ei = end_pt

                If showAvgLine Then
                    If not_VopK Then
                        Dim gg As String = ""
                        Vokinds = curKP.vavgLB
                        Dim strLBT() As String = curKP.vavgLT
                        ' Takes one value per average-line setting from vavgLT through
                        ' getStrByPosNDelit with position 2. vavgLT therefore needs at least 8
                        ' entries.
                        For i = 0 To 7
                            KChart_funcs.getStrByPosNDelit(strLBT(i), 2, gg)
                            lbTT(i) = gg
                        Next
                    End If
                End If
            Catch ex As Exception
                globalVarsNFuncs.sendLogStrToServer("DrawVLines4_5: " & ex.ToString & "=> th:" & hpadHGapArea & ",si:" & start_pt & ",ei:" & end_pt, False, False)
                Exit Sub
            End Try
            Try
                curData = tFVA
                If showAvgLine Then
                    If not_VopK Then
                        ' avgLData grows to one series per entry in vavgLB. A series with lbTT 0
                        ' grows to ei-si+1 values. A series count above 8 would overrun lbTT and
                        ' end in the catch.
                        If avgLData Is Nothing OrElse UBound(avgLData) < (Vokinds.Length - 1) Then
                            ReDim Preserve avgLData(Vokinds.Length - 1)
                        End If
                        Dim x As Integer
                        For x = 0 To UBound(avgLData)
                            If lbTT(x) = 0 Then
                                If avgLData(x) Is Nothing OrElse UBound(avgLData(x)) < (ei - si) Then
                                    ReDim Preserve avgLData(x)(ei - si)
                                End If
                            End If
                        Next
                    End If
                End If
                ' kcp carries the shared drawing parameters. x and ind change for each bar inside
                ' the loop.
                Dim kcp As indicCal.indicCal.para_struct = Nothing
                kcp.dt = .tFVArray
                kcp.ct = .chartType
                kcp.uph = labYUnit
                kcp.k = 1
                kcp.cp = cp
                kcp.tstarti = si
                kcp.tendi = ei
                kcp.tFVArealInd = .tFVArealInd
                kcp.tH = hpadHGapArea
                kcp.tickMode = globalVars.kcLayout(.kcInd).tickMode
                ' The full-width grid is drawn only on a full redraw. Last-bar mode redraws just
                ' the strip it clears.
                If not_VopK AndAlso Not cp.lastbarOnly AndAlso globalVars.showKCgrid Then
                    drawHoriLines(nonBrightEnough, labelArr, labeloArr, gAreaT, vokWid, ypos, HpadSize, _pbHeight, 0, vokWid)
                End If
                Dim x0 As Single
                Dim sym As Integer, curDp As Object()
                For i = si To ei
                    If curData(i) Is Nothing Then
                        Continue For
                    End If
                    ' bw is the bar's left edge and x0 its centre. With KGap 8 and i-si 10, bw is
                    ' 80 and x0 is 84.
                    bw = KGap * (i - si)
                    ' In last-bar mode the bars before ei-1 are skipped. At ei-1 its area is
                    ' cleared and the grid strip up to the right end is redrawn, so bars ei-1 and
                    ' ei are repainted.
                    If cp.lastbarOnly Then
                        If i < ei - 1 Then Continue For
                        If i = ei - 1 Then
                            clearCurBar(gAreaT, i - si, kc, 1, labYUnit, hpadHGapArea)
                            If not_VopK AndAlso globalVars.showKCgrid Then
                                drawHoriLines(nonBrightEnough, labelArr, labeloArr, gAreaT, vokWid, ypos, HpadSize, _pbHeight, bw, KGap * (ei - si + 1))
                            End If
                        End If
                    End If

                    x0 = bw + KGap / 2
                    kcp.x = x0
                    kcp.ind = i
                    ' Takes the row for i when it is in range and Nothing otherwise. The repeated
                    ' test means the fallback is always Nothing.
                    curDp = If(i <= UBound(curData), curData(i), If(i <= UBound(curData), curData(UBound(curData)), Nothing))

                    showStructLines = 0
                    ' A section line is drawn where i appears in posa(0..end_i).
                    For sym = 0 To end_i
                        If posa(sym) = i Then
                            showStructLines = 1
                            Exit For
                        End If
                    Next
                    '2.3.1 draw vertical lines
                    Using p As System.Drawing.Pen = New System.Drawing.Pen(Color.Black)
                        globalVars.setPenProperty(p, nonBrightEnough, 1)
                        ' For numeric chart types, a bar other than the last that isNineBar
                        ' accepts on the current trade date gets a full-height line with the
                        ' nine-line pen, yellow on dark backgrounds. Otherwise a section line is
                        ' drawn only where posa lists the bar.
                        If i <> ei AndAlso IsNumeric(ct) AndAlso isNineBar(curDp, tickMode OrElse sMlastSec >= 0, ct, 1) AndAlso KChart_funcs.chkNgetDatestr(kc, i) = .txdatestr Then
                            If globalVars.showKCgrid Then
                                Dim ninePen As System.Drawing.Pen = globalVars.getNineLinePen()
                                If nonBrightEnough Then
                                    ninePen.Color = Color.Yellow
                                End If
                                gAreaT.DrawLine(ninePen, x0, 0, x0, .pbx(0).Height)
                            End If
                        Else
                            If showStructLines = 1 Then
                                showAvglineInSystem += 1
                                If globalVars.showKCgrid Then
                                    gAreaT.DrawLine(p, x0, vLStart, x0, vLEnd)
                                End If
                            End If
                        End If
                    End Using

                    '5. lines handle for all ind!
                    If not_VopK Then
                        ' Average lines are handled for every bar except the last one, ei.
                        If showAvgLine AndAlso i < ei Then
                            kcp.indic = avgLData
                            handleAvgLines(kc, kcp, lbTT)
                        End If
                    End If
                    '2.4 draw K-lines
                    DrawOneVLine3(kc, kcp)
                Next
            Catch ex As Exception
                globalVarsNFuncs.sendLogStrToServer("DrawVLines4_6: " & ex.ToString, False, False)
                Exit Sub
            End Try
            Try
                ' Sets the labels here only if step 9 did not already do it.
                If Not hasHLStruct Then
                    If not_VopK Then
                        globalVars.SetPanelKVLabels(labelArr, labeloArr, kc, 1)
                    End If
                End If
                If Not cp.lastbarOnly Then
                    Using p As System.Drawing.Pen = New System.Drawing.Pen(Color.Black)
                        'draw right and top line
                        p.DashStyle = DashStyle.Solid
                        ' On a dark background the pen turns white and also draws the top and
                        ' bottom borders. On a light background it stays black.
                        If nonBrightEnough Then
                            p.Color = Color.White
                            gAreaT.DrawLine(p, 0, 0, _pbWidth, 0)
                            gAreaT.DrawLine(p, 0, _pbHeight - 1, _pbWidth, _pbHeight - 1)
                        End If
                        ' The left border is drawn when price or info sits on side 0, and the
                        ' right border for side 1.
                        If curKP.pricePos = 0 OrElse curKP.infoPos = 0 Then
                            gAreaT.DrawLine(p, 0, 0, 0, _pbHeight)
                        End If
                        If curKP.pricePos = 1 OrElse curKP.infoPos = 1 Then
                            gAreaT.DrawLine(p, _pbWidth - 1, 0, _pbWidth - 1, _pbHeight)
                        End If
                    End Using
                End If

                ' Stores the possibly enlarged average buffers back on kc for the next call.
                .avgLData(1) = avgLData
            Catch ex As Exception
                globalVarsNFuncs.sendLogStrToServer("DrawVLines4_7: " & ex.ToString, False, False)
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Returns 1 when kc.setTLabels accepts a label for bar paras.ind and the index is recorded in
    ''' posa. Returns 0 otherwise, including after any exception.
    ''' </summary>
    Private Function getposa(ByRef paras As indicCal.indicCal.para_struct, ByRef posa() As Integer, ByRef kc As KChart, ByRef posaind As Integer, dayshowinterval As Integer, ByRef ind As Integer) As Integer
        'draw text
        Dim ssi As Integer, prevRealInd As Integer, dataRealInd As Integer, dtTime As Single
        Dim hasYrLabel As Boolean, hasMnLabel As Boolean, x0 As Single, posi_i As Integer = kc.dTind
        Dim kx = kc.KGap
        Try
            Dim ct As String = paras.ct
            Dim dts As Object()() = paras.dt
            Dim pind As Integer = paras.ind
            Dim dp As Object() = dts(pind)
            x0 = paras.x + kx / 2
            ' Cumulative curDataItemSize values mark where each data segment starts. A bar at a
            ' segment start gets both label flags, and dataRealInd ends as that segment's number.
            ' With sizes {300,300}, bar 300 matches at ssi 1.
            For ssi = 0 To UBound(kc.curDataItemSize)
                If pind = prevRealInd Then
                    hasYrLabel = True
                    hasMnLabel = True
                    Exit For
                End If
                prevRealInd += kc.curDataItemSize(ssi)
                dataRealInd += 1
            Next

            Dim shlabel As Boolean = True
            ' For numeric chart types with dTind other than 2 and a positive interval, ordinary
            ' labels are suppressed and only segment starts can qualify.
            If IsNumeric(ct) AndAlso posi_i <> 2 AndAlso dayshowinterval > 0 Then 'not showAllDaysIntervally AndAlso not 1m,5m,15m,30m: 
                shlabel = False
            ElseIf Not IsNumeric(ct) Then
                ' Non-numeric types detect a year change against the previous bar. "週" compares
                ' the first 4 characters after "~" in column 1, "日" the first 4 characters of
                ' column 0, and other types check whether column 0 decreases.
                If pind > 0 Then
                    If ct = "週" Then
                        Dim crty As String, prty As String
                        crty = Trim(Mid(CStr(dts(pind)(1)), InStr(CStr(dts(pind)(1)), "~") + 1)).Substring(0, 4)
                        prty = Trim(Mid(CStr(dts(pind - 1)(1)), InStr(CStr(dts(pind - 1)(1)), "~") + 1)).Substring(0, 4)
                        If crty <> prty Then
                            hasYrLabel = True
                        End If
                    ElseIf ct = "日" Then
                        If Mid(CStr(dts(pind)(0)), 1, 4) <> Mid(CStr(dts(pind - 1)(0)), 1, 4) Then
                            hasYrLabel = True
                        End If
                    Else
                        If dts(pind)(0) < dts(pind - 1)(0) Then
                            hasYrLabel = True
                        End If
                    End If
                End If
                ' A label is shown every tLabInterval(ct) bars or on a year change.
                shlabel = (pind Mod globalVars.tLabInterval(ct) = 0) OrElse hasYrLabel
            Else
                ' Column 0 holds a time. For values longer than 4 digits the last two go to dmin.
                ' 90530 gives dtTime 905 and dmin 30, so no label.
                dtTime = dp(0)
                Dim dmin As Integer = 0
                If CStr(dp(0)).Length > 4 Then
                    '1:0900
                    dtTime = Math.Floor(dtTime / 100)
                    dmin = dp(0) Mod 100
                End If
                Dim dmin2 As Single = dtTime Mod 100, dhour As Single = Math.Floor(dtTime / 100), dinterval As Integer = globalVars.tLabInterval(ct)
                ' Hour 9 and minute 5 with interval 10 give (545-525) Mod 10 = 0, so a label is
                ' shown.
                If ((dhour * 60 + dmin2) - 525) Mod dinterval <> 0 OrElse dmin <> 0 Then
                    shlabel = False
                Else
                    shlabel = True
                End If
            End If

            Dim showLabel1 As Integer = 0
            ' Segment starts are labelled when the interval is 0 or the segment number divides by
            ' it.
            If shlabel OrElse (hasMnLabel AndAlso (dayshowinterval = 0 OrElse dataRealInd Mod dayshowinterval = 0)) Then
                Dim lbText As String
                ' For non-numeric types a year label replaces the start-day text, except on the
                ' last bar of "日".
                If Not IsNumeric(ct) Then
                    lbText = kc.getstartday(dts(pind), CStr(pind))
                    If hasYrLabel AndAlso (pind <> UBound(dts) OrElse ct <> "日") Then
                        lbText = kc.getYear(pind)
                        hasYrLabel = False
                    End If
                Else
                    Dim dstr As String = KChart_funcs.chkNgetDatestr(kc, pind)
                    ' Segment starts show MM/DD from characters 5-8 of the date string.
                    If hasMnLabel Then
                        lbText = New System.Text.StringBuilder(Mid(dstr, 5, 2) & "/" & Mid(dstr, 7, 2)).ToString
                    Else
                        ' Other bars show HH:MM, so dtTime 905 becomes "0905" and then "09:05".
                        lbText = Format(dtTime, "0000")
                        lbText = New System.Text.StringBuilder(Mid(lbText, 1, 2) & ":" & Mid(lbText, 3, 2)).ToString
                    End If
                End If
                ' A return of 0 from setTLabels means the label was accepted.
                If kc.setTLabels(ind, lbText, x0) = 0 Then
                    showLabel1 = 1
                End If
                If showLabel1 = 1 Then
                    If paras.cp.lastbarOnly Then
                        ' Repeated last-bar repaints append only when posa is empty or its final
                        ' entry is older than pind, which avoids duplicates.
                        If posa Is Nothing OrElse posa.Length = 0 OrElse (posa(posaind) < pind AndAlso posaind = UBound(posa)) Then
                            ReDim Preserve posa(If(posa Is Nothing, 0, posa.Length))
                            posa(UBound(posa)) = pind
                            posaind = UBound(posa)
                        End If
                    Else
                        ' A full redraw appends in order, growing posa when posaind passes its
                        ' end.
                        posaind += 1
                        If UBound(posa) < posaind Then
                            ReDim Preserve posa(posaind)
                        End If
                        posa(posaind) = pind
                    End If
                End If
            End If
            getposa = showLabel1
        Catch ex As Exception
            globalVarsNFuncs.sendLogStrToServer("getposa: " & ex.ToString, False, False)
            GoTo exitp
        End Try
        ' Jumps past exitp, so a normal run keeps showLabel1 as the result.
        GoTo normalp
exitp:
        getposa = 0
normalp:
    End Function
End Module
