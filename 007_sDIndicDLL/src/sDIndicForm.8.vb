' Builds, from menu and text-box choices, a two-operand condition formula and shows it as a live
' preview. Each operand (index 0 or 1) has a modifier in op, a data source in osrc and wrapper
' strings indicLeft/indicRight from the chosen function, indicator or conditional. A binary
' operator in biop joins the two operands. The handlers update these shared arrays, picking the
' index from a "2" in a control name, and then call showResult, which rebuilds src and writes
' RichTextBox2 and the labels.
Imports miscDLL
Imports indicCal
Imports TCPCliDLL

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the selected menu item into the text that surrounds operand ind's source, so that
    ''' showResult can form indicLeft + osrc + indicRight. The branch is chosen by the item's parent
    ''' caption or, for an indicator output, by its grandparent caption.
    ''' </summary>
    Private Sub doOperandUpdate(ByVal ind As Integer, ByRef tsmi As ToolStripMenuItem)
        Dim libTSMI As ToolStripMenuItem = tsmi.OwnerItem
        ' The grandparent is needed to recognise an output item that sits under an indicator
        ' inside the 指標 menu.
        Dim indcTSMI As ToolStripMenuItem = tsmi.OwnerItem.OwnerItem

        If libTSMI.Text = "函數" Then
            '設定函數
            indicLeft(ind) = tsmi.Text + "( "
            ' ACU functions take no extra argument; every other function appends the text of its
            ' second dropdown item (index 1), the parameter box.
            If InStr(tsmi.Name, "ACU") Then
                indicRight(ind) = " ) "
            Else
                indicRight(ind) = "," + tsmi.DropDownItems(1).Text + " ) "
            End If
        ElseIf libTSMI.Text = "指標" Then
            Dim dditems As ToolStripItemCollection = tsmi.DropDownItems
            ' Indicator parameters are read from the dropdown at odd positions 1, 3 and 5, so the
            ' layout of those menus must keep that order.
            Select Case tsmi.Text
                Case "RSV", "W%R", "RSI" '用法
                    indicLeft(ind) = tsmi.Text + "( "
                    ' For example, RSI with "14" at item 1 gives "RSI( " and ",14 ) ", which wraps
                    ' the source as "RSI( src,14 ) ".
                    indicRight(ind) = "," + dditems.Item(1).Text + " ) "
                Case "SAR"
                    indicLeft(ind) = tsmi.Text + "( "
                    indicRight(ind) = "," + dditems.Item(1).Text + "," + _
                        dditems.Item(3).Text + " ) "
                Case "MACD"
                    indicLeft(ind) = tsmi.Text + "( "
                    indicRight(ind) = "," + dditems.Item(1).Text + "," + _
                        dditems.Item(3).Text + "," + _
                        dditems.Item(5).Text + " ) "
            End Select
        ElseIf indcTSMI IsNot Nothing AndAlso indcTSMI.Text = "指標" Then
            ' Here tsmi is an output of an indicator: the indicator's own parameters come from the
            ' parent's dropdown, and the chosen output's text becomes the last argument.
            Dim tsmiText As String = tsmi.Text
            Dim dditems As ToolStripItemCollection = libTSMI.DropDownItems
            ' Mid(tsmiText, 2, 2) compares only the second and third characters of the text.
            If Mid(tsmiText, 2, 2) = "PC" OrElse tsmiText = "MRSI" OrElse tsmiText = "PRSI" Then
                indicLeft(ind) = libTSMI.Text + "( "
                indicRight(ind) = "," + dditems(1).Text + "," + _
                    tsmi.Text + " ) "

            ElseIf Mid(tsmiText, 2, 2) = "BB" Then
                indicLeft(ind) = libTSMI.Text + "( "
                indicRight(ind) = "," + dditems(1).Text + "," + _
                    dditems(3).Text + "," + tsmi.Text + " ) "

            ElseIf tsmiText = "Signal" Then
                ' Signal is written with a fixed MACD name rather than the parent's caption.
                indicLeft(ind) = "MACD( "
                indicRight(ind) = "," + dditems(1).Text + "," + _
                    dditems(3).Text + "," + _
                    dditems(5).Text + "," + tsmi.Text + ") "

            ElseIf tsmiText = "K" OrElse tsmiText = "D" OrElse tsmiText = "J" Then
                ' K, D and J take the parent's items 1, 3, 5, 7 and 8, which breaks the odd-index
                ' pattern used elsewhere.
                indicLeft(ind) = libTSMI.Text + "( "
                indicRight(ind) = "," + dditems(1).Text + "," + _
                    dditems(3).Text + "," + _
                    dditems(5).Text + "," + _
                    dditems(7).Text + "," + _
                    dditems(8).Text + "," + tsmi.Text + " ) "
            End If
        ElseIf InStr(libTSMI.Name, "函式庫選擇") Then
            ' ind selects the first or second condition menu and its condition text box.
            Dim xTSMI() As ToolStripMenuItem = {依條件取值1TSMI, 依條件取值2TSMI}
            Dim cTSTB() As ToolStripTextBox = {條件式1TSTB, 條件式2TSTB}

            Dim dditems As ToolStripItemCollection = xTSMI(ind).DropDownItems
            Dim condstr As String = cTSTB(ind).Text
            ' With the condition "A > B", the left part becomes " ( A > B ) ? ( ".
            indicLeft(ind) = " ( " + condstr + " ) ? ( "
            getCondRightOperand(ind, dditems)
            ' This appends to the value that getCondRightOperand just stored, which closes the
            ' parenthesis of the conditional.
            indicRight(ind) += " ) "
        End If
    End Sub
    ''' <summary>
    ''' Sets operand 0 or 1's modifier from the numeric-value, square-root or Not items. Unchecking
    ''' an item leaves op empty.
    ''' </summary>
    Private Sub ToolStripMenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles 運算元2輸入數值TSMI.Click, 運算元2開根號TSMI.Click, 運算元2NotTSMI.Click, _
        運算元1輸入數值TSMI.Click, 運算元1開根號TSMI.Click, 運算元1NotTSMI.Click
        Dim tsmi As ToolStripMenuItem = sender
        Dim opnum() As ToolStripMenuItem = {運算元1輸入數值TSMI, 運算元2輸入數值TSMI}
        Dim srqt() As ToolStripMenuItem = {運算元1開根號TSMI, 運算元2開根號TSMI}
        Dim notCond() As ToolStripMenuItem = {運算元1NotTSMI, 運算元2NotTSMI}
        Dim which As Integer = 0

        If InStr(tsmi.Name, "2") Then which = 1
        ' op is cleared first, so an unchecked item removes the modifier.
        op(which) = ""
        If tsmi.Checked = True Then
            If InStr(tsmi.Name, "數值") Then
                ' The number is read from the text box that is the item's first dropdown entry.
                op(which) = CType(opnum(which).DropDownItems(0), ToolStripTextBox).Text
                srqt(which).Checked = False
            Else
                opnum(which).Checked = False
                If InStr(tsmi.Name, "開根號") Then
                    ' The root marker follows the value, so an input of "2" gives "2√".
                    op(which) = CType(srqt(which).DropDownItems(0), ToolStripTextBox).Text + "√"
                Else
                    srqt(which).Checked = False
                    If InStr(tsmi.Name, "Not") Then
                        op(which) = notCond(which).Text
                    Else
                        notCond(which).Checked = False
                    End If
                End If
            End If
        End If

        showResult()
    End Sub

    ''' <summary>
    ''' Every binary-operator item, comparisons and crosses included, comes through here. The item's
    ''' text becomes biop, which showResult writes between the two operands.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ToolStripMenuItem4.Click, _
        ToolStripMenuItem5.Click, _
        ToolStripMenuItem6.Click, _
        ToolStripMenuItem7.Click, _
        ToolStripMenuItem8.Click, _
        AndToolStripMenuItem.Click, _
        OrToolStripMenuItem.Click, _
        ToolStripMenuItem13.Click, _
        ToolStripMenuItem11.Click, _
        ToolStripMenuItem16.Click, _
        ToolStripMenuItem18.Click, _
        ToolStripMenuItem19.Click, _
        ToolStripMenuItem37.Click, _
        TSMI_Equ.Click, _
        TSMI_Ueq.Click, _
        TSMI_Ucross.Click, _
        TSMI_Dcross.Click

        Dim tsmi As ToolStripMenuItem = sender

        '取消原來設定的 biop
        setTSMICollection(ToolStripMenuItem2, tsmi, False)
        setTSMICollection(ToolStripMenuItem3, tsmi, False)
        setTSMICollection(ToolStripMenuItem9, tsmi, False)

        biop = tsmi.Text

        showResult()
    End Sub

    ''' <summary>
    ''' Keeps K-line settings and component selection as alternatives for each function. Any click
    ''' on one item unchecks its partner, whatever the clicked item's own state is.
    ''' </summary>
    Private Sub 套用Ｋ棒設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles 函數1套用K棒設定TSMI.Click, 函數1套用元件選擇TSMI.Click _
        , 函數2套用K棒設定TSMI.Click, 函數2套用元件選擇TSMI.Click
        Dim tsmi As ToolStripMenuItem = sender

        If InStr(tsmi.Name, "1") Then
            If InStr(tsmi.Name, "K棒設定") Then
                函數1套用元件選擇TSMI.Checked = False
            Else
                函數1套用K棒設定TSMI.Checked = False
            End If
        Else
            If InStr(tsmi.Name, "K棒設定") Then
                函數2套用元件選擇TSMI.Checked = False
            Else
                函數2套用K棒設定TSMI.Checked = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Updates the modifier live as the user types a value or a root input, so the preview follows
    ''' each keystroke.
    ''' </summary>
    Private Sub 運算元1數值TSTB_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles 運算元1數值TSTB.KeyUp, 運算元2數值TSTB.KeyUp _
        , 運算元1開根號TSTB.KeyUp, 運算元2開根號TSTB.KeyUp
        Dim tstb As ToolStripTextBox = sender
        Dim opdval() As ToolStripMenuItem = {運算元1輸入數值TSMI, 運算元2輸入數值TSMI}
        Dim opsqrt() As ToolStripMenuItem = {運算元1開根號TSMI, 運算元2開根號TSMI}
        Dim notCond() As ToolStripMenuItem = {運算元1NotTSMI, 運算元2NotTSMI}
        Dim which As Integer = 0

        If InStr(tstb.Name, "2") Then which = 1
        op(which) = ""

        ' The owning menu item's name decides whether the text is a plain value or gets the √
        ' marker.
        If InStr(tstb.OwnerItem.Name, "數值") Then
            op(which) = tstb.Text
        ElseIf InStr(tstb.OwnerItem.Name, "開根號") Then
            op(which) = tstb.Text + "√"
        End If
        showResult()
    End Sub

    ''' <summary>
    ''' Writes indicRight(ind) from whichever item is checked in the third entry of ddi. Its
    ''' position in that list selects the form of the right operand.
    ''' </summary>
    Private Sub getCondRightOperand(ByVal ind As Integer, ByRef ddi As ToolStripItemCollection)

        '取得被選取的選項
        Dim rTSMI As ToolStripMenuItem
        Dim rDDI As ToolStripItemCollection = CType(ddi(2), ToolStripMenuItem).DropDownItems
        Dim i As Integer = 0
        ' If nothing is checked, the loop leaves i at rDDI.Count.
        For i = 0 To rDDI.Count - 1
            If TypeOf (rDDI(i)) Is ToolStripMenuItem Then
                If CType(rDDI(i), ToolStripMenuItem).Checked Then
                    Exit For
                End If
            End If
        Next
        rTSMI = rDDI(i)

        ' Positions 0 to 4 are used as their literal caption text.
        If i <= 4 Then
            indicRight(ind) = rTSMI.Text
        ElseIf i = rDDI.Count - 1 Then
            indicRight(ind) = CType(rDDI(rDDI.Count - 1), ToolStripMenuItem).DropDownItems(0).Text
        Else
            ' The condition text is split on single spaces into left, operator and right. For
            ' example, "MA5 > MA20" gives case 5 "MA5 - MA20", case 7 "ABS(MA5 - MA20)" and case 8
            ' "TF(MA5 > MA20)".
            Dim conds() As String = Split(ddi(1).Text.Trim, " ")
            ' Padding to three elements lets a short condition still index conds(2). The missing
            ' parts concatenate as empty text.
            If conds.Length < 3 Then ReDim Preserve conds(2)
            Select Case i
                Case 5 '=
                    indicRight(ind) = conds(0) + " - " + conds(2)
                Case 6 '!=
                    indicRight(ind) = conds(2) + " - " + conds(0)
                Case 7 'diff
                    indicRight(ind) = "ABS(" + conds(0) + " - " + conds(2) + ")"
                Case 8 'boolean
                    indicRight(ind) = "TF(" + conds(0) + " " + conds(1) + " " + conds(2) + ")"
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Handles key-up in the parameter boxes of functions and indicators, the condition text and
    ''' the two offset boxes, then refreshes the wrapper strings and the preview.
    ''' </summary>
    Private Sub 函數指標_參數_update(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles ToolStripMenuItem58.KeyUp, _
        ToolStripMenuItem149.KeyUp, _
        ToolStripMenuItem56.KeyUp, _
        ToolStripMenuItem64.KeyUp, _
        ToolStripMenuItem65.KeyUp, _
        ToolStripMenuItem66.KeyUp, _
        ToolStripMenuItem63.KeyUp, _
        ToolStripMenuItem49.KeyUp, _
        ToolStripMenuItem150.KeyUp, _
        ToolStripMenuItem55.KeyUp, _
        ToolStripMenuItem62.KeyUp, _
        ToolStripMenuItem67.KeyUp, _
        ToolStripMenuItem68.KeyUp, _
        ToolStripMenuItem69.KeyUp, _
        ToolStripMenuItem70.KeyUp, _
        ToolStripMenuItem41.KeyUp, _
        ToolStripTextBox13.KeyUp, _
        ToolStripTextBox14.KeyUp, _
        ToolStripTextBox15.KeyUp, _
        ToolStripTextBox16.KeyUp, _
        ToolStripTextBox17.KeyUp, _
        ToolStripTextBox18.KeyUp, _
        ToolStripTextBox19.KeyUp, _
        ToolStripTextBox20.KeyUp, _
        ToolStripTextBox21.KeyUp, _
        ToolStripTextBox22.KeyUp, _
        ToolStripTextBox23.KeyUp, _
        ToolStripTextBox24.KeyUp, _
        ToolStripTextBox25.KeyUp, _
        ToolStripTextBox26.KeyUp, _
        ToolStripTextBox27.KeyUp, _
        ToolStripTextBox28.KeyUp, _
        TSTB22.KeyUp, _
        條件式1TSTB.KeyUp, _
        TSTB23.KeyUp
        Dim tstb As ToolStripTextBox = sender
        Dim tsmi As ToolStripMenuItem = CType(tstb.OwnerItem, ToolStripMenuItem)
        Dim top As ToolStripMenuItem = tsmi.OwnerItem
        Dim which As Integer = 0
        Dim ddi As ToolStripItemCollection = Nothing
        ' The owning menu's name, not the box's name, decides which operand is updated.
        If InStr(tsmi.Name, "2") Then which = 1
        If tstb.Name = "TSTB22" OrElse tstb.Name = "TSTB23" Then
            ' AndAlso binds tighter than OrElse, so the test rejects non-numeric text other than
            ' "-" and any positive number. Zero and negative values pass.
            If Not IsNumeric(tstb.Text) AndAlso tstb.Text.Trim <> "-" OrElse _
                IsNumeric(tstb.Text) AndAlso CDbl(tstb.Text) > 0 Then
                MsgBox("位移值目前只支援負數 (過去的資料)")
                Exit Sub
            ElseIf tstb.Text.Trim = "-" Then
                Exit Sub
            Else
                Dim wTSTB As Integer = 0
                If tstb.Name = "TSTB23" Then wTSTB = 1
                ' CInt rounds a fractional offset to an integer.
                ksrcofst(wTSTB) = CInt(tstb.Text.Trim)
                ' An input of "-3" stores -3 and sets osrc to "KSrc(" + ksrcct + "," + ksrcmode +
                ' ",-3)".
                osrc(wTSTB) = "KSrc(" + ksrcct(wTSTB) + "," + ksrcmode(wTSTB) + "," + CStr(ksrcofst(wTSTB)) + ")"
            End If
        End If

        ddi = tsmi.DropDownItems

        ' A value of 2 means a function is chosen and the box's own menu is used. Other values
        ' except -1 mean a library is chosen and its checked output is used. At -1 the wrappers
        ' are left unchanged.
        If libTypeSel(which) = 2 Then
            '函數

            doOperandUpdate(which, tsmi)
        ElseIf libTypeSel(which) <> -1 Then
            '函式庫
            Dim i As Integer = 0
            For i = 0 To ddi.Count - 1
                If TypeOf (ddi(i)) Is ToolStripMenuItem Then
                    If CType(ddi(i), ToolStripMenuItem).Checked Then
                        Exit For
                    End If
                End If
            Next
            ' i equals ddi.Count when no output is checked, and then the parameter menu itself is
            ' passed.
            If i < ddi.Count Then
                doOperandUpdate(which, ddi(i))
            Else
                doOperandUpdate(which, tsmi)
            End If
        End If

        showResult()
    End Sub

    ''' <summary>
    ''' Rebuilds both operands' src and the full preview text from the shared arrays. This must run
    ''' after any change to op, osrc, indicLeft, indicRight or biop.
    ''' </summary>
    Private Sub showResult()
        RichTextBox2.Text = ""
        For cnti As Integer = 0 To 1 'total of 2 conditions
            ' An osrcID of -1 means the source is K-line data rather than an object in objArray.
            If osrcID(cnti) = -1 Then 'srctype=2 直接設定條件的資料來源
                ' The KSrc string is regenerated for a selected library, or when the source is
                ' already a KSrc, so that count, mode and offset changes show up.
                If libTypeSel(cnti) <> 2 AndAlso libTypeSel(cnti) <> -1 OrElse _
                 libTypeSel(cnti) = -1 AndAlso InStr(osrc(cnti), "KSrc") Then
                    osrc(cnti) = "KSrc(" + ksrcct(cnti) + "," + ksrcmode(cnti) + "," + CStr(ksrcofst(cnti)) + ")"
                End If
            Else
                ' Only an empty osrc is filled from the object's name, or from "Obj" plus its ID
                ' when the name is empty.
                If osrc(cnti).Trim = "" Then
                    'trap error: if a object is overwritten  by KLine, osrcID(cnti) doesn't equal
                    '            to objArray(index).ID.
                    If objArray(osrcID(cnti)).name = "" Then
                        osrc(cnti) = "Obj" + CStr(osrcID(cnti))
                    Else
                        osrc(cnti) = objArray(osrcID(cnti)).name
                    End If
                End If
            End If
            ' For example, "RSI( " + "KSrc(...)" + ",14 ) " gives "RSI( KSrc(...),14 ) ".
            src(cnti) = indicLeft(cnti) + osrc(cnti) + indicRight(cnti)
        Next

        ' A modifier of exactly 1 adds nothing, so it is dropped when a source exists.
        If IsNumeric(op(0)) AndAlso _
            CDbl(op(0)) = 1 AndAlso _
            src(0) <> "" Then
            op(0) = "" 'if src(0)<>""
        End If

        Dim isNewObj As Boolean '取消 trap

        ' The operand is skipped only when it has no modifier and its source still equals the
        ' literal "資料來源1".
        If op(0) <> "" OrElse src(0) <> "資料來源1" Then
            If osrcID(0) <> -1 Then
                ' A source ID beyond the last object's ID, or an empty objArray, marks a new
                ' object. The source is then written bare, without braces, and the braces for
                ' operand 2 are suppressed too.
                If objArray.Length = 0 OrElse _
                    osrcID(0) > objArray(UBound(objArray)).ID Then isNewObj = True : RichTextBox2.Text = src(0) + " " : GoTo label1
            End If
            RichTextBox2.Text = "{ " + op(0) + " [ " + src(0) + " ] } "

        End If
label1:
        ' biop is appended directly after operand 1's text.
        If biop <> "" Then
            RichTextBox2.Text += biop
        End If

        If IsNumeric(op(1)) AndAlso _
            CDbl(op(1)) = 1 AndAlso _
            src(1) <> "" Then
            op(1) = "" 'if src(1)<>""
        End If

        If op(1) <> "" OrElse src(1) <> "資料來源2" Then
            RichTextBox2.Text += " "
            ' Braces surround operand 2 only when both a modifier and a source are present. For
            ' example, op(0)="2" with biop=">", op(1)="50" and an empty src(1) ends as "{ 2 [ src
            ' ] } > 50".
            If Not isNewObj AndAlso op(1) <> "" AndAlso src(1) <> "" Then RichTextBox2.Text += "{ "
            RichTextBox2.Text += op(1)
            If src(1) <> "" Then RichTextBox2.Text += " [ " + src(1) + " ] "
            If Not isNewObj AndAlso op(1) <> "" AndAlso src(1) <> "" Then RichTextBox2.Text += " }"
        End If

        ' The labels show the five parts separately beside the combined preview.
        Label7.Text = op(0)
        Label8.Text = src(0)
        Label9.Text = biop
        Label10.Text = op(1)
        Label11.Text = src(1)

    End Sub
    ''' <summary>
    ''' Returns the matching bracket for each of { } [ ] ( ), and Nothing for any other string.
    ''' </summary>
    Private Function getCounterPart(ByVal ops As String) As String
        If ops = "{" Then Return "}"
        If ops = "}" Then Return "{"
        If ops = "[" Then Return "]"
        If ops = "]" Then Return "["
        If ops = "(" Then Return ")"
        If ops = ")" Then Return "("
        Return Nothing
    End Function

End Class
