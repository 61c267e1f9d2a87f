' Computes derived series for chart objects and draws the KD segment for one bar. calRslvant
' prepares a para_struct for one resolvant slot, then aligns its bar window to the source data.
' The slot is either built on first use from whatever the source slot holds or refreshed from the
' stored struct. It then runs the indicator or function named in ifstr(0) and stores the struct
' back into the slot, so results travel through rslvts rather than the return value. A per-source
' cache in paras.pObj(7) keeps code text and data so doGetCtNdataArray runs once per source id.
' calSHFT, getCtFromStr and getModeFromStr serve that path, while DrawKD recomputes KD and joins
' the previous bar's values to the current ones.
Partial Public Module classPaint_drawFuncs

    ''' <summary>
    ''' Works in two guarded phases. If setting up tpara fails, calRslvant1 is logged and the
    ''' function exits with nothing stored. In the compute phase each indicator or function call has
    ''' its own handler, so a failed calculation still leaves the aligned tpara stored in
    ''' trs(rslvtInd). Apart from the -1 branch the function ends without Return and so yields 0;
    ''' callers read the result from the slot.
    ''' </summary>
    Private Function calRslvant(ByVal objInd As Integer, _
                                      ByVal rslvtInd As Integer, _
                                      ByVal indicOrfunc As Integer, _
                                      ByRef ifstr() As String, _
                                      ByRef rslvts() As Object, _
                                      ByRef paras As indicCal.indicCal.para_struct) As Single
        ' trs is this object's own slot array: slot ts holds the source the expression names, and
        ' slot rslvtInd holds the computed struct kept across calls.
        Dim trs As Object() = rslvts(objInd)
        Dim ts As Integer
        Dim tmode As Integer = 0

        Dim tpara As indicCal.indicCal.para_struct = Nothing
        Dim i As Integer
        Dim j As Integer
        Dim tdataObj As sDIndicDLL.dataObj
        Dim tdataObjs() As Object

        Dim tdt() As Object
        Dim originalDtIndexes As Object = Nothing
        Dim tParaAry As Object = Nothing
        Dim tobj As Object = Nothing
        Dim originalObjIndexes As Integer()

        Try
            ' pObj(4) maps an object index to a source id used as the cache key, and pObj(7) is
            ' the cache itself; it is written back to the caller's paras at the end of the compute
            ' phase.
            originalObjIndexes = paras.pObj(4)
            originalDtIndexes = paras.pObj(7)
            If originalDtIndexes Is Nothing Then
                tParaAry = paras.pObj(0)
                ' Creates the cache on first use with slots 0 up to the id of the last struct in
                ' pObj(0), so any source id up to that value can serve as a key.
                ReDim originalDtIndexes(tParaAry(UBound(tParaAry)).id)
            End If
            ' The source index is the number after "rslvt" in ifstr(1); "rslvt3" gives 3.
            ' Non-numeric text throws, is logged as calRslvant1, and nothing is stored for this
            ' resolvant.
            ts = CInt(Mid(ifstr(1), InStr(ifstr(1), "rslvt") + 5))
            ' A ts outside the bounds of trs throws here and is logged as calRslvant1.
            tobj = trs(ts)
            ' An empty result slot means first use: tpara is built according to the kind of value
            ' found in the source slot.
            If trs(rslvtInd) Is Nothing Then 'init
                ' An Integer is an index into trs, and the struct stored at that index is taken as
                ' the base.
                If TypeOf tobj Is Integer Then 'original data id should be objInd
                    i = tobj
                    tpara = trs(i)
                ElseIf TypeOf tobj Is indicCal.indicCal.para_struct Then
                    ' An existing struct is reused. If its data object's resolvant_tree entry has
                    ' no ksrc, its own indic output becomes the source for later steps; otherwise
                    ' the source is cleared and indicSrcVI set to -1, so calSHFT falls back to raw
                    ' prices.
                    tpara = tobj
                    tdataObjs = DirectCast(tpara.pObj, Object())(0)
                    tdataObj = tdataObjs(ts)

                    If tdataObj.resolvant_tree(ts).ksrc Is Nothing Then
                        tpara.indicSrc = tpara.indic
                        tpara.indicSrcVI = tpara.indicVI
                    Else
                        tpara.indicSrc = Nothing
                        tpara.indicSrcVI = -1
                    End If
                ElseIf TypeOf tobj Is Single()() Then 'it is a indicDtAry,objInd should be original data object id
                    ' A jagged Single array becomes the source directly, read at column 0, with
                    ' every other setting taken from the caller's paras.
                    tpara = paras
                    tpara.indicSrc = tobj
                    tpara.indicSrcVI = 0
                ElseIf TypeOf tobj Is Object() Then
                    ' A pair: element 0 holds data at index 1 and an area index at index 2, and
                    ' element 1 holds text for ct, price field and bar offset. These replace the
                    ' caller's data settings.
                    Dim tparaObj As Object() = tobj(0)
                    Dim tifstr As String() = tobj(1)

                    tdt = tparaObj(1)
                    getCtFromStr(tifstr(0))
                    tmode = getModeFromStr(LCase(tifstr(1)))
                    j = tifstr(2)
                    tpara = paras
                    If DirectCast(tpara.dt, Object()).Length > 0 Then ReDim tpara.dt(-1) 'should not remove data. this is the main data code
                    tpara.dt = tdt
                    tpara.ct = tifstr(0)
                    tpara.ofst = j
                    tpara.tFVArealInd = tparaObj(2)
                    tpara.mode = tmode
                End If
                ' The output array gets one entry per visible bar, indices 0 to numkbars - 1.
                ReDim tpara.indic(tpara.numkbars - 1)
            Else 'resolvant exists
                ' On later calls the stored struct is refreshed. The source array is replaced if
                ' its length changed, and in today mode the data is swapped for a longer array
                ' from the source pair. numkbars then follows the caller, growing indic while
                ' keeping existing entries.
                tpara = trs(rslvtInd)
                If TypeOf tobj Is Single()() Then
                    If tobj.length <> tpara.indicSrc.Length Then
                        ReDim tpara.indicSrc(-1)
                        tpara.indicSrc = DirectCast(tobj, Single()())
                    End If
                End If
                If globalVars.typeMode = globalVars.trendType.today Then
                    ts = CInt(Mid(ifstr(1), InStr(ifstr(1), "rslvt") + 5)) '原始寬表ID
                    Dim trslvtsLn As Integer = DirectCast(tpara.dt, Object()).Length
                    Dim trslvts As Object = trs(ts)
                    If TypeOf trslvts Is Object() Then
                        If trslvts.length = 2 Then 'there must be two objects, one is the original data object, the other has only one array, that is the data content
                            Dim tdt2 As Object() = trslvts(0)(1)
                            If tdt2.Length > trslvtsLn Then
                                tpara.dt = tdt2
                            End If
                        End If
                    End If
                End If
                tpara.numkbars = paras.numkbars
                If tpara.indic Is Nothing OrElse tpara.indic.Length < tpara.numkbars Then
                    ReDim Preserve tpara.indic(tpara.numkbars - 1)
                End If
            End If
        Catch ex As Exception
            sendLogStrToServer("calRslvant1: " & ex.ToString, False, False)
            Exit Function
        End Try


        Dim dt As Object() = Nothing
        Dim tcodestr As String = ""
        Try
            ' The caller's area index, pointer and window start are saved first, because tpara's
            ' window is placed relative to them below.
            Dim checkDtInd As Integer = paras.tFVArealInd
            Dim originalPtr As Integer = paras.ind
            Dim originaltstarti As Integer = paras.tstarti
            Dim dtOutsideIncludeEndi As Integer = originaltstarti + paras.numkbars - 1
            '需要記得更新dtInd，否則會有bug
            If originalDtIndexes(originalObjIndexes(objInd)) Is Nothing Then
                'dtIndex There needs to be a unique structure to contain and retrieve originalDtIndex. 
                'Only unique dtID of a series of data can correctly get the originalDtID that are consistancy.
                'If used the objID like the rslvts index, there might be different dtIDs that collides, be assigned to a objID, and the results would be incorrect.

                doGetCtNdataArray(rslvts(objInd),
                                paras.pObj,
                                tcodestr, dt, paras.pObj(4)(objInd), rslvts,
                                paras.pObj(4))
                ' The entry {objInd, code text, data} is stored under the source id, so later
                ' calls sharing that source read it instead of calling doGetCtNdataArray again.
                originalDtIndexes(originalObjIndexes(objInd)) = New Object() {objInd, tcodestr, dt}
            Else
                tParaAry = originalDtIndexes(originalObjIndexes(objInd))
                tcodestr = tParaAry(1)
                dt = tParaAry(2)
            End If

            ' The window end is set as far before this source's area index dt(3) as the caller's
            ' window end sits before the caller's area index. Example: caller tFVArealInd 120,
            ' tstarti 50 and numkbars 60 give end 109 and gap 11; with dt(3) = 200, tendi becomes
            ' 189 and tstarti 130.
            tpara.tFVArealInd = dt(3) 'the first area (-2 / +0 )
            Dim jj As Integer = checkDtInd - dtOutsideIncludeEndi
            tpara.tendi = tpara.tFVArealInd - jj

            tpara.tstarti = tpara.tendi - tpara.numkbars + 1
            ' Near the start of the data the window is cut at bar 0, so it can hold fewer than
            ' numkbars bars.
            If tpara.tstarti < 0 Then
                tpara.tstarti = 0
            End If
            ' The pointer keeps its offset inside the window and adds the bar offset ofst. With
            ' caller ind 70 in the example above and ofst 0, ind is 130 + 20 + 0 = 150.
            tpara.ind = tpara.tstarti + (originalPtr - originaltstarti) + tpara.ofst
            '在這定義tpara.ind 
            If tpara.tstarti < 0 Then '2017/05/25 順序寫，沒有寫好，現在修改後在此需要判斷
                trs(rslvtInd) = tpara
                Return -1
            End If

            ' For indicators, pObj is rebuilt in the layout each calSingle routine reads, with
            ' parameters taken from ifstr(2) onward. indicVI picks which output column later
            ' readers use, and cases that do not set it keep whatever value it held.
            If indicOrfunc = 0 Then 'indicator
                Try
                    Select Case UCase(ifstr(0))
                        Case "PC"
                            tpara.pObj = New Object() {ifstr(2), ifstr(3), Nothing, Nothing, Nothing, Nothing}
                            indicCal.indicCal.calSinglePC(tpara, tpara.ind)
                            If UCase(ifstr(3)) = "LPC" Then
                                tpara.indicVI = 1
                            End If
                        Case "KDJ"
                            tpara.pObj = New Object() {ifstr(2), ifstr(3), ifstr(4), Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, ifstr(5) & "," & ifstr(6)}
                            indicCal.indicCal.calSingleKD(tpara)
                            ' The final text picks k, d or j as columns 0, 1 or 2; any other text
                            ' leaves indicVI unchanged.
                            Select Case LCase(ifstr(7))
                                Case "k"
                                    tpara.indicVI = 0
                                Case "d"
                                    tpara.indicVI = 1
                                Case "j"
                                    tpara.indicVI = 2
                            End Select
                        Case "RSI"
                            Dim j1 As Integer = 0
                            Dim j2 As Integer = 0
                            ' ifstr(3) is optional here; MRSI and PRSI set the flags placed in
                            ' pObj slots 0 and 5.
                            If ifstr.Length > 3 Then
                                If UCase(ifstr(3)) = "MRSI" Then j1 = 1
                                If UCase(ifstr(3)) = "PRSI" Then j2 = 1
                            End If
                            tpara.pObj = New Object() {j1, ifstr(2), ifstr(2), Nothing, Nothing, j2, Nothing, Nothing, Nothing, Nothing, tpara.mode, tpara.mode}
                            Dim priceAry(1) As Single
                            Dim volumeAry(1) As Single
                            ' ii is the pointer's offset inside the window, passed to calRSI along
                            ' with the absolute pointer.
                            Dim ii As Integer = tpara.ind - tpara.tstarti
                            indicCal.indicCal.calSingleRSI(tpara.ind, tpara, priceAry, volumeAry)
                            '上面會傳過去tpara
                            indicCal.indicCal.calRSI(tpara.ind, ii, tpara, priceAry, volumeAry)
                            tpara.indicVI = 0
                        Case "BB"
                            tpara.pObj = New Object() {ifstr(2), ifstr(3), Nothing, Nothing, Nothing, tpara.mode}
                            indicCal.indicCal.calSingleBB(tpara, tpara.ind)
                            If UCase(ifstr(4)) = "LBB" Then
                                tpara.indicVI = 2
                            End If
                        Case "MACD"
                            tpara.pObj = New Object() {ifstr(2), ifstr(3), ifstr(4), Nothing, Nothing, Nothing, Nothing, Nothing, tpara.mode, tpara.mode}
                            indicCal.indicCal.calSingleMACD(tpara.ind, tpara)
                            If ifstr.Length > 5 Then
                                tpara.indicVI = 1
                            Else
                                tpara.indicVI = 0
                            End If
                        Case "SAR"
                            Dim tempi As Integer = tpara.ind - tpara.tstarti
                            ' If this bar already has a SAR result, its first value seeds the call
                            ' in place of the starting value in ifstr(3).
                            If tempi >= 0 AndAlso tpara.indic(tempi) IsNot Nothing Then
                                tpara.pObj = New Object() {ifstr(2), tpara.indic(tempi)(0)}
                            Else
                                tpara.pObj = New Object() {ifstr(2), ifstr(3)}
                            End If
                            indicCal.indicCal.calSingleSAR(tpara.ind, tpara)
                            tpara.indicVI = 1
                        Case "W%R"
                            tpara.pObj = New Object() {ifstr(2), Nothing, Nothing, Nothing, Nothing, Nothing, tpara.mode}
                            indicCal.indicCal.calSingleWR(tpara, tpara.ind)
                        Case "RSV"
                            tpara.pObj = New Object() {ifstr(2), Nothing, Nothing, Nothing, Nothing, Nothing, tpara.mode}
                            indicCal.indicCal.calSingleRSV(tpara, tpara.ind)
                    End Select
                Catch ex As Exception
                    sendLogStrToServer("calRslvant2: " & ex.ToString, False, False)
                End Try
            Else 'function
                ' Functions take at most one parameter, ifstr(2); SHFT is routed to calSHFT, which
                ' receives the full slot array.
                Try
                    Select Case UCase(ifstr(0))
                        Case "ACU"
                            indicCal.indicCal.calACU(tpara)
                        Case "SUM"
                            indicCal.indicCal.calSUM(tpara, ifstr(2))
                        Case "MAX"
                            indicCal.indicCal.calMAX(tpara, ifstr(2))
                        Case "MIN"
                            indicCal.indicCal.calMIN(tpara, ifstr(2))
                        Case "MEDIUM"
                            indicCal.indicCal.calMEDIUM(tpara, ifstr(2))
                        Case "STD"
                            indicCal.indicCal.calSTD(tpara, ifstr(2))
                        Case "SMA"
                            indicCal.indicCal.calSMA(tpara, ifstr(2))
                        Case "WMA"
                            indicCal.indicCal.calWMA(tpara, ifstr(2))
                        Case "EMA"
                            indicCal.indicCal.calEMA(tpara, ifstr(2))
                        Case "GV"
                            indicCal.indicCal.calGV(tpara, ifstr(2))
                        Case "SHFT"
                            calSHFT(rslvts, tpara, ifstr)
                    End Select
                Catch ex As Exception
                    sendLogStrToServer("calRslvant3: " & ex.ToString, False, False)
                End Try
            End If
            ' Storing tpara back makes the result visible to callers and to the next call. Writing
            ' the cache to pObj(7) keeps it when it was created in this call.
            trs(rslvtInd) = tpara
            paras.pObj(7) = originalDtIndexes
        Catch ex As Exception
            sendLogStrToServer("calRslvant4: " & ex.ToString, False, False)
        End Try

    End Function

    ''' <summary>
    ''' Writes into indic, at the pointer's bar, the value found conti bars away, with conti taken
    ''' from ifstr(2): negative values look back and positive values look ahead.
    ''' </summary>
    Private Sub calSHFT(ByRef rslvts() As Object, _
                        ByRef tparas As indicCal.indicCal.para_struct, _
                        ByRef ifstr() As String)
        Try
            Dim indicDtObjs As sDIndicDLL.dataObj() = tparas.pObj(0)
            Dim objIndexes As Integer() = tparas.pObj(4)
            Dim conti As Integer = ifstr(2)
            Dim checkInd As Integer = tparas.ind - tparas.tstarti
            Dim keyValueInd As Integer = checkInd + conti
            ' The target is clamped to the window. With checkInd 10, conti -15 gives 0, and conti
            ' 70 in a 60-bar window (tendi - tstarti = 59) gives 59.
            If keyValueInd < 0 Then keyValueInd = 0
            If keyValueInd > tparas.tendi - tparas.tstarti Then keyValueInd = tparas.tendi - tparas.tstarti
            Dim keyValue As Single
            ' Whether indicSrc is set, and which column indicSrcVI names, was decided when
            ' calRslvant built this struct.
            If tparas.indicSrc IsNot Nothing Then
                keyValue = tparas.indicSrc(keyValueInd)(tparas.indicSrcVI)
            Else
                ' With no indicator source, the raw price at the shifted bar is read for the given
                ' mode and ct.
                keyValue = globalVars.getKValue(tparas.dt(tparas.tstarti + keyValueInd), tparas.mode, tparas.ct)
            End If

            ' indic is grown, keeping earlier entries, so checkInd is a valid index before the
            ' write.
            If tparas.indic Is Nothing OrElse UBound(tparas.indic) < checkInd Then
                ReDim Preserve tparas.indic(checkInd)
            End If
            ' Each bar's entry is a one-element array, created on its first write and overwritten
            ' afterwards.
            If tparas.indic(checkInd) Is Nothing Then
                tparas.indic(checkInd) = New Single() {keyValue}
            Else
                tparas.indic(checkInd)(0) = keyValue
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Numeric text passes through unchanged and tick maps to "0". The day, week and month names
    ''' are looked up in globalVars.rname, while any other text shows a message box and returns an
    ''' empty string.
    ''' </summary>
    Function getCtFromStr(ByVal tstr As String) As String
        If IsNumeric(tstr) Then Return tstr
        Select Case tstr
            Case "tick"
                Return "0"
            Case "日", "週", "月"
                Return globalVars.rname(tstr)
            Case Else
                globalVars.showMsgBox("Unsupported type: " & tstr, MsgBoxStyle.OkOnly, Nothing)
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Maps a lower-case price field name to 0 through 4; any other text falls through and returns
    ''' the Integer default 0, the same as open.
    ''' </summary>
    Function getModeFromStr(ByVal tstr As String) As Integer
        Select Case tstr
            Case "open" : Return 0
            Case "high" : Return 1
            Case "low" : Return 2
            Case "close" : Return 3
            Case "volume" : Return 4
        End Select
    End Function

    ''' <summary>
    ''' Recomputes KD for the current bar and draws from the previous bar's three values to the
    ''' current bar's.
    ''' </summary>
    Public Sub DrawKD(ByRef kc As KChart, ByRef paras As indicCal.indicCal.para_struct)
        Try
            ' Pointer, window start, indic array and x are captured before calSingleKD runs, and
            ' the drawing uses these captured values.
            Dim originalPtr As Integer = paras.ind
            Dim originalTstarti As Integer = paras.tstarti
            Dim originalDataSets As Single()() = paras.indic
            Dim originalx As Single = paras.x
            Dim i As Integer = originalPtr - originalTstarti
            indicCal.indicCal.calSingleKD(paras)
            Dim kGap As Single = kc.KGap
            Dim preKDValues As Single()
            Dim tslope As Single
            ' tslope carries the previous bar's x, one KGap left of the current x; for the first
            ' bar in the window it is 0.
            If i - 1 >= 0 Then
                tslope = originalx - kGap
            ElseIf i >= 0 Then
                tslope = 0
            End If
            If i - 1 < 0 Then
                ' With no previous bar, each of the three lines starts from 50.
                preKDValues = New Single() {50, 50, 50}
            Else
                preKDValues = originalDataSets(i - 1)
            End If
            ' A pointer before the window start makes i negative, so this read throws and the
            ' handler logs it without drawing.
            Dim currentKDValues As Single() = originalDataSets(i)

            ' Drawing is skipped when either bar has no values yet.
            If preKDValues IsNot Nothing AndAlso preKDValues.Length > 0 AndAlso _
                currentKDValues IsNot Nothing AndAlso currentKDValues.Length > 0 Then
                drawLineByPara2(paras, {10, 11, 14}, _
                                {3, 4, 13}, _
                                preKDValues, _
                                currentKDValues, _
                                tslope, 1, 0)

            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

End Module
