' Handles the price-ladder order form held in ltForm. Its grid clicks, keyboard shortcuts, toolbar
' buttons and touch-mode menu end either in market trades sent through doTranClickWSnd or in
' pending entries kept in fastTran's four price-keyed Hashtables. Grid columns 0 and 1 map to
' buyHash(0) and buyHash(1), and columns 5 and 6 map to sellHash(0) and sellHash(1); elsewhere the
' same four tables are identified by mode numbers 2, 0, 1 and 3. Grid clicks and
' modifyEntryoffTDgv bracket their table updates with getmutexOrWait and an Interlocked.Decrement
' of fTmutex. New entries are echoed into the tStatus list through fTaddTranIntoStatus. The
' functions at the end test whether a touch price was reached between the previous and current
' close.
Imports System.Threading
Imports miscDLL.miscFuncs
Imports introDLL
Imports noteDLL.NoteInfo
Imports noteDLL.notesfuncs
Imports NoteDLL
Imports tranRelatedDLL.TranStatus
Imports System.Net.Sockets
Imports drawToolDLL.LineObject
Imports drawToolDLL.LineObject.drawToolData
Imports drawToolDLL.LineObject.drawToolFuncs
Imports fastTranDLL

Partial Public Class JalnoTro
    Inherits Form

    ''' <summary>
    ''' Keeps the touch-mode menu items mutually exclusive. Checking one item unchecks every other
    ''' item in CM1, clears the column 0 and column 6 entries when any pending order exists, and
    ''' sets both the header label and ltForm.touchMode. Unchecking an item changes nothing.
    ''' </summary>
    Private Sub 觸價ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim rchk As ToolStripMenuItem = sender
        With ltForm
            Dim curname, tstring As String
            Dim i As Integer


            Dim ltcm = .CM1.Items
            If rchk.Checked Then
                If rchk.Name = "移動停損ToolStripMenuItem" Then
                    ' Shift-stop mode needs a positive offset in tstbValue and a positive count in
                    ' tstbValue2, because market_tran uses both to place its follow-up entry. If
                    ' either check fails, the item is unchecked again and nothing else changes.
                    If Not (IsNumeric(.tstbValue) AndAlso .tstbValue > 0) Then
                        rchk.Checked = False
                        showMsgBox("移動停損點數需為大於 0 的整數", MsgBoxStyle.OkOnly, Nothing)
                        Exit Sub
                    End If

                    If Not (IsNumeric(.tstbValue2) AndAlso .tstbValue2 > 0) Then
                        rchk.Checked = False
                        showMsgBox("移動停損口數需為大於 0 的整數", MsgBoxStyle.OkOnly, Nothing)
                        Exit Sub
                    End If
                End If
                ' The cast assumes every item in CM1 is a ToolStripMenuItem; any other item type
                ' would throw here.
                For i = 0 To ltcm.Count - 1
                    If ltcm.Item(i).Name <> rchk.Name Then
                        DirectCast(ltcm.Item(i), ToolStripMenuItem).Checked = False
                    End If
                Next

                ' Columns 0 and 6 are where market_tran puts shift-mode entries, so switching
                ' modes discards them. isFastFormHasOrder returns False while ltForm is closed,
                ' which leaves the tables untouched.
                If isFastFormHasOrder() Then
                    fastTran.buyHash(0).Clear()
                    fastTran.sellHash(1).Clear()
                End If


                .Button13.Text = rchk.Text
                curname = rchk.Name
                ' Row 0 of columns 0 and 6 is a header cell and shows the chosen mode's short
                ' label.
                Select Case curname
                    Case "觸價ToolStripMenuItem"
                        tstring = "觸價"
                        .dgv(0, 0).Value = tstring
                        .dgv(6, 0).Value = tstring
                        .touchMode = tranMode.pureTouch
                    Case "移動停損ToolStripMenuItem"
                        tstring = "移停"
                        .dgv(0, 0).Value = tstring
                        .dgv(6, 0).Value = tstring
                        .touchMode = tranMode.shiftTouch
                End Select

            End If

        End With
    End Sub

    Private Sub dgv_MouseEnter(sender As Object, e As EventArgs)
        ltForm.dgv.Select()
    End Sub

    ''' <summary>
    ''' Sends a market order from the ladder: mode 0 buys and mode 1 sells. When nCnt is not -1 it
    ''' replaces ltForm.contractCnt. The price comes from the price column at priceRowInd + 2, where
    ''' the + 2 skips the two header rows.
    ''' </summary>
    Private Sub market_tran(mode As Integer, Optional nCnt As Integer = -1)
        With ltForm
            Dim BcolumnI = .priceColInd
            Dim BrowInd = .priceRowInd + 2
            Dim tmpIndex = BrowInd
            Dim BPrice As Single
            Dim tmpPrice As Single
            Dim upTick As Single = miscDLL.miscFuncs.MinTick(dTselectedInd)
            Dim numCont = .contractCnt

            Dim touchMode As Boolean = IIf(.touchMode = tranMode.shiftTouch, True, False)
            If nCnt <> -1 Then
                numCont = nCnt
            End If

            If mode = 0 Then
                ' If the cell right of the price column on the current row holds no number, the
                ' price one row up is used instead.
                If Not IsNumeric(.dgv(BcolumnI + 1, BrowInd).Value) Then
                    tmpIndex -= 1
                End If
                BPrice = .dgv(BcolumnI, tmpIndex).Value
                ' The buy is passed the row price minus MinTick(dTselectedInd) and is logged to
                ' the combo box under code 2.
                doTranClickWSnd(True, 11, Nothing, Nothing, BPrice - upTick, numCont)
                ltForm.addTranInfoToCbx(2, BPrice, numCont)
                ' In shift-touch mode a sell entry follows the buy. With BPrice 100, tstbValue 5
                ' and tstbValue2 2, two contracts are added at 95 to sellHash(1) (column 6) and
                ' recorded in the status list as mode 3.
                If touchMode Then
                    tmpPrice = BPrice - .tstbValue
                    numCont = .tstbValue2
                    checkHashNUpdateOrAdd(fastTran.sellHash(1), tmpPrice, numCont)
                    fTaddTranIntoStatus(3, tmpPrice, numCont)
                End If
            Else
                ' Mirrors the buy case: the cell left of the price column is tested, and the row
                ' below is used when it is not numeric. The sell is passed the row price plus one
                ' tick.
                If Not IsNumeric(.dgv(BcolumnI - 1, BrowInd).Value) Then
                    tmpIndex += 1
                End If
                BPrice = .dgv(BcolumnI, tmpIndex).Value
                doTranClickWSnd(False, 12, Nothing, Nothing, BPrice + upTick, numCont)
                ltForm.addTranInfoToCbx(4, BPrice, numCont)
                ' Sell-side counterpart: the entry goes tstbValue above BPrice into buyHash(0),
                ' column 0, and is recorded as status mode 2.
                If touchMode Then
                    tmpPrice = BPrice + .tstbValue
                    numCont = .tstbValue2
                    checkHashNUpdateOrAdd(fastTran.buyHash(0), tmpPrice, numCont)
                    fTaddTranIntoStatus(2, tmpPrice, numCont)
                End If

            End If


        End With
    End Sub

    ''' <summary>
    ''' Forwards the mouse-enter to the first chart j whose layout slot j + 1 has showStatus 0. If
    ''' none matches, the For loop leaves j at UBound(tkchart) + 1 and nothing is called.
    ''' </summary>
    Private Sub PanelInfo_MouseEnter(sender As Object, e As System.EventArgs)
        Dim j As Integer
        For j = 0 To UBound(tkchart)
            If kcLayout(j + 1).showStatus = 0 Then
                Exit For
            End If
        Next
        If j <= UBound(tkchart) Then tkchart(j).doPbxMouseEnter()
    End Sub

    ''' <summary>
    ''' Space presses Button6 while practicing and Button7 otherwise. When psStepMode is off, the
    ''' step key falls through to the keyboard-trading branch. There the buy, sell and flatten keys
    ''' are tested independently, so a key bound to several actions fires each of them.
    ''' </summary>
    Private Sub dgv_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Space Then
            If isPracticing Then
                Button6.PerformClick()
            Else
                Button7.PerformClick()
            End If
        ElseIf e.KeyCode = psSMKey AndAlso psStepMode Then
            If psStepMode AndAlso Not isPracticing Then
                Button7.PerformClick()
            End If
        ElseIf useKBMode = True Then
            If e.KeyCode = buyKey Then
                If ltForm IsNot Nothing AndAlso Not ltForm.IsDisposed Then
                    market_tran(0)
                Else
                    doBuyClick(7, -1)
                End If
            End If

            If e.KeyCode = sellKey Then
                If ltForm IsNot Nothing AndAlso Not ltForm.IsDisposed Then
                    market_tran(1)
                Else
                    doSellClick(8, -1)
                End If
            End If

            If e.KeyCode = evenKey Then
                doAllEvenTran()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A positive position is closed by selling tCont and a negative one by buying -tCont. A flat
    ''' position of 0 sends nothing.
    ''' </summary>
    Public Sub doAllEvenTran()
        Dim tCont = tranRelatedDLL.TranStatus.tGA.contractCnt
        ' With the ladder open, the position is closed through market_tran, so in shift-touch mode
        ' closing also adds a follow-up entry. Otherwise doEvenTran receives a side code and the
        ' absolute count.
        If ltForm IsNot Nothing AndAlso Not ltForm.IsDisposed Then
            If tCont > 0 Then
                market_tran(1, tCont)
            ElseIf tCont < 0 Then
                market_tran(0, -tCont)
            End If
        Else
            If tCont > 0 Then
                doEvenTran(0, tCont)
            ElseIf tCont < 0 Then
                doEvenTran(1, -tCont)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Buttons are told apart by Name. Each 全刪 button empties one table through delfTBuyOrSell.
    ''' While the status form is open, delEntry then receives the same mode number and the status
    ''' grid is refilled.
    ''' </summary>
    Private Sub tb_Click(sender As Object, e As EventArgs)
        Dim tB As Button = sender
        Dim deleteTbuyOrSell = False
        Dim deleteIndex As Integer = -1
        Select Case tB.Name
            Case "全刪0"
                delfTBuyOrSell(2)
                deleteTbuyOrSell = True
                deleteIndex = 2
            Case "全刪1"
                delfTBuyOrSell(0)
                deleteTbuyOrSell = True
                deleteIndex = 0
            Case "市買2"
                market_tran(0)
            Case "置中4"
                ' Re-centres the ladder; while practicing, Exit Select skips the updateFastForm
                ' refresh.
                With ltForm
                    .makecentric()
                    If isPracticing = True Then
                        Exit Select
                    End If
                    updateFastForm(False)
                End With
            Case "市賣5"
                market_tran(1)
            Case "全刪6"
                delfTBuyOrSell(1)
                deleteTbuyOrSell = True
                deleteIndex = 1
            Case "全刪7"
                delfTBuyOrSell(3)
                deleteTbuyOrSell = True
                deleteIndex = 3
        End Select

        If deleteTbuyOrSell Then
            If deleteIndex >= 0 AndAlso tStatus IsNot Nothing AndAlso Not tStatus.IsDisposed Then
                delEntry(deleteIndex, False)
                tStatus.dofilldgv()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empties one table by mode number: 0 is buyHash(1), 1 is sellHash(0), 2 is buyHash(0) and 3
    ''' is sellHash(1), matching modifyEntryoffTDgv. Nothing happens while buyHash(0) is Nothing.
    ''' Any other mode clears nothing but still refreshes the open ladder outside practice.
    ''' </summary>
    Private Sub delfTBuyOrSell(buyOrsell As Integer)
        If fastTran.buyHash(0) IsNot Nothing Then
            If buyOrsell = 0 Then
                fastTran.buyHash(1).Clear()
            ElseIf buyOrsell = 1 Then
                fastTran.sellHash(0).Clear()
            ElseIf buyOrsell = 2 Then
                fastTran.buyHash(0).Clear()
            ElseIf buyOrsell = 3 Then
                fastTran.sellHash(1).Clear()
            End If

            If Not isPracticing AndAlso ltForm IsNot Nothing AndAlso Not ltForm.IsDisposed Then
                updateFastForm(False)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Right clicks always reach doMouseClick; other buttons reach it only when ltForm.singleMC is
    ''' set, and dgv_CellMouseDoubleClick covers doubleMC.
    ''' </summary>
    Private Sub dgv_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            doMouseClick(e.ColumnIndex, e.RowIndex, e.Button)
        Else
            If ltForm.singleMC Then
                doMouseClick(e.ColumnIndex, e.RowIndex, e.Button)
            End If
        End If
    End Sub

    Private Sub dgv_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        If ltForm.doubleMC Then
            doMouseClick(e.ColumnIndex, e.RowIndex, e.Button)
        End If
    End Sub

    ''' <summary>
    ''' Adds tnum to the count stored under price tarP, or inserts it: with 3 at 100, adding 2
    ''' stores 5. Keys are boxed Singles, so only an exactly equal price value matches an existing
    ''' entry.
    ''' </summary>
    Private Sub checkHashNUpdateOrAdd(ByRef tHash As Hashtable, tarP As Single, tnum As Integer)
        Dim ttnum = tHash.Item(tarP)
        If ttnum IsNot Nothing Then
            tnum += CInt(ttnum)
            tHash.Item(tarP) = tnum
        Else
            tHash.Add(tarP, tnum)
        End If

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' Shows the accepted date-range forms: a year range joined by a tilde, eight-digit start and
    ''' end dates joined by a tilde, or a single year.
    ''' </summary>
    Private Sub Button30_Click(sender As Object, e As EventArgs) Handles Button30.Click
        showMsgBox("日期範圍輸入範例：" & vbCrLf _
                   & "(1) 2023年至2024年 => 輸入 '2023~2024'" & vbCrLf _
                   & "(2) 2018年01月01日至2020年12月31日 => 輸入 '20180101~20201231'" & vbCrLf _
                   & "(3) 2022年 => 輸入 '2022'" & vbCrLf, MsgBoxStyle.OkOnly, Nothing)
    End Sub

    ''' <summary>
    ''' Adds numCont contracts at tarP to the table chosen by mode, using the same numbering as
    ''' delfTBuyOrSell. It does nothing while the ladder form is closed, and only the Hashtables
    ''' change here.
    ''' </summary>
    Private Sub modifyEntryoffTDgv(mode As Integer, tarP As Single, numCont As Integer)
        If ltForm IsNot Nothing AndAlso Not ltForm.IsDisposed Then
            With ltForm.dgv
                Dim tCurPrice As Single = ltForm.curPrice
                Dim BcolumnI = ltForm.priceColInd
                Dim BrowInd = ltForm.priceRowInd + 2

                ' fTmutex is released once on the success path and once in Catch, so an exception
                ' inside Try still leaves the counter balanced.
                getmutexOrWait(fTmutex)

                Try
                    Dim i As Integer
                    Dim rowC = .Rows.Count
                    For i = 2 To rowC - 1
                        If (.Item(BcolumnI, i).Value = tarP) Then
                            Exit For
                        End If
                    Next

                    If mode = 0 Then
                        checkHashNUpdateOrAdd(fastTran.buyHash(1), tarP, numCont)
                    ElseIf mode = 1 Then
                        checkHashNUpdateOrAdd(fastTran.sellHash(0), tarP, numCont)
                    ElseIf mode = 2 Then
                        checkHashNUpdateOrAdd(fastTran.buyHash(0), tarP, numCont)
                    ElseIf mode = 3 Then
                        checkHashNUpdateOrAdd(fastTran.sellHash(1), tarP, numCont)
                    Else
                        MsgBox("Error@modifyEntryoffTDgv")
                    End If

                    Interlocked.Decrement(fTmutex)

                Catch e As Exception
                    Interlocked.Decrement(fTmutex)

                    sendLogStrToServer(e.ToString, False, False)
                End Try
            End With
        End If

    End Sub

    ''' <summary>
    ''' Handles a grid click. Clicks on the price column, the columns beside it, or header rows 0
    ''' and 1 are ignored. Left clicks either trade at market or add numCont contracts as a pending
    ''' entry; right clicks delete the whole entry in the clicked cell.
    ''' </summary>
    Private Sub doMouseClick(curCI As Integer, curRI As Integer, ByRef tb As MouseButtons)
        With ltForm.dgv
            Dim tCurPrice As Single = ltForm.curPrice
            Dim BcolumnI = ltForm.priceColInd
            Dim BrowInd = ltForm.priceRowInd + 2
            Dim numCont = ltForm.contractCnt

            Dim touchMode As Boolean = IIf(ltForm.touchMode = tranMode.shiftTouch, True, False)
            .ClearSelection()
            If Math.Abs(curCI - BcolumnI) > 1 Then
                If curRI <= 1 Then Exit Sub
                If tb = Windows.Forms.MouseButtons.Left Then

                    ' The current-price row, column 1 above it, and column 5 below it act as
                    ' market clicks. Columns up to 1 buy at curPrice minus one tick and the others
                    ' sell at curPrice plus one tick, but only while practicing.
                    If curRI = BrowInd OrElse (curCI = 1 AndAlso curRI < BrowInd) OrElse (curCI = 5 AndAlso curRI > BrowInd) Then
                        Dim upTick As Single = miscDLL.miscFuncs.MinTick(dTselectedInd)
                        If isPracticing = True Then
                            If curCI <= 1 Then
                                doTranClickWSnd(True, 11, Nothing, Nothing, tCurPrice - upTick, numCont)
                                ltForm.addTranInfoToCbx(2, tCurPrice, numCont)
                            Else
                                doTranClickWSnd(False, 12, Nothing, Nothing, tCurPrice + upTick, numCont)
                                ltForm.addTranInfoToCbx(4, tCurPrice, numCont)
                            End If
                        End If
                    Else
                        Dim tmpPrice As Single = .Item(BcolumnI, curRI).Value
                        getmutexOrWait(fTmutex)
                        ' In shift-touch mode columns 0 and 6 accept no manual entries. Otherwise
                        ' the count goes both to the table (columns 0 and 1 index buyHash
                        ' directly; 5 and 6 become sellHash(0) and sellHash(1)) and to the cell,
                        ' which starts at numCont when empty.
                        If Not (touchMode AndAlso (curCI = 0 OrElse curCI = 6)) Then
                            If curCI <= 1 Then
                                checkHashNUpdateOrAdd(fastTran.buyHash(curCI), tmpPrice, numCont)
                            Else
                                checkHashNUpdateOrAdd(fastTran.sellHash(curCI - 5), tmpPrice, numCont)
                            End If

                            If Not IsNumeric(.Item(curCI, curRI).Value) Then
                                .Item(curCI, curRI).Value = numCont
                            Else
                                .Item(curCI, curRI).Value += numCont
                            End If
                        End If
                        Interlocked.Decrement(fTmutex)
                        ' Only in shift-touch mode is a manual entry also written to the status
                        ' list: column 1 gives mode 0 and column 5 gives mode 1.
                        If touchMode AndAlso curCI <> 0 AndAlso curCI <> 6 AndAlso curCI <> BcolumnI Then
                            Dim tmode As Integer
                            If curCI = 0 Then
                                tmode = 2
                            End If

                            If curCI = 1 Then
                                tmode = 0
                            End If

                            If curCI = 5 Then
                                tmode = 1
                            End If

                            If curCI = 6 Then
                                tmode = 3
                            End If
                            fTaddTranIntoStatus(tmode, tmpPrice, numCont)
                        End If
                    End If
                ElseIf tb = Windows.Forms.MouseButtons.Right Then
                    Dim tmpPrice As Single
                    Dim tmpNumCont As Integer
                    Dim tmode As Integer = 0

                    ' Right clicks act only on a cell holding a number. The whole price key is
                    ' removed and the cell emptied, then the status form deletes one entry. For
                    ' example, 3 contracts in column 5 at 100 give deleteOneEntry(dTselectedInd,
                    ' 1, 100, 3).
                    Dim tValue = .Item(curCI, curRI).Value
                    If IsNumeric(tValue) Then
                        tmpPrice = CSng(.Item(BcolumnI, curRI).Value)
                        getmutexOrWait(fTmutex)
                        tmpNumCont = CInt(tValue)
                        If curCI <= 1 Then
                            If fastTran.buyHash(curCI).Item(tmpPrice) IsNot Nothing Then
                                fastTran.buyHash(curCI).Remove(tmpPrice)
                            End If
                            If curCI = 0 Then
                                tmode = 2
                            End If

                            If curCI = 1 Then
                                tmode = 0
                            End If

                        Else
                            If curCI = 5 Then
                                tmode = 1
                            End If

                            If curCI = 6 Then
                                tmode = 3
                            End If

                            Dim tempCol = curCI - 5
                            If fastTran.sellHash(tempCol).Item(tmpPrice) IsNot Nothing Then
                                fastTran.sellHash(tempCol).Remove(tmpPrice)
                            End If
                        End If
                        .Item(curCI, curRI).Value = ""

                        Interlocked.Decrement(fTmutex)

                        If tStatus IsNot Nothing AndAlso Not tStatus.IsDisposed Then
                            tStatus.deleteOneEntry(dTselectedInd, tmode, tmpPrice, tmpNumCont)
                        End If
                    End If
                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Counter lock: 0 means free, and the holder leaves it at 1 until it calls
    ''' Interlocked.Decrement. The wait loop pumps Application.DoEvents, so other UI events can run
    ''' meanwhile. If Increment returns more than 1, another caller won the race, so the increment
    ''' is undone and the attempt repeats.
    ''' </summary>
    Private Sub getmutexOrWait(ByRef tmutex As Integer)
        While tmutex > 0
            Application.DoEvents()
        End While

        While Interlocked.Increment(tmutex) > 1
            tmutex -= 1
        End While
    End Sub

    ''' <summary>
    ''' Appends {dTselectedInd, mode, time, price, count, 0, 0} to tStatus.tArray. The time is
    ''' timeLabel without colons, so 12:34:56 becomes 123456. In tdxdailyAll practice mode it is
    ''' prefixed with the TXdataDate date and an @.
    ''' </summary>
    Private Sub fTaddTranIntoStatus(mode As Integer, tPrice As Single, numCont As Integer)
        Dim timestr = timeLabel.Text.Replace(":", "")
        If practiceMode = practModes.tdxdailyAll Then
            timestr = getDateStrWSlashByNumStr(TXdataDate) & "@" & timestr
        End If
        Dim tmparray() As Object = {dTselectedInd, mode, timestr, tPrice, numCont, 0, 0}
        ' inittStatus runs first because tStatus.tArray is used right after it. The status grid is
        ' refilled every time, but the ladder only while it is open outside practice.
        inittStatus() : addTranToTranStatus(tmparray, tStatus.tArray)
        If Me.isPracticing = False AndAlso (ltForm IsNot Nothing AndAlso Not ltForm.IsDisposed) Then
            updateFastForm(False)
        End If
        tStatus.dofilldgv()
    End Sub

    ''' <summary>
    ''' Returns True at the first positive count in buyHash(i) or sellHash(i), for each index of
    ''' buyHash. Zero or negative counts are not orders, and a closed ladder gives False.
    ''' </summary>
    Private Function isFastFormHasOrder() As Boolean
        With ltForm
            If ltForm IsNot Nothing AndAlso Not ltForm.IsDisposed Then
                Dim i, tmp As Integer
                Dim tPrice As Single

                For i = 0 To UBound(fastTran.buyHash)
                    Dim tHash As Hashtable
                    tHash = fastTran.buyHash(i)
                    For Each tPrice In tHash.Keys
                        tmp = tHash.Item(tPrice)
                        If tmp > 0 Then
                            Return True
                        End If
                    Next

                    tHash = fastTran.sellHash(i)
                    For Each tPrice In tHash.Keys
                        tmp = tHash.Item(tPrice)
                        If tmp > 0 Then
                            Return True
                        End If
                    Next
                Next

            End If
            Return False
        End With
    End Function
#Region "------shift"
    ''' <summary>
    ''' True when tk lies between the previous and current close in either direction: with 100 then
    ''' 105, tk 103 matches.
    ''' </summary>
    Private Function chkPureTouchBuyNSell(tk As Single) As Boolean
        Dim ifBuy = IIf(lastdayClose <= tk AndAlso dayClose >= tk, True, False)
        Dim ifSell = IIf(lastdayClose >= tk AndAlso dayClose <= tk, True, False)
        Return ifBuy Or ifSell

    End Function

    ''' <summary>
    ''' Moves dayClose toward the day's high (0) or low (1) by a fraction of the distance. The
    ''' fraction is 0 up to speed 5, then speed / 300, capped at 0.5 from speed 150. At speed 60
    ''' with high 110 and close 100 the result is 102; any other argument returns dayClose.
    ''' </summary>
    Private Function chkPS(HighOrLow As Integer) As Single
        Dim rv = dayClose
        Dim maxD As Single = 0.5
        Dim tv As Single

        If practiceSpeed <= 5 Then
            tv = 0
        Else
            tv = practiceSpeed / 300
        End If

        tv = Math.Min(maxD, tv)


        If HighOrLow = 0 Then
            tv = tv * Math.Abs(dayHigh - dayClose)
            rv += tv
        ElseIf HighOrLow = 1 Then
            tv = tv * Math.Abs(dayClose - dayLow)
            rv -= tv
        End If

        Return rv
    End Function

    ''' <summary>
    ''' Works like chkPureTouchBuyNSell, but chkPS widens the current end of the range, so at higher
    ''' speeds a tk slightly beyond dayClose still counts. chkPureTouchSell uses the same test.
    ''' </summary>
    Private Function chkPureTouchBuy(tk As Single) As Boolean
        Dim ifBuy = IIf(lastdayClose <= tk AndAlso tk <= chkPS(0), True, False)
        Dim ifSell = IIf(chkPS(1) <= tk AndAlso tk <= lastdayClose, True, False)
        Return ifBuy Or ifSell

    End Function

    Private Function chkPureTouchSell(tk As Single) As Boolean
        Return chkPureTouchBuy(tk)
    End Function

    ''' <summary>
    ''' Shift-touch tests compare only the current close with tk, strictly: buy when the close is
    ''' above tk, and sell in chkShftTouchSell when it is below.
    ''' </summary>
    Private Function chkShftTouchBuy(tk As Single, shftV As Single) As Boolean
        Return dayClose > tk
    End Function

    Private Function chkShftTouchSell(tk As Single, shftV As Single) As Boolean
        Return dayClose < tk
    End Function

#End Region

End Class
