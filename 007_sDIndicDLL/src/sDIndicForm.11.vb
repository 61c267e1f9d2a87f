' Validates the formula and source selections a user enters on this form, and resets the form's
' editors. doCheckSyntax splits the formula text into tokens, one character at a time. Each token
' is typed either as a live object name or by getTypeOfStr, appended to a parallel text/type list,
' and passed to checkUnhandleOps, whose -1 fails the check. doCheckSyntax also gathers referenced
' object indexes into ihFrom and sets the level to one above the deepest of them. checkSyntax2
' guards the two-source case before calling doCheckSyntax, checkSyntax validates the source
' selections themselves, and Button8 resets whichever editor funcMode selects.
Imports System.Math
Imports miscDLL
Imports indicCal
Imports TCPCliDLL

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 0 on success or -1 after a message box or a server log. On success, ihFrom holds
    ''' each referenced object index once, lvl and curmaxlevel may be raised, and equs takes the
    ''' last resolvent's status.
    ''' </summary>
    Private Function doCheckSyntax(ByRef objstr As String, _
                                   ByRef lvl As Integer, _
                                   ByRef ihFrom() As Integer) As Object
        Try
            equs = equStatus.start
            ' rslvant is read by the assignment check and for equs at the end; clearing it keeps
            ' an earlier formula's entries out of this check.
            ReDim rslvant(-1)
            ReDim ihFrom(-1)

            reduceSpacing(objstr)
            Dim sel As Boolean = False

            Dim CLBOpstr() As String
            Dim CLBOptype() As tOStr

            Dim i, j, k As Integer
            ReDim CLBOpstr(-1), CLBOptype(-1)

            Dim newOpstr As String = ""

            Dim tosType As tOStr

            ' Characters build up in newOpstr until they form a token. Continue For keeps adding
            ' characters, while reaching the end of the body records the token; some branches also
            ' move i forward when a token absorbs the characters after it.
            For i = 0 To objstr.Length - 1
                newOpstr = newOpstr & objstr(i)

Repeat:
                ' When the trimmed text equals a live object's name, one more character is taken
                ' and the search restarts. This happens unless the input ends, the token already
                ' ends in a space, or the next character is ")". The token is typed obj only when
                ' such a match cannot be extended further.
                For j = 0 To objArray.Length - 1
                    If objArray(j).name = newOpstr.Trim And Not objArray(j).isDeleted Then
                        If i < objstr.Length - 1 AndAlso _
                            newOpstr(newOpstr.Length - 1) <> " " AndAlso _
                            objstr(i + 1) <> ")" Then
                            i += 1
                            newOpstr = newOpstr & objstr(i)
                            GoTo Repeat
                        Else
                            tosType = tOStr.obj
                            sel = True
                        End If
                    End If
                Next

                If Not sel Then
                    tosType = getTypeOfStr(newOpstr)
                Else
                    sel = False
                End If

TheCase:
                Dim lastAnchor As Integer
                ' An assignment is only valid at the start. It fails with more than one resolvent,
                ' or with one resolvent that already carries a func, indic or ksrc reference.
                If tosType = tOStr.assignOp Then
                    If rslvant.Length > 1 Then
                        MsgBox("assignment operation ""="" 不可出現在算式中間")
                        Return -1
                    ElseIf rslvant.Length = 1 Then
                        If Not rslvant(0).func Is Nothing _
                            Or Not rslvant(0).indic Is Nothing _
                            Or Not rslvant(0).ksrc Is Nothing Then
                            MsgBox("assignment operation ""="" 不可出現在算式中間")
                            Return -1
                        End If
                    End If
                ElseIf tosType = tOStr.undefined Then
                    ' newOpstr is cleared after each recorded token, so i equal to its last index
                    ' means the token began at the first character. A leading unknown name ending
                    ' in "=" or full-width "＝" is stripped of the sign, shown in TLP2TSMI0_0_0 and
                    ' handled again as an object; e.g. "abc=" at i = 3 yields "abc".
                    lastAnchor = newOpstr.Length - 1
                    If i = lastAnchor AndAlso _
                       (newOpstr(lastAnchor) = "=" OrElse newOpstr(lastAnchor) = "＝") AndAlso _
                       Trim(newOpstr).Length > 0 Then
                        newOpstr = Mid(newOpstr, 1, newOpstr.Length - 1).Trim
                        TLP2TSMI0_0.Checked = True
                        TLP2TSMI0_0_0.Text = newOpstr
                        tosType = tOStr.obj
                        GoTo TheCase
                    ElseIf (i = lastAnchor AndAlso i <> objstr.Length - 1) OrElse _
                       (newOpstr(lastAnchor) <> " " AndAlso i <> objstr.Length - 1) Then
                        Continue For
                    Else
                        ' One leading opening bracket and one trailing closing bracket are
                        ' dropped, so "(xyz)" is reported as xyz.
                        Dim slstr As String
                        slstr = newOpstr.Trim
                        Dim slstrtos As tOStr
                        slstrtos = getTypeOfStr(slstr(0))
                        If slstrtos = tOStr.leftClosure Then
                            slstr = Mid(slstr, 2)
                        End If
                        slstrtos = getTypeOfStr(slstr(slstr.Length - 1))
                        If slstrtos = tOStr.rightClosure Then
                            slstr = Mid(slstr, 1, slstr.Length - 1)
                        End If
                        MsgBox(slstr & " 是未定義的變數")

                        Return -1
                    End If
                ElseIf (tosType = tOStr.space) Then 'for space case
                    ' A space-typed token with visible characters is logged to the server and
                    ' fails the check without a message box.
                    If newOpstr.Trim <> "" Then
                        sendLogStrToServer("Err@doCheckSyntax: 1,objstr=" & objstr, False, False)
                        Return -1
                    Else
                        newOpstr = ""
                        Continue For
                    End If
                ElseIf (tosType = tOStr.obj) Then
                    newOpstr = newOpstr.Trim
                    Dim ind As Integer
                    Dim nm As String = ""
                    ' Only indexes inside objArray are validated and recorded; an index past its
                    ' end skips both steps.
                    ind = getObjIndFromStr(newOpstr, objstr, i)
                    If ind <= UBound(objArray) Then
                        If objArray(ind) Is Nothing Then
                            sendLogStrToServer("Err case 1 in doCheckSyntax: " & objstr, False, False)
                            Return -1
                        End If
                        If objArray(ind).isDeleted Then
                            MsgBox("元件 " & newOpstr & " 已經被刪除")
                            Return -1
                        End If
                    End If

                    If ind <= UBound(objArray) Then
                        ' k starts at ihFrom.Length and stays there only when no equal index is
                        ' found, so each index is appended once.
                        k = ihFrom.Length
                        If ihFrom.Length > 0 Then
                            For k = 0 To ihFrom.Length - 1
                                If ihFrom(k) = ind Then Exit For
                            Next
                        End If
                        If k = ihFrom.Length Then
                            ReDim Preserve ihFrom(UBound(ihFrom) + 1)
                            ihFrom(UBound(ihFrom)) = ind
                        End If
                    End If
                ElseIf (tosType = tOStr.numeric) Then
                    ' A number keeps taking the following characters while the text still passes
                    ' IsNumeric, stopping at a comma. If the loop stopped early, the last
                    ' character tried is dropped, and i lands on the last character kept. Example:
                    ' "12,3" at i = 0 stops at j = 2, keeps "12" and sets i = 1.
                    Dim numstr As String = newOpstr
                    If i + 1 < objstr.Length Then
                        For j = i + 1 To objstr.Length - 1
                            numstr = numstr & objstr(j)
                            If Not IsNumeric(numstr) OrElse objstr(j) = "," Then
                                Exit For
                            End If
                        Next
                        If j < objstr.Length Then numstr = Mid(numstr, 1, numstr.Length - 1)
                        newOpstr = numstr
                        i = j - 1
                    End If
                ElseIf tosType = tOStr.arithBiop Then
                    ' Looking one character ahead joins "+=", "<=", "<>" and ">=" into single
                    ' tokens, and i skips the second character.
                    If i + 1 < objstr.Length Then
                        If newOpstr = "+" AndAlso (objstr(i + 1) = "=") Then
                            newOpstr = "+="
                            i += 1
                        ElseIf newOpstr = "<" AndAlso Not (objstr(i + 1) <> "=" And objstr(i + 1) <> ">") Then
                            If objstr(i + 1) = "=" Then
                                newOpstr = "<="
                            ElseIf objstr(i + 1) = ">" Then
                                newOpstr = "<>"
                            End If
                            i += 1
                        ElseIf newOpstr = ">" AndAlso objstr(i + 1) = "=" Then
                            newOpstr = ">="
                            i += 1
                        ElseIf newOpstr = "-" AndAlso (i + 1 < objstr.Length AndAlso
                                                        IsNumeric(objstr(i + 1))) AndAlso
                                                        (CLBOptype.Length = 0 OrElse CLBOptype(UBound(CLBOptype)) <> tOStr.rightClosure AndAlso CLBOptype(UBound(CLBOptype)) <> tOStr.rslvt AndAlso CLBOptype(UBound(CLBOptype)) <> tOStr.numeric) Then
                            ' A "-" directly followed by a digit is read as a sign when no token
                            ' has been recorded yet, or when the last recorded type is not
                            ' rightClosure, rslvt or numeric. The digits are absorbed and the
                            ' token is retyped numeric; e.g. in "(-5)" the token becomes "-5".
                            While i + 1 < objstr.Length AndAlso
                                objstr(i + 1) <> "," AndAlso
                                IsNumeric(newOpstr & objstr(i + 1))
                                newOpstr = newOpstr & objstr(i + 1)
                                i += 1
                            End While
                            tosType = tOStr.numeric
                        End If
                    End If
                ElseIf tosType = tOStr.oneParaFunc OrElse _
                    tosType = tOStr.twoParaFunc OrElse _
                       tosType = tOStr.twoParaIndic OrElse _
                       tosType = tOStr.threeParaIndic OrElse _
                       tosType = tOStr.threeParaIndicN3rd OrElse _
                       tosType = tOStr.fourParaIndic OrElse _
                       tosType = tOStr.fiveParaIndicN5th OrElse _
                       tosType = tOStr.sevenParaIndic Then
                    ' A function name is recorded only when "(" follows it or the text ends;
                    ' otherwise accumulation continues, so a longer name can still form.
                    If i + 1 < objstr.Length AndAlso _
                        objstr(i + 1) <> "(" Then
                        Continue For
                    End If
                ElseIf tosType = tOStr.BB_parts OrElse _
                   tosType = tOStr.KDJ_parts OrElse _
                   tosType = tOStr.MACD_parts OrElse _
                   tosType = tOStr.PC_parts OrElse _
                   tosType = tOStr.RSI_parts Then
                    ' BB, KDJ and MACD parameter words are complete once ")", a space or the end
                    ' of input follows. They are then allowed only if "bb(", "kdj(" or "macd("
                    ' respectively appears anywhere earlier in the text, compared
                    ' case-insensitively. PC_parts and RSI_parts pass without this check.
                    If i + 1 < objstr.Length AndAlso _
                       objstr(i + 1) <> ")" AndAlso _
                       objstr(i + 1) <> " " Then
                        Continue For
                    Else
                        Dim funct As String = "的參數保留字，請改用其他名稱。"
                        If tosType = tOStr.BB_parts Then
                            If InStr(LCase(Mid(objstr, 1, i)), "bb(") = 0 Then
                                MsgBox(newOpstr & " 為函數 BB " & funct)
                                Return -1
                            End If
                        ElseIf tosType = tOStr.KDJ_parts Then
                            If InStr(LCase(Mid(objstr, 1, i)), "kdj(") = 0 Then
                                MsgBox(newOpstr & " 為函數 KDJ " & funct)
                                Return -1
                            End If
                        ElseIf tosType = tOStr.MACD_parts Then
                            If InStr(LCase(Mid(objstr, 1, i)), "macd(") = 0 Then
                                MsgBox(newOpstr & " 為函數 MACD " & funct)
                                Return -1
                            End If
                        End If
                    End If
                End If

                ' Each finished token is appended to both arrays, and checkUnhandleOps runs after
                ' every token; any -1 fails the whole check.
                ReDim Preserve CLBOptype(UBound(CLBOptype) + 1), CLBOpstr(UBound(CLBOpstr) + 1)
                CLBOptype(UBound(CLBOptype)) = tosType
                CLBOpstr(UBound(CLBOpstr)) = newOpstr
                newOpstr = ""
                If checkUnhandleOps(CLBOpstr, CLBOptype, False) = -1 Then
                    Return -1
                End If
            Next

            ' A final "#" of type isFinish is appended and checked unless the list holds exactly
            ' one rslvt entry. An empty list, from an empty formula, also gets no "#".
            If CLBOpstr.Length > 1 OrElse _
                (CLBOpstr.Length = 1 AndAlso _
                CLBOptype(0) <> tOStr.rslvt) Then
                ReDim Preserve CLBOptype(UBound(CLBOptype) + 1), CLBOpstr(UBound(CLBOpstr) + 1)
                CLBOptype(UBound(CLBOptype)) = tOStr.isFinish
                CLBOpstr(UBound(CLBOpstr)) = "#"
                If checkUnhandleOps(CLBOpstr, CLBOptype, False) = -1 Then
                    Return -1
                End If
            End If
            ' The level becomes one more than the higher of lvl's incoming value and the deepest
            ' referenced object's level; e.g. references at levels 1 and 3 with lvl 0 give 4.
            ' Without references, lvl is only clamped to at least 0.
            If ihFrom.Length > 0 Then
                For i = 0 To ihFrom.Length - 1
                    If objArray(ihFrom(i)).level > lvl Then
                        lvl = objArray(ihFrom(i)).level
                    End If
                Next
                lvl = lvl + 1
            End If

            If lvl < 0 Then
                lvl = 0
            End If
            If lvl > curmaxlevel Then
                curmaxlevel = lvl
            End If
            ' equs keeps its start value when no resolvent exists.
            If rslvant.Length > 0 Then
                equs = rslvant(UBound(rslvant)).equS
            End If
        Catch ex As Exception
            ' The exception is logged and the check fails.
            sendLogStrToServer(ex.ToString & "=>" & objstr, False, False)
            Return -1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Rejects two chosen sources without a binary operator, then runs doCheckSyntax on the trimmed
    ''' RichTextBox2 text and returns its -1 or 0.
    ''' </summary>
    Private Function checkSyntax2(ByRef lvl As Integer, _
                                ByRef ihFrom() As Integer, _
                                ByRef equs As equStatus) As Object
        Dim objstr As String = RichTextBox2.Text.Trim
        If (src(0) <> "") AndAlso _
    (src(1) <> "") AndAlso _
    (biop = "") Then
            MsgBox("選擇兩個資料來源時，需指定二元運算元")
            Return -1
        End If

        If doCheckSyntax(objstr, lvl, ihFrom) = -1 Then
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Validates up to two source selections and derives the component level. Returns -1 after a
    ''' message or a logged exception, otherwise 0.
    ''' </summary>
    Private Function checkSyntax(ByRef lvl As Integer, _
                                 ByRef inher1 As Integer, _
                                 ByRef inher2 As Integer) As Object
        Dim objstr As String = LCase(RichTextBox2.Text.Trim)
        Dim spls As String() = Split(objstr, "}")
        Dim neww(1) As Boolean

        ' A slot counts as filled when osrc has text or libTypeSel is 2; the check fails only when
        ' neither slot is filled.
        If (osrc(0).Trim = "" AndAlso libTypeSel(0) <> 2) AndAlso _
            (osrc(1).Trim = "" AndAlso libTypeSel(1) <> 2) Then
            MsgBox("至少要有一個資料來源")
            Return -1
        End If

        Try
            ' libTypeSel 0 needs both ksrcct and ksrcmode chosen, and 1 needs text without "OSrc".
            ' Type 2 clears the slot, and other values get only the new-component test. An osrcID
            ' above the last objArray entry's ID means a component still to be created, which must
            ' have no op; neww marks it so levels skip it. An empty objArray makes that lookup
            ' throw, and the Catch returns -1.
            For i = 0 To 1
                Select Case libTypeSel(i)
                    Case 0
                        If osrc(i).Trim = "" Then
                            sendLogStrToServer("Err1@checkSyntax: " & objstr, False, False)
                            Return -1
                        ElseIf ksrcct(i) = "" OrElse ksrcmode(i) = "" Then
                            MsgBox("資料來源" & i + 1 & " 的K線線型或數值尚未選擇")
                            Return -1
                        End If
                    Case 1
                        If osrc(i).Trim = "" OrElse InStr(osrc(i), "OSrc") Then
                            sendLogStrToServer("Err2@checkSyntax: " & objstr, False, False)
                            Return -1
                        ElseIf osrcID(i) > objArray(UBound(objArray)).ID Then
                            If op(i) <> "" Then
                                MsgBox("建立新元件為 assignment (＝) operation，無法設定運算元1")
                                Return -1
                            Else
                                neww(i) = True
                            End If
                        End If
                    Case 2
                        osrc(i) = ""
                    Case Else
                        If osrcID(i) > objArray(UBound(objArray)).ID Then
                            If op(i) <> "" Then
                                MsgBox("建立新元件為 assignment (＝) operation，無法設定運算元1")
                                Return -1
                            Else
                                neww(i) = True
                            End If
                        End If
                End Select
            Next
            ' Source 2 counts as chosen once its text no longer contains "資料來源". A binary operator
            ' needs source 2 chosen, and a chosen source 2 needs a binary operator.
            If biop <> "" Then
                If InStr(src(1), "資料來源") <> 0 Then
                    MsgBox("選取二元運算元時，必須選擇資料來源2")
                    Return -1
                End If
            Else
                If InStr(src(1), "資料來源") = 0 _
                    AndAlso src(1) <> "" Then
                    MsgBox("選擇了資料來源2，但沒有選取二元運算元")
                    Return -1
                End If
            End If
            ' When source 1 is a new component, biop is forced to full-width "＝", the result is
            ' refreshed and -1 is returned. A later call then passes this test because biop
            ' already holds "＝".
            If osrcID(0) <> -1 AndAlso _
                osrcID(0) > objArray(UBound(objArray)).ID AndAlso _
                biop <> "＝" Then
                biop = "＝"
                MsgBox("建立新元件為 assignment (＝) operation，二元運算元將自動設為等於符號 ""＝""")
                showResult()
                Return -1
            End If

            ' srcLvl tracks the deepest existing source, and inher1 and inher2 receive the IDs of
            ' the sources used.
            Dim srcLvl As Integer = -1
            Dim ind As Integer
            If osrcID(0) <> -1 AndAlso Not neww(0) Then
                ind = getObjIndFromId(objArray, osrcID(0))
                srcLvl = objArray(ind).level
                inher1 = osrcID(0)
            End If

            If osrcID(1) <> -1 AndAlso Not neww(1) Then
                ind = getObjIndFromId(objArray, osrcID(1))
                If objArray(ind).level > srcLvl Then
                    srcLvl = objArray(ind).level
                End If
                inher2 = osrcID(1)
            End If

            ' Example: sources at levels 2 and 4 give lvl 5. With no existing source, lvl is 0,
            ' except when both slots are new, which keeps the caller's value.
            If srcLvl > -1 Then
                lvl = srcLvl + 1
            Else
                If Not neww(0) OrElse Not neww(1) Then
                    lvl = 0
                End If
            End If

            If lvl > curmaxlevel Then
                curmaxlevel = lvl
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString & "=>" & objstr, False, False)
            Return -1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Mode 0 detaches and mode 1 reattaches the named list's ItemCheck handler; any other mode, or
    ''' a name other than CLB1, CLB2 or CLB3, changes nothing.
    ''' </summary>
    Private Sub dealHandlerForCLB(ByVal name As String, _
                                   ByVal mode As Integer)
        If mode = 0 Then
            Select Case name
                Case "CLB1"
                    RemoveHandler CLB1.ItemCheck, AddressOf CLB1_ItemCheck
                Case "CLB2"
                    RemoveHandler CLB2.ItemCheck, AddressOf CLB2_ItemCheck
                Case "CLB3"
                    RemoveHandler CLB3.ItemCheck, AddressOf CLB3_ItemCheck
                Case Else
            End Select
        ElseIf mode = 1 Then
            Select Case name
                Case "CLB1"
                    AddHandler CLB1.ItemCheck, AddressOf CLB1_ItemCheck
                Case "CLB2"
                    AddHandler CLB2.ItemCheck, AddressOf CLB2_ItemCheck
                Case "CLB3"
                    AddHandler CLB3.ItemCheck, AddressOf CLB3_ItemCheck
                Case Else
            End Select
        End If

    End Sub

    ''' <summary>
    ''' With the handler detached, clearing each item does not trigger the list's ItemCheck logic.
    ''' The Count guard prevents SetSelected(0) from running on an empty list, and the handler is
    ''' reattached afterwards.
    ''' </summary>
    Private Sub resetCLBasUnchecked(ByRef clb As CheckedListBox)
        Try
            dealHandlerForCLB(clb.Name, 0)

            Dim i As Integer
            If clb.Items.Count > 0 Then
                For i = 0 To clb.Items.Count - 1
                    clb.SetItemChecked(i, False)
                Next
                clb.SetSelected(0, False)
            End If
            dealHandlerForCLB(clb.Name, 1)
        Catch ex As Exception
            sendLogStrToServer(ex.ToString & "=>" & clb.Name, False, False)
        End Try

    End Sub

    Private Sub resetOthers()
        RadioButton1.Checked = False
        RadioButton3.Checked = False
        RadioButton4.Checked = False
        RadioButton5.Checked = False

        CheckBox1.Checked = False

        obSoH.Checked = False
        osSoH.Checked = False

        obTSMI000.Text = 80
        obTSMI01.BackColor = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.Control)
        ' PerformClick is used instead of setting Checked, so the item's Click handler runs along
        ' with the check.
        If Not obTSMI020.Checked Then
            obTSMI020.PerformClick()
        End If
        obTSMI030.Text = 1

        osTSMI000.Text = 80
        osTSMI01.BackColor = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.Control)
        If Not osTSMI020.Checked Then
            osTSMI020.PerformClick()
        End If
        osTSMI030.Text = 1
    End Sub

    ''' <summary>
    ''' Restores the buy/sell editor defaults: expressions emptied, counts and times set to 1, add
    ''' and even text boxes set to 200, and every option box unchecked.
    ''' </summary>
    Private Sub resetOthers3()
        CLBbuyExp.Text = ""
        CLBsellExp.Text = ""
        buyNum.Text = 1
        sellNum.Text = 1
        buyRevSell.Checked = False
        sellRevBuy.Checked = False
        buyAddCbx1.Checked = False
        buyAddCbx2.Checked = False
        sellAddCbx1.Checked = False
        sellAddCbx2.Checked = False
        buyAddTbx1.Text = 200
        buyAddTbx2.Text = 200
        sellAddTbx1.Text = 200
        sellAddTbx2.Text = 200
        buyAddNum.Text = 1
        buyAddTimes.Text = 1
        sellAddNum.Text = 1
        sellAddTimes.Text = 1
        buyEvenCbx1.Checked = False
        buyEvenCbx2.Checked = False
        buyEvenCbx3.Checked = False
        sellEvenCbx1.Checked = False
        sellEvenCbx2.Checked = False
        sellEvenCbx3.Checked = False
        buyEvenTbx1.Text = 200
        buyEvenTbx2.Text = 200
        buyEvenTbx3.Text = 200
        sellEvenTbx1.Text = 200
        sellEvenTbx2.Text = 200
        sellEvenTbx3.Text = 200
    End Sub

    ''' <summary>
    ''' Mode 1 calls resetAllGlobalwoArray, 2 resets the indicator editor, 3 resets the buy/sell
    ''' editor and 4 calls resetBtSetting. Other modes do nothing, and any exception is only logged.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Try
            Select Case funcMode
                Case 1
                    resetAllGlobalwoArray()
                Case 2
                    resetCLBasUnchecked(CLB1)
                    resetCLBasUnchecked(CLB2)
                    resetCLBasUnchecked(CLB3)
                    resetOthers()

                    nObjParasInd = -1
                    lObjParasInd = -1
                    condKParasInd = -1

                    rstCLB1Para()
                    rstCLB2Para()
                    rstCLB3Para()

                    ' The current working object is disposed before a new instance replaces it;
                    ' tbsObj below gets the same treatment.
                    tindicObj.Dispose()
                    tindicObj = New indicObj
                Case 3
                    resetCLBasUnchecked(CLBbuy)
                    resetCLBasUnchecked(CLBsell)
                    resetOthers3()

                    tbsObj.Dispose()
                    tbsObj = New bsObj
                Case 4
                    resetBtSetting()
                Case Else
            End Select

        Catch ex As System.Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

End Class ' sDIndicForm
