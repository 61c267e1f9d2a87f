' Builds legend data and period lists for a K chart. getIndicInfo fills parallel arrays of labels,
' colors, values and flags for one bar. dayMatch tests whether a date string falls in a week or
' month bar, and getPrevFileByDate2 fetches the data file for the preceding day or year.
' modDayaboveindexTillCurDay assembles week or month rows that end at the current day. Week rows
' carry their span as a "start~end" string in element 1, a layout both dayMatch and
' modDayaboveindexTillCurDay read, and getIndicInfo keeps a per-object lookup cache in slot 7 of
' its parameter array across calls.
Imports UIComp
Imports TCPCliDLL
Imports NoteDLL
Imports sDIndicDLL
Imports dataAnalysisDLL
Imports userFuncDLL
Imports fastTranDLL.fastTranClass
Imports drawToolDLL
Imports miscDLL.miscFuncs


Partial Public Module KChart_funcs

    ''' <summary>
    ''' Fills tc, tv, tns and sv with one entry per visible line: its color, its value at bar ind,
    ''' its label, and a flag set to 1 when the label comes from nlineShowValue. paraObj is read by
    ''' position: 0 the data objects, 1 the indicator object, 4 the object IDs matching the entries
    ''' of 5, 5 the per-object result arrays, 7 the lookup cache. When slot 5 is Nothing and
    ''' showKbyV is set, five price and volume entries are produced instead.
    ''' </summary>
    Private Sub getIndicInfo(indictype As globalVars.indicInd, ByRef kc As KChart, ind As Integer,
                                 ByRef paraObj() As Object, ByRef tc() As Color, ByRef tv() As Single, ByRef tns() As String, ByRef sv() As Integer)
        Dim kcInd = globalVars.kcLayout(kc.kcInd).tickMode
        Dim j As Integer
        Dim t_a As Integer = -1
        Dim para_a As System.Collections.ArrayList
        Dim para_b() As Object
        Dim tFVAb() As Integer
        Dim ind2 As Integer, nobj As nObjPara
        Dim bInd As Integer
        Dim dObjs() As dataObj
        Dim sdis As indicObj
        Dim t_c
        Dim ct_d As String
        Dim ct_c() As Object
        Dim ct_inds() As Object, ct_inds2() As Object
        Dim para_os As indicCal.indicCal.para_struct
        Dim ind3 As Integer

        Dim ttype As String
        Dim tOffset As Integer
        Dim ct_oarr() As Object

        Dim ct_FVA() As Object
        Dim ct_objs As Object
        Dim ct_c4 As Single()()

        Dim ct_c5 As Single()()
        Dim ctOffset As Integer
        Dim ct_l As Single

        Try
            dObjs = paraObj(0)
            sdis = paraObj(1)
            para_a = sdis.nObjParas
            para_b = paraObj(5)

            tFVAb = paraObj(4)
            ct_objs = paraObj(7)
            ' The cache is created on first use, sized so the ID of the last data object is a
            ' valid index; nObjID values index it directly.
            If ct_objs Is Nothing Then
                ct_FVA = paraObj(0)
                If Not (ct_FVA Is Nothing) Then
                    If ct_FVA.Length > 0 Then
                        ct_objs = New Object(ct_FVA(UBound(ct_FVA)).id) {}
                    End If
                End If
            End If

            If Not (para_b Is Nothing) Then
                If Not (para_b.Length = 0) Then
                    For j = 0 To para_a.Count - 1
                        nobj = para_a(j)
                        ' Hidden lines get no entry, so t_a counts visible lines only and each
                        ' array grows by one slot per visible line.
                        If Not nobj.nlineHide Then
                            t_a = t_a + 1
                            ReDim Preserve tc(t_a)
                            ReDim Preserve tv(t_a)
                            ReDim Preserve tns(t_a)
                            ReDim Preserve sv(t_a)
                            If Not (nobj.nlineShowValue Is Nothing) Then
                                If nobj.nlineShowValue.Length > 0 Then
                                    tns(t_a) = nobj.nlineShowValue
                                    sv(t_a) = 1
                                End If
                            End If

                            ' A blank custom label falls back to the data object's name, or to
                            ' "Obj" plus its ID when that is blank too.
                            If tns(t_a) = "" Then
                                ind2 = getObjIndFromId(dObjs, nobj.nObjID)
                                If dObjs(ind2).name <> "" Then
                                    tns(t_a) = dObjs(ind2).name
                                Else
                                    tns(t_a) = "Obj" & dObjs(ind2).ID
                                End If
                            End If

                            tc(t_a) = nobj.nlineColor
                            ct_d = Nothing
                            ct_c = Nothing
                            ' Cache miss: the object's slot in para_b is found through the ID list
                            ' tFVAb, its source data is located, and {slot, ct_d, ct_c} is stored
                            ' so later bars skip the search.
                            If ct_objs(nobj.nObjID) Is Nothing Then
                                If tFVAb Is Nothing Then Continue For
                                For ind2 = 0 To UBound(tFVAb)
                                    If tFVAb(ind2) = nobj.nObjID Then Exit For
                                Next

                                bInd = ind2
                                ct_oarr = para_b(bInd)
                                If ct_oarr Is Nothing OrElse ct_oarr.Length = 0 OrElse
                                             ct_oarr(UBound(ct_oarr)) Is Nothing Then Continue For
                                ' The last element of the slot's array is the computed result; its
                                ' runtime type picks one of the three value-reading branches
                                ' below.
                                t_c = ct_oarr(UBound(ct_oarr))
                                ' An Object() of length 2 carries the source data pair, giving
                                ' ct_d from element 1(0) and ct_c from element 0; when none
                                ' exists, ind2 ends at ct_oarr.Length and getCtNdataArray supplies
                                ' both.
                                For ind2 = 0 To UBound(ct_oarr)
                                    If TypeOf ct_oarr(ind2) Is Object() AndAlso
                                        ct_oarr(ind2).length = 2 Then Exit For
                                Next
                                If ind2 = ct_oarr.Length Then
                                    getCtNdataArray(paraObj(0), ct_d, ct_c, nobj.nObjID, para_b, tFVAb)
                                    ' This skips only this entry, which stays in the legend
                                    ' with a value of 0.
                                    If ct_d Is Nothing Then Continue For
                                Else
                                    ct_d = ct_oarr(ind2)(1)(0)
                                    ct_c = ct_oarr(ind2)(0)
                                End If
                                ct_objs(nobj.nObjID) = {bInd, ct_d, ct_c}
                            Else
                                ' Cache hit: slot, ct_d and ct_c are read back, but the result
                                ' itself is reread from para_b on every call.
                                ct_inds = ct_objs(nobj.nObjID)
                                ind2 = ct_inds(0)
                                ct_d = ct_inds(1)
                                ct_c = ct_inds(2)
                                ct_oarr = para_b(ind2)
                                If ct_oarr Is Nothing Then Continue For
                                t_c = ct_oarr(UBound(ct_oarr))
                            End If
                            ' Indicator-calculation result: indic rows start at tstarti, and
                            ' indicVI selects the column shown.
                            If TypeOf t_c Is indicCal.indicCal.para_struct Then   'sdi
                                para_os = t_c
                                ind3 = 0
                                ' When ct_d equals the chart's period, or isSdindicI accepts the
                                ' type, bars map one to one from curFromInd; otherwise the bar's
                                ' time string is looked up in ct_c and shifted.
                                If isSdindicI(indictype) OrElse kc.chartType = ct_d Then
                                    ind3 = ind - kc.curFromInd
                                Else
                                    ttype = getIndTimeFromTfva2(kc, kc.tFVArray, ind, kc.chartType, 0)
                                    ' With ct_c(3) = 100 and tendi = 98, tOffset is -2, so a time
                                    ' found at position 60 gives 58, and tstarti is then
                                    ' subtracted to get a row index.
                                    tOffset = -ct_c(3) + para_os.tendi
                                    ind3 = getIndOfObjDataByTime(ct_c, ttype) + tOffset
                                    ind3 = ind3 - para_os.tstarti
                                End If
                                ' Out-of-range positions are clamped to the first or last row, so
                                ' bars outside the data show the nearest value.
                                If ind3 < 0 Then ind3 = 0
                                If ind3 > UBound(para_os.indic) Then ind3 = UBound(para_os.indic)
                                If Not para_os.indic(ind3) Is Nothing Then tv(t_a) = para_os.indic(ind3)(para_os.indicVI)
                            ElseIf TypeOf t_c Is Object() AndAlso
                                        t_c.length = 2 Then
                                ' Raw K data pair: ct_inds(1) holds the rows, ct_inds(2) is the
                                ' upper clamp and ct_inds(3) the base added to the bar's offset
                                ' from tFVArealInd; ct_inds2(1), lowercased, names the field
                                ' getKValue extracts.
                                ct_inds = t_c(0)
                                ct_inds2 = t_c(1)
                                If isSdindicI(indictype) OrElse kc.chartType = ct_d Then
                                    ind3 = ct_inds(3) + ind - kc.tFVArealInd
                                Else
                                    ttype = getIndTimeFromTfva2(kc, kc.tFVArray, ind, kc.chartType, 0)
                                    ' Aligns this data's end with the time source's end, e.g. 250
                                    ' - 240 = 10 moves a time found at position 30 to row 40.
                                    ctOffset = ct_inds(2) - ct_c(3)
                                    ind3 = getIndOfObjDataByTime(ct_inds, ttype) + ctOffset
                                End If
                                If ind3 < 0 Then ind3 = 0
                                If ind3 > ct_inds(2) Then ind3 = ct_inds(2)
                                If Not ct_inds(1)(ind3) Is Nothing Then
                                    tv(t_a) = getKValue(ct_inds(1)(ind3), getModeFromStr(LCase(ct_inds2(1))), ct_d)
                                End If
                            Else  '@ sdis
                                ' Otherwise the result is a jagged Single array with the value in
                                ' column 0; UBound(ct_c4) - ct_c(3) aligns its end with the time
                                ' source.
                                ct_c4 = t_c
                                If isSdindicI(indictype) OrElse kc.chartType = ct_d Then
                                    ind3 = ind - kc.curFromInd
                                Else
                                    ttype = getIndTimeFromTfva2(kc, kc.tFVArray, ind, kc.chartType, 0)
                                    ctOffset = UBound(ct_c4) - ct_c(3)
                                    ind3 = getIndOfObjDataByTime(ct_c, ttype) + ctOffset
                                End If
                                If ind3 < 0 Then ind3 = 0
                                If ind3 > UBound(ct_c4) Then ind3 = UBound(ct_c4)
                                If Not ct_c4(ind3) Is Nothing Then tv(t_a) = ct_c4(ind3)(0)
                            End If
                        End If
                    Next
                End If
            ElseIf sdis.showKbyV Then
                ' Rows are aligned so the last row is bar tFVArealInd: with UBound 299 and
                ' tFVArealInd 500, bar 490 reads row 289; bars before the first row add nothing.
                ct_c5 = kc.indic(indictype)
                ind3 = UBound(ct_c5) + ind - kc.tFVArealInd
                If Not (ind3 < 0) Then
                    If Not (ct_c5(ind3) Is Nothing) Then
                        ' t_a is still -1 here, so adding 5 sizes each array to exactly five
                        ' slots, one per label in vitemText.
                        t_a = t_a + 5
                        ReDim Preserve tc(t_a)
                        ReDim Preserve tv(t_a)
                        ReDim Preserve tns(t_a)
                        ReDim Preserve sv(t_a)
                        Dim vitemText = {"開", "高", "低", "收", "量"}
                        Dim preValue As Single
                        ' The comparison base is the previous row's column 4, the value shown in
                        ' slot 3; the first row has no predecessor, so its own column 1 is used.
                        If (ind3 - 1 >= 0) Then
                            If Not ct_c5(ind3 - 1) Is Nothing Then preValue = ct_c5(ind3 - 1)(4)
                        Else
                            If Not (ct_c5(0) Is Nothing) Then
                                preValue = ct_c5(0)(1)
                            End If
                        End If
                        ' Slot j shows row column j + 1; the four price slots turn red above the
                        ' base and dark green below it, slot 3 gets sv -1 and the others 0, while
                        ' the volume slot stays black with its sv untouched.
                        For j = 0 To UBound(tc)
                            tns(j) = vitemText(j)
                            tv(j) = ct_c5(ind3)(j + 1)
                            tc(j) = Color.Black
                            If j < UBound(tc) Then
                                If j = 3 Then
                                    sv(j) = -1
                                Else
                                    sv(j) = 0
                                End If
                                If tv(j) > preValue Then
                                    tc(j) = Color.Red
                                ElseIf tv(j) < preValue Then
                                    tc(j) = Color.DarkGreen
                                End If
                            End If
                        Next
                    End If
                End If
            End If

            ' Exchange sort, descending by value; all four arrays swap together so each label
            ' keeps its color, value and flag. Price mode keeps its fixed label order.
            If Not sdis.showKbyV Then
                For j = 0 To UBound(tv) 'sorting
                    For ind3 = j + 1 To UBound(tv)
                        If tv(ind3) > tv(j) Then
                            ct_l = tv(j)
                            tv(j) = tv(ind3)
                            tv(ind3) = ct_l
                            Dim ct_tc As Color = tc(j)
                            tc(j) = tc(ind3)
                            tc(ind3) = ct_tc
                            Dim ct_ss As String = tns(j)
                            tns(j) = tns(ind3)
                            tns(ind3) = ct_ss
                            Dim ct_s2 As Integer = sv(j)
                            sv(j) = sv(ind3)
                            sv(ind3) = ct_s2
                        End If
                    Next
                Next
            End If

            ' The possibly new cache is written back so the next call, for another bar, finds it.
            If Not (ct_objs Is Nothing) Then
                paraObj(7) = ct_objs
            End If
        Catch ex As Exception
            ' Exceptions are logged, not raised; the arrays keep whatever was filled before the
            ' failure.
            sendLogStrToServer("getIndicInfo: " & ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns whether numeric date string v1 belongs to the bar labelled v2 for chart period cT.
    ''' </summary>
    Public Function dayMatch(ByRef kc As KChart, cT As String, v1 As String, v2 As String, Optional ind As Integer = -1) As Boolean
        Dim tWeek() As String
        Dim t_d, t_d2 As Date

        ' Week bars label their span "start~end"; v1 matches when it lies between both dates
        ' inclusive, compared in whole days.
        If cT = "週" Then
            tWeek = Split(v2, "~")
            Dim sb As New Text.StringBuilder(20)
            t_d = Date.Parse(sb.Append(getDateStrWSlashByNumStr(v1)).ToString)
            t_d2 = Date.Parse(tWeek(0))
            Dim ct_N As Date = Date.Parse(tWeek(1))
            ' For the newest bar, when the last current data item is this chart type's item, the
            ' week end becomes kc.txdatestr so days up to it still match.
            If ind = kc.tFVArealInd Then
                If kc.curDataItems(kc.curDataItems.Length - 1) = kc.getcurItem(kc.chartType) Then
                    Dim ct_e As String = kc.txdatestr
                    ct_N = Date.Parse(sb.Clear().Append(getDateStrWSlashByNumStr(ct_e)).ToString)
                End If
            End If
            If (t_d - t_d2).Days >= 0 Then
                If (t_d - ct_N).Days <= 0 Then
                    dayMatch = True
                Else
                    dayMatch = False
                End If
            Else
                dayMatch = False
            End If
        ElseIf cT = "月" Then
            ' Month bars compare characters 5-6 of v1 with v2 as integers, so "07" matches "7".
            Dim strQMid = Mid(v1, 5, 2)
            dayMatch = CInt(strQMid) = CInt(v2)
        Else
            dayMatch = (v1 = v2)
        End If
    End Function

    ''' <summary>
    ''' Sets datastr to the period before ts and B to its file for data type dT; both are cleared
    ''' when that period precedes the earliest data. Non-numeric ct_r steps back one year, otherwise
    ''' getDateByOffset(ts, 1) gives the day.
    ''' </summary>
    Public Sub getPrevFileByDate2(ByRef kc As KChart, ByRef tcpc As TCPCli, dT As String, ts As String, ByRef datastr As String, ByRef B() As Byte,
                                      Optional ct_r As String = "1")

        Dim t_b As Integer
        For t_b = 0 To UBound(ind2dT)
            If ind2dT(t_b) = dT Then Exit For
        Next
        ' A dT missing from ind2dT only shows a message; datastr and B stay as passed in.
        If t_b = ind2dT.Length Then showMsgBox("Err@getPrevFileByDate2", MsgBoxStyle.OkOnly, Nothing) : Exit Sub
        If Not IsNumeric(ct_r) Then
            Dim intYear As Integer, t_e As Integer
            intYear = CInt(Mid(ts, 1, 4))
            t_e = intYear - 1
            ' The previous year is ts's first four digits minus one, checked against the earliest
            ' year for this data type.
            If t_e >= getMinDataYear(t_b) Then
                datastr = CStr(t_e)
            Else
                datastr = ""
            End If
        Else
            datastr = getDateByOffset(ts, 1)
            If CInt(datastr) < getMinDataDay(t_b) Then
                datastr = ""
            End If
        End If
        If datastr = "" Then
            B = Nothing : Exit Sub
        End If
        ' ct_r also keys globalVars.rname, which supplies getFileByDate2's last argument.
        B = getFileByDate2(tcpc, dT, datastr, globalVars.rname(ct_r), False)
    End Sub

    ''' <summary>
    ''' Copies period rows from tFVA into tFVA2 up to the row holding curdaystr and, for week and
    ''' month charts, builds a row for the current open period at slot t_ct before passing tFVA2 to
    ''' modifyDailyDataTillCurday. Returns t_i, a row index derived from the match, -3 when tind is
    ''' "0" and nothing matches, or a negative code from modifyDailyDataTillCurday.
    ''' </summary>
    Private Function modDayaboveindexTillCurDay(tFVArind As Integer, ByRef kc As KChart, curdaystr As String, ByRef tFVA3()() As Object,
                                                    ByRef tFVA2()() As Object, ByRef tFVA()() As Object, tind As String, Optional append As Boolean = False) As Integer

        Dim t_i As Integer, t_i2 As Integer, t_iv As Integer
        Dim ct_bd() As Byte
        Dim ctabind As Boolean
        Dim ct_str As String
        Dim ct_a() As String
        Dim chartType As String
        Dim ct_g As Integer
        Dim tFVA2Prevsize As Integer
        Dim t_ct As Integer

        ReDim ct_bd(-1)
        ReDim ct_a(-1)
        ' New rows go after tFVA2's existing contents, offset by its entry length.
        tFVA2Prevsize = tFVA2.Length
        Try
            With kc
                chartType = .chartType
                ct_g = .kcInd
            End With
            ' Append mode reserves one slot per source row; unused slots are trimmed after the
            ' scan.
            If append AndAlso Not (IsNumeric(chartType)) Then
                ReDim Preserve tFVA2(tFVA2Prevsize + tFVArind)
            End If

            ' With no match the loop ends at t_iv = tFVArind + 1, read later as "not found" or as
            ' a new period after the last row.
            For t_iv = 0 To tFVArind
                If chartType = "日" Then
                    ' When kcInd is 0, a daily row for curdaystr only counts if txdatestr is
                    ' before the current day or isMeetTM8Condition accepts it.
                    If tFVA(t_iv)(0) = curdaystr AndAlso
                        ((kc.kcInd > 0 OrElse
                        (kc.kcInd = 0 AndAlso (kc.txdatestr < (globalVars.getCurDayStr) OrElse isMeetTM8Condition(kc.txdatestr))))) Then
                        Exit For
                    End If
                ElseIf chartType = "週" Then
                    ' ct_a keeps the last span examined, which the week logic below reads.
                    ct_a = Split(tFVA(t_iv)(1), "~")
                    Dim ct_f As Date = Date.Parse(getDateStrWSlashByNumStr(curdaystr))
                    If (ct_f - Date.Parse(ct_a(0))).Days < 0 OrElse (ct_f - Date.Parse(ct_a(1))).Days > 0 Then
                    Else
                        Exit For
                    End If
                ElseIf chartType = "月" Then
                    If tFVA(t_iv)(0) = CStr(Mid(curdaystr, 5, 2)) Then
                        Exit For
                    End If
                End If
                ' Only rows before the match are copied, since the loop exits before this step on
                ' the matching row.
                If append AndAlso Not (IsNumeric(chartType)) Then
                    tFVA2(tFVA2Prevsize + t_iv) = tFVA(t_iv)
                End If
            Next
            ' Leaves exactly t_iv appended rows, e.g. 40 reserved and a match at row 12 keep 12.
            If append AndAlso Not (IsNumeric(chartType)) Then
                ReDim Preserve tFVA2(tFVA2Prevsize + t_iv - 1)
            End If

            ' With kcInd not 0, t_i is the last row before the current period, and week and month
            ' charts set ctabind so a current-period row is built below; with kcInd 0, t_i is the
            ' match index.
            If ct_g <> 0 Then
                t_i = t_iv
                If chartType = "日" Then
                    t_i = t_iv - 1  'only difference from below else'
                ElseIf chartType = "週" Then
                    ' If no week matched and the last week spans under 7 days, that week is
                    ' treated as current instead of starting a new one after it.
                    If t_iv = tFVArind + 1 Then
                        If (Date.Parse(ct_a(1)) - Date.Parse(ct_a(0))).Days < 7 Then
                            t_iv = t_iv - 1
                        End If
                    End If
                    ctabind = True
                    t_i = t_iv - 1
                Else
                    ctabind = True
                    t_i = t_iv - 1
                End If
            Else
                t_i = t_iv
            End If

            If tFVA2.Length > 0 Then
                If tFVA2Prevsize + t_i <> UBound(tFVA2) Then
                    ReDim Preserve tFVA2(tFVA2Prevsize + t_i)
                End If
            End If

            ' Mode "0" adds rows tFVA(t_i) down to tFVA(0), newest first, and later writes the
            ' current-period row into slot 0; mode "max" adds one slot at the end for it.
            If tind = "0" Then '@ if not "0", not care if it can find curdaystr
                ' Only possible when kcInd is 0 and nothing matched; the function returns -3 and
                ' skips modifyDailyDataTillCurday.
                If t_i = tFVArind + 1 Then
                    showMsgBox("Err@modDayaboveindexTillCurDay: type " & chartType & ", can't find " & curdaystr, MsgBoxStyle.OkOnly, Nothing)
                    modDayaboveindexTillCurDay = -3
                    GoTo quitfast
                End If
                If ctabind Then '@
                    If chartType = "週" OrElse chartType = "月" Then ReDim Preserve tFVA2(UBound(tFVA2) + 1)
                End If

                If t_i >= 0 Then
                    Dim t_iprev As Integer = tFVA2.Length
                    ReDim Preserve tFVA2(t_iprev + t_i)

                    For t_i2 = t_i To 0 Step -1
                        tFVA2(t_iprev) = tFVA(t_i2)
                        t_iprev = t_iprev + 1
                    Next
                End If
                t_ct = 0
            ElseIf tind = "max" Then
                If chartType = "週" OrElse chartType = "月" Then
                    ReDim Preserve tFVA2(UBound(tFVA2) + 1)
                End If
                t_ct = UBound(tFVA2)
            End If
            ' A current-period row is built when no earlier row exists, when ctabind is set, or in
            ' "max" mode for week and month; day charts never get one.
            If t_i < 0 OrElse ctabind = True OrElse
                (tind = "max" AndAlso (chartType = "週" OrElse
                chartType = "月")) Then
                If chartType <> "日" Then
                    If chartType = "週" Then
                        ct_str = getDateStrWSlashByNumStr(curdaystr)
                        Dim sb As New Text.StringBuilder(16)
                        If t_i >= 0 Then
                            ' Past the last row, curdaystr starts a new week numbered one above
                            ' the last, spanning only curdaystr; otherwise the matched week keeps
                            ' its number and element 2, with its span cut to end at curdaystr.
                            If t_iv > tFVArind Then
                                tFVA2(t_ct) = New Object() {CInt(tFVA(t_iv - 1)(0)) + 1, sb.Append(ct_str & "~" & ct_str).ToString, 0, 0, 99999, 0, 0}
                            Else
                                tFVA2(t_ct) = New Object() {tFVA(t_iv)(0), sb.Append(ct_a(0) & "~" & ct_str).ToString, tFVA(t_iv)(2), 0, 99999, 0, 0}
                            End If
                        Else
                            tFVA2(t_ct) = New Object() {tFVA(t_iv)(0), sb.Append(ct_a(0) & "~" & ct_str).ToString, 0, 0, 99999, 0, 0}
                        End If
                    Else
                        ' Month rows hold curdaystr's month digits; element 1 is kept only from a
                        ' matched row.
                        If t_i >= 0 Then
                            If t_iv > tFVArind Then
                                tFVA2(t_ct) = New Object() {CStr(Mid(curdaystr, 5, 2)), 0, 0, 99999, 0, 0}
                            Else
                                tFVA2(t_ct) = New Object() {CStr(Mid(curdaystr, 5, 2)), tFVA(t_iv)(1), 0, 99999, 0, 0}
                            End If
                        Else
                            tFVA2(t_ct) = New Object() {CStr(Mid(curdaystr, 5, 2)), 0, 0, 99999, 0, 0}
                        End If
                    End If
                End If
            End If

            ' A negative result from modifyDailyDataTillCurday replaces the return value; a
            ' non-negative one leaves t_i unchanged.
            If chartType = "週" OrElse chartType = "月" Then
                t_iv = modifyDailyDataTillCurday(chartType, tFVA2, t_ct, kc.dTind, curdaystr, tFVA3, ct_g, kc.ktcpc)
                If t_iv < 0 Then t_i = t_iv
            ElseIf IsNumeric(chartType) Then
                showMsgBox("Err@modDayaboveindexTillCurDay: for day/week/month only??", MsgBoxStyle.OkOnly, Nothing)
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

        ReDim ct_bd(-1)
        ReDim ct_a(-1)
        ' The Catch falls through here, so after a logged exception the t_i computed so far is
        ' still returned.
        modDayaboveindexTillCurDay = t_i
quitfast:
    End Function
End Module
