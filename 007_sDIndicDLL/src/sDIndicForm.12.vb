' The form creates or edits one of three kinds of object, chosen by funcMode: data objects built
' from a syntax-checked equation (mode 1), indicator objects (mode 2) and back-test objects (mode
' 3), while mode 4 on the edit button runs checkBackTest. New data objects are appended to
' objArray with an ID one past the last element's ID, filled by setDataObjNreDraw and then
' redrawn. Back-test settings are staged in the shared tbsObj: dobsCondChk validates the controls,
' saveParaTotbsObj copies them in, and then tbsObj is appended to bsArray or written over the
' focused slot before being replaced by a new bsObj. The lookup helpers return one past the last
' index when nothing matches, so callers test presence by comparing against UBound. Every handler
' catches exceptions and passes their text to sendLogStrToServer.
Imports System.Drawing
Imports miscDLL.funcDLL

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

#Region "Public variable"
#End Region

#Region "object, newObjList, reconnect, close form"
    ''' <summary>
    ''' Create button. In mode 1 it first rejects a custom name already in use, then runs
    ''' checkSyntax2 and passes the level and inherited-ID array it was given, starting at -1 and
    ''' empty, on to createOneDataObject.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Try
            Select Case funcMode
                Case 1
                    If TLP2TSMI0_0.Checked Then
                        ' This duplicate scan compares against every objArray entry, including
                        ' ones flagged isDeleted, unlike getObjIndFromName.
                        For ind As Integer = 0 To objArray.Length - 1
                            If objArray(ind).name = TLP2TSMI0_0_0.Text.Trim Then
                                MsgBox("元件名稱與 Obj" & objArray(ind).ID & " 重複") : Exit Sub
                            End If
                        Next
                    End If
                    Dim ilvl As Integer = -1, ih(-1) As Integer
                    ' A -1 result stops creation before anything is appended to objArray.
                    If checkSyntax2(ilvl, ih, equs) = -1 Then Exit Sub
                    ' The slots are ID, name, usedFreq, backColor, foreColor and description, the
                    ' order setDataObjNreDraw reads them in. An ID of -1 tells createOneDataObject
                    ' to assign a fresh ID and name.
                    Dim tobj(5) As Object
                    tobj(0) = -1
                    tobj(1) = ""
                    tobj(2) = frequency.normal
                    tobj(3) = Color.White
                    tobj(4) = Color.Black
                    tobj(5) = RichTextBox3.Text.Trim
                    createOneDataObject(ilvl, ih, RichTextBox2.Text.Trim, equs, rslvant, tobj)

                Case 2
                    doIndicNewOrUpdate(0, True)

                Case 3
                    ' Mode 0 means new, and True means validate the controls and copy them into
                    ' tbsObj before appending.
                    dobsNewOrUpdate(0, True)

            End Select
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the whole array with no early exit, so when several live objects share the name the
    ''' last one wins. If there is no live match it returns the array length, for example 3 for a
    ''' three-element array, or 0 for an empty one, since UBound is -1.
    ''' </summary>
    Private Function getObjIndFromName(ByRef obja() As dataObj, ByRef name As String) As Integer
        Dim ind As Integer = -1
        For ic As Integer = 0 To UBound(obja)
            If obja(ic).name = name AndAlso Not obja(ic).isDeleted Then
                ind = ic
            End If
        Next
        If ind = -1 Then ind = UBound(obja) + 1
        Return ind
    End Function

    ''' <summary>
    ''' Returns the first live element whose ID matches, or the array length when none does. The
    ''' next two helpers apply the same rule to indicObj and bsObj arrays.
    ''' </summary>
    Private Function getObjIndFromId(ByRef obja() As dataObj, ByVal id As Integer) As Integer
        Dim ind As Integer = -1
        For ic As Integer = 0 To UBound(obja)
            If obja(ic).ID = id AndAlso Not obja(ic).isDeleted Then
                ind = ic
                Exit For
            End If
        Next
        If ind = -1 Then ind = UBound(obja) + 1
        Return ind
    End Function


    Private Function getIndicIndFromId(ByRef obja() As indicObj, ByVal id As Integer) As Integer
        Dim ind As Integer = -1
        For ic As Integer = 0 To UBound(obja)
            If obja(ic).ID = id AndAlso Not obja(ic).isDeleted Then
                ind = ic
                Exit For
            End If
        Next
        If ind = -1 Then ind = UBound(obja) + 1
        Return ind
    End Function

    Private Function getBsIndFromId(ByRef obja() As bsObj, ByVal id As Integer) As Integer
        Dim ind As Integer = -1
        For ic As Integer = 0 To UBound(obja)
            If obja(ic).ID = id AndAlso Not obja(ic).isDeleted Then
                ind = ic
                Exit For
            End If
        Next
        If ind = -1 Then ind = UBound(obja) + 1
        Return ind
    End Function

    '-----------------------------------------------------------------------------
    'Button11_Click  edit one object parameter
    '-----------------------------------------------------------------------------
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Edit button. Each mode rewrites the currently focused object of its kind instead of
        ' appending.
        Try
            Select Case funcMode
                Case 1
                    ' focusID(0) is used directly as an index into objArray, not looked up as an
                    ' ID.
                    If focusID(0) = -1 Then MsgBox("尚未選定一個元件") : Exit Sub
                    Dim ilvl As Integer = -1, ih(-1) As Integer, il As Integer = focusID(0)
                    ' The object being edited is flagged deleted while checkSyntax2 runs, so
                    ' lookups that skip deleted entries, such as getObjIndFromName, ignore it. The
                    ' flag is cleared whether or not the check passes.
                    objArray(il).isDeleted = True
                    If checkSyntax2(ilvl, ih, equs) = -1 Then objArray(il).isDeleted = False : Exit Sub
                    objArray(il).isDeleted = False

                    ' dataObj is a reference type (it is tested with Is Nothing below), so dObj is
                    ' the array element itself and setDataObjNreDraw updates it in place. The ID,
                    ' name, frequency and colours are kept, and only the description comes from
                    ' RichTextBox3.
                    Dim dObj As dataObj = objArray(il)
                    Dim tmpObj() As Object = {dObj.ID, dObj.name, dObj.usedFreq, dObj.backColor, dObj.foreColor, RichTextBox3.Text.Trim}
                    setDataObjNreDraw(dObj, ilvl, ih, RichTextBox2.Text.Trim, equs, rslvant, tmpObj)

                Case 2
                    doIndicNewOrUpdate(1, True)

                Case 3
                    dobsNewOrUpdate(1, True)

                Case 4
                    ' Mode 4 exists only on the edit button; the create button has no case for it.
                    checkBackTest()

            End Select
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' count CheckedListBox items checked
    ''' </summary>
    Private Function clbCheckedCnt(ByRef clb As CheckedListBox) As Integer
        ' cnt starts at 0. If reading the list throws, the count gathered so far is returned.
        Dim iclb As Integer, cnt As Integer
        Try
            For iclb = 0 To clb.Items.Count - 1
                If clb.GetItemChecked(iclb) Then cnt += 1
            Next
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
        Return cnt
    End Function

    ''' <summary>
    ''' Returns 0 when the box is blank, storing nothing, or when the expression is valid. It
    ''' returns -1 for an unknown token and -2 when doCheckSyntax fails. The side index is 0 for buy
    ''' and 1 for sell, chosen only by the control name "CLBsellExp".
    ''' </summary>
    Private Function chkCondExp(ByRef txtbox As TextBox) As Integer
        Dim nme As String = txtbox.Text.Trim
        Dim logLvl As Integer, ierr As Integer
        If nme <> "" Then
            If txtbox.Name = "CLBsellExp" Then logLvl = 1
            Dim txt As String = ""
            ' Each "(" or ")" (num_str: the leftClosure the ticked list writes) is wrapped in spaces so Split
            ' gives it its own token. The padded text, not the raw box text, is what gets checked
            ' and stored.
            For icc As Integer = 0 To nme.Length - 1
                Dim ctp As tOStr = getTypeOfStr(nme(icc))
                If ctp = tOStr.leftClosure OrElse ctp = tOStr.rightClosure Then
                    txt += " " & nme(icc) & " "
                Else
                    txt += nme(icc)
                End If
            Next
            ' Splitting on single spaces leaves empty tokens wherever spaces repeat, which is why
            ' blanks are skipped below. For example "(A and B)" is padded to " ( A and B ) " and
            ' splits into "", "(", "A", "and", "B", ")", "".
            Dim condary() As String = Split(txt, " ")
            For icc As Integer = 0 To UBound(condary)
                If condary(icc) <> "" Then
                    condary(icc) = condary(icc).Trim
                    Dim ctp As tOStr = getTypeOfStr(condary(icc).Trim)
                    ' An index at or below UBound means a live object with that name exists,
                    ' because not-found returns the array length.
                    If ctp = tOStr.undefined AndAlso getObjIndFromName(objArray, condary(icc)) <= UBound(objArray) Then ctp = tOStr.obj
                    ' The allowed tokens are logicNot, leftClosure, rightClosure, live object names,
                    ' and "and"/"or" in any case. Any other token returns -1.
                    If ctp <> tOStr.logicNot AndAlso ctp <> tOStr.leftClosure AndAlso ctp <> tOStr.rightClosure AndAlso ctp <> tOStr.obj _
                    AndAlso LCase(condary(icc)) <> "and" AndAlso LCase(condary(icc)) <> "or" Then
                        ' nme is reused as the buy or sell label for the message; the original
                        ' text is no longer needed once the function is returning.
                        If logLvl = 0 Then nme = "買入" Else nme = "賣出"
                        MsgBox(nme & "條件邏輯式中有無法解釋的字串: " & condary(icc))
                        Return -1
                    End If
                End If
            Next
            ' A negative doCheckSyntax result returns -2 with no message from this function. On
            ' success, both the padded text and rslvant, as it stands after the check, are stored
            ' on tbsObj for this side.
            If CInt(doCheckSyntax(txt, ierr, Nothing)) < 0 Then
                Return -2
            Else
                With tbsObj
                    .bsCondExp(logLvl) = txt
                    .bsCondRslvt(logLvl) = rslvant
                End With
            End If
        End If
        Return 0
    End Function

#Region "back test indicator new/update function"
    ''' <summary>
    ''' Returns -1 after showing a message at the first failed rule, and 0 otherwise. It also
    ''' returns 0 if an exception is caught, because the Catch falls through to the final Return.
    ''' </summary>
    Public Function dobsCondChk() As Integer
        Try
            ' At least one expression box, a ticked item in either list, or any add or close
            ' checkbox must be set.
            If CLBbuyExp.Text.Trim = "" AndAlso CLBsellExp.Text.Trim = "" AndAlso (clbCheckedCnt(CLBbuy) = 0 AndAlso clbCheckedCnt(CLBsell) = 0 AndAlso _
            Not buyAddCbx1.Checked AndAlso Not buyAddCbx2.Checked AndAlso Not sellAddCbx1.Checked AndAlso Not sellAddCbx2.Checked AndAlso Not buyEvenCbx1.Checked AndAlso Not buyEvenCbx2.Checked AndAlso Not buyEvenCbx3.Checked AndAlso _
            Not sellEvenCbx1.Checked AndAlso Not sellEvenCbx2.Checked AndAlso Not sellEvenCbx3.Checked) Then
                MsgBox("尚未設定任何項目。") : Return -1
            End If

            ' chkCondExp writes into tbsObj as it goes, so a valid buy expression is already
            ' stored even when the sell expression then fails.
            If chkCondExp(CLBbuyExp) < 0 Then Return -1
            If chkCondExp(CLBsellExp) < 0 Then Return -1

            If Not IsNumeric(buyNum.Text) OrElse CDbl(buyNum.Text) <= 0 OrElse Not IsNumeric(sellNum.Text) OrElse CDbl(sellNum.Text) <= 0 Then
                MsgBox("買入/賣出口數需大於 0") : Return -1
            End If
            ' AndAlso binds tighter than OrElse, so each line is one "box checked and its value
            ' missing or not above 0" clause.
            If buyAddCbx1.Checked AndAlso (Not IsNumeric(buyAddTbx1.Text) OrElse CDbl(buyAddTbx1.Text) <= 0) OrElse _
               buyAddCbx2.Checked AndAlso (Not IsNumeric(buyAddTbx2.Text) OrElse CDbl(buyAddTbx2.Text) <= 0) OrElse _
               sellAddCbx1.Checked AndAlso (Not IsNumeric(sellAddTbx1.Text) OrElse CDbl(sellAddTbx1.Text) <= 0) OrElse _
               sellAddCbx2.Checked AndAlso (Not IsNumeric(sellAddTbx2.Text) OrElse CDbl(sellAddTbx2.Text) <= 0) Then
                MsgBox("加碼條件點數需大於 0") : Return -1
            End If
            ' The add count for a side is required only when either add checkbox on that side is
            ' checked.
            If (buyAddCbx1.Checked OrElse buyAddCbx2.Checked) AndAlso (Not IsNumeric(buyAddNum.Text) OrElse CDbl(buyAddNum.Text) <= 0) OrElse _
               (sellAddCbx1.Checked OrElse sellAddCbx2.Checked) AndAlso (Not IsNumeric(sellAddNum.Text) OrElse CDbl(sellAddNum.Text) <= 0) Then
                MsgBox("加碼口數/次數需大於 0") : Return -1
            End If
            If buyEvenCbx1.Checked AndAlso (Not IsNumeric(buyEvenTbx1.Text) OrElse CDbl(buyEvenTbx1.Text) <= 0) OrElse _
               buyEvenCbx2.Checked AndAlso (Not IsNumeric(buyEvenTbx2.Text) OrElse CDbl(buyEvenTbx2.Text) <= 0) OrElse _
               buyEvenCbx3.Checked AndAlso (Not IsNumeric(buyEvenTbx3.Text) OrElse CDbl(buyEvenTbx3.Text) <= 0) OrElse _
               sellEvenCbx1.Checked AndAlso (Not IsNumeric(sellEvenTbx1.Text) OrElse CDbl(sellEvenTbx1.Text) <= 0) OrElse _
               sellEvenCbx2.Checked AndAlso (Not IsNumeric(sellEvenTbx2.Text) OrElse CDbl(sellEvenTbx2.Text) <= 0) OrElse _
               sellEvenCbx3.Checked AndAlso (Not IsNumeric(sellEvenTbx3.Text) OrElse CDbl(sellEvenTbx3.Text) <= 0) Then
                MsgBox("平倉條件點數需大於 0") : Return -1
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' The new ID is one past the last element's ID, or 0 when bsArray is empty. For example, a
    ''' last ID of 7 gives 8 whatever gaps or deleted entries lie before it. The array grows by one
    ''' slot that takes tbsObj, and tbsObj is then given a new bsObj so later staging starts fresh.
    ''' </summary>
    Private Sub setbsObjNreDraw()
        Try
            Dim oddid As Integer
            If bsArray.Length > 0 Then oddid = bsArray(UBound(bsArray)).ID + 1
            ReDim Preserve bsArray(bsArray.Length)
            tbsObj.ID = oddid
            bsArray(UBound(bsArray)) = tbsObj
            tbsObj = New bsObj
            Button8.PerformClick()
            drawListPbx(2, False)
        Catch ex As Exception : sendLogStrToServer(ex.ToString, False, False)
        End Try


    End Sub

    ''' <summary>
    ''' create / update back test object after checking the UI input
    ''' </summary>
    ''' <param name="mode">mode=0 new  mode=1 update </param>
    ''' <param name="wUIchk">if should do the UI information check</param>
    Private Sub dobsNewOrUpdate(ByVal mode As Integer, ByVal wUIchk As Boolean)
        Try
            ' With wUIchk False both validation and the control copy are skipped, so the caller
            ' must have filled tbsObj already, and the new-object colours are not set either.
            If wUIchk AndAlso dobsCondChk() = -1 Then Exit Sub
            If wUIchk Then saveParaTotbsObj()
            If mode = 0 Then 'new
                If wUIchk Then tbsObj.backColor = Color.White : tbsObj.foreColor = Color.Black
                setbsObjNreDraw()
            Else 'update
                ' focusID(2) is used directly as a bsArray index, and the stored object's ID is
                ' not reassigned here.
                Dim focID As Integer = focusID(2) 'id(mode=1)
                If focID = -1 Then MsgBox("尚未選定一個元件") : Exit Sub

                ' The slot takes tbsObj as staged, then tbsObj is replaced so the stored settings
                ' are not edited through it.
                bsArray(focID) = tbsObj
                tbsObj = New bsObj
                doClickOneBs(focID)
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub


#End Region

    Public Sub saveParaTotbsObj()
        Try
            With tbsObj
                Dim ic As Integer
                If CLBbuyExp.Text.Trim = "" Then
                    For ic = 0 To CLBbuy.Items.Count - 1
                        If CLBbuy.GetItemChecked(ic) Then CLBbuy.SetItemChecked(ic, True)
                    Next
                End If
                ' A blank buy expression clears any expression and resolvant stored earlier for
                ' the buy side.
                If CLBbuyExp.Text.Trim = "" Then .bsCondRslvt(0) = Nothing : .bsCondExp(0) = ""
                If CLBsellExp.Text.Trim = "" Then
                    For ic = 0 To CLBsell.Items.Count - 1
                        If CLBsell.GetItemChecked(ic) Then CLBsell.SetItemChecked(ic, True)
                    Next

                End If
                If CLBsellExp.Text.Trim = "" Then .bsCondRslvt(1) = Nothing : .bsCondExp(1) = ""

                ' These conversions have no IsNumeric guard and depend on dobsCondChk having
                ' passed first. CInt rounds half to even, so "2.5" becomes 2 and "3.5" becomes 4.
                .bsCtrNum(0) = CInt(buyNum.Text)
                .bsCtrNum(1) = CInt(sellNum.Text)
                ' Reverse flags are copied straight from the two checkboxes for the buy and sell
                ' sides.
                .bsRevere(0) = buyRevSell.Checked
                .bsRevere(1) = sellRevBuy.Checked

                .bsAddCond1(0) = buyAddCbx1.Checked
                .bsAddCond1(1) = sellAddCbx1.Checked
                .bsAddCond2(0) = buyAddCbx2.Checked
                .bsAddCond2(1) = sellAddCbx2.Checked

                ' A box is converted with CInt only when it holds a number. Fields not converted
                ' keep their earlier values. CInt rounds, so "0.4" passes the CDbl > 0 check above
                ' but is stored as 0.
                If IsNumeric(buyAddTbx1.Text) Then .bsAddC1Num(0) = CInt(buyAddTbx1.Text)
                If IsNumeric(sellAddTbx1.Text) Then .bsAddC1Num(1) = CInt(sellAddTbx1.Text)
                If IsNumeric(buyAddTbx2.Text) Then .bsAddC2Num(0) = CInt(buyAddTbx2.Text)
                If IsNumeric(sellAddTbx2.Text) Then .bsAddC2Num(1) = CInt(sellAddTbx2.Text)

                If IsNumeric(buyAddNum.Text) Then .bsAddCtrNum(0) = CInt(buyAddNum.Text)
                If IsNumeric(sellAddNum.Text) Then .bsAddCtrNum(1) = CInt(sellAddNum.Text)

                If IsNumeric(buyAddTimes.Text) Then .bsAddTimes(0) = CInt(buyAddTimes.Text)
                If IsNumeric(sellAddTimes.Text) Then .bsAddTimes(1) = CInt(sellAddTimes.Text)

                ' Close-condition flags are copied for both sides regardless of whether their
                ' point boxes hold numbers.
                .bsEvenCond1(0) = buyEvenCbx1.Checked
                .bsEvenCond1(1) = sellEvenCbx1.Checked
                .bsEvenCond2(0) = buyEvenCbx2.Checked
                .bsEvenCond2(1) = sellEvenCbx2.Checked
                .bsEvenCond3(0) = buyEvenCbx3.Checked
                .bsEvenCond3(1) = sellEvenCbx3.Checked

                If IsNumeric(buyEvenTbx1.Text) Then .bsEvenC1Num(0) = CInt(buyEvenTbx1.Text)
                If IsNumeric(sellEvenTbx1.Text) Then .bsEvenC1Num(1) = CInt(sellEvenTbx1.Text)
                If IsNumeric(buyEvenTbx2.Text) Then .bsEvenC2Num(0) = CInt(buyEvenTbx2.Text)
                If IsNumeric(sellEvenTbx2.Text) Then .bsEvenC2Num(1) = CInt(sellEvenTbx2.Text)
                If IsNumeric(buyEvenTbx3.Text) Then .bsEvenC3Num(0) = CInt(buyEvenTbx3.Text)
                If IsNumeric(sellEvenTbx3.Text) Then .bsEvenC3Num(1) = CInt(sellEvenTbx3.Text)

                ' When the fifth character is a full-width colon, the first five characters are
                ' dropped, because Mid is 1-based and starts at 6. For example "abcd：text" becomes
                ' "text". setDataObjNreDraw applies the same rule.
                Dim chtxt As String = RichTextBox3.Text.Trim
                If chtxt.Length > 4 AndAlso chtxt(4) = "：" Then chtxt = Mid(chtxt, 6)
                .description = chtxt
            End With
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub


#Region "setDataObject and redraw"
    ''' <summary>
    ''' Appends a new dataObj whose ID is one past the last element's ID, or 0 when objArray is
    ''' empty. When tobj(0) is -1, it assigns that ID and a name: the custom menu text if checked
    ''' and non-blank, otherwise "Obj" followed by the ID. Otherwise the ID and name come from tobj.
    ''' It then fills the object, adds it to the list and clears the custom-name menu.
    ''' </summary>
    Private Sub createOneDataObject(ByVal lvl As Integer, ByRef ihFrom() As Integer, ByRef exp As String, ByVal equs As equStatus, ByRef rslv() As resolvant_C, ByRef tobj() As Object)
        Try
            Dim kd As Integer
            If objArray.Length > 0 Then kd = objArray(UBound(objArray)).ID + 1 Else kd = 0
            ReDim Preserve objArray(objArray.Length)
            objArray(UBound(objArray)) = New dataObj
            With objArray(UBound(objArray))
                If tobj(0) = -1 Then
                    .ID = kd
                    If TLP2TSMI0_0.Checked AndAlso TLP2TSMI0_0_0.Text.Trim <> "" Then
                        .name = TLP2TSMI0_0_0.Text.Trim
                    Else
                        .name = "Obj" & kd
                    End If
                    ' setDataObjNreDraw sets the name from tobj(1), so without this write-back the
                    ' new object's name would be overwritten with the empty placeholder.
                    tobj(1) = .name
                Else
                    .ID = tobj(0)
                    .name = tobj(1)
                End If

                setDataObjNreDraw(objArray(UBound(objArray)), lvl, ihFrom, exp, equs, rslv, tobj)
                addItemToObjList(.ID, .name)
                TLP2TSMI0_0_0.Text = ""
                TLP2TSMI0_0.Checked = False
            End With
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub

    '-----------------------------------------------------------------------------
    'setDataObjNreDraw  
    'parameter:
    '    lvl  : level(数字越大 位置越下面)
    '    ihFrom() : 繼承 ID() 
    '    exp  : equation
    '    rslv : resolvant_C
    '    tobj : 包含 ID, name, usedFreq, backColor, foreColor, description 
    '-----------------------------------------------------------------------------
    Private Sub setDataObjNreDraw(ByRef pobj As dataObj, ByVal lvl As Integer, ByRef ihFrom() As Integer, ByRef exp As String, ByVal equs As equStatus, ByRef rslv() As resolvant_C, ByVal tobj() As Object)
        ' Copies every field except ID onto pobj, then redraws the object list.
        Try
            With pobj
                .name = tobj(1)
                .level = lvl
                ' Arrays are reference types, so the object shares the caller's ihFrom and rslv
                ' arrays rather than holding copies.
                .inheritFrom = ihFrom
                .equation = exp
                .equs = equs
                .resolvant_tree = rslv
                .usedFreq = tobj(2)
                .backColor = tobj(3)
                .foreColor = tobj(4)
                Dim chtxt As String = tobj(5)
                If chtxt.Length > 4 AndAlso chtxt(4) = "：" Then chtxt = Mid(chtxt, 6)
                .description = chtxt

                ' A logic-valued equation always gets a light green background, overriding the
                ' colour passed in tobj(3).
                If equs = equStatus.isLogicValue Then .backColor = Color.LightGreen
                Call drawObjListPbx(False)
            End With
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Counts live, non-null objects at each level from 0 upward and returns the largest count
    ''' found at any one level. It stops once the running total reaches the last index (length - 1).
    ''' For example, levels 0,0,1,2 give ub 3: level 0 counts 2, level 1 brings the total to 3, the
    ''' loop stops, and it returns 2. An empty array stops after level 0 and returns 0. Negative
    ''' levels are never counted.
    ''' </summary>
    Private Function getMaxCntByLevel() As Integer
        Dim ar As Integer, ia As Integer, ict As Integer, iz As Integer, iztmp As Integer, dObj As dataObj
        Dim ub As Integer = objArray.Length - 1
        For ar = 0 To 99999
            iztmp = 0
            For ia = 0 To ub
                dObj = objArray(ia)
                If Not dObj Is Nothing Then
                    If dObj.level = ar _
                    AndAlso Not dObj.isDeleted Then iztmp += 1
                End If
            Next
            If iztmp > iz Then iz = iztmp
            ict += iztmp
            If ict >= ub Then Exit For
        Next
        Return iz
    End Function
#End Region

End Class
