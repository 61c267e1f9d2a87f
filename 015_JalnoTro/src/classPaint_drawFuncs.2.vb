' Draws one bar's worth of indicator output onto a chart. For each visible indicator line it finds
' the previous and current values, maps them to pixel heights, and draws either a segment or a
' text glyph from the previous bar's x to the current x. Data arrives through the slots of
' paras.pObj, and per-ID lookups (source position, contract name, contract object) are cached in
' slot 7 so later calls skip the search and doGetCtNdataArray. Values come in three shapes: a
' para_struct, a two-element Object() pair, or a jagged Single array. Each shape is aligned to the
' bar either by direct offset or by a time lookup in another contract's data. Linked entries then
' add markers where their Boolean series is True, and when the drawn range ends at kc.tFVArealInd
' the handleBSobj step runs and the main form is updated.
Imports System.Drawing.Drawing2D
Imports miscDLL
Imports sDIndicDLL
Imports introDLL
Imports indicCal


Partial Public Module classPaint_drawFuncs
#Region "draw Indicator"

    ''' <summary>
    ''' Called once per bar, with paras.ind set to that bar and paras.x to its x position; each
    ''' segment spans from paras.x - kc.KGap to paras.x. Errors are logged through
    ''' sendLogStrToServer stage by stage and never rethrown, so a failing line or marker is skipped
    ''' while the rest still draw.
    ''' </summary>
    Private Sub drawLineByIndicObj(ByRef kc As KChart,
                                  ByRef paras As indicCal.indicCal.para_struct)

        '1, 找出哪个analysis。先分timeFrame, 再分ctname。
        '那么每个analysis 有多少个indicator， 有多少个nline, 分别是具体哪些？
        Dim pObj As Object() = Nothing
        Dim cp As baseClassPaint = paras.cp
        Dim g As Graphics = cp._g
        ' The vertical mapping below treats uph as pixels per value unit and tH as the y position
        ' of the value cp._Min.
        Dim uphundred As Single = paras.uph
        Dim fvihundred As Single = paras.tH
        Dim thex As Single = paras.x
        Dim pgmin As Single = cp._Min
        Dim kgap As Single

        ' Starts as an empty list so the main loop runs zero times when pObj(1) holds no indicObj.
        Dim icc As New ArrayList ' 不是null, 200605
        Dim i As Integer
        Dim j As Integer
        Dim lIdx As Integer

        Dim iobj As indicObj
        Dim nobj As nObjPara
        Dim inObjPara As Object() = Nothing
        Dim iNameidAry As Integer() = Nothing
        Dim iObjAry As Integer() = Nothing
        Dim iPara As indicCal.indicCal.para_struct

        Dim indtype As globalVars.indicInd = paras.indictype  '200610, 用indicInd 代替1000

        Dim sti As Integer
        Dim endi As Integer

        Dim bsItem As bsObj = Nothing
        Dim lobj As lObjPara

        Dim bv_sure As Boolean
        Dim needShift As Boolean

        Dim png As Color
        Dim prevVal As Single
        Dim curVal As Single
        Dim x As Single
        Dim tstr As String = ""
        Dim dp1 As Integer

        Dim lbDO As dataObj()
        Dim tmpAry() As Object = Nothing

        Dim objvarSure As Object() = Nothing
        Dim curIx As Integer

        Dim tickMode As Object = globalVars.kcLayout(kc.kcInd).tickMode

        Try
            Try
                ' Offset of the bar inside the drawn range; for example ind 105 with tstarti 100
                ' gives 5, and the previous bar is then 4.
                sti = paras.ind - paras.tstarti
                kgap = kc.KGap
                ' x is only preset when a previous bar exists; it is set again before every draw.
                If sti - 1 >= 0 Then x = thex - kgap

                ' Slots read here: 0 the dataObj array, 1 the indicObj with its line list, 2 the
                ' bsObj, 4 the IDs, 5 per-ID parameter arrays whose last element holds the values,
                ' 6 dataObj indices per position, and 7 the lookup cache.
                pObj = paras.pObj
                iobj = pObj(1)
                If iobj IsNot Nothing Then icc = iobj.nObjParas

                inObjPara = pObj(5)
                iNameidAry = pObj(4)

                iObjAry = pObj(6)
                'bsObj
                bsItem = pObj(2)
                objvarSure = pObj(7)
                ' With no cache yet, one slot is made for each ID up to the id of the last dataObj
                ' in slot 0, so IDs index the cache directly; if slot 0 is empty the cache stays
                ' Nothing and each line then fails its lookup and is skipped.
                If objvarSure Is Nothing Then
                    tmpAry = paras.pObj(0)
                    If tmpAry IsNot Nothing AndAlso tmpAry.Length > 0 Then
                        ReDim objvarSure(tmpAry(UBound(tmpAry)).id)
                    End If
                End If

            Catch ex As Exception
                globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj: " & ex.ToString, False, False)
            End Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            Dim cv As Object = Nothing
            Dim ctname As String = Nothing
            Dim ctObj() As Object = Nothing


            ' Each nObjPara is one output line of the indicator; hidden lines are skipped
            ' entirely, including their linked markers.
            For i = 0 To icc.Count - 1
                nobj = icc.Item(i)
                needShift = False

                If nobj.nlineHide = False Then

                    Try
                        png = nobj.nlineColor
                        curIx = nobj.nObjID
                        ' On the first sight of an ID, find its position in the ID list, take the
                        ' values from the last element of that position's parameter array, resolve
                        ' the contract name and object, and cache {position, ctname, ctObj}.
                        If objvarSure(curIx) Is Nothing Then
                            If iNameidAry Is Nothing Then Continue For
                            ' If no ID matches, j ends one past the last index, so inObjPara(j)
                            ' throws and the handler below logs the error and skips this line.
                            For j = 0 To UBound(iNameidAry)
                                If iNameidAry(j) = nobj.nObjID Then
                                    Exit For
                                End If
                            Next j
                            tmpAry = inObjPara(j)
                            If tmpAry Is Nothing OrElse tmpAry.Length = 0 OrElse tmpAry(UBound(tmpAry)) Is Nothing Then Continue For
                            cv = tmpAry(UBound(tmpAry))
                            doGetCtNdataArray(tmpAry, pObj, ctname, ctObj, nobj.nObjID, inObjPara, iNameidAry)
                            objvarSure(curIx) = New Object() {j, ctname, ctObj}
                        Else
                            ' The cached path reuses the position, ctname and ctObj but rereads
                            ' the values from inObjPara, so the current array contents are always
                            ' drawn.
                            Dim cached As Object() = objvarSure(curIx)
                            j = cached(0) : ctname = cached(1) : ctObj = cached(2)
                            tmpAry = inObjPara(j)
                            If tmpAry Is Nothing Then Continue For
                            cv = tmpAry(UBound(tmpAry))

                        End If


                    Catch ex As Exception
                        globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj_0: " & ex.ToString, False, False)
                        Continue For
                    End Try


                    ' para_struct values are taken from column indicVI of the rows in iPara.indic.
                    If TypeOf cv Is indicCal.indicCal.para_struct Then
                        Try

                            iPara = CType(cv, indicCal.indicCal.para_struct)
                            ' When isSdindicI holds or the contract matches the chart, rows line
                            ' up with bars and the offset from tstarti is used directly.
                            If globalVars.isSdindicI(indtype) OrElse paras.ct = ctname Then
                                sti = paras.ind - paras.tstarti
                                endi = sti - 1

                                ' For a tick series at the last bar, needShift makes the first
                                ' column move left by one after the values are read.
                                If ctname = "tick" Then
                                    If paras.ind = paras.tendi Then needShift = True
                                End If
                            Else
                                ' For another contract, look up the current and previous bar times
                                ' in ctObj; a result of -2 means the time was not found, and the
                                ' code falls back to the direct offset.
                                Dim indtimeStr As String = getIndTimeFromTfva(kc, paras, 0)
                                Dim indtimestr2 As String = getIndTimeFromTfva(kc, paras, -1)
                                ' l1 shifts ctObj positions so that position ctObj(3) lands on
                                ' iPara.tendi, then tstarti rebases the result to the array start;
                                ' for example ctObj(3)=50, tendi=120, tstarti=20 and a found
                                ' position 45 give sti = 45+70-20 = 95.
                                Dim l1 As Integer = -ctObj(3) + iPara.tendi

                                sti = getIndOfObjDataByTime(ctObj, indtimeStr)
                                If sti = -2 Then
                                    sti = paras.ind - paras.tstarti
                                    endi = sti - 1
                                    If paras.ind = paras.tendi Then needShift = True
                                Else
                                    sti += l1
                                    endi = getIndOfObjDataByTime(ctObj, indtimestr2) + l1
                                    sti -= iPara.tstarti
                                    endi -= iPara.tstarti
                                End If
                            End If

                            ' Both indexes are clamped into the array, so an out-of-range bar
                            ' reuses the first or last row, and near an edge sti can equal endi,
                            ' giving a flat segment.
                            If endi < 0 Then endi = 0
                            If endi > UBound(iPara.indic) Then endi = UBound(iPara.indic)

                            If sti < 0 Then sti = 0
                            If sti > UBound(iPara.indic) Then sti = UBound(iPara.indic)

                            If iPara.indic(endi) Is Nothing OrElse iPara.indic(sti) Is Nothing Then Continue For

                            prevVal = iPara.indic(endi)(iPara.indicVI)
                            curVal = iPara.indic(sti)(iPara.indicVI)

                            ' Each row's first value takes the next row's, and the last row keeps
                            ' its own, so that value then appears twice. The shift runs after the
                            ' read, so this bar draws the unshifted values.
                            If needShift = True Then
                                For j = 0 To UBound(iPara.indic) - 1 Step 1
                                    iPara.indic(j)(0) = iPara.indic(j + 1)(0)
                                Next j
                            End If

                        Catch ex As Exception
                            globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj_11: " & ex.ToString, False, False)
                        End Try
                    ElseIf TypeOf cv Is Object() AndAlso cv.length = 2 Then

                        ' In the pair case, dataAry(1) holds the bars, dataAry(2) is the highest
                        ' usable index, dataAry(3) is the index matching the chart's tFVArealInd,
                        ' and ctObjAry(1) names the value mode.
                        Dim tmpDp As Integer = paras.ind
                        Dim lbTimeString As String
                        Dim ctTimeString As String
                        Dim tmpNum As Integer
                        Dim dataAry As Object()
                        Dim ctObjAry As Object()
                        Try

                            dataAry = cv(0)
                            ctObjAry = cv(1)

                            If globalVars.isSdindicI(indtype) OrElse paras.ct = ctname Then
                                ' Example: dataAry(3)=300, ind=98 and tFVArealInd=100 give tmpDp
                                ' 298 and endi 297.
                                tmpDp = dataAry(3) + (tmpDp - paras.tFVArealInd)
                                endi = tmpDp - 1

                                If ctname = "tick" Then
                                    If paras.ind = paras.tendi Then needShift = True
                                End If
                            Else
                                lbTimeString = getIndTimeFromTfva(kc, paras, 0)
                                ctTimeString = getIndTimeFromTfva(kc, paras, -1)
                                ' tmpNum maps ctObj positions onto this data, so position ctObj(3)
                                ' lands on dataAry(3); the not-found fallback instead uses the
                                ' offset from tstarti.
                                tmpNum = dataAry(3) - ctObj(3)
                                tmpDp = getIndOfObjDataByTime(ctObj, lbTimeString)
                                If tmpDp = -2 Then
                                    tmpDp = paras.ind - paras.tstarti
                                    endi = tmpDp - 1
                                    If paras.ind = paras.tendi Then needShift = True
                                Else
                                    tmpDp += tmpNum
                                    endi = getIndOfObjDataByTime(ctObj, ctTimeString) + tmpNum
                                End If
                            End If

                            If endi < 0 Then endi = 0
                            ' Clamped to dataAry(2) rather than to the array length.
                            If endi > dataAry(2) Then endi = dataAry(2)

                            If tmpDp < 0 Then tmpDp = 0
                            If tmpDp > dataAry(2) Then tmpDp = dataAry(2)

                            If dataAry(1)(endi) Is Nothing OrElse dataAry(1)(tmpDp) Is Nothing Then Continue For

                            ' The mode string is lowercased before getModeFromStr, and getKValue
                            ' picks each bar's value by that mode and the contract name.
                            Dim mode As Integer = getModeFromStr(LCase(ctObjAry(1)))

                            prevVal = globalVars.getKValue(dataAry(1)(endi), mode, ctname)
                            curVal = globalVars.getKValue(dataAry(1)(tmpDp), mode, ctname)

                        Catch ex As Exception
                            globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj_12: " & ex.ToString, False, False)
                        End Try
                    Else
                        ' Remaining case: cv is treated as a jagged Single array whose rows hold
                        ' the value in element 0.
                        Dim tmpFlsAry As Single()() = cv

                        Try


                            If globalVars.isSdindicI(indtype) OrElse paras.ct = ctname Then
                                sti = paras.ind - paras.tstarti
                                endi = sti - 1

                                If ctname = "tick" Then
                                    If paras.ind = paras.tendi Then needShift = True
                                End If
                            Else
                                Dim indtimeStr As String = getIndTimeFromTfva(kc, paras, 0)
                                Dim indtimestr2 As String = getIndTimeFromTfva(kc, paras, -1)
                                ' l1 aligns position ctObj(3) with the last row; unlike the
                                ' para_struct case, no tstarti rebasing follows.
                                Dim l1 As Integer = UBound(tmpFlsAry) - ctObj(3)

                                sti = getIndOfObjDataByTime(ctObj, indtimeStr)
                                If sti = -2 Then
                                    sti = paras.ind - paras.tstarti
                                    endi = sti - 1
                                    If paras.ind = paras.tendi Then needShift = True
                                Else
                                    sti += l1
                                    endi = getIndOfObjDataByTime(ctObj, indtimestr2) + l1
                                End If
                            End If

                            If endi < 0 Then endi = 0
                            If endi > UBound(tmpFlsAry) Then endi = UBound(tmpFlsAry)

                            If sti < 0 Then sti = 0
                            If sti > UBound(tmpFlsAry) Then sti = UBound(tmpFlsAry)

                            If tmpFlsAry(endi) Is Nothing OrElse tmpFlsAry(sti) Is Nothing Then Continue For
                            prevVal = tmpFlsAry(endi)(0)
                            curVal = tmpFlsAry(sti)(0)

                            If needShift = True Then
                                For j = 0 To UBound(tmpFlsAry) - 1 Step 1
                                    tmpFlsAry(j)(0) = tmpFlsAry(j + 1)(0)
                                Next j
                                ' Writes the shifted array back into the last slot of the
                                ' parameter array it came from.
                                tmpAry(UBound(tmpAry)) = tmpFlsAry
                            End If
                        Catch ex As Exception
                            globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj_13: " & ex.ToString, False, False)
                        End Try

                    End If

                    'draw bg color and font


                    Dim y As Single
                    Dim y2 As Single
                    Dim strheight As Single
                    Dim strwdith As Single
                    Dim sty As String

                    ' A value of -99998 at either end suppresses both the drawing and the markers
                    ' for this line at this bar.
                    If prevVal <> -99998 AndAlso curVal <> -99998 Then
                        ' Example: tH 200, min 10, uph 2 and value 30 give y = 200 - 20*2 = 160;
                        ' larger values sit higher on screen.
                        y = fvihundred - (prevVal - pgmin) * uphundred
                        y2 = fvihundred - (curVal - pgmin) * uphundred
                        x = thex - kgap

                        sty = nobj.nlineStyle
                        ' A style longer than one character means its second character is drawn as
                        ' text centered on the previous bar's point instead of a line. The text is
                        ' only drawn when it stays inside the left and top edges, and the line
                        ' draw is skipped either way.
                        If sty.Length > 1 Then
                            Try
                                tstr = CStr(sty(1))


                                Dim strsize As SizeF = g.MeasureString(tstr, globalVars.srFont)
                                strwdith = strsize.Width / 2
                                strheight = strsize.Height / 2

                                If x - strwdith >= 0 AndAlso y - strheight >= 0 Then
                                    Using ab As New SolidBrush(png)
                                        g.DrawString(tstr, globalVars.srFont, ab, x - strwdith, y - strheight)
                                    End Using

                                End If
                            Catch ex As Exception
                                globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj_1: " & ex.ToString, False, False)
                            End Try
                            GoTo skipDrawLine
                        End If


                        Try
                            ' Colors named 0, Empty or Control count as no color and draw nothing;
                            ' otherwise the one-character style string is converted numerically to
                            ' a DashStyle.
                            If png.Name <> "0" AndAlso png.Name <> "Empty" AndAlso png.Name <> "Control" Then
                                'strangle NaN 8/2
                                Using pen1 As New Pen(png)
                                    pen1.DashStyle = CType(sty, DashStyle)
                                    pen1.Width = nobj.nlineWidth
                                    g.DrawLine(pen1, x, y, thex, y2)
                                End Using ' thex

                            End If

                        Catch ex As Exception
                            globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj_2: " & ex.ToString, False, False)
                        End Try


