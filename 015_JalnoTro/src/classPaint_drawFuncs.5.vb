' Evaluates one tokenized formula step for the current bar, and looks up an earlier named result
' by ID. doTalCnt3 reads two operand tokens, resolves each into a number or boolean, and applies
' the operator in the middle token. It writes the outcome into this object's slot array at the
' current bar index. Slots are referenced as "rslvtN" tokens, and a slot may hold a scalar, a
' per-bar Single()() series, a Boolean array, a descriptor array or a para_struct. The value
' -99999 marks "no numeric value", and -99998 marks a result that later assignments skip. When
' paras.prevVarAssignOp is not -1, values are read from or written to the last element of that
' earlier slot array instead of the local slot.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports Microsoft.VisualBasic.Devices
Imports introDLL
Imports System.Runtime.Serialization.Formatters.Binary
Imports NoteDLL
Imports PointF = System.Drawing.PointF
Imports sDIndicDLL
Imports System.Net.Sockets
Imports indicCal.indicCal
Imports System.Security.Authentication.ExtendedProtection
Imports miscfuncsDLL
Imports drawToolDLL
Imports selfDefinedK_DLL
Imports userFuncDLL
Imports fastTranDLL
Imports tranRelatedDLL
Imports dataAnalysisDLL

Partial Public Module classPaint_drawFuncs
    ''' <summary>
    ''' Runs one step: tal(0) is the left operand, tal(1) the operator and tal(2) the right operand.
    ''' objInd selects the slot array in rslvts, rslvtInd is both the rts entry whose equation and
    ''' equS apply and the slot that receives the result, and tind is the bar index. Errors are
    ''' logged and swallowed, so a failing step leaves the slots as they were at the point of
    ''' failure.
    ''' </summary>
    Private Sub doTalCnt3(ByRef tal As ArrayList, rslvts() As Object, ByVal objInd As Integer, ByVal rslvtInd As Integer, ByVal tind As Integer, ByRef rts() As resolvant_C, ByRef paras As para_struct, ByRef kc As KChart)
        Dim arrs() As Object
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim tobj As Object
        Dim ar() As Object
        Dim v1 As Single
        Dim tbv As Boolean

        ' All reads and writes below go through this one slot array, so the result of this step is
        ' visible to later steps that name "rslvtN".
        arrs = rslvts(objInd)

        With rts(rslvtInd)

            With kcLayout(kc.kcInd)
                Select Case .tickMode
                End Select
            End With
            Try
                Select Case tal(1)
                    Case "＝", "="

                        ' Mid from position 6 drops the five-character "rslvt" prefix, so "rslvt7"
                        ' gives slot 7.
                        i = CInt(Mid(tal(0), 6))

                        ' An empty left slot is bound directly to the right side. No per-bar write
                        ' happens here, so the right value is taken as a whole.
                        If arrs(i) Is Nothing Then
                            If InStr(tal(2), "rslvt") Then
                                j = CInt(Mid(tal(2), 6))
                                If arrs(j) Is Nothing Then
                                    showMsgBox("Err@doEquation: both side are null.", MsgBoxStyle.OkOnly, Nothing)
                                    Exit Sub
                                Else
                                    ' The left slot and this resolvant's own slot both receive the
                                    ' object held in arrs(j).
                                    arrs(i) = arrs(j)
                                    arrs(rslvtInd) = arrs(j)
                                End If
                            ElseIf IsNumeric(tal(2)) Then
                                ' A numeric literal on the right binds the left slot to a scalar
                                ' Single.
                                arrs(i) = CSng(tal(2))
                            Else
                                showMsgBox("unkonwn equation1: " & .equation, MsgBoxStyle.OkOnly, Nothing)
                                Exit Sub
                            End If
                        Else

                            ' The left slot is already bound, so the right side is reduced to one
                            ' value for bar tind, and only these three expected result kinds are
                            ' accepted.
                            If .equS = equStatus.eqs_lastE_should_be_like_single_or_Object_of_array_or_indi_or_bool_or_oo OrElse .equS = equStatus.eqs_lastE_shouldbe_single OrElse .equS = equStatus.eqs_lastE_shouldbe_bool Then
                                If InStr(tal(2), "rslvt") Then
                                    j = CInt(Mid(tal(2), 6))
                                    If arrs(j) Is Nothing Then
                                        showMsgBox("Err@doEquation: both side are null.", MsgBoxStyle.OkOnly, Nothing)
                                        Exit Sub
                                    End If
                                    tobj = arrs(j)
                                    ' The right value is reduced according to its runtime type. A
                                    ' series gives column 0 at tind, and a Boolean or Boolean
                                    ' array gives tbv instead of v1.
                                    If TypeOf tobj Is Single()() Then
                                        v1 = CType(tobj, Single()())(tind)(0)
                                    ElseIf TypeOf tobj Is Single Then
                                        v1 = CSng(tobj)
                                    ElseIf TypeOf tobj Is Object() Then
                                        ' Descriptor layout: tobj(1) holds the variable name, mode
                                        ' text and bar offset, and tobj(0) holds the data with
                                        ' tary(1) the bars, tary(2) the last usable index and
                                        ' tary(3) the base index.
                                        Dim twe() As String = tobj(1)
                                        Dim tary() As Object = tobj(0)
                                        Dim tall() As Object = tary(1)
                                        Dim tvarn As String = twe(0)
                                        Dim thispki As Integer = getModeFromStr(LCase(twe(1)))
                                        Dim tindA As Integer = CInt(twe(2))
                                        ' Worked case: base tary(3)=100, paras.ind -
                                        ' paras.tFVArealInd = 5 and offset -1 give 104. With
                                        ' tary(2)=102, that is clamped down to 102, and a negative
                                        ' sum is clamped up to 0.
                                        Dim tind3 As Integer = tary(3) + (paras.ind - paras.tFVArealInd) + tindA
                                        If tind3 < 0 Then tind3 = 0
                                        If tind3 > tary(2) Then tind3 = tary(2)
                                        v1 = globalVars.getKValue(tall(tind3), thispki, tvarn)
                                    ElseIf TypeOf tobj Is para_struct Then

                                        With CType(tobj, para_struct)
                                            ' tind is ByVal, so replacing it with the indicator's
                                            ' own index also changes the bar used by the writes
                                            ' further down in this call.
                                            tind = .ind - .tstarti
                                            If .indic(tind) IsNot Nothing Then
                                                v1 = .indic(tind)(.indicVI)
                                            Else
                                                v1 = 0
                                            End If
                                        End With
                                    ElseIf TypeOf tobj Is Boolean() Then
                                        tbv = CType(tobj, Boolean())(tind)
                                    ElseIf TypeOf tobj Is Boolean Then
                                        tbv = CBool(tobj)
                                    End If

                                    If arrs(i) Is Nothing Then
                                        arrs(i) = tobj
                                    End If
                                ElseIf IsNumeric(tal(2)) Then
                                    v1 = CSng(tal(2))
                                Else
                                    showMsgBox("unkonwn equation1: " & .equation, MsgBoxStyle.OkOnly, Nothing)
                                    Exit Sub
                                End If
                                ' How the value is stored depends on the expected kind: a scalar,
                                ' column 0 of a series at tind, or a boolean.
                                If .equS = equStatus.eqs_lastE_shouldbe_single Then

                                    ' -99998 comes from a conditional with no value to keep, and
                                    ' skipping it leaves the previous stored value untouched.
                                    If v1 <> -99998 Then

                                        ' With an earlier assignment target set, the value goes
                                        ' into that array's last element, and the left slot is
                                        ' pointed at the same object.
                                        If paras.prevVarAssignOp <> -1 Then
                                            ar = rslvts(paras.prevVarAssignOp)
                                            ar(UBound(ar)) = v1
                                            arrs(i) = ar(UBound(ar))
                                        Else
                                            arrs(i) = v1
                                        End If
                                    End If
                                ElseIf .equS = equStatus.eqs_lastE_should_be_like_single_or_Object_of_array_or_indi_or_bool_or_oo Then
                                    If v1 <> -99998 Then
                                        If paras.prevVarAssignOp <> -1 Then
                                            ar = rslvts(paras.prevVarAssignOp)
                                            ' Series write: only column 0 of bar tind changes. The
                                            ' series must already exist, because this branch does
                                            ' not create it.
                                            ar(UBound(ar))(tind)(0) = v1
                                            arrs(i) = ar(UBound(ar))
                                        Else
                                            arrs(i)(tind)(0) = v1
                                        End If
                                    End If
                                ElseIf .equS = equStatus.eqs_lastE_shouldbe_bool Then
                                    If paras.prevVarAssignOp <> -1 Then
                                        ar = rslvts(paras.prevVarAssignOp)
                                        tobj = ar(UBound(ar))
                                    Else
                                        tobj = arrs(i)
                                    End If
                                    ' A Boolean array gets just its element at tind. Otherwise the
                                    ' boolean replaces the whole target value.
                                    If TypeOf tobj Is Boolean() Then
                                        tobj(tind) = tbv
                                    Else
                                        tobj = tbv
                                        If paras.prevVarAssignOp <> -1 Then
                                            ar(UBound(ar)) = tbv
                                            arrs(i) = ar(UBound(ar))
                                        Else
                                            arrs(i) = tbv
                                        End If

                                    End If
                                End If
                                ' The resolvant's own slot mirrors the left slot, so later steps
                                ' referencing rslvtInd see the assigned value.
                                arrs(rslvtInd) = arrs(i)
                            Else
                                showMsgBox("unknown equation2: " & .equation, MsgBoxStyle.OkOnly, Nothing)
                                Exit Sub
                            End If


                        End If
                    Case Else

                        ' Index 0 is the left operand and index 1 the right. v2s holds current-bar
                        ' values, v1s previous-bar values and tbvs booleans, and -99999 marks an
                        ' operand that produced no number.
                        Dim tbas(1) As Boolean
                        Dim tbvs(1) As Boolean
                        Dim v1s() As Single = {-99999, -99999}
                        Dim v2s() As Single = {-99999, -99999}
                        Dim chkArrObj As Single()()
                        Dim targObje() As Boolean
                        Dim v0type As String = ""
                        k = 0
                        ' The loop runs for k = 0 and k = 2 only, and k / 2 maps those to operand
                        ' index 0 and 1.
                        Do
                            If InStr(tal(k), "rslvt") Then
                                i = CInt(Mid(tal(k), 6))
                                tobj = arrs(i)

                                If TypeOf tobj Is Single Then
                                    v2s(k / 2) = CSng(tobj)
                                    v1s(k / 2) = v2s(k / 2)
                                    ' A scalar right operand, while the last resolvant expects a
                                    ' single, makes the result be stored as a scalar instead of a
                                    ' per-bar series.
                                    If k = 2 AndAlso rts(rts.Length - 1).equS = equStatus.eqs_lastE_shouldbe_single Then
                                        v0type = "single"
                                    End If
                                ElseIf TypeOf tobj Is Single()() Then
                                    ' The previous bar is tind - 1, clamped to 0, so on bar 0 both
                                    ' values are equal and a cross cannot be detected.
                                    v2s(k / 2) = CType(tobj, Single()())(tind)(0)
                                    Dim _tind1 As Integer = tind - 1
                                    If _tind1 < 0 Then _tind1 = 0
                                    v1s(k / 2) = CType(tobj, Single()())(_tind1)(0)
                                ElseIf TypeOf tobj Is Object() Then

                                    Dim twe() As String = tobj(1)
                                    Dim tary() As Object = tobj(0)
                                    Dim tall() As Object = tary(1)
                                    Dim tvarn As String = twe(0)
                                    Dim thispki As Integer = getModeFromStr(LCase(twe(1)))
                                    Dim tindA As Integer = CInt(twe(2))
                                    ' Same clamped index as in the assignment path, then one bar
                                    ' earlier for the previous value, clamped again at 0.
                                    Dim tind3 As Integer = tary(3) + (paras.ind - paras.tFVArealInd) + tindA
                                    If tind3 < 0 Then tind3 = 0
                                    If tind3 > tary(2) Then tind3 = tary(2)
                                    v2s(k / 2) = globalVars.getKValue(tall(tind3), thispki, tvarn)
                                    tind3 -= 1
                                    If tind3 < 0 Then tind3 = 0
                                    v1s(k / 2) = globalVars.getKValue(tall(tind3), thispki, tvarn)
                                ElseIf TypeOf tobj Is para_struct Then

                                    With CType(tobj, para_struct)
                                        ' tind is replaced here too, which moves the bar used for
                                        ' storing the result below.
                                        tind = .ind - .tstarti
                                        If .indic(tind) IsNot Nothing Then
                                            v2s(k / 2) = .indic(tind)(.indicVI)
                                        Else
                                            v2s(k / 2) = 0
                                        End If
                                        ' With no earlier indicator entry, the previous value
                                        ' equals the current one.
                                        If tind - 1 >= 0 Then
                                            If .indic(tind - 1) IsNot Nothing Then
                                                v1s(k / 2) = .indic(tind - 1)(.indicVI)
                                            Else
                                                v1s(k / 2) = v2s(k / 2)
                                            End If
                                        Else
                                            v1s(k / 2) = v2s(k / 2)

                                        End If
                                    End With
                                ElseIf TypeOf tobj Is Boolean() Then
                                    tbvs(k / 2) = CType(tobj, Boolean())(tind)
                                    Dim _tind1 As Integer = tind - 1
                                    If _tind1 < 0 Then _tind1 = 0
                                    tbas(k / 2) = CType(tobj, Boolean())(_tind1)

                                Else
                                    showMsgBox("unkonwn equation4: " & .equation, MsgBoxStyle.OkOnly, Nothing)
                                    Exit Sub
                                End If
                            ElseIf IsNumeric(tal(k)) Then
                                v2s(k / 2) = CSng(tal(k))
                                v1s(k / 2) = v2s(k / 2)
                                If k = 2 AndAlso rts(rts.Length - 1).equS = equStatus.eqs_lastE_shouldbe_single Then
                                    v0type = "single"
                                End If
                            Else
                                ' Any non-slot, non-numeric token must be the literal true or
                                ' false, compared case-insensitively.
                                If LCase(tal(k)) <> "true" Then
                                    If LCase(tal(k)) <> "false" Then
                                        showMsgBox("unkonwn equation5: " & .equation, MsgBoxStyle.OkOnly, Nothing)
                                        Exit Sub
                                    End If
                                End If
                                tbvs(k / 2) = (LCase(tal(k)) = "true")
                            End If
                            k += 2
                        Loop Until k > 2
                        ' v3c left at -99999 means the operator produced a boolean in tbv. Any
                        ' other value means a numeric result.
                        Dim v3c As Single = -99999
                        Select Case tal(1)
                            Case "ucross"
                                ' Upward cross: the left was below the right on the previous bar
                                ' and is above it now. For example, previous 9 vs 10 and current
                                ' 11 vs 10 give -1 < 0 and 1 > 0, so the result is true.
                                tbv = (v1s(0) - v1s(1) < 0 AndAlso v2s(0) - v2s(1) > 0)
                                If tbv Then k = k
                            Case "dcross"
                                ' Downward cross is the mirror case: the left was above the right
                                ' before and is below it now.
                                tbv = (v1s(0) - v1s(1) > 0 AndAlso v2s(0) - v2s(1) < 0)
                                If tbv Then k = k
                            Case ">", "＞"
                                ' Comparisons test the sign of the current-bar difference.
                                tbv = (v2s(0) - v2s(1) > 0)
                            Case "≧", ">="
                                tbv = (v2s(0) - v2s(1) >= 0)
                            Case "<", "＜"
                                tbv = (v2s(0) - v2s(1) < 0)
                            Case "≦", "<="
                                tbv = (v2s(0) - v2s(1) <= 0)
                            Case "≠", "<>", "ueq"
                                ' A left operand without a number (-99999) means both sides are
                                ' booleans, so the booleans are compared instead.
                                If v2s(0) = -99999 Then
                                    tbv = (tbvs(0) <> tbvs(1))
                                Else
                                    tbv = (v2s(0) <> v2s(1))
                                End If
                            Case "and"
                                tbv = (tbvs(0) AndAlso tbvs(1))
                            Case "or"
                                tbv = (tbvs(0) OrElse tbvs(1))
                            Case "equ"
                                ' Unlike "≠", this test checks the right operand for -99999 to
                                ' decide between a boolean and a numeric comparison.
                                If v2s(1) = -99999 Then
                                    tbv = (tbvs(0) = tbvs(1))
                                Else
                                    tbv = (v2s(0) = v2s(1))
                                End If
                            ' "+=" computes the same sum as "+". The sum is stored like any other
                            ' numeric result.
                            Case "＋", "+", "+="
                                v3c = v2s(0) + v2s(1)
                            Case "－", "-"
                                v3c = v2s(0) - v2s(1)
                            Case "×", "*"
                                v3c = v2s(0) * v2s(1)
                            Case "÷", "/"
                                ' Single division by zero yields infinity or NaN rather than
                                ' raising an error.
                                v3c = v2s(0) / v2s(1)
                            Case "mod"
                                v3c = v2s(0) Mod v2s(1)
                            Case "?"
                                '(2,sma(1,10,#),sma(2,10,#))?rslvt6)
                                If v2s(1) = -99999 Then
                                    If tbvs(0) Then
                                        tbv = tbvs(1)

                                    Else
                                        ' A false condition keeps the current value of the earlier
                                        ' assignment target at tind. Without a target, tbv keeps
                                        ' its initial False.
                                        If paras.prevVarAssignOp <> -1 Then
                                            tobj = rslvts(paras.prevVarAssignOp)(UBound(rslvts(paras.prevVarAssignOp)))
                                            If TypeOf tobj Is Boolean Then
                                                tbv = CBool(tobj)
                                            ElseIf TypeOf tobj Is Boolean() Then
                                                tbv = tobj(tind)
                                            Else
                                                v3c = tobj(tind)
                                            End If
                                        End If
                                    End If
                                Else
                                    'make it simple
                                    If tbvs(0) Then v3c = v2s(1)
                                    ' Fallback order: the earlier assignment target's value at
                                    ' tind, then this slot's scalar, then this slot's own series
                                    ' at tind if above -99998, then its value at tind - 1.
                                    If v3c = -99999 Then
                                        If paras.prevVarAssignOp <> -1 Then
                                            tobj = rslvts(paras.prevVarAssignOp)(UBound(rslvts(paras.prevVarAssignOp)))
                                            If TypeOf tobj Is Single Then
                                                v3c = tobj
                                            Else
                                                v3c = tobj(tind)(0)
                                            End If
                                        ElseIf v0type = "single" Then
                                            v3c = arrs(rslvtInd)
                                        Else
                                            ' chkSAObject is given the last bar index,
                                            ' paras.numkbars - 1, and the returned array is reused
                                            ' for the store below.
                                            If chkArrObj Is Nothing Then chkArrObj = chkSAObject(arrs(rslvtInd), paras.numkbars - 1)
                                            If chkArrObj(tind) IsNot Nothing AndAlso chkArrObj(tind)(0) > -99998 Then
                                                v3c = chkArrObj(tind)(0)
                                            End If
                                            If v3c = -99999 Then
                                                If tind - 1 >= 0 Then v3c = chkArrObj(tind - 1)(0)
                                            End If
                                        End If

                                    End If
                                    ' -99998 still counts as a numeric result, so it is stored,
                                    ' and assignment steps then skip it instead of copying it.
                                    If v3c = -99999 Then v3c = -99998
                                End If

                        End Select
                        ' Numeric results go into column 0 of the slot's series at tind, or
                        ' replace the slot as a scalar when v0type is "single".
                        If v3c <> -99999 Then
                            If v0type = "single" Then
                                arrs(rslvtInd) = v3c
                            Else
                                If chkArrObj Is Nothing Then chkArrObj = chkSAObject(arrs(rslvtInd), paras.numkbars - 1)
                                ' ReDim Preserve grows the series when tind lies past its end,
                                ' keeping the earlier bars.
                                If tind > UBound(chkArrObj) Then ReDim Preserve chkArrObj(tind)
                                If chkArrObj(tind) Is Nothing Then
                                    chkArrObj(tind) = New Single() {v3c}
                                Else
                                    chkArrObj(tind)(0) = v3c
                                End If
                                arrs(rslvtInd) = chkArrObj
                            End If
                        Else
                            ' Boolean results go into a Boolean array at tind, built by
                            ' chkBAObject for numkbars bars when needed.
                            If targObje Is Nothing Then targObje = chkBAObject(arrs(rslvtInd), paras.numkbars - 1)
                            targObje(tind) = tbv
                            arrs(rslvtInd) = targObje
                            If targObje(tind) Then k = k
                        End If
                End Select
            Catch ex As Exception
                ' The full exception and the equation text are logged, and nothing is rethrown.
                sendLogStrToServer("doTalCnt3: " & ex.ToString & ",=>" & .equation, False, False)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Returns the position in oids of the first ID that has a non-deleted dataObj with that ID and
    ''' name, trying the IDs in order. Returns -1 when none match, including when oids is empty.
    ''' </summary>
    Private Function findPrevRsIndByName(ByRef obja() As dataObj, ByRef tname As String, ByRef oids() As Integer) As Integer
        Dim j As Integer
        Dim i As Integer
        For j = 0 To UBound(oids)
            For i = 0 To UBound(obja)
                ' Only the object's name is lowercased, so tname must already be lowercase to
                ' match.
                If obja(i).ID = oids(j) AndAlso LCase(obja(i).name) = tname AndAlso Not obja(i).isDeleted Then
                    Exit For
                End If
            Next
            ' After a full loop without Exit For, i equals obja.Length, so a smaller i means a
            ' match was found for oids(j).
            If i < obja.Length Then
                Return j
            End If
        Next
        ' No ID in oids had a matching, non-deleted object.
        Return -1
    End Function
End Module
