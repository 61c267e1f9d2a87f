' Partial form code that keeps the fast-order side window (ltForm) in step with the day's prices
' and handles the chart workspace controls. updateFastForm walks the buy and sell hash tables of
' price-keyed entries in fastTran. It moves trailing keys in shift-touch mode, sends orders for
' keys whose conditions are met, and mirrors each change into tStatus and ltForm, under fTmutex
' when isT2Enable is set. The trade panel can be dragged out into a floating form and docked back
' when that form closes; the drag, close and resize handlers share p2hratio and pt_isFloat. The
' remaining handlers cover toolbar hiding, saving the chart as an image, drawing-tool selection
' with its symbol table, and the product and period menus.
Imports System.Threading
Imports KChart_funcs.dt_var
Imports miscDLL.miscFuncs
Imports drawToolDLL
Imports miscfuncsDLL
Imports fastTranDLL
Imports GlobalVariables.globalVars
Imports GlobalVariables.globalVarsNFuncs

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With isT2Enable False only the isUpdating flag and updateAllInfo run: no mutex is taken and
    ''' neither hash is walked.
    ''' </summary>
    Private Sub updateFastForm(Optional ByVal isT2Enable As Boolean = True)
        If (ltForm IsNot Nothing AndAlso Not ltForm.IsDisposed) Then
            ' Tick size for the selected product; buy orders are sent one tick below the trigger
            ' price and sell orders one tick above.
            Dim tscale = MinTick(dTselectedInd)
            Dim my_n, dhn As Integer
            Dim ForActionI As Integer
            Dim tKey As Single
            ' Has 101 slots and is shared by the buy and sell passes of every index; each Finally
            ' clears and resets it.
            Dim delKeyArray(100) As Single   'keys to remove after the loop
            Dim delKeyCnt As Integer

            Dim ForActionP As Single
            Dim SendOrdsl As Single
            ' In shift-touch mode x is the trailing distance that keeps a key from dayClose.
            Dim x As Single = ltForm.tstbValue
            Dim posPureTouch As Boolean = (ltForm.touchMode = 0)
            Dim posShftTouch As Boolean = (ltForm.touchMode = 1)
            Dim Bykey As Integer
            Dim hash As Hashtable
            Dim shash As Hashtable
            Dim kA() As Single
            Dim km As Object
            Dim updatePrc As Single
            Dim isSkeyMatch As Boolean
            ' Amount written into, or added onto, the value at a key's new price when a trailing
            ' key is moved.
            Dim TempI As Integer = ltForm.tstbValue2
            ' Taken here and released by the Interlocked.Decrement at the end, only on the
            ' isT2Enable path.
            If (isT2Enable) Then
                getmutexOrWait(fTmutex)
            End If

            ltForm.isUpdating = True
            If (isT2Enable) Then
                ltForm.setLabels(New Single() {dayOpen, dayHigh, dayLow, dayClose, dayVolume}, timeLabel.Text)

                ' Index my_n of buyHash is handled together with the same index of sellHash. Index
                ' 0 and index 1 follow different trigger rules, action codes and status
                ' categories.
                For my_n = 0 To UBound(fastTran.buyHash) 'for look
                    Try
                        hash = fastTran.buyHash(my_n)
                        Dim kS = hash.Keys
                        ' The keys are copied into an array first because a Hashtable enumerator
                        ' throws once the table is changed, and the loop below adds and removes
                        ' keys.
                        ReDim kA(kS.Count - 1)
                        kS.CopyTo(kA, 0)
                        ' Only buyHash(0) trails, and only in shift-touch mode.
                        isSkeyMatch = (my_n = 0) AndAlso posShftTouch

                        For Each tKey In kA
                            Bykey = hash(tKey) 'for loop can still access it. so ok!
                            ' Trailing move, for example with x = 5 and dayClose = 100: key 110
                            ' passes (100 < 105) and is moved to 105, while key 103 stays because
                            ' 100 < 98 is false.
                            If (isSkeyMatch AndAlso dayClose < tKey - x) Then
                                hash.Remove(tKey)
                                updatePrc = dayClose + x
                                ' A missing key gives Nothing, so a new entry is added; otherwise
                                ' TempI is added onto the existing value, which merges two keys
                                ' that trail to the same price.
                                km = hash(updatePrc)
                                If (km Is Nothing) Then
                                    hash.Add(updatePrc, TempI)
                                Else
                                    hash(updatePrc) = km + TempI
                                End If

                                ' The status entry under category 2 is moved from the old key to
                                ' the new price.
                                tStatus.deleteOneEntry(dTselectedInd, 2, tKey, Bykey)
                                fTaddTranIntoStatus(2, updatePrc, Bykey)
                            ElseIf (my_n = 1 AndAlso (dayClose < tKey OrElse chkPS(1) < tKey) _
                                OrElse my_n = 0 AndAlso ((posPureTouch AndAlso chkPureTouchBuy(tKey)) _
                                OrElse
                                (posShftTouch AndAlso chkShftTouchBuy(tKey, x)))) Then
                                ' Action code 15 is used for pure touch on buyHash(0), 23 for
                                ' shift touch on buyHash(0), and 13 for buyHash(1).
                                If (my_n = 0) Then
                                    If (posPureTouch) Then
                                        ForActionI = 15
                                    ElseIf (posShftTouch) Then
                                        ForActionI = 23
                                    End If
                                Else
                                    ForActionI = 13
                                End If
                                ' When updatecnt is zero the day's open is used as the price
                                ' instead of the key.
                                If (updatecnt = 0) Then
                                    ForActionP = dayOpen
                                Else
                                    ForActionP = tKey
                                End If
                                ' For example, ForActionP 100 with tscale 1 sends at 99.
                                SendOrdsl = ForActionP - tscale
                                doTranClickWSnd(True, ForActionI, Nothing, Nothing, SendOrdsl, Bykey)
                                ' The key is only queued here; the Finally block removes it after
                                ' the loop.
                                delKeyArray(delKeyCnt) = tKey
                                delKeyCnt += 1

                                ' In shift-touch mode a buyHash(1) price is lowered by x before it
                                ' is shown and used for the opposing sell entry.
                                If (my_n = 1) Then
                                    If (posShftTouch) Then
                                        ForActionP -= x
                                    End If
                                End If

                                ltForm.addTranInfoToCbx(7, ForActionP, Bykey)

                                '-------  for pureOrderMode(gui) --------
                                If (my_n = 0) Then
                                    ' Category 2 status entries belong to buyHash(0) and category
                                    ' 0 entries to buyHash(1).
                                    tStatus.deleteOneEntry(dTselectedInd, 2, tKey, Bykey)
                                Else
                                    tStatus.deleteOneEntry(dTselectedInd, 0, tKey, Bykey)
                                End If
                                ' A buyHash(1) fill in shift-touch mode creates a sellHash(1)
                                ' entry and status category 3 entry x below. For example, key 100
                                ' with x 5 gives 95 when updatecnt is not zero.
                                If (my_n = 1 AndAlso ltForm.touchMode = 1) Then
                                    'after remove from status 
                                    checkHashNUpdateOrAdd(fastTran.sellHash(1), ForActionP, Bykey)
                                    fTaddTranIntoStatus(3, ForActionP, Bykey)
                                End If

                            End If
                        Next tKey
                    Catch ex As Exception
                        ' The error is logged and the remaining keys of this hash are skipped; the
                        ' sell pass still runs.
                        sendLogStrToServer("updateFastForm: " + ex.ToString(), False, False)
                    Finally
                        ' Filled keys are removed only after the loop, also when it failed part way.
                        If (delKeyCnt > 0) Then  'del buy hash
                            For dhn = 0 To delKeyCnt - 1
                                hash.Remove(delKeyArray(dhn))
                            Next
                            ' Reset here so the sell pass starts with an empty removal list.
                            delKeyCnt = 0
                        End If
                    End Try
                    ' Sell pass, mirroring the buy pass with the comparisons reversed and the hash
                    ' indexes swapped.
                    Try
                        shash = fastTran.sellHash(my_n)
                        Dim kS = shash.Keys
                        ReDim kA(kS.Count - 1)
                        kS.CopyTo(kA, 0)
                        ' Only sellHash(1) trails, and only in shift-touch mode.
                        isSkeyMatch = (my_n = 1) AndAlso posShftTouch

                        For Each tKey In kA
                            Bykey = shash(tKey) 'for loop can still access it. so ok!
                            ' With x = 5 and dayClose = 100, key 90 passes (100 > 95) and is moved
                            ' up to 95.
                            If (isSkeyMatch AndAlso dayClose > tKey + x) Then
                                shash.Remove(tKey)
                                updatePrc = dayClose - x
                                km = shash(updatePrc)
                                If (km Is Nothing) Then
                                    shash.Add(updatePrc, TempI)
                                Else
                                    shash(updatePrc) = km + TempI
                                End If

                                ' Category 3 status entries belong to sellHash(1).
                                tStatus.deleteOneEntry(dTselectedInd, 3, tKey, Bykey)
                                fTaddTranIntoStatus(3, updatePrc, Bykey)
                            ElseIf (my_n = 0 AndAlso (tKey < dayClose OrElse tKey < chkPS(0)) _
                                OrElse my_n = 1 AndAlso ((posPureTouch AndAlso chkPureTouchSell(tKey)) _
                                OrElse
                                (posShftTouch AndAlso chkShftTouchSell(tKey, x)))) Then
                                ' Action code 14 is used for sellHash(0), 16 for pure touch and 24
                                ' for shift touch on sellHash(1).
                                If (my_n = 0) Then
                                    ForActionI = 14
                                ElseIf (posPureTouch) Then
                                    ForActionI = 16
                                ElseIf (posShftTouch) Then
                                    ForActionI = 24
                                End If
                                If (updatecnt = 0) Then
                                    ForActionP = dayOpen
                                Else
                                    ForActionP = tKey
                                End If
                                ' Sells are sent one tick above the price, for example 100 + 1 =
                                ' 101.
                                SendOrdsl = ForActionP + tscale

                                doTranClickWSnd(False, ForActionI, Nothing, Nothing, SendOrdsl, Bykey)
                                delKeyArray(delKeyCnt) = tKey
                                delKeyCnt += 1
                                ' The side window is given the price before the shift adjustment
                                ' below. On the buy side the adjustment comes first.
                                ltForm.addTranInfoToCbx(8, ForActionP, Bykey)

                                If (my_n = 0) Then
                                    If (posShftTouch) Then
                                        ForActionP += x
                                    End If
                                End If

                                If (my_n = 0) Then
                                    ' Category 1 status entries belong to sellHash(0).
                                    tStatus.deleteOneEntry(dTselectedInd, 1, tKey, Bykey)
                                Else
                                    tStatus.deleteOneEntry(dTselectedInd, 3, tKey, Bykey)
                                End If
                                ' A sellHash(0) fill in shift-touch mode creates a buyHash(0)
                                ' entry at the price plus x, together with its status entry.
                                If (my_n = 0 AndAlso ltForm.touchMode = 1) Then
                                    checkHashNUpdateOrAdd(fastTran.buyHash(0), ForActionP, Bykey)
                                    fTaddTranIntoStatus(2, ForActionP, Bykey)
                                End If
                            End If
                        Next tKey
                    Catch ex As Exception
                        sendLogStrToServer("updateFastForm: " + ex.ToString(), False, False)
                    Finally
                        If (delKeyCnt > 0) Then
                            For dhn = 0 To delKeyCnt - 1
                                shash.Remove(delKeyArray(dhn))
                            Next
                            delKeyCnt = 0
                        End If
                    End Try

                Next my_n
            End If
            ' Volume is passed as the difference between dayVolume and the number shown in
            ' dayvolumeLabel. For example, 1200 against "1000" passes 200.
            ltForm.updateAllInfo(dayClose, CInt(dayVolume - CInt(dayvolumeLabel.Text)), isT2Enable)

            ' isUpdating is cleared here, but it stays True if anything above throws.
            ltForm.isUpdating = False
            If (isT2Enable) Then
                Interlocked.Decrement(fTmutex)
            End If
        End If

    End Sub
    ''' <summary>
    ''' The trade detail window cannot be opened while is60UpMode is set.
    ''' </summary>
    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        If (is60UpMode) Then
            showMsgBox("速度大於 60 倍，此功能不可用。", MsgBoxStyle.OkOnly, Nothing)
            Return
        End If
        ' When checkFormExistNChangeState returns False, tranDetailIni creates the trade detail
        ' window.
        If Not checkFormExistNChangeState(tranRelatedDLL.tranDetail_M.tranDetail, False) Then 'if not exist
            tranRelatedDLL.tranDetail_M.tranDetailIni(My.Resources.profile_pic_50x50, tcbCnt, dFVArray)
        End If
    End Sub

    'bottom tran detail
    Private Sub nf_FormClosing(sender As Object, e As FormClosingEventArgs)
        ' Scales PanelTran back to the width of Panel1 minus one pixel before it returns to the
        ' split container.
        setControl2FormWHL(PanelTran, (SplitContainer1.Panel1.Width - 1) / PanelTran.Width, 1)

        ' A control has only one parent, so adding PanelTran here also takes it out of the
        ' floating form.
        SplitContainer1.Panel2.Controls.Add(PanelTran)
        PanelTran.Dock = DockStyle.Fill
        SplitContainer1.Panel2Collapsed = False

        pt_isFloat = False
        ' Re-subscribes the resize handler, which removes itself each time it acts.
        AddHandler SplitContainer1.Panel1.SizeChanged, AddressOf SplitContainer1_Panel1_SizeChanged
    End Sub

    Private Sub PanelTran_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelTran.MouseDown
        ' The panel itself is the drag data, which doPanTranDragDrop reads back as a Panel.
        PanelTran.DoDragDrop(sender, DragDropEffects.Copy)
    End Sub

    Private Sub PanelInfo_Panel2_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        e.Effect = DragDropEffects.Copy
    End Sub

    Public Sub doPanTranDragDrop(e As DragEventArgs)
        ' Only the first format on the drag data is checked for a Panel.
        If e.Data.GetFormats()(0).ToString().Contains("Panel") Then
            Dim atran = CType(e.Data.GetData(e.Data.GetFormats()(0)), Panel)
            ' For chart panels, the number after the underscore is one-based. For example,
            ' "bPanel_3" goes to tkchart(2).
            If (InStr(atran.Name, "bPanel") <> 0) Then
                Dim tmp = Split(atran.Name, "_")
                doBPanelDragDrop(tkchart(CInt(CDbl(tmp(1)) - 1)), e)
                Return
            End If

            ' Any other dragged panel is moved into a new topmost form, sized 10 pixels wider and
            ' 40 taller than the panel.
            Dim nf = New baseSimpleFormClass(200, 100, "簡易下單")
            With nf
                .Size = New Size(atran.Width + 10, atran.Height + 40)
                .Controls.Add(atran)
                .MaximizeBox = False
                .MinimizeBox = False
                .TopMost = True
                .StartPosition = FormStartPosition.CenterScreen
                ' Removing before adding keeps each handler subscribed once, however many times a
                ' panel is dragged out.
                RemoveHandler .FormClosing, AddressOf nf_FormClosing
                AddHandler .FormClosing, AddressOf nf_FormClosing

                RemoveHandler SplitContainer1.Panel1.SizeChanged, AddressOf SplitContainer1_Panel1_SizeChanged
                AddHandler SplitContainer1.Panel1.SizeChanged, AddressOf SplitContainer1_Panel1_SizeChanged
                .Show()
                ' The original panel size and Panel1's share of the container height are recorded
                ' on the first drag only.
                If (p2hratio = 0) Then
                    oriPTSize = PanelTran.Size
                    p2hratio = SplitContainer1.Panel1.Height / SplitContainer1.Height
                End If
                ' Collapsing happens last because it resizes Panel1 and fires the SizeChanged
                ' handler, which needs p2hratio already set.
                SplitContainer1.Panel2Collapsed = True
            End With
        End If
    End Sub

    Private Sub PanelInfo_Panel2_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        doPanTranDragDrop(e)
    End Sub

    Private Sub SplitContainer1_Panel1_SizeChanged(sender As Object, e As EventArgs)
        ' Resize events that arrive before the form is built, or before oriPanelWH exists, are
        ' ignored.
        If (Not isMeCreated OrElse oriPanelWH Is Nothing) Then Return
        If (SplitContainer1.Panel2Collapsed) Then
            If (Not pt_isFloat) Then
                ' The handler detaches itself before resizing, so the resize it causes does not
                ' re-enter it.
                RemoveHandler SplitContainer1.Panel1.SizeChanged, AddressOf SplitContainer1_Panel1_SizeChanged
                ' With Panel2 collapsed, Panel1 is scaled by the inverse ratio. For example,
                ' p2hratio 0.75 passes about 1.333.
                setControl2FormWHL(SplitContainer1.Panel1, 1, 1 / p2hratio)
                pt_isFloat = True
            End If
        Else
            If (pt_isFloat) Then
                RemoveHandler SplitContainer1.Panel1.SizeChanged, AddressOf SplitContainer1_Panel1_SizeChanged
                ' After docking back, the ratio itself is passed, undoing the earlier scaling;
                ' pt_isFloat has to be True for this to run.
                setControl2FormWHL(SplitContainer1.Panel1, 1, p2hratio)
            End If
        End If
    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        ' Opens the uic.spcm context menu at the mouse position.
        uic.spcm.Show(Cursor.Position.X, Cursor.Position.Y)
    End Sub

    'for kLineRadioMode
    Private Sub PanelMenu_MouseEnter(sender As Object, e As EventArgs) Handles PanelMenu.MouseEnter, GroupBox2.MouseHover
        ' In auto-hide mode, pointing at the menu panel or GroupBox2 shows a hidden toolbar.
        If (autoHTB AndAlso uic.TSMI_hideToolBar.Checked) Then
            uic.TSMI_hideToolBar.Checked = False
            hideOshowToolbar()
        End If
    End Sub
    Public Sub PanelMenu_MouseLeave()
        ' The reverse of the handler above: in auto-hide mode, leaving hides the toolbar again.
        If (autoHTB AndAlso Not uic.TSMI_hideToolBar.Checked) Then
            uic.TSMI_hideToolBar.Checked = True
            hideOshowToolbar()
        End If
    End Sub
    Public Function isToolBarHideMode() As Boolean
        ' Reports hide mode when the toolbar is hidden now or is set to auto-hide.
        If (uic.TSMI_hideToolBar.Checked OrElse autoHTB) Then
            Return True
        End If
        Return False
    End Function

    Public Sub hideOshowToolbar()

        Dim att As ToolStripMenuItem = uic.TSMI_hideToolBar
        ' Splitter and chart handlers are detached during the relayout and reattached at the end,
        ' so the size changes made here do not trigger them.
        removeSplitterHandler()
        removeAllKCHandler()

        If (att.Checked) Then
            ' The current height is kept in pmH; the show branch restores it, so a hide has to
            ' come before a show for pmH to hold the real height.
            pmH = PanelMenu.Height
            PanelMenu.Height = 5
            Splitter1.Location = New Point(0, 5)
        Else
            PanelMenu.Height = pmH
            ' In auto-hide mode the splitter stays at 5 and is disabled while the menu is
            ' restored.
            If (autoHTB) Then
                Splitter1.Enabled = False
                Splitter1.Location = New Point(0, 5)
            Else
                Splitter1.Enabled = True
                Splitter1.Location = New Point(0, pmH)
            End If
        End If
        ' The charts are re-laid out for the new menu height.
        adjustKChartByCnt2()
        doresizeKCs() 'adjust tool bar
        addSplitterHandler()
        addAllKCHandler()
    End Sub

    Private Sub hideToolBar_Click(sender As Object, e As EventArgs)
        Dim att As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' The hide item applies its current Checked state; any other item sets auto-hide from its
        ' own Checked state.
        If (att.Name = "TSMI_hideToolBar") Then
            hideOshowToolbar()
        Else
            autoHTB = att.Checked
        End If

    End Sub

    Private Sub GroupBox2_Move(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GroupBox5.MouseDoubleClick, GroupBox1.MouseDoubleClick, GroupBox2.MouseDoubleClick, GroupBox3.MouseDoubleClick, GroupBox4.MouseDoubleClick, PanelMenu.MouseDoubleClick
        Dim att As ToolStripMenuItem = uic.TSMI_hideToolBar
        ' Double-clicking a tool group or the menu panel shows a hidden toolbar.
        If (att.Checked) Then
            att.Checked = False
            hideOshowToolbar()
        End If

    End Sub

    Private Sub DT_Save_Click(sender As Object, e As EventArgs) Handles Button_DT_Save.Click, Button12.Click
        Dim saveFileDialog1 As New SaveFileDialog()
        Try
            saveFileDialog1.RestoreDirectory = True
            saveFileDialog1.Filter = "Image Files|*.jpg;"
            ' The image is written as JPEG whatever extension the name has.
            If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim fileName = saveFileDialog1.FileName

                With mainForm
                    ' The dialog's close and the chart area's repaint are let through first, then
                    ' the area is read from the screen at its own place (frame sizes differ by platform).
                    Application.DoEvents()
                    CaptureScreen(.PanelChart.PointToScreen(Point.Empty).X,
                          .PanelChart.PointToScreen(Point.Empty).Y,
                          .PanelChart.Width,
                          .PanelChart.Height).Save(fileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                End With

            End If
        Catch ex As Exception
            sendLogStrToServer("saveFileDialog1: " + ex.ToString(), False, False)
        Finally
            ' The dialog is disposed on both the success and the failure path.
            If (saveFileDialog1 IsNot Nothing) Then saveFileDialog1.Dispose()
        End Try

    End Sub

    Private Sub Button37_Click(sender As Object, e As EventArgs) Handles Button_DT_LinePart.Click, Button_DT_Line.Click,
        Button_DT_RLine.Click, Button_DT_VLine.Click, Button_DT_HLine.Click, Button_DT_CLine.Click, Button_DT_Symbol.Click,
        Button_DT_Rect.Click, Button_DT_Ecli.Click, Button_DT_UArrow.Click, Button_DT_DArrow.Click, Button_DT_Golden.Click,
        Button_DT_Three.Click, Button_DT_Four.Click, Button_DT_Eras.Click, Button_DT_ErasAll.Click
        Dim nbutton As Button = CType(sender, Button)
        Dim txt = nbutton.Name
        Dim s = Split(txt, "_")
        Dim normalBts = {"none", "normal", "selectcolor", Button_DT_Eras.Name,
            Button_DT_ErasAll.Name, "copy", Button_DT_Save.Name}
        Dim lnBtns = {Button_DT_LinePart.Name, Button_DT_Line.Name, Button_DT_RLine.Name, Button_DT_VLine.Name,
            Button_DT_HLine.Name, Button_DT_CLine.Name, Button_DT_Symbol.Name}
        Dim rectBtns = {Button_DT_Rect.Name, Button_DT_Ecli.Name, Button_DT_UArrow.Name, Button_DT_DArrow.Name,
            Button_DT_Golden.Name, Button_DT_Three.Name, Button_DT_Four.Name}
        ' The tool value is the index within its group plus ten times the group index. For
        ' example, Line is 1 + 10 = 11, Rect is 20 and Eras is 3. The plain strings only reserve
        ' positions and match no button.
        Dim totalBtns()() As String = {normalBts, lnBtns, rectBtns}
        Dim fc As FormCollection
        Dim btsTmp() As String
        Dim originColor = Color.FromKnownColor(KnownColor.ControlLight)
        Dim selectedColor = Color.FromKnownColor(KnownColor.PapayaWhip)
        Dim i, t As Integer
        ' Clicking a selected button unselects it and goes back to the normal tool.
        If (nbutton.BackColor = selectedColor) Then
            'btn select new tool but during showing some tool 
            If (txt = Button_DT_Symbol.Name) Then
                'if hide current symbol table

                fc = Application.OpenForms
                ' t starts at zero, and the loop stops at the first open form named "symbolTable".
                While (t < fc.Count)
                    If (fc(t).Name = "symbolTable") Then
                        fc(t).Close()
                        Exit While
                    End If
                    t += 1
                End While
            End If

            nbutton.BackColor = originColor
            dt_var.tarTool = dt.drawTool.normal
        Else
            For j = 0 To UBound(totalBtns)
                btsTmp = totalBtns(j)
                For i = 0 To UBound(btsTmp)
                    ' Matches select the clicked button. Non-matches reset other buttons in
                    ' GroupBox5, except the reserved strings at positions 0, 1, 2 and 5 of the
                    ' first group, which name no control.
                    If (txt = btsTmp(i)) Then

                        ' The cursor is reset only when focusDto is -1.
                        If (dt_var.focusDto = -1) Then

                            mainForm.Cursor = Cursors.Default

                        End If
                        dt_var.tarTool = CType(i + j * 10, dt.drawTool)

                        'use to determine which line to drawn putinto array 

                        nbutton.BackColor = selectedColor
                        ' If the colour button still has the default colour, it gets blue, so the
                        ' drawing colour is never the default background.
                        If (Button_DT_Select.BackColor = originColor) Then
                            Button_DT_Select.BackColor = Color.Blue
                        End If
                        If (txt = Button_DT_Symbol.Name) Then
                            'if createForm if form not exist
                            fc = Application.OpenForms
                            While (t < fc.Count)
                                If (fc(t).Name = "symbolTable") Then
                                    Exit While
                                End If
                                t += 1
                            End While

                            ' t below the form count means a table was found, so it is brought
                            ' forward instead of being opened again.
                            If (t < fc.Count) Then
                                fc(t).Focus()
                                fc(t).BringToFront()
                            Else
                                createSymTblForm()
                            End If

                        End If
                    ElseIf (j > 0 OrElse (i > 2 AndAlso i <> 5)) Then
                        'not the first group, or in the first group past none, normal, select and not copy
                        CType(GroupBox5.Controls(btsTmp(i)), Button).BackColor = originColor
                    End If
                Next
            Next
        End If

    End Sub
    Private Sub createSymTblForm()
        Dim i, k As Integer
        ' Seven rows of ten symbols, one row for each grid row.
        Dim symb = New String()() {
            New String() {"①", "②", "③", "④", "⑤", "⑥", "⑦", "⑧", "⑨", "⑩"},
            New String() {"Ⅰ", "Ⅱ", "Ⅲ", "Ⅳ", "Ⅴ", "Ⅵ", "Ⅶ", "Ⅷ", "Ⅸ", "Ⅹ"},
            New String() {"←", "↖", "↑", "↗", "→", "↘", "↓", "↙", "↹", "■"},
            New String() {"□", "▲", "△", "▼", "▽", "◆", "◇", "○", "●", "◢"},
            New String() {"◣", "◤", "◥", "★", "☆", "◎", "☉", "⊕", "✽", "∮"},
            New String() {"∞", "※", "＠", "％", "＄", "⊙", "＃", "♂", "♀", "∴"},
            New String() {"∵", "╳", "～", "？", "！", "＆", "∟", "∠", "®", "©"}
        }
        Dim xL As String()
        ' Form width and height in pixels; the width is also used to size the columns.
        Dim cellW = 300
        Dim cellH = 220
        Dim symTblf As New Form
        Dim dgv As New DataGridView
        Try


            With symTblf
                .ShowIcon = False
                .TopMost = True
                .StartPosition = FormStartPosition.CenterScreen
                .HelpButton = False
                .MaximizeBox = False
                .MinimizeBox = False
                .Text = "符號表"
                ' The name is what Button37_Click searches for when it closes or reuses the table.
                .Name = "symbolTable"

                .Width = cellW
                .Height = cellH
            End With
            symTblf.Controls.Add(dgv)

            dgv.Dock = DockStyle.Fill
            Dim dvgcs As New DataGridViewCellStyle
            Dim originColor = Color.FromKnownColor(KnownColor.ControlLight)
            If (Button_DT_Select.BackColor = originColor) Then
                Button_DT_Select.BackColor = Color.Blue
            End If
            ' Symbols are drawn in the current drawing colour held by Button_DT_Select.
            dvgcs.ForeColor = Button_DT_Select.BackColor
            dvgcs.Font = New Font("Times New Roman", 11)
            dvgcs.Alignment = DataGridViewContentAlignment.MiddleCenter
            With dgv
                .ReadOnly = True
                .RowHeadersVisible = False
                .ColumnHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .Name = "dgv"
                .Margin = New Padding(0, 0, 0, 0)

                .DefaultCellStyle = dvgcs
                .Columns.Add("c0", "")
                .Columns.Add("c1", "")
                .Columns.Add("c2", "")
                .Columns.Add("c3", "")
                .Columns.Add("c4", "")
                .Columns.Add("c5", "")
                .Columns.Add("c6", "")
                .Columns.Add("c7", "")
                .Columns.Add("c8", "")
                .Columns.Add("c9", "")
                For i = 0 To symb.Length - 1
                    .Rows.Add()
                    xL = symb(i)
                    For k = 0 To xL.Length - 1
                        .Item(k, i).Value = xL(k)
                    Next
                Next
                .BorderStyle = BorderStyle.FixedSingle
                ' The column width divides the form width by eleven, for example CInt(300 / 11) =
                ' 27, leaving room for the frame.
                Dim cnt = CInt(cellW / (symb(0).Length + 1))
                For i = 0 To .ColumnCount - 1
                    .Columns.Item(i).Width = cnt
                Next

                ' Removing before adding keeps the cell handler subscribed once.
                RemoveHandler .CellClick, AddressOf stdgv_CellClick
                AddHandler .CellClick, AddressOf stdgv_CellClick
            End With

            symTblf.Show()
            ' The first symbol is the default until a cell is clicked.
            dt_var.sym = symb(0)(0)
        Catch ex As Exception
            sendLogStrToServer(ex.ToString(), False, False)
        End Try
    End Sub
    Private Sub stdgv_CellClick(sender As Object, e As DataGridViewCellEventArgs)
        Dim dgv = CType(sender, DataGridView)
        Dim row = e.RowIndex
        Dim col = e.ColumnIndex
        Try

            ' An out-of-range row or column index throws, and the error is only logged.
            dt_var.sym = CType(dgv.Item(col, row).Value, String)
        Catch ex As Exception
            sendLogStrToServer(ex.ToString(), False, False)
        End Try
    End Sub

    Private Sub Button_DT_Select_Click(sender As Object, e As EventArgs) Handles Button_DT_Select.Click
        Dim nbutton As Button = CType(sender, Button)
        If (ColorDialog1.ShowDialog() = DialogResult.OK) Then
            ' The button's BackColor is where the drawing colour is stored.
            nbutton.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        Dim ab As New aboutWindow
        ab.ShowDialog()
    End Sub

    Private Sub Button_DT_Copy_Click(sender As Object, e As EventArgs) Handles Button_DT_Copy.Click
        Dim nbutton As Button = CType(sender, Button)
        Dim selectedColor = Color.FromKnownColor(KnownColor.PapayaWhip)
        ' Toggles between selected and plain colours, and isCtrlPressed follows the selected
        ' state.
        If (nbutton.BackColor = selectedColor) Then
            nbutton.BackColor = Color.FromKnownColor(KnownColor.ControlLight)
            isCtrlPressed = False
        Else
            nbutton.BackColor = Color.FromKnownColor(KnownColor.PapayaWhip)
            isCtrlPressed = True
        End If
    End Sub

    Private Sub 台指期TSMI_Click(sender As Object, e As EventArgs) Handles 台指期TSMI.Click, 加權指數TSMI.Click,
                                                        電子期TSMI.Click, 金融期TSMI.Click, 小台指TSMI.Click, 價差圖TSMI.Click

        Dim te = CType(sender, ToolStripMenuItem)
        Dim txt As ToolStripMenuItem = Nothing
        Dim its As ToolStripItemCollection = productCM.Items
        Dim i, p As Integer

        For i = 0 To its.Count - 1
            ' Every other item is unchecked. Each item must be a ToolStripMenuItem for the cast to
            ' succeed.
            If (its(i).Name <> te.Name) Then
                CType(its(i), ToolStripMenuItem).Checked = False
            Else
                p = i
            End If
        Next
        ' If no item name matches, p stays 0 and the first item is used.
        txt = CType(its(p), ToolStripMenuItem)
        'choose pro type and index 
        If txt.Text <> "量價走勢" Then
            ' Any other item puts its text on the first type button; the one with the text
            ' compared above calls applyToKchart2(1) instead.
            typeSelKC.typeSelectBtn(0).Text = txt.Text
        Else

            applyToKchart2(1)
        End If

        ' The menu is closed after the product choice is applied.
        productCM.Close()
    End Sub
    Private Sub TSMI_1_Click(sender As Object, e As EventArgs) Handles TSMI_1.Click, TSMI_5.Click,
        TSMI_10.Click, TSMI_15.Click, TSMI_30.Click, TSMI_60.Click, TSMI_日.Click, TSMI_週.Click, TSMI_月.Click,
        TSMI_自訂分Ｋ.Click, TSMI_自訂Tick數.Click, TSMI_自訂秒數.Click


        Dim te = CType(sender, ToolStripMenuItem)
        Dim txt As ToolStripMenuItem = Nothing
        Dim its As ToolStripItemCollection = periodCM.Items
        Dim c As Boolean
        Dim i, p As Integer
        Dim chkVal As String = ""
        ' Other items are unchecked first, so on a rejected value below no period is left checked.
        For i = 0 To its.Count - 1
            If (its(i).Name <> te.Name) Then
                txt = CType(its(i), ToolStripMenuItem)
                c = txt.Checked
                txt.Checked = False
            Else
                p = i
            End If
        Next
        txt = CType(its(p), ToolStripMenuItem)
        ' Indexes 6, 10 and 11 are positions in periodCM.Items whose value comes from the first
        ' dropdown item's text.
        If (p = 6) Then
            chkVal = txt.DropDownItems(0).Text
            ' OrElse skips CInt when the text is not numeric. For example, "45" fails because it
            ' is over 30.
            If Not IsNumeric(chkVal) OrElse (CInt(chkVal) <= 0 OrElse CInt(chkVal) > 30) Then
                showMsgBox("自訂分Ｋ必須是 1 ~ 30 間的數字", MsgBoxStyle.OkOnly, Nothing)
                txt.Checked = False
                Return
            End If
            ' tickMode False with sMlastSec -1 means a minute-based period.
            kcLayout(typeSelKC.kcInd).tickMode = False
            kcLayout(typeSelKC.kcInd).sMlastSec = -1
        ElseIf (p = 10) Then
            chkVal = txt.DropDownItems(0).Text
            If Not IsNumeric(chkVal) OrElse CInt(chkVal) <= 0 Then
                showMsgBox("自訂Tick數必須是大於 0 的數字", MsgBoxStyle.OkOnly, Nothing)
                txt.Checked = False
                Return
            End If
            ' Only the tick-count choice sets tickMode True.
            kcLayout(typeSelKC.kcInd).tickMode = True
            kcLayout(typeSelKC.kcInd).sMlastSec = -1
        ElseIf (p = 11) Then
            chkVal = txt.DropDownItems(0).Text
            If Not IsNumeric(chkVal) OrElse (CInt(chkVal) <= 0 OrElse CInt(chkVal) > 59) Then
                showMsgBox("自訂秒數必須是 1 ~ 59 間的數字", MsgBoxStyle.OkOnly, Nothing)
                txt.Checked = False
                Return
            End If
            kcLayout(typeSelKC.kcInd).tickMode = False
            ' sMlastSec starts at 0 only for the seconds-based period.
            kcLayout(typeSelKC.kcInd).sMlastSec = 0
        Else
            ' Fixed periods use the item's own text as the value.
            chkVal = txt.Text
            kcLayout(typeSelKC.kcInd).tickMode = False
            kcLayout(typeSelKC.kcInd).sMlastSec = -1
        End If
        ' The checked value, or the item text, is shown on the second type button.
        typeSelKC.typeSelectBtn(1).Text = chkVal
        periodCM.Close()
    End Sub


End Class