skipDrawLine:
                        ' Linked entries are drawn at the same bar; each one's Boolean series is
                        ' read at sti.
                        Dim lobjnlineary = nobj.lObjParas
                        lbDO = pObj(0)


                        Try
                            If lobjnlineary IsNot Nothing Then 'no thing, draw b/s on indicator
                                For j = 0 To lobjnlineary.Count - 1

                                    Dim lobjobj = lobjnlineary.Item(j)   'ctname >0 is external indicator name, link to other ct varible

                                    lobj = lobjobj

                                    Try
                                        ' Same ID lookup and cache as for lines; a missing
                                        ' parameter array skips only this entry, because Continue
                                        ' For here targets the inner loop.
                                        If objvarSure(lobj.lObjID) Is Nothing Then

                                            For lIdx = 0 To UBound(iNameidAry)
                                                If iNameidAry(lIdx) = lobj.lObjID Then
                                                    Exit For
                                                End If
                                            Next

                                            tmpAry = inObjPara(lIdx)
                                            If tmpAry Is Nothing OrElse tmpAry.Length = 0 OrElse tmpAry(UBound(tmpAry)) Is Nothing Then Continue For
                                            cv = tmpAry(UBound(tmpAry))

                                            doGetCtNdataArray(tmpAry, pObj, ctname, ctObj, lobj.lObjID, inObjPara, iNameidAry)
                                            objvarSure(lobj.lObjID) = New Object() {lIdx, ctname, ctObj}
                                        Else
                                            lIdx = CType(objvarSure(lobj.lObjID), Object())(0)
                                        End If

                                        ' dp1 is the dataObj index for this entry and is used only
                                        ' for the equation text in the error logs.
                                        dp1 = iObjAry(lIdx)

                                        If InStr(lbDO(dp1).equation, "?") Then

                                        End If

                                        tmpAry = inObjPara(lIdx)
                                        ' Any failure in the lookup or in reading the Boolean
                                        ' array counts as False, so no marker is drawn.
                                        bv_sure = CType(tmpAry(UBound(tmpAry)), Boolean())(sti)
                                    Catch ex As Exception
                                        bv_sure = False
                                        globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj_7: " & ex.ToString, False, False)
                                    End Try

                                    If bv_sure = True Then

                                        '200621
                                        Dim png2 As Color = png
                                        ' The marker color defaults to the line color unless the
                                        ' entry sets its own, with Control meaning unset.
                                        If lobj.llineColor.Name <> "Control" Then png2 = lobj.llineColor

                                        Try

                                            If png2.Name <> "0" AndAlso png2.Name <> "Empty" AndAlso png2.Name <> "Control" Then
                                                'strangle NaN 8/2
                                                Using pen1 As New Pen(png2)
                                                    ' A style longer than one character draws its second
                                                    ' character centered on the current point instead of
                                                    ' a segment. The code then jumps past the line draw
                                                    ' while staying inside the Using blocks, so the
                                                    ' brush and pen are still disposed.
                                                    If lobj.llineStyle.Length > 1 Then
                                                        tstr = CStr(lobj.llineStyle(1))
                                                        Dim strsize As SizeF = g.MeasureString(tstr, globalVars.srFont)
                                                        strwdith = strsize.Width / 2
                                                        strheight = strsize.Height / 2
                                                        Using ab As New SolidBrush(png2)
                                                            g.DrawString(tstr, globalVars.srFont, ab, thex - strwdith, y2 - strheight)
                                                            GoTo skipPen1
                                                        End Using
                                                    End If
                                                    ' Otherwise the same segment as the line is redrawn,
                                                    ' using the entry's dash style and width.
                                                    pen1.DashStyle = CType(lobj.llineStyle, DashStyle)
                                                    pen1.Width = lobj.llineWidth
                                                    g.DrawLine(pen1, x, y, thex, y2)
