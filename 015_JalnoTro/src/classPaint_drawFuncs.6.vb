' Evaluates one resolvant of an indicator object's equation at the current bar and writes the
' result into that object's resolvant array. doEquation splits the resolvant's equation on spaces
' and strips off an optional root degree written before a √ sign. It sends a single operand to
' doHandlePow, two operands to doTalCnt2, and three or more to doTalCnt3. doHandlePow either
' passes the operand through unchanged or takes its nth root at the current bar offset and stores
' it per bar. Both routines share paras, which doEquation may update through prevVarAssignOp, and
' both log exceptions through sendLogStrToServer rather than raising them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports sDIndicDLL.componentTypeConsts
Imports sDIndicDLL.drawCmdsValDefs
Imports sDIndicDLL.errConst

Partial Public Module classPaint_drawFuncs
    ''' <summary>
    ''' pretxt1 holds the root degree text. When it is empty, rA(rr) is put into the target slot as
    ''' it is. Otherwise the operand is reduced to one number and raised to 1/pretxt1, so pretxt1
    ''' "3" with a value of 8 gives 8^(1/3) = 2.
    ''' </summary>
    Private Sub doHandlePow(ByRef pretxt1 As String, ByRef rA As Object(), ByVal rr As Integer, ByRef rslvtArray As Object(), ByVal rslvtInd As Integer, ByRef paras As indicCal.indicCal.para_struct, ByVal tickMode As Boolean)
        Dim ti As Integer
        Dim kValue As Single
        Try
            ' ti is the bar offset inside the range starting at tstarti, so ind 105 with tstarti
            ' 100 gives row 5.
            ti = paras.ind - paras.tstarti
            If pretxt1 = "" Then
                rslvtArray(rslvtInd) = rA(rr)
            Else
                Dim ct As String = ""
                ' exponent op is used, currently only for pow op under future_learning mode, e.g op involve Kvalue will be multiply in doTalCnt3.
                If TypeOf rA(rr) Is Single()() OrElse TypeOf rA(rr) Is Object()() Then
                    If rslvtArray(rslvtInd) Is Nothing Then
                        rslvtArray(rslvtInd) = New Single(UBound(rA(rr)))() {}
                    End If
                    kValue = CDbl(rA(rr)(ti)(0)) ^ (1 / CDbl(pretxt1))
                ElseIf TypeOf rA(rr) Is Single OrElse (TypeOf rA(rr) Is Object AndAlso Not TypeOf rA(rr) Is indicCal.indicCal.para_struct) Then
                    'convert kvalue. obj should be just precided
                    Dim cpo = rA(rr)
                    ' A two-element Object() pairs a data holder with a string array of type, mode
                    ' and relative offset. The record is taken at holder index 3 plus that offset,
                    ' less (tFVArealInd - ind) when the type is not "0", and getKValue turns it
                    ' into a number.
                    If TypeOf cpo Is Object() AndAlso cpo.length = 2 Then
                        Dim sarr() As String = cpo(1)
                        ct = getCtFromStr(sarr(0))
                        Dim tim As String = getModeFromStr(LCase(sarr(1)))
                        Dim rel As Integer = sarr(2)
                        Dim obp() As Object
                        If ct = "0" Then
                            obp = cpo(0)(1)(cpo(0)(3) + rel)
                        Else
                            obp = cpo(0)(1)(cpo(0)(3) + rel - (paras.tFVArealInd - paras.ind))
                        End If
                        kValue = globalVars.getKValue(obp, CInt(tim), ct)

                        kValue = kValue ^ (1 / CDbl(pretxt1))
                    Else
                        ' Any other object is converted as a plain number.
                        kValue = CDbl(rA(rr)) ^ (1 / CDbl(pretxt1))
                    End If

                ElseIf TypeOf rA(rr) Is indicCal.indicCal.para_struct Then
                    Dim para As indicCal.indicCal.para_struct = rA(rr)
                    ' indicSrc is read in preference to indic when it is set.
                    If Not para.indicSrc Is Nothing Then
                        kValue = para.indicSrc(ti)(0)
                    Else
                        kValue = para.indic(ti)(0)
                    End If

                    kValue = kValue ^ (1 / CDbl(pretxt1))
                End If
                ' ei is the last bar offset, so a new target gets tendi - tstarti + 1 rows. An
                ' offset past the end of an existing target is clamped to its last row.
                Dim ei As Integer = paras.tendi - paras.tstarti
                If rslvtArray(rslvtInd) Is Nothing Then
                    rslvtArray(rslvtInd) = New Single(ei)() {}
                ElseIf ti > UBound(rslvtArray(rslvtInd)) Then
                    ti = UBound(rslvtArray(rslvtInd))
                End If
                If rslvtArray(rslvtInd)(ti) Is Nothing Then
                    rslvtArray(rslvtInd)(ti) = New Single() {kValue}
                ElseIf ct = "0" Then
                    If ti = UBound(rslvtArray(rslvtInd)) Then
                        rslvtArray(rslvtInd)(ti)(0) = kValue
                    End If
                Else
                    rslvtArray(rslvtInd)(ti)(0) = kValue
                End If
            End If
        Catch ex As Exception
            Dim str As String = ex.ToString
            globalVarsNFuncs.sendLogStrToServer(str, False, False)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves resolvant rslvtInd of object objInd into tcA = rslvts(objInd). paras.pObj gives the
    ''' headers (0), the ancestor ids (4) and the map from object index to header index (6).
    ''' </summary>
    Private Sub doEquation(ByRef rts() As sDIndicDLL.resolvant_C, rslvts As Object(), objInd As Integer, rslvtInd As Integer, ByRef paras As indicCal.indicCal.para_struct, kc As KChart)
        Dim rt As sDIndicDLL.resolvant_C = rts(rslvtInd)
        Dim resolvantS(), tmpstr, tmpStr2, equationPart() As String
        Dim i, j As Integer, resInd As Integer = -1
        Dim tcA As Object() = rslvts(objInd)

        resolvantS = Split(rt.equation, " ")
        Dim al As New ArrayList(3)
        Dim objtodo As Object()
        Dim varHeaders() As Object = paras.pObj(0)
        Dim objAncestors() As Integer = paras.pObj(4)
        'for objects, the calculation sequence should be based on objects, not resolvants.
        Dim modif As String = ""
        Dim resolvantN As String = ""
        Dim ctsStr() As Integer
        Dim tickMode = globalVars.kcLayout(kc.kcInd).tickMode
        Try
            ctsStr = paras.pObj(6)
            ' For a root form, tokens are joined up to and including the first one that holds √,
            ' and the next token is the only operand. For example, "3√ obj1" gives modif "3",
            ' resolvantN "√" and al = {"obj1"}.
            If InStr(rt.equation, "√") <> 0 Then
                For i = 0 To UBound(resolvantS)
                    tmpStr2 &= resolvantS(i)
                    If InStr(resolvantS(i), "√") <> 0 Then
                        Exit For
                    End If
                Next i
                al.Add(LCase(resolvantS(i + 1)))
                modif = Mid(tmpStr2, 1, tmpStr2.Length - 1)
                resolvantN = Mid(tmpStr2, tmpStr2.Length)
            Else
                For i = 0 To UBound(resolvantS)
                    If resolvantS(i).Trim <> "" Then
                        al.Add(LCase(resolvantS(i)))
                    End If
                Next
            End If

            If al.Count = 1 Then
                ' only one value. that value could obj, e.g. obj1 or just value of preceeding phrase. e.g obj. or equals to a obj.

                ' to account for resolvant, need to add logic to support, e.g. should sum all preceding value.
                tmpstr2 = al(0)

                ' objN is mapped to a resolvant index through objAncestors, and any other name is
                ' looked up among the earlier headers.
                If InStr(tmpstr2, "rslvt") = 0 Then
                    Dim tai As Object() 'target array is
                    If InStr(tmpstr2, "obj") = 1 AndAlso IsNumeric(Mid(tmpstr2, 4)) Then
                        resInd = CInt(Mid(tmpstr2, 4))   ' find obj1 up. actually not necessary, the last line will convert
                        resInd = objId2Rslvt(resInd, objAncestors)
                    Else
                        resInd = findPrevRsIndByName(varHeaders, tmpstr2, objAncestors)

                    End If
                    tai = rslvts(resInd)
                    'assume prevAssigned obj logic will be handled in paint routine.
                    Const cmp As String = "="
                    Const cmp2 As String = "＝"
                    j = ctsStr(objInd)
                    Dim objToProcessStr As String = CType(varHeaders(j), sDIndicDLL.dataObj).equation

                    ' This applies only to the first resolvant, when it refers to a different
                    ' object. If this object's equation has text before = or ＝ that, once trimmed,
                    ' equals this resolvant's equation, the referenced object is recorded in
                    ' prevVarAssignOp.
                    If resInd <> objInd AndAlso rslvtInd = 0 Then

                        If (InStr(objToProcessStr, cmp) <> 0 OrElse InStr(objToProcessStr, cmp2) <> 0) Then
                            Dim tmpArr() As String
                            tmpArr = Split(objToProcessStr, cmp)
                            ' now since there's space between cal and pow, so we need do trim.
                            If tmpArr(0).Trim = rt.equation OrElse Split(objToProcessStr, cmp2)(0).Trim = rt.equation Then
                                ' The question is if this line is first line with equal sign. If not, to use it as ass op with prev value
                                paras.prevVarAssignOp = resInd
                            End If
                        End If


                    End If
                    Dim tname As String = tmpstr2

                    ' Starts at the referenced object's last entry and follows Integer entries as
                    ' indices to other entries until a value is reached. For example, tai = {v, 0}
                    ' resolves to tai(0).
                    j = tai.Length - 1
                    'resulv t array length
                    While TypeOf tai(j) Is Integer
                        j = tai(j)
                    End While

                    doHandlePow(modif, tai, j, tcA, rslvtInd, paras, tickMode)
                Else

                    ' rslvtN names entry N of this same object, so "rslvt2" gives 2. Integer
                    ' redirects are followed, and an empty entry falls back to the one before it.
                    resInd = CInt(Mid(tmpstr2, 6))
                    While TypeOf tcA(resInd) Is Integer
                        resInd = tcA(resInd)

                    End While
                    If tcA(resInd) Is Nothing Then
                        resInd -= 1

                    End If
                    'convert kvalue. obj should be just precided

                    doHandlePow(modif, tcA, resInd, tcA, rslvtInd, paras, tickMode)

                End If


            Else
                Dim ti As Integer = paras.ind - paras.tstarti
                ' Two operands go to doTalCnt2, and three or more go to doTalCnt3, both at bar
                ' offset ti.
                If al.Count = 2 Then
                    doTalCnt2(al, rslvts, objInd, rslvtInd, ti, rts, paras)

                Else
                    doTalCnt3(al, rslvts, objInd, rslvtInd, ti, rts, paras, kc)
                End If
            End If

        Catch ex As Exception
            Dim str As String = ex.ToString
            globalVarsNFuncs.sendLogStrToServer(str, False, False)
        End Try
    End Sub

End Module
