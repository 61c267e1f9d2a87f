' Checks and reduces a tokenized expression. doResolveUnhops walks a token array and uses an
' equStatus value to track whether the expression so far is numeric, array, logic or waiting on an
' operator; mismatched operands are rejected with a message box. When it reaches a resolvant token
' it calls consumeLeftUnhops, which joins a run of tokens into one new resolvant and splices an
' "rslvtN" token in its place. That call also resets the status and the caller's index, so the
' scan restarts on the shorter array, and a final loop collapses what remains to one token.
' reduceSpacing collapses runs of spaces, and getObjIndFromStr turns an Obj-number or a name into
' an index into objArray.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form
#Region "Class Member Declarations"

    ''' <summary>
    ''' Returns 0 when the tokens reduce to one resolvant and -1 otherwise, after a message box for
    ''' syntax errors or a server log for unexpected shapes and exceptions. unhops is rewritten in
    ''' place, so on success it holds a single "rslvtN" token. uhs1 carries the type state from
    ''' token to token, and rsi keeps the state seen before the latest operator so the right operand
    ''' can be compared with the left.
    ''' </summary>
    Private Function doResolveUnhops(ByRef unhops() As String) As Integer
        Dim hopType As tOStr, pretts As tOStr, sufftts As tOStr
        Dim hopStr As String
        Dim i As Integer
        Dim uhs1 As equStatus = equStatus.start
        Dim ttti As equStatus
        Dim resolvantI As String
        Dim ttmp, ttmpsu, emsgtmp, emsgtmp1 As String
        Dim ri As Integer
        Dim preI As Integer
        Dim rsi As equStatus
        Dim kk As Integer
        Dim ttms As String
        Dim rsi_pre As equStatus

        Try

            ' A trailing "#" terminator is dropped before scanning. An empty array makes
            ' unhops(-1) throw, which ends in the Catch with -1.
            If unhops(UBound(unhops)) = "#" Then
                ReDim Preserve unhops(UBound(unhops) - 1)
            End If

            ' UBound is re-read on each pass because consumeLeftUnhops shortens the array during
            ' the scan.
            While i <= UBound(unhops)
                ttmp = ""
                ttmpsu = ""
                ' pretts and sufftts are refreshed only when a neighbour exists. The numeric and
                ' root checks pair them with ttmp and ttmpsu, which are reset to "" on each pass.
                If i - 1 >= 0 Then
                    ttmp = unhops(i - 1)
                    pretts = getTypeOfStr(ttmp)
                End If
                hopStr = unhops(i)
                hopType = getTypeOfStr(hopStr)
                If i + 1 <= UBound(unhops) Then
                    ttmpsu = unhops(i + 1)
                    sufftts = getTypeOfStr(ttmpsu)
                End If
                emsgtmp = unhops(i) + " 必須搭配數值算式"
                emsgtmp1 = "數值 " + unhops(i) + " 必須搭配數值算式"
                Dim emsgtmp2 As String = unhops(i) + " 必須搭配邏輯算式"

                If hopType = tOStr.rslvt Then
                    ' Resolvant tokens are "rslvt" followed by an index into rslvant. Mid from
                    ' position 6 skips the five-letter prefix, so "rslvt12" gives "12".
                    resolvantI = VB.Mid(hopStr, 6)
                    If uhs1 = equStatus.inArithOp And _
                    rslvant(CInt(resolvantI)).equS = equStatus.isLogicValue Then
                        MsgBox("邏輯算式不可搭配數值算式")
                        doResolveUnhops = -1
                        Exit Function
                    End If
                    ' After a comparison operator the resolvant must be an array or a double.
                    ' After an and/or style operator it must match the left side's status saved in
                    ' rsi.
                    If uhs1 = equStatus.inLogiOp Then
                        If pretts = tOStr.compBiop Then
                            If rslvant(CInt(resolvantI)).equS <> equStatus.isArrayValue And
                            rslvant(CInt(resolvantI)).equS <> equStatus.isDoubleValue Then
                                MsgBox("邏輯算式不可搭配數值算式")
                                doResolveUnhops = -1
                                Exit Function
                            End If
                        ElseIf pretts = tOStr.aNlBiop Then
                            If rslvant(CInt(resolvantI)).equS <> rsi Then
                                MsgBox("邏輯算式不可搭配數值算式")
                                Return -1
                            End If
                        End If
                    End If

                    ' When the status is non-zero it is folded into uhs1. A pending logic operator
                    ' becomes a finished logic value, and an array status replaces the state. A
                    ' double or new-object status replaces only start, arithmetic-operator or
                    ' new-object states.
                    ttti = rslvant(CInt(resolvantI)).equS
                    If ttti Then
                        If uhs1 = equStatus.inLogiOp Then
                            uhs1 = equStatus.isLogicValue
                        ElseIf ttti = equStatus.isArrayValue Then
                            uhs1 = ttti
                        ElseIf ttti = equStatus.isDoubleValue Or ttti = equStatus.inNewObj Then
                            If uhs1 = equStatus.start Or uhs1 = equStatus.inArithOp Or uhs1 = equStatus.inNewObj Then
                                uhs1 = ttti
                            End If
                        ElseIf ttti = equStatus.isLogicValue Or ttti = equStatus.inNewObj Then
                            If uhs1 = equStatus.start Then
                                uhs1 = ttti
                            End If
                        End If
                    End If
                    ' Looks back for the nearest number or not-token, using index 0 if there is
                    ' none, and collapses everything from there through this resolvant.
                    ' consumeLeftUnhops sets i to -1 through its ByRef ti, so the increment below
                    ' restarts the scan at 0 with uhs1 back at start. Example: ["2","*","rslvt0"]
                    ' at i=2 becomes ["rslvtN"].
                    If i > 0 Then
                        preI = 0
                        Dim j As Integer
                        For j = i - 1 To 0 Step -1
                            hopStr = unhops(j)
                            hopType = getTypeOfStr(hopStr)
                            If hopType = tOStr.numeric Or hopType = tOStr.logicNot Then
                                preI = j
                                Exit For
                            End If
                        Next
                        consumeLeftUnhops(uhs1, unhops, preI, i)
                    End If
                ElseIf hopType = tOStr.numeric Then
                    ' AndAlso binds tighter than OrElse. A number must follow an operator, a
                    ' resolvant or a root. The second part rejects a number followed by a
                    ' resolvant when that resolvant is neither array nor double.
                    If ttmp <> "" AndAlso pretts <> tOStr.arithBiop AndAlso pretts <> tOStr.compBiop AndAlso _
                    pretts <> tOStr.aNlBiop AndAlso pretts <> tOStr.condOp AndAlso _
                    pretts <> tOStr.assignOp AndAlso pretts <> tOStr.rslvt AndAlso pretts <> tOStr.root OrElse
                    ttmpsu <> "" AndAlso sufftts <> tOStr.arithBiop AndAlso _
                    sufftts <> tOStr.compBiop AndAlso sufftts <> tOStr.aNlBiop AndAlso _
                    sufftts <> tOStr.root AndAlso sufftts = tOStr.rslvt AndAlso _
                    rslvant(CInt(VB.Mid(ttmpsu, 6))).equS <> equStatus.isArrayValue AndAlso _
                    rslvant(CInt(VB.Mid(ttmpsu, 6))).equS <> equStatus.isDoubleValue Then
                        MsgBox(emsgtmp1)
                        Return -1
                    End If

                    ' A number inside a comparison or logic operator completes a logic value.
                    ' Otherwise it makes the expression a double; an array in progress stays an
                    ' array unless the number is the last token.
                    If uhs1 = equStatus.inLogiOp Then
                        uhs1 = equStatus.isLogicValue
                    ElseIf uhs1 <> equStatus.isArrayValue Then
                        uhs1 = equStatus.isDoubleValue
                    ElseIf uhs1 = equStatus.isArrayValue And ttmpsu = "" Then
                        uhs1 = equStatus.isDoubleValue
                    End If
                ElseIf hopType = tOStr.root Then
                    ' And binds tighter than Or here. A root is rejected when it follows anything
                    ' but a number, when it is last, or when the next token is neither a resolvant
                    ' nor a number.
                    If ttmp <> "" And pretts <> tOStr.numeric Or
                    ttmpsu = "" Or
                    ttmpsu <> "" And sufftts <> tOStr.rslvt And _
                    sufftts <> tOStr.numeric Then
                        MsgBox(emsgtmp1)
                        Return -1
                    End If
                    If uhs1 <> equStatus.isArrayValue Then
                        uhs1 = equStatus.isDoubleValue
                    End If
                ElseIf hopType = tOStr.aNlBiop Or hopType = tOStr.assignOp Then
                    If i + 1 > UBound(unhops) Then
                        MsgBox(emsgtmp2)
                        doResolveUnhops = -1
                        Exit Function
                    End If

                    ' rsi saves the left side's status for the rslvt branch's same-type check. The
                    ' start and new-object states skip the check made here.
                    rsi = uhs1
                    If sufftts = tOStr.rslvt Then
                        resolvantI = VB.Mid(ttmpsu, 6)
                        rsi_pre = rslvant(CInt(resolvantI)).equS
                        Select Case uhs1
                            Case equStatus.start, equStatus.inNewObj
                            Case Else
                                If rsi_pre <> uhs1 Then
                                    MsgBox(hopStr + " 左右的運算式必須都是數值運算或是邏輯運算，且需為同型別 (皆為陣列/數值/或邏輯型別) ")
                                    Return -1
                                End If
                        End Select

                    End If
                    ' An assignment leaves uhs1 unchanged. An and/or style operator switches to
                    ' the logic-operator state unless a new object is being built.
                    If hopType <> tOStr.assignOp Then
                        If uhs1 <> equStatus.inNewObj Then uhs1 = equStatus.inLogiOp
                    End If
                ElseIf hopType = tOStr.condOp Then
                    ' A conditional operator opens a fresh sub-expression, so the type state is
                    ' cleared.
                    uhs1 = equStatus.start
                ElseIf hopType = tOStr.arithBiop Or hopType = tOStr.compBiop Then
                    ' The left side must be a double or an array, and a right operand must exist.
                    ' A resolvant on the right must also be a double or an array.
                    rsi = uhs1
                    If uhs1 <> equStatus.isDoubleValue And uhs1 <> equStatus.isArrayValue Or _
                    i + 1 > UBound(unhops) Then
                        MsgBox(emsgtmp)
                        Return -1
                    End If
                    If sufftts = tOStr.rslvt Then
                        resolvantI = VB.Mid(ttmpsu, 6)
                        rsi_pre = rslvant(CInt(resolvantI)).equS
                        Select Case rsi_pre
                            Case equStatus.isDoubleValue, equStatus.isArrayValue
                            Case Else
                                MsgBox(emsgtmp)
                                Return -1
                        End Select
                    End If
                    If hopType = tOStr.arithBiop Then
                        uhs1 = equStatus.inArithOp
                    Else
                        uhs1 = equStatus.inLogiOp
                    End If
                ElseIf hopType = tOStr.logicBiop Then
                    ' Needs a finished logic value on the left. On the right it needs either a
                    ' logic resolvant or a not-token.
                    rsi = uhs1
                    If uhs1 <> equStatus.isLogicValue Or _
                    i + 1 > UBound(unhops) Then
                        MsgBox(emsgtmp2)
                        Return -1
                    End If
                    If sufftts = tOStr.rslvt Then
                        resolvantI = VB.Mid(ttmpsu, 6)
                        rsi_pre = rslvant(CInt(resolvantI)).equS
                        If rsi_pre <> equStatus.isLogicValue Then
                            MsgBox(emsgtmp2)
                            Return -1
                        End If
                    ElseIf sufftts <> tOStr.logicNot Then
                        MsgBox(emsgtmp2)
                        Return -1
                    End If
                    uhs1 = equStatus.inLogiOp
                ElseIf hopType = tOStr.logicNot Then
                    ' A not-token may open an expression or follow a logic operator, and an
                    ' operand must come after it.
                    If uhs1 <> equStatus.start And uhs1 <> equStatus.inLogiOp Or
                    i + 1 > UBound(unhops) Then
                        MsgBox(emsgtmp2)
                        Return -1
                    End If
                    If sufftts = tOStr.rslvt Then
                        resolvantI = VB.Mid(ttmpsu, 6)
                        rsi_pre = rslvant(CInt(resolvantI)).equS
                        If rsi_pre <> equStatus.isLogicValue Then
                            MsgBox(emsgtmp2)
                            Return -1
                        End If
                    End If
                    uhs1 = equStatus.inLogiOp
                Else
                    MsgBox(hopStr + " 沒有對應的語法")
                    Return -1
                End If
                i = i + 1
            End While

            ' Final reduction. Each pass scans back from the second-to-last token for a number or
            ' not-token; resolvants passed on the way set uhs1 to array (unless it is already
            ' logic) or to their own status when it is at start. The pass then collapses from that
            ' point to the end. One token left is success. More than three tokens, or a third pass
            ' that still leaves several, is logged and fails.
            If unhops.Length > 0 Then
                Dim k As Integer = 0
                Do
                    preI = 0
                    For ri = UBound(unhops) - 1 To 0 Step -1
                        hopStr = unhops(ri)
                        hopType = getTypeOfStr(hopStr)
                        If hopType = tOStr.rslvt Then
                            rsi = rslvant(CInt(VB.Mid(hopStr, 6))).equS
                            If rsi = equStatus.isArrayValue And uhs1 <> equStatus.isLogicValue Then
                                uhs1 = equStatus.isArrayValue
                            ElseIf uhs1 = equStatus.start Then
                                uhs1 = rslvant(CInt(VB.Mid(hopStr, 6))).equS
                            End If
                        End If
                        If hopType = tOStr.numeric Or hopType = tOStr.logicNot Then
                            preI = ri
                            Exit For
                        End If
                    Next
                    consumeLeftUnhops(uhs1, unhops, preI, UBound(unhops))
                    If unhops.Length = 1 Then
                        Exit Do
                    ElseIf unhops.Length > 3 Or k >= 2 Then
                        ttms = ""
                        For i = 0 To UBound(unhops)
                            ttms += unhops(i) + ","
                        Next

                        Dim ttf As String = "doResolveUnhops: ErrUnknown=>" + CStr(unhops.Length) + _
                                            ",tts=" + ttms
                        sendLogStrToServer(ttf, False, False)
                        Return -1
                    End If
                    k += 1
                Loop
            End If
        Catch ex As Exception
            ' Any exception is logged with the token list as it stood and becomes -1.
            Dim ttsx As String = ""
            For kk = 0 To UBound(unhops)
                ttsx += unhops(kk) + ","
            Next
            ttmp = ex.ToString + "=>" + ttsx
            sendLogStrToServer(ttmp, False, False)
            Return -1
        End Try
        doResolveUnhops = 0
    End Function

    ''' <summary>
    ''' Joins tokens fi through ti into a new resolvant made by createOneResolvant with status uhs1.
    ''' unhops is then rebuilt as the tokens before fi, an "rslvtN" token and the tokens after ti.
    ''' Example: ["a","b","c","d","e"] with fi=1 and ti=3 joins "b c d" and leaves
    ''' ["a","rslvtN","e"]. uhs1 ends at start and ti at -1, which restarts the caller's scan.
    ''' </summary>
    Private Sub consumeLeftUnhops(ByRef uhs1 As equStatus, ByRef unhops() As String, ByRef fi As Integer, ByRef ti As Integer)
        Dim retstrs(-1) As String
        Dim ii As Integer
        Dim akstr As String = ""
        Dim ttmp As String
        Dim ti_plus As Integer
        Try
            ' With exactly two tokens, the new text is built from both regardless of fi and ti. A
            ' leading "=" or full-width "＝" keeps only the right token, and a leading number gives
            ' an implied product ("2 x" becomes "2 * x"). A leading resolvant gives an assignment
            ' taking the last resolvant's status, and a leading "not" gives a logic value. Any
            ' other pair is logged and unhops is left untouched.
            If unhops.Length = 2 Then
                If unhops(0) = "=" Or unhops(0) = "＝" Then
                    akstr = unhops(1)
                ElseIf IsNumeric(unhops(0)) Then
                    akstr = unhops(0) & " * " & unhops(1)
                ElseIf InStr(unhops(0), "rslvt") Then
                    akstr = unhops(0) & " = " & unhops(1)
                    uhs1 = rslvant(UBound(rslvant)).equS
                ElseIf Not LCase(unhops(0)) = "not" Then
                    ttmp = "Unknown rslvt: " & unhops(0) & " " & unhops(1)
                    sendLogStrToServer(ttmp, False, False)
                    Exit Sub
                Else
                    akstr = unhops(0) & " " & unhops(1)
                    uhs1 = equStatus.isLogicValue
                End If
            Else
                For ii = fi To ti
                    akstr = akstr & unhops(ii) & " "
                Next
                ' Drops the trailing space left by the join loop.
                akstr = VB.Mid(akstr, 1, akstr.Length - 1)
            End If
            createOneResolvant(uhs1, akstr, Nothing, Nothing, Nothing)
            ReDim retstrs(-1)
            If fi - 1 >= 0 Then
                For ii = 0 To fi - 1
                    ReDim Preserve retstrs(retstrs.Length)
                    retstrs(UBound(retstrs)) = unhops(ii)
                Next
            End If

            ReDim Preserve retstrs(retstrs.Length)
            ' N is UBound(rslvant), read after createOneResolvant has run.
            retstrs(UBound(retstrs)) = "rslvt" & UBound(rslvant)
            ti_plus = ti + 1
            If ti_plus <= UBound(unhops) Then
                For ii = ti_plus To UBound(unhops)
                    ReDim Preserve retstrs(retstrs.Length)
                    retstrs(UBound(retstrs)) = unhops(ii)
                Next
            End If
            unhops = retstrs
            uhs1 = equStatus.start
            ti = -1
        Catch ex As Exception
            ' On an exception the state is logged with fi, ti and uhs1, and unhops and ti keep
            ' their values.
            Dim ttsx As String = ""
            Dim kk As Integer
            For kk = 0 To UBound(unhops)
                ttsx += unhops(kk) + ","
            Next
            ttmp = ex.ToString + "=>" + ttsx + ",fi=" + CStr(fi) + _
                                ",ti=" + CStr(ti) + "uhs1=" + CStr(uhs1)
            sendLogStrToServer(ttmp, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps a space only when the next character is not a space, so each run of spaces shrinks to
    ''' its last one. Example: "a   b " becomes "a b ". Leading and trailing runs become a single
    ''' space rather than disappearing.
    ''' </summary>
    Private Sub reduceSpacing(ByRef objstr As String)
        Dim i As Integer
        Dim stmp As String = ""
        Try
            While i < objstr.Length
                If objstr(i) <> " " Then
                    stmp = stmp & objstr(i)
                ElseIf i + 1 >= objstr.Length OrElse objstr(i + 1) <> " " Then
                    stmp = stmp & objstr(i)
                End If
                i = i + 1
            End While
            objstr = stmp
        Catch ex As Exception
            Dim ttmp As String = ex.ToString
            sendLogStrToServer(ttmp, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' When curstr starts with "obj" in any case, the digits in objstr after position i are read as
    ''' an id. Otherwise curstr is looked up as a name. An unknown id or name yields
    ''' UBound(objArray)+1, one past the last slot, while an "obj" prefix with no digits shows a
    ''' message and yields -1.
    ''' </summary>
    Private Function getObjIndFromStr(ByRef curstr As String, ByRef objstr As String, ByRef i As Integer)
        Dim j As Integer
        Dim oid As String
        If InStr(LCase(curstr), "obj") = 1 Then
            ' The loop stops at the first non-digit. If the digits run to the end, j finishes at
            ' objstr.Length.
            For j = i + 1 To objstr.Length - 1
                If Not IsNumeric(objstr(j)) Then Exit For
            Next
            ' Mid is 1-based, so position i+2 is index i+1, and the length covers indices i+1
            ' through j-1. Example: objstr "Obj12+x", i=2 and curstr "Obj" give j=5 and oid "12".
            oid = VB.Mid(objstr, i + 2, j - i - 1)
            If Not IsNumeric(oid) Then
                MsgBox("元件名稱格式為 Obj 接數字")
                Return -1
            Else
                ' curstr becomes the full name ("Obj12"), and i is left on the last digit (4 in
                ' the example).
                curstr = curstr & oid
                i = j - 1
                j = getObjIndFromId(objArray, oid)
            End If
        Else
            j = getObjIndFromName(objArray, curstr)
        End If
        If j = -1 Then
            j = UBound(objArray) + 1
        End If
        Return j
    End Function

#End Region
End Class
