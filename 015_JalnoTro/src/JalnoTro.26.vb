' Manages the contract-status order list, the first-login intro tooltip panel and the fast-trade
' window held in ltForm. Orders live as jagged rows in tStatus.tArray: grid clicks and the delete
' and close buttons either rebuild that array, remove entries by mode code, or send offsetting
' trades, and then call tStatus.dofilldgv to redraw. While isFirstTimeLogin is set, mouse-move
' handlers build introPanel on first use and position it over the hovered area; clicking the panel
' calls doDisIntroPanel, which disposes it. doFastTranClick creates ltForm on demand and seeds it
' from tArray; doFastTranClickFromContractStatus then records new orders in the fastTran hashes
' and tStatus while holding fTmutex.
Imports System.Threading
Imports miscDLL.miscFuncs
Imports miscDLL.baseSimplePanelClass
Imports drawToolDLL.drawToolDLL
Imports NoteDLL.NoteDLL
Imports userFuncDLL.userDLL
Imports selfDefinedK_DLL
Imports tranRelatedDLL.TranStatus
Imports dataAnalysisDLL.balancedBSTree
Imports dataAnalysisDLL.avlTree
Imports dataAnalysisDLL.maxHeap
Imports dataAnalysisDLL.linkedlist
Imports fastTranDLL
Imports introDLL.introDLL

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ak and al hold the last minToShow value at which the 3-minute and 5-minute demo orders in
    ''' KChart_MouseMove fired, so each fires at most once per value; both start at 0.
    ''' </summary>
    Dim ak%, al%
    Private Sub dgv_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim dgv As DataGridView = sender
        ' Ignores the header row (RowIndex -1), every column except the last, and tab 1 of
        ' tStatus, so only the last column acts as a delete or close button.
        If e.RowIndex < 0 OrElse e.ColumnIndex < (dgv.Columns.Count - 1) OrElse tStatus.SelectedIndex = 1 Then Exit Sub

        Dim dataArray()()
        Dim newRow As Integer
        Dim subArray()

        ReDim dataArray(-1)
        Dim freshDgv As Boolean = False
        Dim rowIndex%
        Dim buyorsellind As Int32
        Dim searchValue$
        Dim mode%
        Dim value As Single
        Dim numCon As Integer

        ' Turns column 1 text back into its combo1items index; if nothing matches, buyorsellind
        ' stays 0.
        For rowIndex = 0 To combo1items.Length - 1
            If combo1items(rowIndex) = dgv(1, e.RowIndex).Value Then
                buyorsellind = rowIndex
                Exit For
            End If
        Next
        ' Colons are removed so the time matches the stored subArray(2); for example "09:15"
        ' becomes "0915".
        searchValue = dgv(0, e.RowIndex).Value.replace(":", "")


        ' Any text other than 賣, 觸買 or 觸賣 leaves mode at 0, the code the 刪買單 button pairs with 2.
        If dgv(2, e.RowIndex).Value = "賣" Then
            mode = 1
        ElseIf dgv(2, e.RowIndex).Value = "觸買" Then
            mode = 2
        ElseIf dgv(2, e.RowIndex).Value = "觸賣" Then
            mode = 3
        End If       'mode(order type)會影響槓桿
        value = dgv(3, e.RowIndex).Value
        numCon = dgv(4, e.RowIndex).Value
        'remove the selected tranaction
        'find the row index in dataArray
        If tStatus.SelectedIndex = 0 Then
            ' shouldExit makes only the first row that matches all five fields drop out; identical
            ' rows after it are copied like any other.
            Dim shouldExit As Boolean = False
            For rowIndex = 0 To tStatus.tArray.Length - 1
                subArray = tStatus.tArray(rowIndex)
                If shouldExit OrElse subArray(0) <> buyorsellind OrElse subArray(1) <> mode OrElse subArray(2) <> searchValue OrElse
                subArray(3) <> value OrElse subArray(4) <> numCon Then 'if condition is不滿足
                    newRow = dataArray.Length
                    ' Grows the jagged result by one slot and sizes its inner array, so the
                    ' rebuilt list keeps the original order minus the matched row.
                    ReDim Preserve dataArray(newRow)
                    ReDim Preserve dataArray(newRow)(UBound(subArray))
                    Array.ConstrainedCopy(subArray, 0, dataArray(newRow), 0, subArray.Length)
                Else ' value match
                    shouldExit = True
                    ' The fast-trade window is told to drop the same entry only while it is open,
                    ' so the two lists stay in step.
                    If ltForm IsNot Nothing AndAlso Not ltForm.IsDisposed Then ltForm.fTDelOneEntry(mode, value, numCon)
                    If ((Not isPracticing) AndAlso (Not ltForm Is Nothing)) AndAlso (Not ltForm.IsDisposed) Then updateFastForm(False)
                End If
            Next
            ' If no row matched, tArray is replaced by a copy with the same contents.
            tStatus.tArray = dataArray
        Else
            ' On the remaining tabs (tab 1 is filtered out above) the click closes the position
            ' instead of editing the list; mode 0 and modes 1 to 3 go to opposite sides in
            ' doEvenTran.
            doEvenTran(mode, numCon)
        End If
        tStatus.dofilldgv()
    End Sub
    ''' <summary>
    ''' Removes every entry with the given mode code from tStatus and, unless feedback is False, the
    ''' matching side in the fast-trade window.
    ''' </summary>
    Public Sub delEntry(ByVal mode%, Optional ByVal feedback As Boolean = True)
        tStatus.dodelEntry(mode)
        If feedback Then delfTBuyOrSell(mode)
    End Sub
    Private Sub tpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim button As Button = sender
        Dim i As Integer
        Dim tlp As TableLayoutPanel = button.Parent
        Dim rbtn0 As RadioButton
        rbtn0 = tlp.Controls("rbtn0")
        Dim rbtn1 As RadioButton
        Dim rbtn2 As RadioButton
        Dim rbtnMode%
        ' rbtnMode stays 0 (all codes) when the panel has no rbtn0, and also after the error
        ' message when no radio button is checked.
        If rbtn0 IsNot Nothing Then
            rbtn1 = tlp.Controls("rbtn1")
            rbtn2 = tlp.Controls("rbtn2")

            If rbtn0.Checked Then
                rbtnMode = 0
            ElseIf rbtn1.Checked Then
                rbtnMode = 1
            ElseIf rbtn2.Checked Then
                rbtnMode = 2
            Else
                MsgBox("rbtnMode err")
            End If
        End If
        ' rbtnMode 0 covers codes 0 to 3, 1 covers codes 0 and 1, and 2 covers codes 2 and 3; the
        ' buy and sell buttons keep the even or odd codes inside that range.
        If button.Text = "全刪" Then
            If rbtnMode = 0 Then
                delEntry(0)
                delEntry(1)
                delEntry(2)
                delEntry(3)
            ElseIf rbtnMode = 1 Then
                delEntry(0)
                delEntry(1)
            Else
                delEntry(2)
                delEntry(3)
            End If
        ElseIf button.Text = "刪買單" Then
            If rbtnMode = 0 Then
                delEntry(0)
                delEntry(2)
            ElseIf rbtnMode = 1 Then
                delEntry(0)
            Else
                delEntry(2)
            End If
        ElseIf button.Text = "刪賣單" Then
            If rbtnMode = 0 Then
                delEntry(1)
                delEntry(3)
            ElseIf rbtnMode = 1 Then
                delEntry(1)
            Else
                delEntry(3)
            End If
        ElseIf button.Text = "全部平倉" Then
            Dim row() As Object
            Dim dataArray()() As Object
            dataArray = tStatus.tArray
            For i = 0 To UBound(dataArray)
                row = dataArray(i)
                ' The open quantity is row(5) minus row(6); for example 3 and 1 give
                ' doEvenTran(row(1), 2), while zero or negative rows are skipped.
                If row(5) - row(6) > 0 Then doEvenTran(row(1), row(5) - row(6))
            Next

        End If
        tStatus.dofilldgv()
    End Sub
    ''' <summary>
    ''' Code 0 sends the False-side order with code 10; every other code sends the True side with
    ''' code 9, both for numCon contracts.
    ''' </summary>
    Private Sub doEvenTran(ByVal buyorsell As Int32, ByVal numCon As Integer)
        If buyorsell = 0 Then
            doTranClickWSnd(False, 10, , , , numCon)
        Else
            doTranClickWSnd(True, 9, , , , numCon)
        End If
    End Sub
    Private Sub tc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tc As TabControl = sender
        ' Tabs 0 to 2 show the order grid and higher tabs show the gain analysis.
        If tc.SelectedIndex < 3 Then
            tStatus.dofilldgv()
        Else
            ' capitalUB is scaled by 10000, and the two label texts are converted to Single, so
            ' they must contain numbers.
            tStatus.doGainAnalysis(New Single() {capitalUB * 10000, gain1Label.Text, gain2Label.Text})

        End If
    End Sub
    Private Sub contractStatus_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles contractStatus.FormClosing
        ' Detaching tStatus keeps it from being disposed with the closing form's child controls,
        ' so the same instance can be shown again.
        contractStatus.Controls.Remove(tStatus)
    End Sub
    Private Sub TextBox2_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox2.MouseClick
        TextBox2.SelectAll()
    End Sub
    Private Sub PanelInfo_Click(sender As Object, e As EventArgs) Handles PanelInfo.Click
        PanelInfo.Select()
    End Sub

    ''' <summary>
    ''' Works as a toggle: in intro mode it disposes the panel and restores normal practice settings
    ''' (speed 1, no stop gain or loss, Timer2 stopped); otherwise it switches intro mode back on.
    ''' </summary>
    Public Sub doDisIntroPanel()
        If isFirstTimeLogin Then
            introPanel.Visible = False
            introPanel.Dispose()
            ' Clearing the reference lets the mouse-move handlers rebuild the panel through
            ' introPanel_ini the next time intro mode is on.
            introPanel = Nothing
            isFirstTimeLogin = False
            practiceSpeed = 1
            numStopGain = 0
            numStopLoss = 0
            Timer2.Stop()

        Else
            isFirstTimeLogin = True
        End If
    End Sub
    Private Sub disableIntroPanel(sender As Object, e As EventArgs)
        doDisIntroPanel()
    End Sub
    ''' <summary>
    ''' Builds the intro panel on mainForm with two labels; clicking the panel or either label ends
    ''' intro mode.
    ''' </summary>
    Private Sub introPanel_ini()
        introPanel = New miscDLL.baseSimplePanelClass(300, 200)
        With introPanel
            mainForm.Controls.Add(introPanel)
            introPanel.Visible = True
            .AutoSize = True
            .Name = "IntroPanel"
            .BringToFront()
            .BackColor = Color.Lavender
            ' Removing each handler before adding it keeps exactly one subscription if this method
            ' runs more than once.
            RemoveHandler .Click, AddressOf disableIntroPanel
            AddHandler .Click, AddressOf disableIntroPanel
        End With
        Dim label(1) As Label
        Dim i As Integer
        With introPanel
            For i = 0 To UBound(label)
                Dim lbl As Label
                label(i) = New Label
                .Controls.Add(label(i))
                lbl = label(i)
                lbl.AutoSize = True
                lbl.Padding = New Padding(10)
                ' KChart_MouseMove looks up "tlabel1" by this name to see which tip is showing.
                lbl.Name = "tlabel" & i
                If i = 0 Then
                    lbl.Location = New Point(0, 0)
                Else
                    lbl.ForeColor = Color.Blue
                End If
                lbl.TextAlign = ContentAlignment.MiddleLeft
                lbl.Font = New Font("Arial", 11)
                RemoveHandler lbl.Click, AddressOf disableIntroPanel
                AddHandler lbl.Click, AddressOf disableIntroPanel
            Next
        End With
        ' Hooks chart hovering for both picture boxes of every chart, again with remove-then-add
        ' so repeated setup does not stack handlers.
        For i = 0 To UBound(tkchart)
            RemoveHandler tkchart(i).PBX(0).MouseMove, AddressOf KChart_MouseMove
            RemoveHandler tkchart(i).PBX(1).MouseMove, AddressOf KChart_MouseMove
            AddHandler tkchart(i).PBX(0).MouseMove, AddressOf KChart_MouseMove
            AddHandler tkchart(i).PBX(1).MouseMove, AddressOf KChart_MouseMove
        Next
    End Sub
    Private Sub GroupBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox1.MouseMove
        If isFirstTimeLogin = False Then Exit Sub
        Dim text$ = ""
        Dim j%
        Dim tempx%
        Dim tempy%
        For j = 0 To UBound(combo1items)
            ' Indices 1 and 2 are left out; with items A, B, C, D the loop builds "A / D / ".
            If j = 1 OrElse j = 2 Then 'zhu and yp
                Continue For
            Else
                text = text & combo1items(j) & " / "
            End If
        Next
        ' Cuts the trailing " / ", so "A / D / " becomes "A / D".
        text = Mid(text, 1, text.Length - 3)
        If introPanel Is Nothing Then introPanel_ini()
        settsa0(text)
        ' The group box's location plus the mouse offset inside it gives the pointer position in
        ' the parent's coordinates.
        tempx = sender.location.x + e.X
        tempy = sender.location.y + e.Y
        setintroPanel(Me.Width, Me.Height, introPanel, tempx, tempy, tsa(0), tsa2(0))


    End Sub
    Private Sub GroupBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox2.MouseMove
        If isFirstTimeLogin = False Then Exit Sub
        If introPanel Is Nothing Then introPanel_ini()
        Dim tempx%
        Dim tempy%
        tempx = sender.location.x + e.X
        tempy = sender.location.y + e.Y
        setintroPanel(Me.Width, Me.Height, introPanel, tempx, tempy, tsa(1), tsa2(1))
    End Sub
    Private Sub GroupBox3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox3.MouseMove
        If isFirstTimeLogin = False Then Exit Sub
        If introPanel Is Nothing Then introPanel_ini()
        Dim tempx%
        Dim tempy%
        Dim tempIndex%
        ' Shifts the panel right by its own width so it does not cover the pointer.
        tempx = sender.location.x + introPanel.Width + e.X
        tempy = sender.location.y + e.Y
        setintroPanel(Me.Width, Me.Height, introPanel, tempx, tempy, tsa(2), tsa2(2))


    End Sub
    ''' <summary>
    ''' GroupBox4 and GroupBox5 share this handler and therefore show the same tip, tsa(3).
    ''' </summary>
    Private Sub GroupBox4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox4.MouseMove, GroupBox5.MouseMove
        If isFirstTimeLogin = False Then Exit Sub
        If introPanel Is Nothing Then introPanel_ini()
        Dim tempx%
        Dim tempy%
        Dim tempIndex%
        tempx = sender.location.x + introPanel.Width + e.X
        tempy = sender.location.y + e.Y
        setintroPanel(Me.Width, Me.Height, introPanel, tempx, tempy, tsa(3), tsa2(3))
    End Sub
    Private Sub PanelInfo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If isFirstTimeLogin = False Then Exit Sub
        If introPanel Is Nothing Then introPanel_ini()
        Dim tempx%
        Dim tempy%
        Dim tempIndex%
        ' Places the panel to the left of PanelInfo, with a 20-pixel gap.
        tempx = sender.location.x - introPanel.Width - 20
        tempy = sender.location.y + e.Y
        setintroPanel(Me.Width, Me.Height, introPanel, tempx, tempy, tsa(4), tsa2(4))
    End Sub
    ''' <summary>
    ''' Chart hovering in intro mode runs a fast demo. It speeds practice to 99, sets stop gain and
    ''' loss to 10, and places orders on a minute schedule.
    ''' </summary>
    Private Sub KChart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If isFirstTimeLogin = False OrElse dFVArealInd <= -1 Then Exit Sub
        If introPanel Is Nothing Then introPanel_ini()
        Dim tempx%
        Dim tempy%
        Dim tempstr$
        tempx = sender.location.x - 50
        tempy = 0
        ' MousePosition is in screen coordinates. When it lies below half the form's height, the
        ' panel goes to the top; otherwise it goes to the bottom, 60 pixels above the edge.
        If MousePosition.Y > mainForm.Height / 2 Then
            tempy = 0
        Else
            tempy = mainForm.Height - introPanel.Height - 60
        End If
        tempstr = tsa2(5)
        practiceSpeed = 99
        numStopGain = 10
        numStopLoss = 10
        ' Button20 is clicked only when label 1 does not yet show the chart tip (the first hover);
        ' later hovers only make sure Timer2 is running.
        If introPanel.Controls("tlabel1").Text <> tempstr Then
            Button20.PerformClick()
        Else
            If Not Timer2.Enabled Then Timer2.Start()
        End If
        setintroPanel(Me.Width, Me.Height, introPanel, tempx, tempy, tsa(5), tempstr)
        introPanel.Visible = True
        If TimeToShow >= 84800 Then

            ' Int drops the last two digits, so 84959 gives 849. 849 Mod 3 = 0 fires the True-side
            ' order, and 850 later fires the False-side one because 850 Mod 5 = 0.
            Dim minToShow% = Int(TimeToShow / 100)
            If minToShow Mod 3 = 0 AndAlso minToShow <> ak Then
                doTranClick(True, Nothing, , , , -1)
                ak = minToShow
            End If
            If minToShow Mod 5 = 0 AndAlso minToShow <> al Then
                doTranClick(False, Nothing, , , , -1)
                al = minToShow
            End If

        End If

    End Sub
    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        CheckBox2.Checked = False
    End Sub
    Public Sub doFastTranClickFromContractStatus(ByVal mode%, ByVal isBuy As Boolean, ByVal tarP As Single, ByVal numCont As Integer)
        ' Passing -1 makes sure the fast-trade form exists without showing it, because Not -1 is 0
        ' in doFastTranClick.
        doFastTranClick(-1)
        Dim currentPrice As Single = prevDayClose
        If isPracticing Then
            currentPrice = daycloseLabel.Text
        End If

        ' fTmutex is held from here to the Interlocked.Decrement at the end, and every branch
        ' reaches that line, so the hash and status updates are not interleaved.
        getmutexOrWait(fTmutex)

        Dim ind% = -1
        Dim ind2% = -1

        If mode = 0 Then '賣改買(原本賣單挑高改掛低)
            Dim onetic = MinTick(dTselectedInd)
            If isBuy = True Then
                ' In practice mode, a buy target at or above the current price is filled at once
                ' at one tick below it; for example, price 98 and tick 1 give an order at 97.
                ' Outside practice, the target is always queued.
                If isPracticing AndAlso tarP >= currentPrice Then
                    doTranClickWSnd(True, 11, , , currentPrice - onetic, numCont)
                    ltForm.addTranInfoToCbx(2, currentPrice, numCont)   '(close up or down)
                Else '<0
                    ind = 0 '從buydown掛回buytop(primary index (sell or buy))
                    ind2 = 1
                End If
            Else
                ' In the mirror case, a sell target at or below the current price is filled at
                ' once at one tick above it.
                If isPracticing AndAlso tarP <= currentPrice Then
                    doTranClickWSnd(False, 12, , , currentPrice + onetic, numCont)
                    ltForm.addTranInfoToCbx(4, currentPrice, numCont)
                Else
                    ind = 1
                    ind2 = 2
                End If
            End If
        ElseIf mode = 1 Then
            If isBuy = True Then
                ind = 2
                ind2 = 0
            Else
                ind = 3
                ind2 = 3
            End If
        Else
            MsgBox("Err@doFastTranClickFromContractStatus")
        End If
        ' ind2 0 and 1 select buyHash(0) and buyHash(1), and ind2 2 and 3 select sellHash(0) and
        ' sellHash(1) through Mod 2; ind picks the status slot.
        If ind <> -1 Then
            If ind2 <= 1 Then
                checkHashNUpdateOrAdd(fastTranDLL.fastTran.buyHash(ind2), tarP, numCont)
            Else '  === 2
                checkHashNUpdateOrAdd(fastTranDLL.fastTran.sellHash(ind2 Mod 2), tarP, numCont)
            End If
            fTaddTranIntoStatus(ind, tarP, numCont)
        End If
        Interlocked.Decrement(fTmutex)

    End Sub

    Private Sub Button_FastTran_Click(sender As Object, e As EventArgs) Handles Button8.Click
        doFastTranClick(0)
    End Sub

    ''' <summary>
    ''' clickFromUser is an Integer, so the Not on it is bitwise: 0 from the button gives -1 (True)
    ''' and the form is shown, while -1 gives 0 and the form stays hidden.
    ''' </summary>
    Private Sub doFastTranClick(ByVal clickFromUser%)

        Dim freshFT As Boolean = False

        Dim current As Single = prevDayClose
        Dim ind = dTselectedInd
        Dim tempmsg As String, newclass As Object()
        Dim type% = 0
        Dim ii%
        tempmsg = getpricepattern(ind, type)
        If isPracticing Then current = daycloseLabel.Text
        ' A new form is only built when this call reports no existing state and ltForm is missing
        ' or disposed.
        freshFT = checkFormExistNChangeState(ltForm, clickFromUser)


        If freshFT = False Then

            If ltForm Is Nothing OrElse ltForm.IsDisposed Then
                ltForm = New fastTran(prevDayClose, current, tempmsg, MinTick(dTselectedInd), dTselectedInd)
                ltForm.StartPosition = FormStartPosition.CenterScreen
                ltForm.TopMost = True
                AddHandler ltForm.dgv.CellMouseClick, AddressOf dgv_CellMouseClick
                AddHandler ltForm.dgv.CellMouseDoubleClick, AddressOf dgv_CellMouseDoubleClick
                AddHandler ltForm.市買2.Click, AddressOf tb_Click
                AddHandler ltForm.市賣5.Click, AddressOf tb_Click
                AddHandler ltForm.全刪0.Click, AddressOf tb_Click
                AddHandler ltForm.全刪1.Click, AddressOf tb_Click
                AddHandler ltForm.全刪6.Click, AddressOf tb_Click
                AddHandler ltForm.全刪7.Click, AddressOf tb_Click
                AddHandler ltForm.置中4.Click, AddressOf tb_Click
                AddHandler ltForm.dgv.MouseEnter, AddressOf dgv_MouseEnter
                AddHandler ltForm.dgv.KeyDown, AddressOf dgv_KeyDown
                AddHandler ltForm.觸價ToolStripMenuItem.Click, AddressOf 觸價ToolStripMenuItem_Click
                AddHandler ltForm.移動停損ToolStripMenuItem.Click, AddressOf 觸價ToolStripMenuItem_Click
                ' Under Mono an item with a sub-menu (點數/口數) raises no Click and is not checked on click: its MouseDown toggles it, closes CM1 and runs the handler after the menu has let go (its message box would hang inside the menu grab).
                If System.Type.GetType("Mono.Runtime") IsNot Nothing Then AddHandler ltForm.移動停損ToolStripMenuItem.MouseDown, Sub(s As Object, e As MouseEventArgs) If CType(s, ToolStripMenuItem).HasDropDownItems Then CType(s, ToolStripMenuItem).Checked = Not CType(s, ToolStripMenuItem).Checked : ltForm.CM1.Close() : ltForm.BeginInvoke(New EventHandler(AddressOf 觸價ToolStripMenuItem_Click), s, e)
                If tStatus.tArray IsNot Nothing Then
                    For ii = 0 To tStatus.tArray.Length - 1
                        newclass = tStatus.tArray(ii)
                        ' The open quantity is column 4 minus column 5; only rows with a positive
                        ' remainder are copied into the new form's grid before it is refreshed.
                        Dim temp1% = newclass(4) - newclass(5)
                        If temp1 > 0 Then modifyEntryoffTDgv(newclass(1), newclass(3), temp1)
                    Next
                    updateFastForm(True)
                End If
                If Not clickFromUser Then ltForm.Show()
            End If
        End If
    End Sub
End Class