skipPen1:
                                                End Using ' thex

                                            End If

                                        Catch ex As Exception
                                            Dim e3 As String = ""
                                            If dp1 >= 0 AndAlso dp1 <= UBound(lbDO) AndAlso lbDO(dp1) IsNot Nothing Then e3 = lbDO(dp1).equation
                                            globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj_5: " & ex.ToString & "=>j=" & j & ",objind=" & dp1 & ",equ=" & e3 & ",bv=" & bv_sure, False, False)
                                        End Try


                                        Try
                                            ' lsymbol holds the glyph in character 0 and a
                                            ' position flag in character 1. A flag of 0 puts the
                                            ' glyph's top 1.5 text heights above the point; any
                                            ' other flag puts it one height below. A one-character
                                            ' symbol throws on index 1 and the error is logged.
                                            If lobj.lsymbol <> "" Then
                                                tstr = lobj.lsymbol(0)

                                                Dim strsize As SizeF = g.MeasureString(tstr, globalVars.srFont)

                                                strwdith = strsize.Width / 2
                                                strheight = strsize.Height / 2

                                                Using ab As New SolidBrush(png2)
                                                    Dim txy As Single = y2
                                                    ' x + kgap equals paras.x, so the glyph is centered
                                                    ' one pixel right of the current bar.
                                                    Dim txx As Single = x + kgap - strwdith + 1
                                                    If lobj.lsymbol(1) = "0" Then
                                                        g.DrawString(tstr, globalVars.srFont, ab, txx, txy - 3 * strheight)
                                                    Else
                                                        g.DrawString(tstr, globalVars.srFont, ab, txx, txy + 2 * strheight)
                                                    End If
                                                End Using
                                            End If
                                        Catch ex As Exception
                                            Dim e3 As String = ""
                                            If dp1 >= 0 AndAlso dp1 <= UBound(lbDO) AndAlso lbDO(dp1) IsNot Nothing Then e3 = lbDO(dp1).equation
                                            globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj_6: " & ex.ToString & "=>j=" & j & ",objind=" & dp1 & ",equ=" & e3 & ",bv=" & bv_sure, False, False)
                                        End Try

                                    End If
                                Next j
                            End If
                        Catch ex As Exception
                            Dim e3 As String = ""
                            If dp1 >= 0 AndAlso dp1 <= UBound(lbDO) AndAlso lbDO(dp1) IsNot Nothing Then e3 = lbDO(dp1).equation
                            globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj_4: " & ex.ToString & "=>j=" & j & ",objind=" & dp1 & ",equ=" & e3 & ",bv=" & bv_sure, False, False)
                        End Try


                    End If

                End If 'If nlinesptr.nlineHide = False Then
            Next i

            ' handleBSobj runs only when a bsObj exists and the drawn range ends at
            ' kc.tFVArealInd, and it receives the cache built above.
            If bsItem IsNot Nothing AndAlso paras.tendi = kc.tFVArealInd Then
                handleBSobj(paras, kc, objvarSure)

                ' At the last bar: firstReset is cleared once when not drawing the last bar only,
                ' a paused practice session is resumed, and contract gain is refreshed while
                ' Timer2 is off.
                If paras.ind = paras.tendi Then

                    If paras.cp.lastbarOnly = False AndAlso paras.cp.firstReset Then

                        paras.cp.firstReset = False
                    End If
                    With globalVarsNFuncs.mainForm  ' mark4
                        If .isPracticing = True Then
                            .isPaused = False
                        End If
                        If .Timer2.Enabled = False Then .UpdateContractGain(0)
                    End With
                End If
            End If

            ' Stores the cache back so later calls skip the ID search and doGetCtNdataArray.
            paras.pObj(7) = objvarSure

        Catch ex As Exception
            globalVarsNFuncs.sendLogStrToServer("drawLineByIndicObj_3: " & ex.ToString & "=>i=" & i & ",color=" & png.ToString & ",pobj.lens=" & pObj.Length, False, False)
        End Try
    End Sub


#End Region

End Module
