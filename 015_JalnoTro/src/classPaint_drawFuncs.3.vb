' Evaluates a strategy's buy and sell condition chains bar by bar and turns them into orders.
' Orders go through the main form in live use, or into an in-memory back-test ledger when the
' chart index is 0. handleBSobj first works out the open position and its per-contract gain, and
' keeps running high and low extremes on the paint object. It then resolves each condition's
' resolvant list into booleans, using nlCache to remember where each referenced object's results
' live. A true final resolvant places an order at the next bar's open, found by
' getNextbarOpenNTranTime, and add-on and exit rules are checked after that. doBTtrans writes the
' ledger whose counts handleBSobj reads back, calOneRsolvant fills one resolvant slot, and the two
' chk helpers grow per-bar arrays.
Imports TCPCliDLL
Imports miscDLL
Imports indicCal
Imports sDIndicDLL
Imports miscfuncsDLL
Imports fastTranDLL
Imports tranRelatedDLL
Imports fastTranDLL.fastTran_module
Imports introDLL
Imports UIComp
Imports NoteDLL

Partial Public Module classPaint_drawFuncs
    ''' <summary>
    ''' Returns 0 normally and -1 after logging any exception. paras.pObj must hold the object list
    ''' used for name lookup at 0, the bsObj at 2, object ids at 4 and their result arrays at 5,
    ''' with objArr positions matching oIDs positions. paras.cp is read and written as both subObj
    ''' and subk, so gmax, gmin, doLast and addCnt carry over between bars.
    ''' </summary>
    Public Function handleBSobj(ByRef paras As para_struct, ByRef kc As KChart, ByRef nlCache As Object) As Integer
        Dim exceptLoc As String
        Dim i, j, oId, k As Integer

        Dim oIDs() As Integer
        Dim objArr() As Object
        Dim bsConds() As String
        Dim loc123 As String

        Dim subObj As baseClassPaint
        Dim minGain, posChange, negChange As Integer
        Dim trancnt As Single
        Dim predeltaBaseLine As Single
        Dim deltaBaseLine As Single
        Dim tarBaseLine As Single
        Dim lvmax, lvmin As Single

        Dim a0 As Single
        Dim crtTran As Integer
        ' Divisor applied to the label and status-array gains before they become the per-contract
        ' figure compared with the strategy thresholds.
        Dim unitCost As Single = miscDLL.miscFuncs.pricePerMinTick(globalVars.dTselectedInd)
        Dim tickMode As String = kcLayout(kc.kcInd).tickMode

        Dim result As Integer
        Dim rslvted() As Boolean
        Dim tokens() As String
        Dim tbsObjIndxArr As Object
        Dim tbsObj As bsObj
        Dim tstr As String
        Dim fwObj() As dataObj
        Dim subk As baseClassPaint
        Dim relInd As Integer

        Try
            subk = paras.cp
            ' relInd indexes the per-bar result arrays, which start at the range's first bar; for
            ' example ind 105 with tstarti 100 reads element 5.
            relInd = paras.ind - paras.tstarti

            tbsObjIndxArr = paras.pObj 'please don't do anything on it
            oIDs = tbsObjIndxArr(4)
            objArr = tbsObjIndxArr(5)
            tbsObj = tbsObjIndxArr(2)

            ' a0, the current bar's close, is the reference price for open gain, for the pullback
            ' from gmax and for the bounce above gmin.
            a0 = getKValue(paras.dt(paras.ind), kcFld.close, paras.ct)
            Dim nowGain2AddLoss As Single
            ' Live mode reads the open position from the labels. The count is the text before "(",
            ' and a leading "0" leaves trancnt at 0. Otherwise the status array supplies a signed
            ' count where positive is long and negative is short. A back-test's position is its own
            ' fills (doBTtrans); as a close takes the oldest, the newest of the side are open.
            If kc.kcInd = 0 AndAlso kc.btTranObj IsNot Nothing Then
                Dim bt() As Object = kc.btTranObj
                ' Ledger slots 1 and 3 hold the buy and sell counts, so their difference is the
                ' net position; 5 buys and 3 sells give trancnt 2, long.
                trancnt = bt(1) - bt(3)
                Dim side As Integer = If(trancnt > 0, 0, 2)
                ' Only the last |trancnt| fills of the open side are priced. With trancnt 2 and 5
                ' buys, buy fills 3 and 4 are used; when flat, side is 2 and the range is empty.
                For i = bt(side + 1) - Math.Abs(trancnt) To bt(side + 1) - 1
                    ' Each open contract adds its gain in minimum ticks, signed so that a short
                    ' gains when a0 is below its fill; fill 100, a0 101.5 and tick 0.5 give +3.
                    nowGain2AddLoss += (a0 - bt(side)(i)(2)) * Math.Sign(trancnt) / miscDLL.miscFuncs.MinTick(kc.dTind)
                Next
            ElseIf mainForm.Timer2.Enabled Then
                tstr = mainForm.unclosedtransLabel.Text.Trim
                If tstr(0) <> "0" Then
                    trancnt = Mid(tstr, 1, InStr(tstr, "(") - 1)
                End If
                nowGain2AddLoss = CSng(mainForm.gain2Label.Text) / unitCost
            Else
                mainForm.getTranInfoBytStatusArray(a0, posChange, negChange, deltaBaseLine, tarBaseLine, minGain)
                nowGain2AddLoss = minGain / unitCost
                trancnt = posChange - negChange
            End If
            If trancnt <> 0 Then
                ' Averages the open gain per contract, so 6 over a short of 2 gives 3; this figure
                ' drives the add-on, take-profit and stop-loss tests.
                predeltaBaseLine = nowGain2AddLoss / Math.Abs(trancnt)
                lvmax = getKValue(paras.dt(paras.ind), kcFld.high, paras.ct)
                lvmin = getKValue(paras.dt(paras.ind), kcFld.low, paras.ct)
                subObj = paras.cp
                ' gmax and gmin track the extreme high and low reached while a position is open,
                ' feeding the pullback and bounce tests later.
                If lvmax > subObj.gmax Then
                    subObj.gmax = lvmax
                End If
                If lvmin < subObj.gmin Then
                    subObj.gmin = lvmin
                End If

            Else
                subObj = paras.cp
                ' When flat, the extremes are reset to sentinels so the next position's first bar
                ' overwrites both.
                subObj.gmax = -99999.0#
                subObj.gmin = 99999.0#
            End If
        Catch ex As Exception
            exceptLoc = "handleBSobj_8: " + ex.ToString
            sendLogStrToServer(exceptLoc, False, False)
            Return -1
        End Try


        Dim minTick As Single = miscDLL.miscFuncs.MinTick(kc.dTind)
        ' besti stays -1 until a next-bar open is found, and every order step below checks besti >
        ' 0 first.
        Dim besti As Single = -1
        Dim besttrans As String = ""
        bsConds = tbsObj.bsCondExp
        Dim btTranObj As Object = Nothing
        Dim isBT As Boolean
        ' Chart index 0 is treated as the back-test chart, so its orders go to its ledger instead
        ' of the main form.
        If kc.kcInd = 0 Then
            isBT = True
            btTranObj = kc.btTranObj
        End If
        ' Conditions are evaluated only on the chart whose data index matches the selected one,
        ' and only when the strategy has conditions.
        If kc.dTind = dTselectedInd Then
            If Not bsConds Is Nothing Then
                Try
                    fwObj = tbsObjIndxArr(0)
                    ' doLast is armed at the first bar of each pass unless only the last bar is
                    ' wanted, the form is paused or today mode is on, so the last-bar evaluation
                    ' below runs once per pass.
                    If paras.ind = paras.tstarti AndAlso Not subk.lastbarOnly AndAlso Not mainForm.isPaused AndAlso Not globalVars.typeMode = trendType.today Then
                        paras.cp.doLast = True
                    End If

                    ' A back-test evaluates every bar, while other charts evaluate only when
                    ' firstReset is set or on the range's last bar. Clearing doLast stops a repeat
                    ' until the next pass arms it again.
                    If isBT OrElse subk.firstReset OrElse (paras.ind = paras.tendi - 1 AndAlso subk.doLast) Then
                        relInd = paras.ind - paras.tstarti
                        subk.doLast = False

                        ' Index 0 holds the buy condition and index 1 the sell condition; the
                        ' Select below places no order for any other index.
                        For k = 0 To UBound(bsConds)
                            Try
                                If bsConds(k) <> "" Then
                                    ' One flag per resolvant, all False to start; the last flag is
                                    ' the condition's final result.
                                    rslvted = New Boolean(UBound(tbsObj.bsCondRslvt(k))) {}
                                    For i = 0 To tbsObj.bsCondRslvt(k).Length - 1
                                        Dim equation As String
                                        equation = tbsObj.bsCondRslvt(k)(i).equation.Trim
                                        loc123 = LCase(equation)
                                        ' Combined entries look like "rslvt0 and rslvt2". "and" is
                                        ' checked first, so an entry holding both words is split
                                        ' on "and".
                                        Dim hasAnd As Boolean = loc123.StartsWith("rslvt") AndAlso InStr(loc123, "and") <> 0
                                        Dim hasOr As Boolean = loc123.StartsWith("rslvt") AndAlso InStr(loc123, "or") <> 0
                                        If hasAnd OrElse hasOr Then
                                            If hasAnd Then
                                                tokens = Split(loc123, "and")
                                            Else
                                                tokens = Split(loc123, "or")
                                            End If
                                            ' Mid from position 6 skips "rslvt" and leaves the
                                            ' index. Referenced flags must come earlier in the
                                            ' list, because later ones are still False.
                                            result = Mid(tokens(0).Trim, 6)
                                            j = Mid(tokens(1).Trim, 6)
                                            If hasAnd Then
                                                rslvted(i) = rslvted(result) AndAlso rslvted(j)
                                            Else
                                                rslvted(i) = rslvted(result) OrElse rslvted(j)
                                            End If

                                        Else
                                            If InStr(loc123, "rslvt") <> 0 Then 'This code is designed to support condition exp as "not rsvtx"
                                                If InStr(loc123, "not") <> 0 Then
                                                    ' Position 10 skips the nine characters of "not
                                                    ' rslvt", so "not rslvt3" reads flag 3 and inverts
                                                    ' it.
                                                    result = Mid(equation, 10)
                                                    rslvted(i) = rslvted(result)
                                                    rslvted(i) = Not rslvted(i)
                                                Else
                                                    result = Mid(equation, 6)
                                                    rslvted(i) = rslvted(result)
                                                End If

                                            Else
                                                If InStr(loc123, "not") <> 0 Then
                                                    ' Drops a leading "not " so the name can be looked
                                                    ' up; the inversion is applied after the bar's value
                                                    ' is read.
                                                    equation = Mid(equation, 5)
                                                End If
                                                oId = getObjIdFromUnknowStr(tbsObjIndxArr(0), equation)

                                                result = oId
                                                ' nlCache maps an object id to {position in objArr,
                                                ' ct array, data array}. On a miss, the position is
                                                ' searched and doGetCtNdataArray prepares the arrays
                                                ' once, and later bars reuse the cached position.
                                                If nlCache(result) Is Nothing Then ' this value should be set to nothing using setObjSlot2nullStatus when try to redime the rslvt array
                                                    Dim ctArray As String = Nothing
                                                    Dim nlArr() As Object = Nothing
                                                    If oIDs Is Nothing Then
                                                        ' Missing ids, empty arrays and objects without a
                                                        ' result array skip this resolvant, leaving its flag
                                                        ' False.
                                                        Continue For
                                                    End If
                                                    j = 0
                                                    ' Linear search for the id's position in oIDs, which
                                                    ' also indexes objArr.
                                                    While j <= UBound(oIDs)
                                                        If oIDs(j) = result Then
                                                            Exit While
                                                        End If
                                                        j = j + 1
                                                    End While
                                                    If objArr.Length = 0 OrElse objArr(j) Is Nothing Then
                                                        Continue For
                                                    End If

                                                    Dim objArray2 As Object = objArr(j)
                                                    If objArray2 Is Nothing OrElse objArray2.Length = 0 OrElse objArray2(UBound(objArray2)) Is Nothing Then
                                                        Continue For
                                                    End If
                                                    doGetCtNdataArray(objArray2, tbsObjIndxArr, ctArray, nlArr, result, objArr, oIDs)

                                                    nlCache(result) = {j, ctArray, nlArr}
                                                Else
                                                    j = nlCache(result)(0)
                                                End If

                                                ' The object's last element is its Boolean per-bar
                                                ' result array; a bar beyond its length counts as
                                                ' False.
                                                Dim tobj = objArr(j)
                                                If Not tobj Is Nothing AndAlso tobj.Length > 0 AndAlso tobj(UBound(tobj)) IsNot Nothing Then
                                                    Dim rsltArr() As Boolean = tobj(UBound(tobj))
                                                    rslvted(i) = If(relInd <= UBound(rsltArr), rsltArr(relInd), False)
                                                    If InStr(loc123, "not") <> 0 Then
                                                        rslvted(i) = Not rslvted(i)
                                                    End If
                                                End If
                                            End If
                                        End If

                                    Next
                                ElseIf Not rslvted Is Nothing Then
                                    ' For an empty condition, the previous condition's array is
                                    ' still held, so its final flag is cleared to keep this slot
                                    ' from trading on it.
                                    rslvted(UBound(rslvted)) = False
                                End If
                            Catch ex As Exception
                                exceptLoc = "handleBSobj_9: " + ex.ToString
                                sendLogStrToServer(exceptLoc, False, False)
                                Return -1
                            End Try

                            Try
                                If Not rslvted Is Nothing AndAlso rslvted(UBound(rslvted)) Then
                                    ' The order is priced at the next bar's open. On the range's
                                    ' last bar with no later bar, besti stays -1 and nothing is
                                    ' sent.
                                    getNextbarOpenNTranTime(kc, paras, besti, besttrans)
                                    If besti > 0 Then
                                        crtTran = tbsObj.bsCtrNum(k)
                                        Select Case k
                                            Case 0
                                                ' With reversal enabled, a buy while short also
                                                ' covers the short: short 2 with bsCtrNum 1 buys 3.
                                                ' trancnt is then zeroed, so the exit rules below
                                                ' see no position.
                                                If trancnt < 0 AndAlso tbsObj.bsRevere(0) Then
                                                    crtTran = crtTran - trancnt
                                                    trancnt = 0
                                                End If
                                                If Not isBT Then
                                                    ' Live orders are priced one tick past the open,
                                                    ' below it for buys and above it for sells, so open
                                                    ' 100 with tick 0.5 gives 99.5; back-test fills use
                                                    ' the open itself.
                                                    mainForm.doTranClickWSnd(True, 17, besttrans, besti - minTick, -1, crtTran)
                                                Else
                                                    doBTtrans(btTranObj, True, besttrans, besti, buyMode.sDToBuy, crtTran)
                                                End If
                                            Case 1
                                                If trancnt > 0 AndAlso tbsObj.bsRevere(1) Then
                                                    crtTran = crtTran + trancnt
                                                    trancnt = 0
                                                End If
                                                If Not isBT Then
                                                    mainForm.doTranClickWSnd(False, 18, besttrans, besti + minTick, -1, crtTran)
                                                Else
                                                    doBTtrans(btTranObj, False, besttrans, besti, 18, crtTran)
                                                End If
                                        End Select

                                    End If
                                End If
                            Catch ex As Exception
                                exceptLoc = "handleBSobj_10: " + ex.ToString
                                sendLogStrToServer(exceptLoc, False, False)
                                Return -1
                            End Try

                        Next
                        'summary rslts
                        With tbsObj
                            ' addCnt holds how many add-ons remain for each side. Each add-on
                            ' decrements it, so that side's add-on rules stop once it reaches 0.
                            Dim havePos As Boolean = subk.addCnt(0) > 0
                            Dim hasBsAddc1 As Boolean = .bsAddCond1(0)
                            Dim hasBsAddc2 As Boolean = .bsAddCond2(0)
                            Dim haveNeg As Boolean = subk.addCnt(1) > 0
                            Dim hasNcAddc1 As Boolean = .bsAddCond1(1)
                            Dim hasNcAddc2 As Boolean = .bsAddCond2(1)

                            Try
                                ' When no entry fired this bar, the next-bar price is fetched here
                                ' so the add-on and exit rules can still act.
                                If besti <= 0 Then
                                    getNextbarOpenNTranTime(kc, paras, besti, besttrans)
                                End If


                                If besti > 0 Then
                                    If (havePos AndAlso (hasBsAddc1 OrElse hasBsAddc2)) OrElse (haveNeg AndAlso (hasNcAddc1 OrElse hasNcAddc2)) Then
                                        crtTran = -1
                                        If havePos AndAlso trancnt > 0 Then
                                            ' An add-on needs either the per-contract gain to
                                            ' reach bsAddC1Num or the pullback from gmax to reach
                                            ' bsAddC2Num. The gain has been divided by a tick
                                            ' measure, while gmax - a0 is a raw price difference,
                                            ' so the two thresholds are in different units.
                                            If (hasBsAddc1 AndAlso predeltaBaseLine >= .bsAddC1Num(0)) OrElse (hasBsAddc2 AndAlso (subk.gmax - a0 >= .bsAddC2Num(0))) Then
                                                crtTran = .bsAddCtrNum(0)
                                                If Not isBT Then
                                                    mainForm.doTranClickWSnd(True, 17, besttrans, besti - minTick, -1, crtTran)
                                                Else
                                                    doBTtrans(btTranObj, True, besttrans, besti, buyMode.sDToBuy, crtTran)
                                                End If
                                                subk.addCnt(0) -= 1
                                            End If
                                        ElseIf haveNeg AndAlso trancnt < 0 Then
                                            ' Short mirror of the long rule: the bounce a0 - gmin
                                            ' is compared instead of the pullback.
                                            If (hasNcAddc1 AndAlso predeltaBaseLine >= .bsAddC1Num(1)) OrElse (hasNcAddc2 AndAlso (a0 - subk.gmin >= .bsAddC2Num(1))) Then
                                                crtTran = .bsAddCtrNum(1)

                                                If Not isBT Then
                                                    mainForm.doTranClickWSnd(False, 18, besttrans, besti + minTick, -1, crtTran)
                                                Else
                                                    doBTtrans(btTranObj, False, besttrans, besti, 18, crtTran)
                                                End If
                                                subk.addCnt(1) -= 1
                                            End If
                                        End If

                                    End If

                                    ' Exits close the whole position of trancnt contracts. AndAlso
                                    ' binds tighter than OrElse, so take-profit is (cond1 and
                                    ' gain) or (cond2 and pullback). The stop-loss branch runs
                                    ' only when neither holds, and fires when the per-contract
                                    ' loss reaches bsEvenC3Num.
                                    If trancnt > 0 Then
                                        If .bsEvenCond1(0) AndAlso predeltaBaseLine >= .bsEvenC1Num(0) OrElse (.bsEvenCond2(0) AndAlso (subk.gmax - a0 >= .bsEvenC2Num(0))) Then
                                            If Not isBT Then
                                                mainForm.doTranClickWSnd(False, 20, besttrans, besti + minTick, -1, trancnt)
                                            Else
                                                doBTtrans(btTranObj, False, besttrans, besti, 20, trancnt)
                                            End If
                                        ElseIf .bsEvenCond3(0) AndAlso -predeltaBaseLine >= .bsEvenC3Num(0) Then 'stop loss
                                            If Not isBT Then
                                                mainForm.doTranClickWSnd(False, 22, besttrans, besti + minTick, -1, trancnt)
                                            Else
                                                doBTtrans(btTranObj, False, besttrans, besti, 22, trancnt)
                                            End If
                                        End If
                                    ElseIf trancnt < 0 Then
                                        ' Short exits buy back -trancnt contracts under the same
                                        ' rules, with the bounce above gmin as the second
                                        ' take-profit test.
                                        If .bsEvenCond1(1) AndAlso predeltaBaseLine >= .bsEvenC1Num(1) OrElse (.bsEvenCond2(1) AndAlso (a0 - subk.gmin >= .bsEvenC2Num(1))) Then
                                            If Not isBT Then
                                                mainForm.doTranClickWSnd(True, 19, besttrans, besti - minTick, -1, -trancnt)
                                            Else
                                                doBTtrans(btTranObj, True, besttrans, besti, buyMode.sDStopGain, -trancnt)
                                            End If
                                        ElseIf .bsEvenCond3(1) AndAlso -predeltaBaseLine >= .bsEvenC3Num(1) Then
                                            If Not isBT Then
                                                mainForm.doTranClickWSnd(True, 21, besttrans, besti - minTick, -1, -trancnt)
                                            Else
                                                doBTtrans(btTranObj, True, besttrans, besti, buyMode.sDStopLoss, -trancnt)
                                            End If
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                                exceptLoc = "handleBSobj_20: " + ex.ToString
                                sendLogStrToServer(exceptLoc, False, False)
                                Return -1
                            End Try
                        End With
                    End If
                Catch ex As Exception
                    exceptLoc = "handleBSobj_30: " + ex.ToString
                    sendLogStrToServer(exceptLoc, False, False)
                    Return -1
                End Try

            End If
        End If

        Return 0
    End Function
    ''' <summary>
    ''' Appends numCPT identical fills {time, 0 for buy or 1 for sell, price, mode} to the side list
    ''' (slot 0 for buys, 2 for sells) and to the combined list in slot 4. It then advances the side
    ''' count (slot 1 or 3) and the combined count (slot 5). Keeping one entry per contract lets
    ''' handleBSobj price each open contract by index.
    ''' </summary>
    Private Sub doBTtrans(ByRef btTranObj As Object, ByVal isBuy As Boolean, ByRef trantime As String, ByVal nbopen As Single, ByVal bM As globalVars.buyMode, ByVal numCPT As Integer)
        Dim arrsi As Integer
        Dim arrbi As Integer
        Dim tlen As Integer
        Dim i As Integer
        Dim tArr As Object
        Dim isBuyInt As Integer

        Dim lenIndx As Integer
        If isBuy Then
            lenIndx = 1
        Else
            lenIndx = 3
            isBuyInt = 1
        End If

        arrsi = lenIndx - 1
        arrbi = btTranObj(lenIndx)
        tlen = btTranObj(5)
        ' A list grows by 512 slots when the new entries would pass its end, and ReDim Preserve
        ' keeps earlier fills. With 5 buys, buying 3 more fills slots 5 to 7 and sets the count to
        ' 8.
        If arrbi + numCPT - 1 > UBound(btTranObj(arrsi)) Then
            ReDim Preserve btTranObj(arrsi)(UBound(btTranObj(arrsi)) + 512)
        End If
        If tlen + numCPT - 1 > UBound(btTranObj(4)) Then
            ReDim Preserve btTranObj(4)(UBound(btTranObj(4)) + 512)
        End If
        tArr = {trantime, isBuyInt, nbopen, bM}
        For i = 0 To numCPT - 1
            ' All entries written by one call share the same tArr instance.
            btTranObj(arrsi)(arrbi + i) = tArr
            btTranObj(4)(tlen + i) = tArr
        Next

        btTranObj(lenIndx) += numCPT
        btTranObj(5) += numCPT
    End Sub

    ''' <summary>
    ''' Sets nbopen to the next bar's open and trantime to that bar's date without slashes, plus "@"
    ''' and a suffix. When no next bar exists within tendi, or up to tFVArealInd for the back-test
    ''' chart, both outputs keep the values the caller passed.
    ''' </summary>
    Private Sub getNextbarOpenNTranTime(ByRef kc As KChart, ByRef paras As para_struct, ByRef nbopen As Single, ByRef trantime As String)
        Dim nextInd As Integer

        nextInd = paras.ind + 1
        If (nextInd <= paras.tendi) OrElse (kc.kcInd = 0 AndAlso nextInd <= kc.tFVArealInd) Then
            nbopen = getKValue(paras.dt(nextInd), kcFld.open, paras.ct)
            trantime = KChart_funcs.getDateStrByInd(kc, nextInd, paras.ct).Replace("/", "") + "@"
            ' The suffix is the current bar's first field as four digits when ct is numeric and
            ' the next bar's first field is not smaller; otherwise a fixed suffix is used.
            If IsNumeric(paras.ct) AndAlso paras.dt(nextInd)(0) >= paras.dt(paras.ind)(0) Then
                trantime = trantime + Format(paras.dt(paras.ind)(0), "0000")
            Else
                trantime = trantime + "084500"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills rslvts(i)(j) for resolvant j of rts. Function and indicator resolvants go to
    ''' calRslvant, a ksrc resolvant stores the matching source object with its key, and others run
    ''' doEquation. Returns -1 when pObj(3) is empty, otherwise calRslvant's result or 0; exceptions
    ''' are logged and not rethrown.
    ''' </summary>
    Private Function calOneRsolvant(ByVal i As Integer, ByVal j As Integer, ByVal rts() As resolvant_C, ByRef paras As para_struct, ByRef rslvts() As Object, ByRef kc As KChart) As Integer
        'rslvts(i,j) as an array length is bigger than t
        Dim rtsk As resolvant_C 'Fixed rslvts() array size mismatched issue in the middle of the calculation.
        Dim equS As String
        Dim tObjIndxArr() As Object
        Dim exceptLoc As String

        calOneRsolvant = 0
        rtsk = rts(j)
        equS = rtsk.equation
        Try
            tObjIndxArr = paras.pObj
            Dim tObjs() As Object = tObjIndxArr(3)

            If tObjs.Length = 0 Then
                Return -1
            End If
            If Not rtsk.func Is Nothing Then
                calOneRsolvant = calRslvant(i, j, rslvantType.func, rtsk.func, rslvts, paras)
            ElseIf Not rtsk.indic Is Nothing Then
                calOneRsolvant = calRslvant(i, j, rslvantType.indic, rtsk.indic, rslvts, paras)
            Else
                Dim tm As Integer
                If rtsk.ksrc IsNot Nothing Then
                    For tm = 0 To UBound(tObjs)
                        ' A source matches when its (0)(0) element equals ksrc(0), and the first
                        ' match wins.
                        If tObjs(tm) IsNot Nothing AndAlso tObjs(tm)(0)(0) = rtsk.ksrc(0) Then
                            rslvts(i)(j) = {tObjs(tm), rtsk.ksrc}
                            Exit For
                        End If
                    Next
                    ' The loop counter ends at Length only when no source matched, which is
                    ' reported and leaves the slot unchanged.
                    If tm = tObjs.Length Then
                        showMsgBox("can't find source data", MsgBoxStyle.OkOnly, Nothing)
                        Return calOneRsolvant
                    End If
                Else
                    ' An equS of 3 clears the slot without computing anything.
                    If rtsk.equS = 3 Then
                        rslvts(i)(j) = Nothing
                    Else
                        ' For a jagged Single slot, the row for the current relative bar is
                        ' created and seeded with -99999 so doEquation has an entry to fill; ind
                        ' 12 with tstarti 10 grows a shorter array to index 2.
                        If TypeOf rslvts(i)(j) Is Single()() Then
                            Dim tarr As Single()() = rslvts(i)(j)
                            If paras.ind - paras.tstarti > UBound(tarr) Then
                                ReDim Preserve tarr(paras.ind - paras.tstarti)
                            End If
                            If tarr(paras.ind - paras.tstarti) Is Nothing Then tarr(paras.ind - paras.tstarti) = {-99999.0!}
                            rslvts(i)(j) = tarr
                        End If
                        doEquation(rts, rslvts, i, j, paras, kc)
                    End If
                End If
            End If

        Catch ex As Exception
            exceptLoc = ex.ToString
            sendLogStrToServer(exceptLoc, False, False)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first position of id in oIDs, or -1 when it is absent; that position also
    ''' indexes objArr.
    ''' </summary>
    Private Function objId2Rslvt(ByVal id As Integer, ByRef oIDs() As Integer) As Integer
        Dim i As Integer
        For i = 0 To UBound(oIDs)
            If oIDs(i) = id Then
                Return i
            End If
        Next

        Return -1
    End Function
    ''' <summary>
    ''' Returns a Boolean array with at least tind+1 elements, new and all False when tobj2 is
    ''' Nothing. ReDim Preserve makes a new array, so tobj2 keeps the old one and the caller must
    ''' store the returned array.
    ''' </summary>
    Private Function chkBAObject(ByRef tobj2 As Object, ByVal tind As Integer) As Boolean()
        Dim bestr() As Boolean

        If tobj2 Is Nothing Then
            ReDim bestr(tind)
        Else
            bestr = tobj2
            If tind > UBound(bestr) Then
                ReDim Preserve bestr(tind)
            End If
        End If
        Return bestr
    End Function
    ''' <summary>
    ''' Same growth rule for a jagged Single array; added rows are Nothing until they are filled.
    ''' </summary>
    Private Function chkSAObject(ByRef tobj2 As Object, ByVal tind As Integer) As Single()()
        Dim bestr()() As Single

        If tobj2 Is Nothing Then
            ReDim bestr(tind)
        Else
            bestr = tobj2
            If tind > UBound(bestr) Then
                ReDim Preserve bestr(tind)
            End If
        End If
        Return bestr
    End Function

End Module
