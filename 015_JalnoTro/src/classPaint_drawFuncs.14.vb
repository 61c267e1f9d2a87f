' Prepares indicator data for chart painting. configIndicP picks the k-th panel indicator with its
' fixed range, and getIndicMaxMin widens a range from an indicator's visible sub-lines.
' configIndicW gathers every indicator drawn over the price bars, and showKByVIni rebuilds price
' bars so each one holds a fixed amount of volume, using updateKbarByDayclose. Layout and
' parameters come from globalVars.kcLayout, indexed by the chart's kcInd. Each method catches its
' own exceptions and sends the text to the server log, so a failure leaves the ByRef outputs
' partly filled instead of raising.
Imports System.Drawing.Drawing2D

Imports miscDLL
Imports indicCal.indicCal
Imports miscfuncsDLL.miscFuncs
Imports UIComp.clsKBManager
Imports UIComp.clsSplitter
Imports dataAnalysisDLL.dataAnalysis
Imports sDIndicDLL

Imports System.Collections

Partial Public Module classPaint_drawFuncs

    ''' <summary>
    ''' Selects the panel indicator for panel k. Only layout slots that pass isPbxIndic are counted,
    ''' and the match is the one whose count equals k - 1. For example, k = 3 picks the second panel
    ''' indicator in layout order. indicType is only written on a match, so the caller must pass it
    ''' in as undefined for the check after the loop to mean "found".
    ''' </summary>
    Private Sub configIndicP(ByVal k As Integer, ByRef kc As KChart, ByRef paraObj As Object(), ByRef tIndic As Single()(), ByRef tMax As Single, ByRef tMin As Single, ByRef indicType As globalVars.indicInd, ByRef idInd As Integer)
        Dim i As Integer, idIndic As Integer
        Dim kcLayout As globalVars.KC_LAYOUT = globalVars.kcLayout(kc.kcInd)
        Dim j As Integer = 0
        Try
            For i = 0 To UBound(kcLayout.IndicatorInd)
                If globalVars.isPbxIndic(kcLayout.IndicatorInd(i)) Then
                    j += 1
                    If j = k - 1 Then
                        indicType = kcLayout.IndicatorInd(i)
                        idIndic = i
                        tIndic = kc.indic(kcLayout.IndicatorInd(i))
                        ' WR gets a fixed range of 0 down to -100. Every other panel indicator
                        ' gets 0 to 100.
                        If kcLayout.IndicatorInd(i) = globalVars.indicInd.WR Then
                            tMax = 0
                            tMin = -100
                        Else
                            tMax = 100
                            tMin = 0
                        End If
                    End If
                End If
            Next
            If indicType <> globalVars.indicInd.undefined Then
                ' The parameter array and the layout slot are taken from the slot recorded in the
                ' loop, so paraObj lines up with the chosen indicator.
                paraObj = kcLayout.IndiPara(idIndic)
                idInd = idIndic
            End If
        Catch ex As Exception
            ' The log message reads the first three layout slots and the parameter length to
            ' describe the failing layout.
            Dim msgStr As String = "configIndicP: " & ex.ToString & "=> indic(0~2):" & kcLayout.IndicatorInd(0) & "," & kcLayout.IndicatorInd(1) & "," & kcLayout.IndicatorInd(2) & ",para.lens:" & paraObj.Length & ",indicType:" & indicType
            globalVarsNFuncs.sendLogStrToServer(msgStr, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Only widens tmax and tmin, never narrows them, so the values passed in act as the starting
    ''' bounds. paraObj(1) supplies the sub-line settings, paraObj(4) the sub-line IDs, and
    ''' paraObj(5) the matching line data, aligned by index with the IDs.
    ''' </summary>
    Private Sub getIndicMaxMin(ByRef paraObj As Object(), ByRef tmax As Single, ByRef tmin As Single, fi As Integer, ti As Integer, tfvarind As Integer)
        Dim nObjParas As ArrayList
        Dim nObjlineHps As Object() = Nothing
        Dim nObjIDs As Integer()
        Dim nobjPara As nObjPara
        Dim lineHp As Object()
        Dim i As Integer, j As Integer, k As Integer, tt As Single
        Dim vimode As Integer
        Try
            nObjParas = CType(paraObj(1), indicObj).nObjParas
            nObjlineHps = CType(paraObj(5), Object())
            nObjIDs = CType(paraObj(4), Integer())
            If Not nObjlineHps Is Nothing AndAlso nObjlineHps.Length > 0 Then
                For j = 0 To nObjParas.Count - 1
                    nobjPara = CType(nObjParas.Item(j), nObjPara)
                    If Not nobjPara.nlineHide Then
                        ' Finds the position of this sub-line's ID so its data can be read from
                        ' the same position in nObjlineHps.
                        For k = 0 To UBound(nObjIDs)
                            If nObjIDs(k) = nobjPara.nObjID Then
                                Exit For
                            End If
                        Next
                        lineHp = CType(nObjlineHps(k), Object())
                        If Not lineHp Is Nothing AndAlso lineHp.Length <> 0 AndAlso Not lineHp(UBound(lineHp)) Is Nothing Then
                            ' The last element of each line's data holds the values to scan. The
                            ' branches below handle its shapes: an object array, a jagged Single
                            ' array, or an indicCal para_struct.
                            Dim paraO As Object = lineHp(UBound(lineHp))
                            Dim nIndic As Single()() = Nothing
                            If TypeOf paraO Is Object() Then
                                If paraO.length = 2 Then
                                    Dim pObj0 As Object() = paraO(0), pObj1 As Object() = paraO(1)
                                    ' Maps the visible bar window fi..ti into the source series,
                                    ' shifted by the source offset pObj0(3) and by tfvarind. For
                                    ' example, an offset of 10 with fi = 50, tfvarind = 40 and ti
                                    ' = 60 scans source items 20 to 30.
                                    Dim dpart As Integer = CType(pObj0(3) + fi - tfvarind, Integer), ti2 As Integer = dpart + (ti - fi)
                                    ' pObj1(1) names the value mode (lower-cased before lookup),
                                    ' and pObj1(0) is passed to getKValue with each item.
                                    vimode = getModeFromStr(LCase(pObj1(1)))
                                    Dim mobj = pObj0(1)
                                    For k = dpart To ti2
                                        tt = globalVars.getKValue(mobj(k), vimode, CStr(pObj1(0)))
                                        If tt > tmax Then
                                            tmax = tt
                                        End If
                                        If tt < tmin Then
                                            tmin = tt
                                        End If
                                    Next
                                Else
                                    ' The start index here is UBound of paraO instead of a stored
                                    ' offset, and column 0 of each element is scanned.
                                    Dim dpart As Integer = UBound(paraO) + fi - tfvarind, ti2 As Integer = dpart + (ti - fi)
                                    For k = dpart To ti2
                                        tt = CSng(paraO(k)(0))
                                        If tt > tmax Then
                                            tmax = tt
                                        End If
                                        If tt < tmin Then
                                            tmin = tt
                                        End If
                                    Next
                                End If
                            ElseIf TypeOf paraO Is Single()() Then
                                ' Unlike the object-array branches, jagged and para_struct data
                                ' are scanned in full below, not just the fi..ti window. Rows that
                                ' are Nothing are skipped.
                                nIndic = CType(paraO, Single()())
                                vimode = 0
                            ElseIf TypeOf paraO Is indicCal.indicCal.para_struct Then
                                Dim paraS As indicCal.indicCal.para_struct = CType(lineHp(UBound(lineHp)), indicCal.indicCal.para_struct)
                                nIndic = paraS.indic
                                vimode = paraS.indicVI
                            End If
                            If Not nIndic Is Nothing Then
                                For k = 0 To UBound(nIndic)
                                    i = k
                                    If Not nIndic(i) Is Nothing Then
                                        tt = nIndic(i)(vimode)
                                        If tt > tmax Then
                                            tmax = tt
                                        End If
                                        If tt < tmin Then
                                            tmin = tt
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Dim msgStr As String = "getIndicMaxMin: " & ex.ToString
            globalVarsNFuncs.sendLogStrToServer(msgStr, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Collects every indicator drawn inside the price chart by appending to tIndic2 and
    ''' indicType2. Because new slots are sized from tIndic2.Length, the two arrays must arrive with
    ''' equal lengths to stay aligned. nidInd records the layout slot of each pick so paraObj2 can
    ''' be filled in the same order.
    ''' </summary>
    Private Function configIndicW(ByRef kc As KChart, ByRef tIndic2 As Single()()(), ByRef tMax As Single, ByRef tMin As Single, ByRef indicType2 As Integer(), ByRef paraObj2 As Object()) As Integer
        Dim i As Integer, tlen As Integer
        Dim nidInd As Integer()
        'redim the index array of the chosen indicators
        ReDim nidInd(-1)
        Dim kcLayout As globalVars.KC_LAYOUT = globalVars.kcLayout(kc.kcInd)
        Try
            For i = 0 To UBound(kcLayout.IndicatorInd)
                ' In VB, AndAlso binds tighter than OrElse. So an sD "I" indicator qualifies only
                ' when showKbyV is off, while sDIndicBs qualifies on its own.
                If globalVars.isWithInKIndic(kcLayout.IndicatorInd(i)) OrElse globalVars.isSdindicK(kcLayout.IndicatorInd(i)) OrElse (globalVars.isSdindicI(kcLayout.IndicatorInd(i)) AndAlso Not CType(kcLayout.IndiPara(i)(1), indicObj).showKbyV OrElse kcLayout.IndicatorInd(i) = globalVars.indicInd.sDIndicBs) Then
                    tlen = tIndic2.Length
                    ReDim Preserve tIndic2(tlen), indicType2(tlen), nidInd(tlen)
                    indicType2(tlen) = CInt(kcLayout.IndicatorInd(i))
                    tIndic2(tlen) = kc.indic(indicType2(tlen))
                    nidInd(tlen) = i
                End If
            Next
            If indicType2.Length > 0 Then
                ' paraObj2 is rebuilt only when something was collected. Otherwise the caller's
                ' array is left as passed.
                ReDim paraObj2(UBound(indicType2))
                For i = 0 To UBound(indicType2)
                    paraObj2(i) = kcLayout.IndiPara(nidInd(i))
                Next
            End If
        Catch ex As Exception
            Dim msgStr As String = "DrawKVLines3_1: " & ex.ToString & "=> indic(0~2):" & kcLayout.IndicatorInd(0) & "," & kcLayout.IndicatorInd(1) & "," & kcLayout.IndicatorInd(2) & ",para.lens:" & paraObj2.Length & ",indicType2.lens:" & tIndic2.Length
            globalVarsNFuncs.sendLogStrToServer(msgStr, False, False)
        End Try
    End Function

    ''' <summary>
    ''' Bar layout used here: index 2 is high, 3 is low, 4 is close and 5 is volume. A new close
    ''' stretches the high or low when it falls outside them.
    ''' </summary>
    Private Sub updateKbarByDayclose(ByRef tIndic As Single(), dclose As Single, vol As Integer)
        If dclose > tIndic(2) Then tIndic(2) = dclose 'dclose為最大high
        If dclose < tIndic(3) Then tIndic(3) = dclose ' dclose為最低 low
        tIndic(4) = dclose
        tIndic(5) = vol
    End Sub

    ''' <summary>
    ''' Rebuilds bars where each bar holds vnum units of volume, reading the close (column 1) and
    ''' volume (column 2) of each dFVArray record. Leftover volume carries into the next bar, and a
    ''' record larger than vnum closes several flat bars. The final partial bar keeps the leftover
    ''' volume.
    ''' </summary>
    Private Sub showKByVIni(vnum As Integer, vdiff As Integer, maxlens As Integer, ByRef kc As KChart, ByRef tindic As Single()())
        Dim k As Integer, i As Integer, ki As Integer, knum As Integer
        Dim sh As Integer
        Dim dFVArray As Object()() = kc.dFVArray
        Dim pDay As Integer
        Dim vit As Integer, vi As Integer
        Dim fkday As Integer
        Try
            Dim tkbar As Single()
            pDay = kc.dTind
            vit = 1
            ' vit = 2 halves volume for non-daily data outside today mode, except in 60-up mode
            ' when this chart's timeframe is the selected one. The same test is repeated per
            ' record at 197.
            If pDay <> 1 AndAlso globalVars.typeMode <> globalVars.trendType.today Then
                'for kbar in 60 trend, no need to adjust the vol
                If (Not globalVarsNFuncs.mainForm.is60UpMode) OrElse (pDay <> globalVars.dTselectedInd) Then
                    vit = 2
                End If
            End If
            ' Initial capacity is the volume target divided into bars. For example, vdiff = 1000,
            ' vit = 2 and vnum = 100 give 5 slots.
            vi = CInt(Math.Ceiling(vdiff / vit / vnum))
            ReDim tindic(vi - 1)
            If globalVars.dTselectedInd = kc.dTind Then
                ' When this chart shows the selected timeframe, the main form's series is used
                ' instead of the chart's own.
                dFVArray = globalVarsNFuncs.mainForm.dFVArray
            End If
            ' Skips leading empty records, so the first bar is seeded from the first record that
            ' holds data.
            While dFVArray(fkday) Is Nothing
                fkday += 1
            End While
            tkbar = New Single() {0, dFVArray(fkday)(1), dFVArray(fkday)(1), dFVArray(fkday)(1), dFVArray(fkday)(1), dFVArray(fkday)(2)}
            If kc.tcbCnt > 0 Then
                vi = 0
                For k = fkday To kc.tcbCnt - 1
                    ' Integer /= 2 rounds to the nearest even number, so a volume of 5 becomes 2.
                    knum = dFVArray(k)(2) 'vol
                    If pDay <> 1 AndAlso globalVars.typeMode <> globalVars.trendType.today Then
                        If (Not globalVarsNFuncs.mainForm.is60UpMode) OrElse (pDay <> globalVars.dTselectedInd) Then
                            'for kbar in 60 trend, no need to adjust the vol
                            knum /= 2
                        End If
                    End If
                    vi += knum
                    ' vi totals all volume seen against vdiff, while ki holds the volume not yet
                    ' closed into a bar. For example, volumes of 70 then 50 with vnum = 100 close
                    ' one bar and leave ki = 20.
                    ki += knum

                    ' Passing 0 clears the bar's volume; the real volume is written when the bar
                    ' closes.
                    updateKbarByDayclose(tkbar, dFVArray(k)(1), 0)
                    'update the first day's d.close 
                    While ki >= vnum
                        tkbar(5) = vnum
                        ' Once i reaches the last slot, entries move one slot toward the front
                        ' before storing. The array grows when i passes its end.
                        If i >= UBound(tindic) Then
                            For sh = 0 To UBound(tindic) - 1
                                tindic(sh) = tindic(sh + 1)
                            Next
                        End If
                        If i > UBound(tindic) Then
                            ReDim Preserve tindic(i)
                        End If
                        tindic(i) = tkbar

                        i += 1
                        ki -= vnum
                        ' The next bar opens flat at the current record's close with zero volume.
                        tkbar = New Single() {0, dFVArray(k)(1), dFVArray(k)(1), dFVArray(k)(1), dFVArray(k)(1), 0}
                    End While
                    If vi >= vdiff Then Exit For
                Next
                tkbar(5) = ki
                ' Resizes to exactly i + 1 entries, which can also shrink the array, and stores
                ' the partial bar last.
                ReDim Preserve tindic(i)
                tindic(i) = tkbar
            End If

        Catch ex As Exception
            Dim msgStr As String = ex.ToString()
            globalVarsNFuncs.sendLogStrToServer(msgStr, False, False)
        End Try
    End Sub


End Module
