' Event handlers and helpers for a form that edits an indicator's display settings, kept in
' tindicObj, and buy/sell settings, read from tbsObj. Three checked lists drive the editing.
' Checking an item in CLB1, CLB2 or CLB3 adds a record with default values to tindicObj.nObjParas,
' to the current entry's lObjParas, or to tindicObj.condKParas, and unchecking the item removes
' that record. Selecting a checked item stores its record's position in nObjParasInd, lObjParasInd
' or condKParasInd, and the menu and text-box handlers then edit the record at that position, with
' -1 meaning nothing is selected. CLB2 depends on the CLB1 choice, because its records live inside
' the nObjParas entry at nObjParasInd, and handlers named ob… and os… write slot 0 and slot 1 of
' tindicObj's obs arrays.
Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies saved settings from tbsObj into the form's controls: index 0 of each tbsObj array
    ''' feeds the buy-side control and index 1 feeds the sell-side control.
    ''' </summary>
    Private Sub setBsSetting()
        With tbsObj
            Try
                ' An empty expression leaves the list's current text in place and skips
                ' chkCondExp, so chkCondExp runs only for expressions that were actually loaded.
                If .bsCondExp(0) <> "" Then
                    CLBbuyExp.Text = .bsCondExp(0)
                    chkCondExp(CLBbuyExp)
                End If

                If .bsCondExp(1) <> "" Then
                    CLBsellExp.Text = .bsCondExp(1)
                    chkCondExp(CLBsellExp)
                End If

                buyNum.Text = .bsCtrNum(0)
                sellNum.Text = .bsCtrNum(1)
                buyRevSell.Checked = .bsRevere(0)
                sellRevBuy.Checked = .bsRevere(1)

                buyAddCbx1.Checked = .bsAddCond1(0)
                sellAddCbx1.Checked = .bsAddCond1(1)
                buyAddCbx2.Checked = .bsAddCond2(0)
                sellAddCbx2.Checked = .bsAddCond2(1)

                buyAddTbx1.Text = .bsAddC1Num(0)
                sellAddTbx1.Text = .bsAddC1Num(1)
                buyAddTbx2.Text = .bsAddC2Num(0)
                sellAddTbx2.Text = .bsAddC2Num(1)
                buyAddNum.Text = .bsAddCtrNum(0)
                sellAddNum.Text = .bsAddCtrNum(1)
                buyAddTimes.Text = .bsAddTimes(0)
                sellAddTimes.Text = .bsAddTimes(1)

                buyEvenCbx1.Checked = .bsEvenCond1(0)
                sellEvenCbx1.Checked = .bsEvenCond1(1)
                buyEvenCbx2.Checked = .bsEvenCond2(0)
                sellEvenCbx2.Checked = .bsEvenCond2(1)
                buyEvenCbx3.Checked = .bsEvenCond3(0)
                sellEvenCbx3.Checked = .bsEvenCond3(1)

                buyEvenTbx1.Text = .bsEvenC1Num(0)
                sellEvenTbx1.Text = .bsEvenC1Num(1)
                buyEvenTbx2.Text = .bsEvenC2Num(0)
                sellEvenTbx2.Text = .bsEvenC2Num(1)
                buyEvenTbx3.Text = .bsEvenC3Num(0)
                sellEvenTbx3.Text = .bsEvenC3Num(1)
            Catch ex As Exception
                sendLogStrToServer(ex.ToString, False, False)
            End Try
        End With
    End Sub

    Private Function getObjIdFromUnknowStr(ByVal iname As String) As Integer
        ' A name starting with "obj" and followed by digits is parsed as a three-character prefix
        ' followed by the numeric ID, like the "Obj" & ID label built below.
        If InStr(LCase(iname), "obj") = 1 AndAlso IsNumeric(Mid(iname, 4)) Then
            Return CInt(Mid(iname, 4))
        Else
            ' Any other text is treated as an object name and resolved through objArray; the
            ' prefix test above is case-insensitive, so "Obj12" also skips this lookup.
            Return objArray(getObjIndFromName(objArray, iname)).ID
        End If
    End Function
    ''' <summary>
    ''' Shared handler for the three checked lists; it only acts when the newly selected item is
    ''' checked, because only checked items have a parameter record to edit.
    ''' </summary>
    Private Sub CLB1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CLB1.SelectedIndexChanged, CLB2.SelectedIndexChanged, CLB3.SelectedIndexChanged
        With tindicObj
            Dim cltlist As CheckedListBox = CType(sender, CheckedListBox)
            Dim selInd As Integer = cltlist.SelectedIndex
            If selInd < 0 OrElse cltlist.GetItemChecked(selInd) = False Then
                Exit Sub
            End If
            Try
                If selInd <> -1 Then
                    Select Case cltlist.Name
                        Case "CLB1"
                            ' List items are matched to records by ID, not by list position,
                            ' because records are stored in the order they were checked; for
                            ' example, checking items 3 and then 1 stores them at positions 0 and
                            ' 1.
                            Dim bInd As Integer = getObjIdFromUnknowStr(CLB1.Items(selInd))
                            Dim bindex As Integer = -1
                            For i As Integer = 0 To .nObjParas.Count - 1
                                If .nObjParas(i).nObjID = bInd Then
                                    bindex = i
                                    Exit For
                                End If
                            Next
                            If bindex = -1 Then Exit Select
                            ' Remembering the position lets the width, hide and show-value
                            ' handlers edit this record later; setLineParaNCLB2 gets the same
                            ' position.
                            nObjParasInd = bindex
                            setLineParaNCLB2(tindicObj, bindex)
                        Case "CLB2"
                            Dim bindex As Integer = -1
                            ' CLB2 items belong to the nObjParas entry chosen through CLB1, so
                            ' without that choice there is nothing to look up.
                            If nObjParasInd = -1 Then Exit Sub
                            Dim bInd As Integer = getObjIdFromUnknowStr(CLB2.Items(selInd))
                            For i As Integer = 0 To .nObjParas(nObjParasInd).lObjParas.Count - 1
                                If bInd = .nObjParas(nObjParasInd).lObjParas(i).lobjid Then
                                    bindex = i
                                    Exit For
                                End If
                            Next
                            If bindex = -1 Then Exit Select
                            lObjParasInd = bindex
                            setCLB2Para(tindicObj, bindex)
                        Case "CLB3"
                            ' While showKbyV is True, selecting in CLB3 leaves condKParasInd
                            ' unchanged.
                            If tindicObj.showKbyV = False Then
                                Dim bInd As Integer = getObjIdFromUnknowStr(CLB3.Items(selInd))
                                Dim bindex As Integer = -1
                                For i As Integer = 0 To .condKParas.Count - 1
                                    If .condKParas(i).condKID = bInd Then
                                        bindex = i
                                        Exit For
                                    End If
                                Next
                                If bindex = -1 Then Exit Select
                                condKParasInd = bindex
                                setCLB3Para(tindicObj, bindex)
                            End If
                    End Select
                End If
            Catch ex As Exception
                sendLogStrToServer(ex.ToString, False, False)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' e.NewValue is the state the item is about to take, so nObjParas is updated to match the
    ''' pending check, not the current one.
    ''' </summary>
    Private Sub CLB1_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CLB1.ItemCheck
        Try
            With tindicObj
                Dim objInd As Integer = getObjIdFromUnknowStr(CLB1.Items(e.Index))
                If e.NewValue = CheckState.Checked Then
                    ' A newly checked object gets an empty child list and default line settings:
                    ' the control colour, style "0" and width 1.
                    Dim tparam As New nObjPara
                    tparam.nObjID = objInd
                    tparam.lObjParas = New ArrayList
                    tparam.nlineColor = Color.FromKnownColor(Drawing.KnownColor.Control)
                    tparam.nlineStyle = "0"
                    tparam.nlineWidth = 1
                    .nObjParas.Add(tparam)
                    ' The new record becomes current, and the child selection is cleared because
                    ' the new record has no child lines yet.
                    nObjParasInd = .nObjParas.Count - 1
                    lObjParasInd = -1
                Else
                    ' Only the first record with this ID is removed; both indices are reset
                    ' because the positions after the removed record shift down by one.
                    For i As Integer = 0 To .nObjParas.Count - 1
                        If .nObjParas(i).nObjID = objInd Then
                            .nObjParas.RemoveAt(i)
                            Exit For
                        End If
                    Next
                    nObjParasInd = -1
                    lObjParasInd = -1
                End If
            End With
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    Private Sub CLB2_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CLB2.ItemCheck
        ' Without a current CLB1 record there is no parent to hold child line settings, so the
        ' check is ignored.
        If nObjParasInd = -1 Then
            Exit Sub
        End If
        Try
            With tindicObj
                Dim lobjInd As Integer = getObjIdFromUnknowStr(CLB2.Items(e.Index))
                Dim tobj As nObjPara = .nObjParas(nObjParasInd)
                If e.NewValue = CheckState.Checked Then
                    Dim tlobj As New lObjPara
                    tlobj.lObjID = lobjInd
                    tlobj.llineColor = Color.FromKnownColor(Drawing.KnownColor.Control)
                    tlobj.llineStyle = "0"
                    tlobj.llineWidth = 1
                    tlobj.lsymbol = ""
                    ' Records that were not created by CLB1_ItemCheck may not have a child list
                    ' yet.
                    If tobj.lObjParas Is Nothing Then tobj.lObjParas = New ArrayList
                    tobj.lObjParas.Add(tlobj)
                    lObjParasInd = tobj.lObjParas.Count - 1
                Else
                    If tobj.lObjParas Is Nothing = False Then
                        For i As Integer = 0 To tobj.lObjParas.Count - 1
                            If tobj.lObjParas(i).lObjID = lobjInd Then
                                tobj.lObjParas.RemoveAt(i)
                                Exit For
                            End If
                        Next
                        lObjParasInd = -1
                    End If
                End If
                ' The edited record is stored back at the same position so that nObjParas holds
                ' the updated child list.
                .nObjParas(nObjParasInd) = tobj
            End With
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    Private Sub CLB3_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CLB3.ItemCheck
        Try
            With tindicObj
                Dim objInd As Integer = getObjIdFromUnknowStr(CLB3.Items(e.Index))
                If e.NewValue = CheckState.Checked Then
                    Dim tKpara As New condKPara
                    ' ReDim with bound 1 gives condKColor two slots, 0 and 1; only slot 0 gets the
                    ' default red.
                    ReDim tKpara.condKColor(1)
                    tKpara.condKID = objInd
                    tKpara.condKColor(0) = Color.Red
                    tKpara.condKRatio = 1
                    tKpara.condKSbl = ""
                    .condKParas.Add(tKpara)
                    condKParasInd = .condKParas.Count - 1
                Else
                    For i As Integer = 0 To .condKParas.Count - 1
                        If .condKParas(i).condKID = objInd Then
                            .condKParas.RemoveAt(i)
                            Exit For
                        End If
                    Next
                    condKParasInd = -1
                End If
            End With
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after every key release in the three boxes, so a partly typed or cleared value shows
    ''' the message and leaves the stored setting unchanged.
    ''' </summary>
    Private Sub TLP5TSMI2_0_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TLP5TSMI2_0.KeyUp, TLP6TSMI2_0.KeyUp, TLP7TSMI3_0.KeyUp
        Dim tluserText As ToolStripTextBox = CType(sender, ToolStripTextBox)
        ' Fractions pass this check; CInt then rounds widths to the nearest integer with ties to
        ' even, so "2.5" stores 2 and "3.5" stores 4, while CSng keeps a ratio of "1.5" as 1.5.
        If Not IsNumeric(tluserText.Text) OrElse CDbl(tluserText.Text) <= 0 Then
            MsgBox("必須為正整數")
            Exit Sub
        End If
        Try
            Select Case tluserText.Name
                Case "TLP5TSMI2_0"
                    If nObjParasInd = -1 Then Exit Sub
                    ' Each record is read out, changed and stored back at the same index, so the
                    ' list entry carries the new value.
                    Dim tparam As nObjPara = tindicObj.nObjParas(nObjParasInd)
                    tparam.nlineWidth = CInt(TLP5TSMI2_0.Text)
                    tindicObj.nObjParas(nObjParasInd) = tparam
                Case "TLP6TSMI2_0"
                    If lObjParasInd = -1 Then Exit Sub
                    ' A child width needs both a current CLB1 record and a current CLB2 selection
                    ' inside it.
                    Dim tlparam As lObjPara = tindicObj.nObjParas(nObjParasInd).lobjparas(lObjParasInd)
                    tlparam.llineWidth = CInt(TLP6TSMI2_0.Text)
                    tindicObj.nObjParas(nObjParasInd).lobjparas(lObjParasInd) = tlparam
                Case "TLP7TSMI3_0"
                    If condKParasInd = -1 Then Exit Sub
                    Dim tkparam As condKPara = tindicObj.condKParas(condKParasInd)
                    tkparam.condKRatio = CSng(TLP7TSMI3_0.Text)
                    tindicObj.condKParas(condKParasInd) = tkparam
            End Select
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    Private Sub TLP5TSMI3_0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TLP5TSMI3_0.Click, TLP5TSMI4_0.Click, TLP6TSMI3_1.Click, TLP6TSMI3_2.Click, TLP7TSMI4_1.Click, TLP7TSMI4_2.Click
        Dim tluText As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim tsymbol As String = ""
        Try
            ' The TLP7TSMI4 items edit condKParas and need no CLB1 selection, so only the other
            ' items require nObjParasInd.
            If nObjParasInd = -1 AndAlso InStr(tluText.Name, "TLP7TSMI4") = 0 Then Exit Sub
            Dim tparam As New nObjPara
            ' With no CLB1 selection, tparam stays a fresh record, and the TLP7 branch does not
            ' use it.
            If nObjParasInd <> -1 Then tparam = tindicObj.nObjParas(nObjParasInd)
            Select Case tluText.Name
                Case "TLP5TSMI3_0"
                    tparam.nlineHide = TLP5TSMI3_0.Checked
                    tindicObj.nObjParas(nObjParasInd) = tparam
                Case "TLP5TSMI4_0"
                    If TLP5TSMI4_0.Checked Then
                        ' While the item is checked, the stored show-value text is whatever
                        ' TLP5TSMI5_0_0 holds at the moment of the click.
                        tparam.nlineShowValue = TLP5TSMI5_0_0.Text.Trim
                    Else
                        tparam.nlineShowValue = ""
                        ' Unchecking clears the stored value and resets the text box to the
                        ' object's name, or to "Obj" plus its ID when the name is empty, which is
                        ' the form getObjIdFromUnknowStr parses back.
                        Dim tname As String = objArray(getObjIndFromId(objArray, tparam.nObjID)).name
                        If tname = "" Then
                            TLP5TSMI5_0_0.Text = "Obj" & tparam.nObjID
                        Else
                            TLP5TSMI5_0_0.Text = tname
                        End If
                    End If
                    tindicObj.nObjParas(nObjParasInd) = tparam
                Case "TLP6TSMI3_1", "TLP6TSMI3_2"
                    ' The two items act as a pair: checking one unchecks the other, and unchecking
                    ' leaves tsymbol empty, which clears the stored symbol.
                    If tluText.Checked Then
                        If tluText.Name = "TLP6TSMI3_1" Then
                            TLP6TSMI3_2.Checked = False
                        Else
                            TLP6TSMI3_1.Checked = False
                        End If
                        ' Subtraction binds before &, so the last character of the item name minus
                        ' one is appended to the base text; for "TLP6TSMI3_2" the "2" gives 1, so
                        ' TLP6TSMI3_0's trimmed text gets "1" appended, and "TLP6TSMI3_1" appends
                        ' "0".
                        If lObjParasInd <> -1 Then tsymbol = TLP6TSMI3_0.Text.Trim & CDbl(Mid(tluText.Name, tluText.Name.Length)) - 1
                    End If
                    If lObjParasInd = -1 Then Exit Sub
                    Dim tlparam As lObjPara = tindicObj.nObjParas(nObjParasInd).lobjparas(lObjParasInd)
                    tlparam.lsymbol = tsymbol
                    tindicObj.nObjParas(nObjParasInd).lobjparas(lObjParasInd) = tlparam
                Case "TLP7TSMI4_1", "TLP7TSMI4_2"
                    If tluText.Checked Then
                        If tluText.Name = "TLP7TSMI4_1" Then
                            TLP7TSMI4_2.Checked = False
                        Else
                            TLP7TSMI4_1.Checked = False
                        End If
                        ' Same suffix rule as for the line symbols: "TLP7TSMI4_1" appends "0" and
                        ' "TLP7TSMI4_2" appends "1" to TLP7TSMI4_0's trimmed text.
                        If condKParasInd <> -1 Then tsymbol = TLP7TSMI4_0.Text.Trim & CDbl(Mid(tluText.Name, tluText.Name.Length)) - 1
                    End If
                    Dim tkparam As condKPara = tindicObj.condKParas(condKParasInd)
                    tkparam.condKSbl = tsymbol
                    tindicObj.condKParas(condKParasInd) = tkparam
            End Select
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so after either click the two flags mirror the
    ''' current state of both buttons.
    ''' </summary>
    Private Sub RadioButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.Click, RadioButton3.Click
        tindicObj.showInK = RadioButton1.Checked
        tindicObj.showInI = RadioButton3.Checked
    End Sub

    Private Sub CheckBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.Click
        ' The sender is read late-bound, so this depends on the sender exposing a Checked
        ' property, as CheckBox1 does.
        tindicObj.hideOriK = sender.checked
    End Sub


    ''' <summary>
    ''' Opens the colour chooser starting from the item's current back colour and shows the chosen
    ''' colour on the item itself.
    ''' </summary>
    Private Sub obTSMI01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles obTSMI01.Click, osTSMI01.Click
        Dim tTSMI01 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim col As Color = getCDColor(tTSMI01.BackColor)
        tTSMI01.BackColor = col
        Dim index As Integer
        ' InStr returns a position, so any match counts as True; "os" items write slot 1, and all
        ' others keep index at its default of 0.
        If InStr(tTSMI01.Name, "os") Then index = 1
        tindicObj.obsColor(index) = col
    End Sub

    ''' <summary>
    ''' Treats each dropdown as a single-choice list: checking one item unchecks its siblings and
    ''' stores the item's position, as a string, as the style.
    ''' </summary>
    Private Sub obTSMI020_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles obTSMI020.Click, obTSMI021.Click, obTSMI022.Click, obTSMI023.Click, obTSMI024.Click, obTSMI025.Click, osTSMI020.Click, osTSMI021.Click, osTSMI022.Click, osTSMI023.Click, osTSMI024.Click, osTSMI025.Click
        Dim ttTSMI02 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim tTSMI02Items As ToolStripItemCollection
        Dim tind As Integer
        Try
            ' Names containing "ob" edit slot 0 through obTSMI02's dropdown, and all others edit
            ' slot 1 through osTSMI02's dropdown.
            If InStr(ttTSMI02.Name, "ob") Then
                tTSMI02Items = obTSMI02.DropDownItems
            Else
                tTSMI02Items = osTSMI02.DropDownItems
                tind = 1
            End If
            ' Unchecking an item changes nothing, so the previous style stays stored.
            If ttTSMI02.Checked Then
                For i As Integer = 0 To tTSMI02Items.Count - 1
                    If tTSMI02Items(i).Name <> ttTSMI02.Name Then
                        CType(tTSMI02Items(i), ToolStripMenuItem).Checked = False
                    Else
                        With tindicObj
                            .obsStyle(tind) = CStr(i)
                            ' Only the dropdown's last item also stores a symbol, read from
                            ' obTSMI0250 or osTSMI0250 depending on the slot.
                            If i = tTSMI02Items.Count - 1 Then
                                If tind = 0 Then
                                    .obssymbol(tind) = obTSMI0250.Text
                                Else
                                    .obssymbol(tind) = osTSMI0250.Text
                                End If
                            End If
                        End With
                    End If
                Next
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    Private Sub obSoH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles obSoH.Click, osSoH.Click
        Dim ttTSMI02 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim tind As Integer
        ' As in the other ob/os handlers, "os" items write slot 1 and all others write slot 0.
        If InStr(ttTSMI02.Name, "os") Then tind = 1
        tindicObj.obsEnabled(tind) = ttTSMI02.Checked
    End Sub

    ''' <summary>
    ''' Validates on each key release; names containing "30" are widths and must be above zero,
    ''' while the "000" boxes are counts and accept zero or negative values.
    ''' </summary>
    Private Sub obTSMI000_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles obTSMI000.KeyUp, obTSMI030.KeyUp, osTSMI000.KeyUp, osTSMI030.KeyUp
        Dim ttsti As ToolStripTextBox = CType(sender, ToolStripTextBox)
        Dim ttstiT As String = ttsti.Text
        If Not IsNumeric(ttstiT) Then
            MsgBox("輸入必須為數值")
            Exit Sub
        End If
        If InStr(ttsti.Name, "30") AndAlso CDbl(ttstiT) <= 0 Then
            MsgBox("寬度必須大於 0")
            Exit Sub
        End If
        Select Case ttsti.Name
            Case "obTSMI000"
                ' CInt rounds to the nearest integer with ties to even, so a count typed as "2.5"
                ' is stored as 2.
                tindicObj.obsNum(0) = CInt(ttstiT)
            Case "obTSMI030"
                tindicObj.obsWidth(0) = CInt(ttstiT)
            Case "osTSMI000"
                tindicObj.obsNum(1) = CInt(ttstiT)
            Case "osTSMI030"
                tindicObj.obsWidth(1) = CInt(ttstiT)
        End Select
    End Sub

    ''' <summary>
    ''' Carries overflowing base-60 digit pairs: if the last two digits reach 60, 60 is subtracted
    ''' from them and one is added to the pair above; the next pair is then checked the same way,
    ''' and higher digits are never carried. For example, 1065 becomes 1105.
    ''' </summary>
    Public Function getTimeForm(ByVal src As Integer) As Integer
        If src Mod 100 >= 60 Then
            ' A pair can hold at most 99, so subtracting 60 once always leaves it below 60.
            src = CInt((Math.Floor(src / 100) + 1) * 100 + src Mod 100 - 60)
        End If
        ' This test sees the value after the first carry, so a carry can push the middle pair to
        ' 60 and be carried again; for example, 95960 becomes 96000 at the first step and 100000
        ' here.
        If src Mod 10000 >= 6000 Then
            src = CInt((Math.Floor(src / 10000) + 1) * 10000 + src Mod 10000 - 6000)
        End If
        Return src
    End Function
End Class
