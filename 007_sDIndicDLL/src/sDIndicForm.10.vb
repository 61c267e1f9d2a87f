' Holds one method of the form that checks the token just appended to an expression's parallel
' token arrays. It checks the token against the one before it and against the form-level parse
' state equs, then moves that state on. It folds object references, function or indicator calls
' and bracketed groups into placeholder tokens named "rslvt" plus an index into the form's rslvant
' list. Callers append a token string and its type to both arrays and then call it; a return of 0
' means parsing can go on, and -1 means a message was shown or an error was logged. The arrays
' come back shrunk or rebuilt in place.
#Region "Imports"

Imports System
Imports System.Xml.XPath
Imports System.Net.Sockets
Imports Microsoft.VisualBasic
Imports Microsoft.Win32

Imports TCPCliDLL.CliSock
Imports TCPCliDLL.BytesBuffer
Imports indicCal.ic

Imports System.Drawing.Imaging
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Runtime.Serialization.Formatters.Binary

Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.Mail

Imports System.Math
Imports Microsoft.Office.Interop
Imports miscDLL.msc
Imports miscDLL.ecrpt
#End Region

'<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

#Region "consist"

#End Region

    ''' <summary>
    ''' unhops and tosa are parallel arrays, token text and token type, and only their last element
    ''' is new. Returns 0 when the token fits, else -1 after a message box or a server log. Besides
    ''' the arrays, it updates equs, rslvant and objArray lookups.
    ''' </summary>
    Private Function checkUnhandleOps(ByRef unhops() As String, ByRef tosa() As tOStr, ByVal doExec As Boolean) As Integer
        Dim objEqus As equStatus
        Dim i, j, lastInd As Integer
        Dim lastOp As String
        Dim prevInd As Integer
        Dim prevTos As tOStr
        Try
            ' The newest token is always the last one; tosa is assumed to have the same upper
            ' bound as unhops.
            lastInd = UBound(unhops, 1)
            lastOp = unhops(lastInd)
            prevInd = lastInd - 1
            ' With a single token there is no predecessor, so prevTos stays undefined and prevInd
            ' is -1.
            prevTos = tOStr.undefined
            If prevInd >= 0 Then
                prevTos = tosa(prevInd)
            End If
            ' Once the expression has ended, only a closing bracket is accepted. It is dropped
            ' from both arrays instead of being processed, so trailing closers do nothing.
            If equs = equStatus.isEnd Then
                If tosa(lastInd) = tOStr.rightClosure Then
                    ReDim Preserve tosa(lastInd - 1)
                    ReDim Preserve unhops(lastInd - 1)
                    Return 0
                End If
                MsgBox(lastOp & " 不可在運算式結束後", MsgBoxStyle.OkOnly)
                Return -1
            End If

            ' Each branch checks what may stand to the left of this token type, then sets equs to
            ' the state the next token will be checked against.
            Select Case tosa(lastInd)
                ' A bare space token should not arrive here. It is logged rather than shown to the
                ' user.
                Case tOStr.space
                    sendLogStrToServer("Err@checkUnhandleOps", False, False)
                    Return -1

                ' The number left of a root sign gives the root's degree, so the token before must
                ' be numeric.
                Case tOStr.root
                    If prevTos <> tOStr.numeric Then
                        MsgBox("開根號左方必須是數值，代表開幾次方根", MsgBoxStyle.OkOnly)
                        Return -1
                    End If
                    equs = equStatus.inArithOp

                ' Not may only start an expression or follow a logic operation.
                Case tOStr.logicNot
                    If equs <> equStatus.inLogiOp AndAlso equs <> equStatus.start Then
                        MsgBox("""Not"" 左方必須是邏輯運算或邏輯元件", MsgBoxStyle.OkOnly)
                        Return -1
                    End If
                    equs = equStatus.inLogiOp

                ' Inside a logic operation, KSrc is only accepted right after a comparison
                ' operator, where it supplies a numeric side.
                Case tOStr.ksrc
                    If equs = equStatus.inLogiOp AndAlso prevTos <> tOStr.compBiop Then
                        MsgBox("""KSrc"" 左方必須是數值運算", MsgBoxStyle.OkOnly)
                        Return -1
                    End If
                    equs = equStatus.inKsrc

                Case tOStr.obj
                    Dim objInd As Integer
                    ' A name starting with "obj" in any case and followed by a numeric id is looked
                    ' up by the numeric id after its first three characters. For example, "Obj12"
                    ' gives id 12. Any other name is looked up by name.
                    If InStr(LCase(lastOp), "obj") = 1 AndAlso lastOp.Length > 3 AndAlso IsNumeric(Mid(lastOp, 4)) Then
                        objInd = getObjIndFromId(objArray, CInt(Mid(lastOp, 4)))
                    Else
                        objInd = getObjIndFromName(objArray, lastOp)
                    End If
                    ' A -1 index ends the check without a message box here.
                    If objInd = -1 Then
                        Return -1
                    End If
                    ' An index past objArray's upper bound marks a name that is not yet defined.
                    ' Such a new object may only start an expression that assigns to it.
                    If objInd > UBound(objArray, 1) Then
                        If equs <> equStatus.start Then
                            MsgBox("新元件只能是 assignment (＝) operation", MsgBoxStyle.OkOnly)
                            Return -1
                        End If
                        ' The new object's name is shown in the menu item, and its token is
                        ' removed from both arrays, so nothing of it stays in the token list.
                        equs = equStatus.inNewObj
                        TLP2TSMI0_0_0.Text = lastOp
                        ReDim Preserve unhops(UBound(unhops, 1) - 1)
                        ReDim Preserve tosa(UBound(tosa, 1) - 1)
                    Else
                        ' Existing objects carry their own value kind. Logic-valued ones may only
                        ' join logic operations, and array or double ones may only join numeric
                        ' ones.
                        objEqus = objArray(objInd).equs
                        If objEqus = equStatus.isLogicValue AndAlso equs <> equStatus.inLogiOp AndAlso equs <> equStatus.start Then
                            MsgBox(lastOp & " 為邏輯值元件，只能搭配邏輯運算", MsgBoxStyle.OkOnly)
                            Return -1
                        End If
                        If objEqus = equStatus.isArrayValue OrElse objEqus = equStatus.isDoubleValue Then
                            If equs = equStatus.inLogiOp OrElse equs = equStatus.isLogicValue Then
                                MsgBox(lastOp & " 為數值元件，只能搭配數值運算", MsgBoxStyle.OkOnly)
                                Return -1
                            End If
                        End If
                        ' The object becomes a resolvant, and its token is replaced by "rslvt"
                        ' plus the highest rslvant index. This relies on createOneResolvant
                        ' appending at the end of rslvant.
                        createOneResolvant(objEqus, lastOp, Nothing, Nothing, Nothing)
                        unhops(lastInd) = "rslvt" & UBound(rslvant, 1)
                        tosa(lastInd) = tOStr.rslvt
                    End If
                    ' For a new object, objEqus was never read, so the state transitions below are
                    ' skipped.
                    If equs = equStatus.inNewObj Then
                        Exit Select
                    End If
                    ' After a comparison or and/or-style operator, the value completes a logic
                    ' operation. After a ?, an opening bracket or a logic operator, the state
                    ' takes the object's own kind. At the start of an expression, it takes the
                    ' kind of the first resolvant.
                    If prevTos = tOStr.compBiop OrElse prevTos = tOStr.aNlBiop Then
                        equs = equStatus.inLogiOp
                    ElseIf prevTos = tOStr.condOp OrElse prevTos = tOStr.leftClosure OrElse prevTos = tOStr.logicBiop Then
                        equs = objEqus
                    ElseIf equs = equStatus.start AndAlso rslvant.Length > 0 Then
                        equs = rslvant(0).equS
                    Else
                        equs = equStatus.inArithOp
                    End If

                ' An arithmetic or comparison operator needs a numeric left operand: a number, or
                ' a resolvant or object that is neither logic-valued nor a pending new object.
                Case tOStr.arithBiop, tOStr.compBiop
                    If prevTos = tOStr.obj Then
                        ' The object id is read from the characters after the first three of the
                        ' previous token, as in the Obj<id> form above.
                        Dim objId As Integer = CInt(Mid(unhops(prevInd), 4))
                        Dim prevObjInd As Integer = getObjIndFromId(objArray, objId)
                        If prevObjInd > UBound(objArray, 1) Then
                            MsgBox("新元件只能是 assignment (＝) operation", MsgBoxStyle.OkOnly)
                            Return -1
                        End If
                        If objArray(prevObjInd).equs = equStatus.isLogicValue Then
                            MsgBox(lastOp & " 只能搭配數值運算，但 Obj" & objId & " 不是數值元件", MsgBoxStyle.OkOnly)
                            Return -1
                        End If
                    ElseIf prevTos = tOStr.rslvt Then
                        ' Placeholder tokens are "rslvt" followed by the index, so the index
                        ' starts at character 6. For example, "rslvt3" gives 3.
                        Dim rsInd As Integer = CInt(Mid(unhops(prevInd), 6))
                        If rslvant(rsInd).equS = equStatus.isLogicValue Then
                            MsgBox(lastOp & " 不能搭配邏輯運算", MsgBoxStyle.OkOnly)
                            Return -1
                        End If
                        If rslvant(rsInd).equS = equStatus.inNewObj Then
                            MsgBox("新元件只能是 assignment (＝) operation", MsgBoxStyle.OkOnly)
                            Return -1
                        End If
                    ElseIf prevTos <> tOStr.numeric Then
                        MsgBox(lastOp & " 左方必須是數值運算", MsgBoxStyle.OkOnly)
                        Return -1
                    End If
                    equs = equStatus.inArithOp

                ' Logic operators such as And or Or need a completed logic value on their left.
                Case tOStr.logicBiop
                    If equs <> equStatus.isLogicValue Then
                        MsgBox(lastOp & " 左方必須是邏輯值", MsgBoxStyle.OkOnly)
                        Return -1
                    End If
                    equs = equStatus.inLogiOp

                ' This operator kind accepts either side. It only converts a finished value state
                ' into the matching in-operation state and leaves other states unchanged.
                Case tOStr.aNlBiop
                    If equs = equStatus.isArrayValue OrElse equs = equStatus.isDoubleValue Then
                        equs = equStatus.inArithOp
                    End If
                    If equs = equStatus.isLogicValue Then
                        equs = equStatus.inLogiOp
                    End If

                ' Numbers are rejected after another number, after a closing bracket or inside a
                ' logic operation.
                Case tOStr.numeric
                    Dim typeStr As String = ""
                    Dim prevOp As String = ""
                    If prevInd >= 0 Then
                        prevOp = unhops(prevInd)
                    End If
                    If prevTos = tOStr.numeric Then
                        MsgBox("數值間不能有空白", MsgBoxStyle.OkOnly)
                        Return -1
                    End If
                    If prevTos = tOStr.rightClosure Then
                        MsgBox("數值 " & lastOp & " 前需有運算元", MsgBoxStyle.OkOnly)
                        Return -1
                    End If
                    If equs = equStatus.inLogiOp Then
                        MsgBox("數值左方不能是邏輯運算", MsgBoxStyle.OkOnly)
                        Return -1
                    End If
                    ' Inside a function, indicator or KSrc call, a number is only accepted as a
                    ' parameter, right after the opening bracket or a comma. Otherwise the loop
                    ' walks back to the nearest call token to name it in the error.
                    If equs = equStatus.inFunc OrElse equs = equStatus.inIndic OrElse equs = equStatus.inKsrc Then
                        If prevTos = tOStr.comma OrElse prevOp = "(" Then
                            Exit Select
                        End If
                        For i = prevInd To 0 Step -1
                            If equs = equStatus.inFunc Then
                                ' Function and indicator kinds are recognised by value ranges of
                                ' tOStr, lying strictly between the Start and End markers, so the
                                ' enum's order matters.
                                If tosa(i) <= tOStr.funcStart OrElse tosa(i) >= tOStr.funcEnd Then
                                    Continue For
                                End If
                                typeStr = "函數 "
                                Exit For
                            End If
                            If equs = equStatus.inIndic Then
                                If tosa(i) <= tOStr.indicStart OrElse tosa(i) >= tOStr.indicEnd Then
                                    Continue For
                                End If
                                typeStr = "指標 "
                                Exit For
                            End If
                            If tosa(i) = tOStr.ksrc Then
                                typeStr = "KSrc 參數 "
                                Exit For
                            End If
                        Next
                        MsgBox(typeStr & unhops(i) & " 格式有誤", MsgBoxStyle.OkOnly)
                        Return -1
                    End If
                    If equs = equStatus.inNewObj Then
                        Exit Select
                    End If
                    ' A number after a comparison completes a logic operation. After ? or an
                    ' opening bracket it starts a plain double value, and otherwise it continues
                    ' arithmetic.
                    If prevTos = tOStr.compBiop OrElse prevTos = tOStr.aNlBiop Then
                        equs = equStatus.inLogiOp
                    ElseIf prevTos = tOStr.condOp OrElse prevTos = tOStr.leftClosure Then
                        equs = equStatus.isDoubleValue
                    Else
                        equs = equStatus.inArithOp
                    End If

                ' The ? of a conditional needs a logic value on its left. The branches after it
                ' are checked as fresh expressions.
                Case tOStr.condOp
                    If equs <> equStatus.isLogicValue Then
                        MsgBox("條件式符號 ""?"" 左方必須是邏輯值", MsgBoxStyle.OkOnly)
                        Return -1
                    End If
                    equs = equStatus.start

                ' The loop finds the nearest opening bracket. If none is found, the For loop
                ' leaves i at -1; the bracket found must also be the counterpart of this closer.
                Case tOStr.rightClosure
                    For i = prevInd To 0 Step -1
                        If tosa(i) = tOStr.leftClosure Then
                            Exit For
                        End If
                    Next
                    If i < 0 OrElse unhops(i) <> getCounterPart(lastOp) Then
                        MsgBox(lastOp & " 找不到對應的括弧", MsgBoxStyle.OkOnly)
                        Return -1
                    End If
                    ' The resolvant count is saved so that a later comparison can tell whether a
                    ' call resolvant was created for this bracket pair.
                    Dim rsCnt As Integer = rslvant.Length
                    Dim rsEqu As equStatus = equStatus.isArrayValue
                    If i - 1 >= 0 Then
                        Dim needParaCnt As Integer = -1
                        Dim kindStr As String = ""
                        Dim funcName As String = unhops(i - 1)
                        ' Parameters alternate with commas between the brackets, so the token
                        ' distance halves to the count. For example, "(" a "," b ")" with i = 2
                        ' and lastInd = 6 gives 2, and "(" a ")" gives 1. CInt rounds a half to
                        ' even, so "()" gives 0.
                        Dim paraCnt As Integer = CInt((lastInd - i) / 2)
                        ' The token before the bracket decides the call kind. Parameters sit at
                        ' i+1, i+3 and so on, skipping commas. Function parameters go in the
                        ' fourth argument of createOneResolvant, indicator parameters in the
                        ' fifth, and KSrc parameters in the third.
                        Select Case tosa(i - 1)
                            Case tOStr.oneParaFunc
                                If paraCnt <> 1 Then
                                    kindStr = "函數"
                                    needParaCnt = 1
                                Else
                                    createOneResolvant(rsEqu, funcName & ",1p", Nothing, New String() {funcName, unhops(i + 1)}, Nothing)
                                End If
                            Case tOStr.twoParaFunc
                                If paraCnt <> 2 Then
                                    kindStr = "函數"
                                    needParaCnt = 2
                                Else
                                    ' The first argument of a two-parameter function must be an
                                    ' array-valued resolvant. Its index is parsed with Val, but
                                    ' the token type is tested first.
                                    Dim shftInd As Integer = CInt(Val(Mid(unhops(i + 1), 6)))
                                    If tosa(i + 1) <> tOStr.rslvt OrElse rslvant(shftInd).equS <> equStatus.isArrayValue Then
                                        MsgBox("目前只支援 array-type 元件的 Shft 操作", MsgBoxStyle.OkOnly)
                                        Return -1
                                    End If
                                    createOneResolvant(rsEqu, funcName & ",2p", Nothing, New String() {funcName, unhops(i + 1), unhops(i + 3)}, Nothing)
                                End If
                            Case tOStr.twoParaIndic
                                If paraCnt <> 2 Then
                                    kindStr = "指標"
                                    needParaCnt = 2
                                Else
                                    createOneResolvant(rsEqu, funcName & ",2p", Nothing, Nothing, New String() {funcName, unhops(i + 1), unhops(i + 3)})
                                End If
                            Case tOStr.threeParaIndic
                                If paraCnt <> 3 Then
                                    kindStr = "指標"
                                    needParaCnt = 3
                                Else
                                    createOneResolvant(rsEqu, funcName & ",3p", Nothing, Nothing, New String() {funcName, unhops(i + 1), unhops(i + 3), unhops(i + 5)})
                                End If
                            ' The third parameter of this indicator kind is optional, so both 2
                            ' and 3 parameters are accepted and the ",2p" or ",3p" suffix is
                            ' chosen to match.
                            Case tOStr.threeParaIndicN3rd
                                If paraCnt <> 3 AndAlso paraCnt <> 2 Then
                                    MsgBox("指標 " & funcName & " 參數為 3 或 2 個，但算式有 " & paraCnt & " 個", MsgBoxStyle.OkOnly)
                                    Return -1
                                End If
                                If paraCnt = 3 Then
                                    createOneResolvant(rsEqu, funcName & ",3p", Nothing, Nothing, New String() {funcName, unhops(i + 1), unhops(i + 3), unhops(i + 5)})
                                Else
                                    createOneResolvant(rsEqu, funcName & ",2p", Nothing, Nothing, New String() {funcName, unhops(i + 1), unhops(i + 3)})
                                End If
                            Case tOStr.fourParaIndic
                                If paraCnt <> 4 Then
                                    kindStr = "指標"
                                    needParaCnt = 4
                                Else
                                    createOneResolvant(rsEqu, funcName & ",4p", Nothing, Nothing, New String() {funcName, unhops(i + 1), unhops(i + 3), unhops(i + 5), unhops(i + 7)})
                                End If
                            Case tOStr.fiveParaIndic
                                If paraCnt <> 5 Then
                                    kindStr = "指標"
                                    needParaCnt = 5
                                Else
                                    createOneResolvant(rsEqu, funcName & ",5p", Nothing, Nothing, New String() {funcName, unhops(i + 1), unhops(i + 3), unhops(i + 5), unhops(i + 7), unhops(i + 9)})
                                End If
                            ' Here the fifth parameter is optional in the same way.
                            Case tOStr.fiveParaIndicN5th
                                If paraCnt <> 5 AndAlso paraCnt <> 4 Then
                                    MsgBox("指標 " & funcName & " 參數為 5 或 4 個，但算式有 " & paraCnt & " 個", MsgBoxStyle.OkOnly)
                                    Return -1
                                End If
                                If paraCnt = 5 Then
                                    createOneResolvant(rsEqu, funcName & ",5p", Nothing, Nothing, New String() {funcName, unhops(i + 1), unhops(i + 3), unhops(i + 5), unhops(i + 7), unhops(i + 9)})
                                Else
                                    createOneResolvant(rsEqu, funcName & ",4p", Nothing, Nothing, New String() {funcName, unhops(i + 1), unhops(i + 3), unhops(i + 5), unhops(i + 7)})
                                End If
                            Case tOStr.sevenParaIndic
                                If paraCnt <> 7 Then
                                    kindStr = "指標"
                                    needParaCnt = 7
                                Else
                                    createOneResolvant(rsEqu, funcName & ",7p", Nothing, Nothing, New String() {funcName, unhops(i + 1), unhops(i + 3), unhops(i + 5), unhops(i + 7), unhops(i + 9), unhops(i + 11), unhops(i + 13)})
                                End If
                            Case tOStr.ksrc
                                If paraCnt <> 3 Then
                                    MsgBox(funcName & " 參數為 3 個，但算式有 " & paraCnt & " 個", MsgBoxStyle.OkOnly)
                                    Return -1
                                End If
                                createOneResolvant(rsEqu, funcName & ",3p", New String() {unhops(i + 1), unhops(i + 3), unhops(i + 5)}, Nothing, Nothing)
                            ' A true/false call is the one call kind whose resolvant is
                            ' logic-valued; the others are array-valued.
                            Case tOStr.truefalse
                                If paraCnt <> 1 Then
                                    MsgBox(funcName & " 參數為 1 個，但算式有 " & paraCnt & " 個", MsgBoxStyle.OkOnly)
                                    Return -1
                                End If
                                rsEqu = equStatus.isLogicValue
                                createOneResolvant(rsEqu, funcName & ",1p", Nothing, New String() {funcName, unhops(i + 1)}, Nothing)
                        End Select
                        ' needParaCnt stays -1 unless a fixed-count call got the wrong number of
                        ' parameters.
                        If needParaCnt <> -1 Then
                            MsgBox(kindStr & " " & funcName & " 參數為 " & needParaCnt & " 個，但算式有 " & paraCnt & " 個", MsgBoxStyle.OkOnly)
                            Return -1
                        End If
                    End If
                    ' Empty brackets are removed together with their opening token, and equs is
                    ' left unchanged.
                    If lastInd - i = 1 Then
                        ReDim Preserve tosa(UBound(tosa, 1) - 2)
                        ReDim Preserve unhops(UBound(unhops, 1) - 2)
                        Return 0
                    End If
                    ' No new resolvant means these were plain grouping brackets rather than a
                    ' call.
                    If rslvant.Length = rsCnt Then
                        Dim subStr As String = ""
                        Dim subOps() As String = New String() {}
                        ' A single token inside must already be a resolvant. The three tokens "(",
                        ' x and ")" collapse into x at the bracket's position.
                        If prevInd - i = 1 Then
                            subStr = unhops(i + 1)
                            If InStr(subStr, "rslvt") = 0 Then
                                MsgBox(subStr & " 語法有誤", MsgBoxStyle.OkOnly)
                                Return -1
                            End If
                            ReDim Preserve unhops(i)
                            unhops(i) = subStr
                            ReDim Preserve tosa(i)
                            tosa(i) = tOStr.rslvt
                        Else
                            Dim newOps() As String
                            ' The tokens inside the brackets are copied out and resolved on their
                            ' own. doResolveUnhops is expected to leave the group's result in
                            ' subOps(0).
                            For j = i + 1 To prevInd
                                subStr = subStr & unhops(j) & " "
                                ReDim Preserve subOps(subOps.Length)
                                subOps(UBound(subOps, 1)) = unhops(j)
                            Next
                            If doResolveUnhops(subOps) = -1 Then
                                Return -1
                            End If
                            ' The token list is rebuilt as the tokens before the bracket plus the
                            ' group's result. tosa keeps its leading types and gets rslvt as its
                            ' last entry.
                            newOps = New String() {}
                            If i - 1 >= 0 Then
                                For j = 0 To i - 1
                                    ReDim Preserve newOps(newOps.Length)
                                    newOps(UBound(newOps, 1)) = unhops(j)
                                Next
                            End If
                            ReDim Preserve newOps(newOps.Length)
                            newOps(UBound(newOps, 1)) = subOps(0)
                            unhops = newOps
                            ReDim Preserve tosa(UBound(unhops, 1))
                            tosa(UBound(tosa, 1)) = tOStr.rslvt
                        End If
                    Else
                        ' For a call, the call name at i-1 and everything after it are replaced by
                        ' one placeholder for the newest resolvant.
                        ReDim Preserve unhops(i - 1)
                        ReDim Preserve tosa(i - 1)
                        unhops(i - 1) = "rslvt" & UBound(rslvant, 1)
                        tosa(i - 1) = tOStr.rslvt
                    End If
                    ' The state afterwards is the kind of the last resolvant in rslvant.
                    equs = rslvant(UBound(rslvant, 1)).equS

                ' The bracket that opens a call's parameter list keeps the call state. A grouping
                ' bracket starts a fresh sub-expression.
                Case tOStr.leftClosure
                    If equs = equStatus.inFunc OrElse equs = equStatus.inIndic OrElse equs = equStatus.inKsrc Then
                        Exit Select
                    End If
                    equs = equStatus.start

                ' The finish token resolves the whole remaining token list at once.
                Case tOStr.isFinish
                    If doResolveUnhops(unhops) = -1 Then
                        Return -1
                    End If

                ' Commas only separate parameters, and their placement is checked when the closing
                ' bracket counts them.
                Case tOStr.comma

                ' Function and indicator name tokens are told apart by their tOStr value range,
                ' and they switch the state so that the following bracket and parameters are
                ' treated as a call.
                Case Else
                    If tosa(lastInd) > tOStr.funcStart AndAlso tosa(lastInd) < tOStr.funcEnd Then
                        equs = equStatus.inFunc
                    ElseIf tosa(lastInd) > tOStr.indicStart AndAlso tosa(lastInd) < tOStr.indicEnd Then
                        equs = equStatus.inIndic
                    End If
            End Select
        Catch ex As Exception
            ' Any exception is logged with the comma-joined tokens, so the failing expression can
            ' be seen in the server log.
            Dim idx As Integer
            Dim opsStr As String = ""
            For idx = 0 To UBound(unhops, 1)
                opsStr = opsStr & unhops(idx) & ","
            Next
            sendLogStrToServer(ex.ToString() & "=>" & opsStr, False, False)
            Return -1
        End Try
        Return 0
    End Function

End Class
