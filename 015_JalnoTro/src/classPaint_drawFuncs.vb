' Draws one chart bar's worth of indicator graphics at a time, onto the Graphics held in paras.cp.
' Each Draw routine reads the bar index, window start, x position and scale from a para_struct. It
' asks a calSingle routine to fill the current row of paras.indic, recomputes the previous bar's
' row, and then draws a histogram bar and/or line segments joining the two bars through
' drawLineByPara2. DrawsDIndic instead evaluates user-defined indicator trees kept in paras.pObj
' and caches their per-strategy results back into pObj. getCtNdataArray looks up a resolved column
' and its data by object id, climbing inheritFrom parents when needed; exceptions in the public
' routines are logged with sendLogStrToServer rather than rethrown.
Imports indicCal.indicCal
Imports miscDLL.miscFuncs
Imports sDIndicDLL
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs

Partial Public Module classPaint_drawFuncs


    Dim loadLastValue As Boolean
    ''' <summary>
    ''' Draws the BBI histogram bar for bar paras.ind and the line segment back to the previous bar.
    ''' The bar height is (indic row(0) - row(1)) * pObj(6) * uph, centred on tH / 2. For example,
    ''' values 10.5 and 10.0 with pObj(6) = 2 give ry = 1.0, so a red bar of height uph is drawn
    ''' from tH/2 - uph up to the midline.
    ''' </summary>
    Public Sub DrawBBI(ByRef kc As KChart, ByRef paras As para_struct)
        Dim Kg As Single = kc.KGap, indepInd As Integer
        Dim kcType = kc.chartType
        Dim tDays, i, xi, tstarti As Integer
        Dim pObj()

        Dim indic()() As Single = Nothing
        Dim ry As Single
        Dim xf As Single
        Dim uph As Single, vT()
        Dim tH As Single

        Dim BBIi(1) As Single, BBIim1(1) As Single, preBBIx As Single



        Dim vbarW As Single = Kg * 0.8     'default
        Dim barW As Single

        Dim g As Graphics = paras.cp._g
        Dim hMD As Single
        Dim Min As Single = paras.cp._Min

        Try
            indepInd = paras.ind
            tstarti = paras.tstarti
            xf = paras.x
            tH = paras.tH
            pObj = paras.pObj
            uph = paras.uph

            indic = paras.indic
            ' indic is indexed by offset from the window start. With ind = 105 and tstarti = 100,
            ' the current row is 5 and the previous row (xi) is 4.
            tDays = indepInd - tstarti

            calSingleBBI(indepInd, paras)
            xi = tDays - 1
            ' The previous point sits one KGap to the left. At the first bar of the window (tDays
            ' = 0), it is placed at x 0 and BBIim1 keeps the zero-filled two-element array it was
            ' declared with.
            If xi >= 0 Then
                preBBIx = xf - Kg
            ElseIf tDays >= 0 Then
                preBBIx = 0
            End If

            If xi >= 0 Then
                ' The current bar is computed first and the previous bar second. BBIim1 then
                ' refers to row xi itself, because array assignment shares the reference.
                calSingleBBI(indepInd - 1, paras)
                BBIim1 = indic(xi)
            End If
            ' pObj is an untyped Object array, so slot 6 is converted implicitly to the integer
            ' amplification for the bar.
            Dim barA As Integer = pObj(6)
            ry = indic(tDays)(0) - indic(tDays)(1)
            ry = ry * barA
            Dim bar_uph As Single = ry * uph
            Dim colorIsRed As Boolean, y As Single
            If ry > 0 Then
                colorIsRed = True
                y = tH / 2 - bar_uph
            Else
                colorIsRed = False
                y = tH / 2
            End If
            ' pObj(4) colours rising bars and pObj(5) colours falling ones; Using disposes both
            ' brushes after the fill.
            Using rBrush = New SolidBrush(pObj(4)), brush = New SolidBrush(pObj(5))

                If colorIsRed Then
                    barW = vbarW
                    g.FillRectangle(rBrush, xf - vbarW / 2, y, vbarW, bar_uph)
                Else

                    barW = vbarW
                    ' In this branch bar_uph <= 0, so its negation gives a non-negative height
                    ' drawn downward from the midline. When ry = 0 the height is zero.
                    g.FillRectangle(brush, xf - vbarW / 2, y, vbarW, -bar_uph)

                End If


            End Using


            If BBIim1 IsNot Nothing AndAlso BBIim1.Length > 0 AndAlso indic(tDays) IsNot Nothing AndAlso indic(tDays).Length > 0 Then
                drawLineByPara2(paras, {7, 8}, {2, 3}, BBIim1, indic(tDays), preBBIx, 1, 0)
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as DrawBBI, but the MACD bar is anchored on the zero line tH + Min * uph instead
    ''' of the midline, and it takes its amplification and colours from pObj(7), pObj(5) and
    ''' pObj(6).
    ''' </summary>
    Public Sub DrawMACD(ByRef kc As KChart, ByRef paras As para_struct)
        Dim Kg As Single = kc.KGap, indepInd As Integer
        Dim kcType = kc.chartType
        Dim tDays, i, xi, tstarti As Integer
        Dim pObj()

        Dim indic()() As Single = Nothing
        Dim ry As Single
        Dim xf As Single
        Dim uph As Single, vT()
        Dim tH As Single

        Dim MACDim1(1) As Single, preMACDx As Single



        Dim vbarW As Single = Kg * 0.8     'default
        Dim barW As Single

        Dim g As Graphics = paras.cp._g
        Dim hMD As Single
        Dim Min As Single = paras.cp._Min

        Try
            indepInd = paras.ind
            tstarti = paras.tstarti
            xf = paras.x
            tH = paras.tH
            pObj = paras.pObj
            uph = paras.uph

            indic = paras.indic
            tDays = indepInd - tstarti

            calSingleMACD(indepInd, paras)
            xi = tDays - 1
            If xi >= 0 Then
                preMACDx = xf - Kg
            ElseIf tDays >= 0 Then
                preMACDx = 0
            End If

            If xi >= 0 Then
                calSingleMACD(indepInd - 1, paras)
                MACDim1 = indic(xi)
            End If
            Dim barA As Integer = pObj(7)
            Dim macdBase As Single = tH + Min * uph
            ry = indic(tDays)(0) - indic(tDays)(1)
            ry = ry * barA
            Dim bar_uph As Single = ry * uph
            Dim colorIsRed As Boolean, y As Single
            ' Example: tH = 200, Min = -2, uph = 10 puts the zero line at 180. Then ry = 1.5 gives
            ' y = 200 + (-2 - 1.5) * 10 = 165 with height 15, and ry = -1 gives y = 180 with
            ' height 10 drawn downward.
            If ry > 0 Then
                colorIsRed = True
                y = tH + (Min - ry) * uph
            Else
                colorIsRed = False
                y = tH + Min * uph
            End If
            Using rBrush = New SolidBrush(pObj(5)), brush = New SolidBrush(pObj(6))

                If colorIsRed Then
                    barW = vbarW
                    g.FillRectangle(rBrush, xf - vbarW / 2, y, vbarW, bar_uph)
                Else

                    barW = vbarW
                    g.FillRectangle(brush, xf - vbarW / 2, y, vbarW, -bar_uph)

                End If


            End Using


            If MACDim1 IsNot Nothing AndAlso MACDim1.Length > 0 AndAlso indic(tDays) IsNot Nothing AndAlso indic(tDays).Length > 0 Then
                drawLineByPara2(paras, {10, 11}, {3, 4}, MACDim1, indic(tDays), preMACDx, 1, 0)
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Draws one WR line segment from the previous bar to the current bar, using column 0 of indic
    ''' for the previous value.
    ''' </summary>
    Public Sub DrawWR(ByRef kc As KChart, ByRef paras As para_struct)
        Dim Kg As Single = kc.KGap
        Dim indic()() As Single = Nothing
        Dim xf As Single
        Dim indepInd As Integer, tstarti, Tdays As Integer
        Dim preDays, Ktstarti, preWRx As Integer
        Dim preWR As Single

        Try

            indepInd = paras.ind
            tstarti = paras.tstarti
            Tdays = indepInd - tstarti
            xf = paras.x
            indic = paras.indic

            calSingleWR(paras, indepInd)
            preDays = Tdays - 1
            If preDays >= 0 Then
                preWRx = xf - Kg
            ElseIf Tdays >= 0 Then
                preWRx = 0
            End If

            If preDays >= 0 Then
                calSingleWR(paras, indepInd - 1)
                preWR = indic(preDays)(0)
            Else
                ' With no previous bar in the window, the segment starts from the value 50.
                preWR = 50
            End If

            If indic(Tdays) IsNot Nothing AndAlso indic(Tdays).Length > 0 Then
                drawLineByPara2(paras, {7}, {1}, {preWR}, indic(Tdays), preWRx, 1, 0)
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub
    ''' <summary>
    ''' Draws one FI segment using only column 1 of the indic rows. At the first bar of the window,
    ''' the start value is 0.
    ''' </summary>
    Public Sub DrawFI(ByRef kc As KChart, ByRef paras As para_struct)
        Dim Kg As Single = kc.KGap
        Dim indic()() As Single = Nothing
        Dim xf As Single
        Dim indepInd As Integer, tstarti, Tdays As Integer
        Dim preDays, Ktstarti, preFIx As Integer
        Dim preFI As Single

        Try

            indepInd = paras.ind
            tstarti = paras.tstarti
            Tdays = indepInd - tstarti
            xf = paras.x
            indic = paras.indic

            calSingleFI(paras, indepInd)
            preDays = Tdays - 1
            If preDays >= 0 Then
                preFIx = xf - Kg
            ElseIf Tdays >= 0 Then
                preFIx = 0
            End If

            If preDays >= 0 Then
                calSingleFI(paras, indepInd - 1)
                preFI = indic(preDays)(1)
            Else
                preFI = 0
            End If

            If indic(Tdays) IsNot Nothing AndAlso indic(Tdays).Length > 0 Then
                ' The current row is wrapped in a one-element array, so that only column 1 is
                ' passed as the segment's end value.
                drawLineByPara2(paras, {2}, {1}, {preFI}, {indic(Tdays)(1)}, preFIx, 1, 0)
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub
    ''' <summary>
    ''' Draws the CCI segments between the previous and current rows, passing both full rows to
    ''' drawLineByPara2.
    ''' </summary>
    Public Sub DrawCCI(ByRef kc As KChart, ByRef paras As para_struct)
        Dim Kg As Single = kc.KGap
        Dim indic()() As Single = Nothing
        Dim xf As Single
        Dim indepInd As Integer, tstarti, Tdays As Integer
        Dim preDays, Ktstarti, preCCIx As Integer
        Dim preCCI() As Single

        Try

            indepInd = paras.ind
            tstarti = paras.tstarti
            Tdays = indepInd - tstarti
            xf = paras.x
            indic = paras.indic

            calSingleCCI(paras, indepInd)
            preDays = Tdays - 1
            If preDays >= 0 Then
                preCCIx = xf - Kg
            ElseIf Tdays >= 0 Then
                preCCIx = 0
            End If

            If preDays >= 0 Then
                calSingleCCI(paras, indepInd - 1)
                preCCI = indic(preDays)
            Else
                ' At the first bar of the window, the previous values are a zero-filled
                ' two-element array.
                ReDim preCCI(1)

            End If

            If indic(Tdays) IsNot Nothing AndAlso indic(Tdays).Length > 0 Then
                drawLineByPara2(paras, {3, 7}, {2, 6}, preCCI, indic(Tdays), preCCIx, 1, 0)
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub
    ''' <summary>
    ''' Draws RSI segments. Before the current row can be filled, it makes sure indic is long enough
    ''' and the row exists. The previous bar is recomputed from cleared accumulators.
    ''' </summary>
    Public Sub DrawRSI(ByRef kc As KChart, ByRef paras As para_struct)
        Dim Kg As Single = kc.KGap
        Dim indic()() As Single = Nothing
        Dim xf As Single
        Dim indepInd As Integer, tstarti As Integer
        Dim tDays, Ktstarti, i, preRSIx As Integer
        Dim preRSI() As Single
        Dim unR() As Single = New Single(1) {}, dnR() As Single = New Single(1) {}

        Try

            indepInd = paras.ind
            tstarti = paras.tstarti
            xf = paras.x
            indic = paras.indic


            tDays = indepInd - tstarti

            ' unR and dnR are filled by calSingleRSI and then consumed by calRSI, so these two
            ' calls must stay in this order.
            calSingleRSI(indepInd, paras, unR, dnR)
            If tDays >= indic.Length Then
                ' ReDim Preserve allocates a new array. Reassigning it to paras.indic is what
                ' makes the grown array visible to later calls.
                ReDim Preserve indic(tDays)
                paras.indic = indic
            End If
            If indic(tDays) Is Nothing Then
                ' Creates a two-element row for the current bar if none exists yet.
                ReDim indic(tDays)(1)
            End If
            calRSI(indepInd, tDays, paras, unR, dnR)

            i = tDays - 1
            If i >= 0 Then
                preRSIx = xf - Kg
            ElseIf tDays >= 0 Then
                preRSIx = 0
            End If
            If i < 0 Then
                ' At the first bar of the window, both previous RSI values start at 50.
                preRSI = {50, 50}
            Else
                If indic(i) IsNot Nothing AndAlso indic(i).Length > 0 Then
                    ' The previous row and both accumulators are zeroed, so the recomputation
                    ' below does not start from values left over by the current bar.
                    Array.Clear(indic(i), 0, 2)
                End If
                Array.Clear(unR, 0, 2)
                Array.Clear(dnR, 0, 2)

                calSingleRSI(indepInd - 1, paras, unR, dnR)
                calRSI(indepInd - 1, i, paras, unR, dnR)
                preRSI = indic(i)
            End If

            If preRSI IsNot Nothing AndAlso preRSI.Length > 0 AndAlso indic(tDays) IsNot Nothing AndAlso indic(tDays).Length > 0 Then
                drawLineByPara2(paras, {12, 13}, {3, 4}, preRSI, indic(tDays), preRSIx, 1, 0)
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub


    ''' <summary>
    ''' Evaluates and draws a user-defined indicator. pObj holds the data objects (slot 0), the
    ''' indicator object (1), the bs object (2), the strategy ids (4), per-strategy result arrays
    ''' (5) and, once created, cached object indices (6). A compute phase runs when isSdindicI is
    ''' true or drawAgainForSdi = 0, and a draw phase runs when isSdindicI is true or
    ''' drawAgainForSdi = 1. When showKbyV is set, a K line is drawn instead.
    ''' </summary>
    Public Sub DrawsDIndic(ByRef kc As KChart, ByRef paras As para_struct)
        Dim tstarti As Integer, indepInd As Integer, tDays As Integer, ii As Integer, ti As Integer
        Dim indic()() As Single = Nothing
        Dim xf As Single

        Dim datas_ti() As Integer



        Dim tree() As sDIndicDLL.resolvant_C

        Dim rc As Integer

        Try
            Dim Kg As Single = kc.KGap
            Dim objs() As sDIndicDLL.dataObj = CType(CType(paras.pObj, Object())(0), sDIndicDLL.dataObj())
            Dim indicO As sDIndicDLL.indicObj = CType(CType(paras.pObj, Object())(1), sDIndicDLL.indicObj)
            Dim bso As sDIndicDLL.bsObj = CType(CType(paras.pObj, Object())(2), sDIndicDLL.bsObj)
            Dim strats() As Integer = CType(CType(paras.pObj, Object())(4), Integer())
            Dim datas() = CType(CType(paras.pObj, Object())(5), Object())

            tstarti = paras.tstarti
            indepInd = paras.ind

            tDays = indepInd - tstarti

            xf = paras.x

            indic = paras.indic


            ' Slot 6 exists only after the first call. Otherwise it is created with one entry per
            ' strategy set to -1, meaning the object index has not been looked up yet.
            If UBound(CType(paras.pObj, Object())) > 5 Then
                datas_ti = CType(CType(paras.pObj, Object())(6), Integer())
            Else
                ReDim datas_ti(UBound(strats))
                For ii = 0 To UBound(datas_ti)
                    datas_ti(ii) = -1
                Next
                ' Grows pObj to seven slots, keeping earlier contents, so the cached indices
                ' persist across bars.
                ReDim Preserve paras.pObj(6)
                CType(paras.pObj, Object())(6) = datas_ti
            End If
            paras.prevVarAssignOp = ENUM_OP.NOP

            If indicO IsNot Nothing AndAlso indicO.showKbyV Then

                DrawOne1KLine2(paras, kc, Nothing)
            Else ''' draw var lines

                If isSdindicI(paras.indictype) OrElse paras.cp.drawAgainForSdi = 0 Then
                    ' With lastbarOnly set, computation runs only for the last bar (ind >= tendi -
                    ' 1). Earlier bars jump to the draw phase with rc still 0.
                    If paras.cp.lastbarOnly Then
                        If paras.ind < paras.tendi - 1 Then
                            GoTo noLatestData
                        End If
                    End If
                    ' Keeps one result slot per strategy and preserves any results already stored
                    ' there.
                    ReDim Preserve datas(UBound(strats))
                    For ii = 0 To UBound(strats)
                        paras.prevVarAssignOp = ENUM_OP.NOP
                        If datas_ti(ii) = -1 Then
                            ti = getObjIndFromId(objs, strats(ii))
                            ' An index past UBound(objs) means no object matched the id. A message
                            ' box is shown and the whole routine exits, without storing datas or
                            ' drawing.
                            If ti <= UBound(objs) Then
                                datas_ti(ii) = ti
                            Else
                                showMsgBox("找不到符合的 obj - id=" & strats(ii) & ",objSize=" & objs.Length, MsgBoxStyle.OkOnly, Nothing)
                                Exit Sub
                            End If
                        End If
                        tree = objs(datas_ti(ii)).resolvant_tree

                        ' An empty tree ends the whole routine, which also skips the remaining
                        ' strategies and the draw phase.
                        If tree.Length <= 0 Then Exit Sub

                        ' Each tree node gets its own slot in datas(ii), indexed like the tree.
                        ReDim Preserve datas(ii)(tree.Length - 1)
                        ti = 0

                        ' When the last node's slot holds a per-bar series, it is grown to reach
                        ' the current bar offset and a missing row is seeded with -99999. For
                        ' example, offset 30 with 20 existing rows grows it to 31 rows.
                        If TypeOf datas(ii)(UBound(tree)) Is Single()() Then
                            Dim k As Single()() = CType(datas(ii)(UBound(tree)), Single()())
                            If paras.ind - paras.tstarti > UBound(k) Then
                                ReDim Preserve k(paras.ind - paras.tstarti)
                            End If
                            If k(paras.ind - paras.tstarti) Is Nothing Then
                                k(paras.ind - paras.tstarti) = {-99999.0F}
                            End If
                            datas(ii)(UBound(tree)) = k
                        End If

                        While ti <= UBound(tree)


                            ' Nodes are evaluated in tree order. A nonzero rc leaves the While
                            ' and, through Exit For, the strategy loop too, so ii and ti still
                            ' point at the node that stopped.
                            rc = calOneRsolvant(ii, ti, tree, paras, datas, kc)


                            If rc Then
                                Exit For
                            End If
                            ti = ti + 1
                        End While
                    Next
                    ' Stores the updated results back so the next bar's call continues from them.
                    paras.pObj(5) = datas
                End If

noLatestData:
                If isSdindicI(paras.indictype) OrElse paras.cp.drawAgainForSdi = 1 Then
                    ' rc is nonzero only if the compute phase stopped at a node in this call.
                    If rc = 0 Then
                        drawLineByIndicObj(kc, paras)
                    Else
                        paras.cp.endOfSdData = True

                        ' The stopped node's slot is read as a para_struct, and its position and
                        ' bitmap decide where the end-of-data label goes.
                        Dim paras1 As para_struct = CType(datas(ii)(ti), para_struct)

                        Dim fcolor As Color = Color.Black
                        ' The label is black by default and switches to white when the chart
                        ' background is not bright enough.
                        If BrightEnough(kc.pbx(0)) = False Then fcolor = Color.White

                        Using bsh As SolidBrush = New SolidBrush(fcolor)
                            ' The label is drawn only for the bar at x = 2.5 * KGap, 10 pixels
                            ' right of the stopped node's x and halfway down its bitmap.
                            If paras.x = 2.5 * Kg AndAlso paras1.cp IsNot Nothing Then
                                paras1.cp._g.DrawString("自訂指標回朔終點", srFont, bsh, paras1.x + 10, paras1.cp._bmp.Height / 2)
                            End If
                        End Using

                    End If
                End If


            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub
    ''' <summary>
    ''' Finds the column name (ct) and data array (da) for object id, both returned ByRef. oIDs
    ''' lists object ids in the same order as the rslvts entries. Within an entry, the first
    ''' two-element Object array holds the data at (0), and its (1)(0) holds the column name. If the
    ''' object's own entry gives no name, its inheritFrom parents are searched in order, recursing
    ''' when a parent has no such pair.
    ''' </summary>
    Public Sub getCtNdataArray(ByRef pobj() As sDIndicDLL.dataObj, ByRef ct As String, ByRef da() As Object, id As Integer, ByRef rslvts() As Object, ByRef oIDs() As Integer)
        Try


            Dim ii As Integer, inheritFrom() As Integer, jj As Integer, indx As Integer

            For ii = 0 To UBound(pobj)
                If pobj(ii).ID = id Then
                    Exit For
                End If
            Next
            ' When no object matched, the loop leaves ii equal to pobj.Length.
            If ii = pobj.Length Then
                showMsgBox("getCtNdataArray: should find objid=" & id, MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If

            For indx = 0 To UBound(oIDs)
                If oIDs(indx) = pobj(ii).ID Then
                    Exit For
                End If

            Next


            Dim dataK() As Object, L As Integer

            ' indx < oIDs.Length means the id was found in oIDs. The bound check on rslvts guards
            ' against the two arrays differing in length.
            If indx < oIDs.Length AndAlso indx <= UBound(rslvts) AndAlso rslvts(indx) IsNot Nothing Then
                dataK = CType(rslvts(indx), Object())
                For indx = 0 To UBound(dataK)
                    If TypeOf dataK(indx) Is Object() AndAlso dataK(indx).length = 2 Then

                        Exit For
                    End If
                Next
                If indx < dataK.Length Then
                    ct = dataK(indx)(1)(0)
                    da = dataK(indx)(0)
                End If
            End If


            ' A non-empty ct ends the search here, including one the caller passed in.
            If ct IsNot Nothing AndAlso ct <> "" Then
                Exit Sub
            End If

            If pobj(ii).inheritFrom Is Nothing OrElse pobj(ii).inheritFrom.Length = 0 Then
                showMsgBox("getCtNdataArray: no inheritance for objid=" & id, MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            inheritFrom = pobj(ii).inheritFrom

#Disable Warning BC42016
            ''''''''''''''get data column
            For ii = 0 To UBound(inheritFrom)
                ' inheritFrom holds positions in pobj, not object ids, so the parent's ID is read
                ' through pobj(jj).
                jj = inheritFrom(ii)


                For indx = 0 To UBound(oIDs)
                    If oIDs(indx) = pobj(jj).ID Then
                        Exit For
                    End If

                Next

                If indx <> oIDs.Length AndAlso indx <= UBound(rslvts) Then

                    dataK = CType(rslvts(indx), Object())
                    If dataK IsNot Nothing Then

                        For indx = 0 To UBound(dataK)
                            If TypeOf dataK(indx) Is Object() AndAlso dataK(indx).length = 2 Then

                                Exit For
                            End If
                        Next
                        ' This parent has no data pair, so the search recurses on the parent's own
                        ' ancestors. A ct found there ends the search; otherwise the next parent
                        ' is tried.
                        If indx = dataK.Length Then
                            getCtNdataArray(pobj, ct, da, pobj(jj).ID, rslvts, oIDs)
                            If ct IsNot Nothing Then
                                Exit Sub
                            End If
                            Continue For
                        End If
                        ct = dataK(indx)(1)(0)
                        da = dataK(indx)(0)

                        ' Any ct that is not Nothing stops the parent loop at the first parent
                        ' that supplies one.
                        If ct IsNot Nothing Then
                            Exit Sub
                        End If

                    End If
                End If
            Next
#Enable Warning BC42016

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Reads ct and the data array (tobj2) from the first two-element Object array inside tobj.
    ''' When tobj has no such pair, it falls back to getCtNdataArray on pobj(0) for the given id.
    ''' </summary>
    Private Sub doGetCtNdataArray(ByRef tobj As Object, ByRef pobj() As Object, ByRef ct As String, ByRef tobj2() As Object, id As Integer, ByRef rslvts() As Object, ByRef oIDs As Integer())
        Dim vi
        vi = tobj(UBound(tobj))
        ' Integer entries are followed as indices into tobj until a non-integer value is reached.
        While TypeOf vi Is Integer
            vi = tobj(vi)
        End While
        Dim ii As Integer

        For ii = 0 To UBound(tobj)
            If TypeOf tobj(ii) Is Object() AndAlso tobj(ii).length = 2 Then

                Exit For
            End If
        Next

        ' The loop ends with ii = tobj.Length only when tobj has no two-element pair.
        If ii = tobj.Length Then
            getCtNdataArray(pobj(0), ct, tobj2, id, rslvts, oIDs)
            If ct IsNot Nothing Then
                Exit Sub
            End If
        Else
            ct = tobj(ii)(1)(0)
            tobj2 = tobj(ii)(0)

        End If
    End Sub


End Module
