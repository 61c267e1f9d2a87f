' Runs the order and settlement side of the JalnoTro form: buy and sell buttons, limit-order
' screening, position and capital limits, simulated fills, and closing open positions on
' settlement day, plus toolbar buttons for messages, issue reports and user functions. Buy_Click
' and Sell_Click call doBuyClick or doSellClick. Those use checkTP to queue a limit order or let
' it through, and doTranClickWSnd then plays a notification and hands off to doTranClick.
' doTranClick holds tcMutex while it updates the shared TranStatus.tGA totals, closes opposite
' entries in tStatus.tArray, appends to the chart trade record and adds a new entry. Entries in
' tStatus.tArray are object arrays: element 1 is the direction (0 buy, 1 sell), element 3 the
' price, and element 5 minus element 6 the quantity still open.
Imports System.Threading
Imports calculating
Imports comm_func
Imports comm_var_func
Imports scriptRelated
Imports drawToolDLL
Imports miscDLL
Imports TCPCliDLL
Imports tranRelatedDLL
Imports userFuncDLL
Imports System.Math

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the new-message marker, fetches any waiting message for userData(0) from the server,
    ''' stores it, and reopens the message list so the list shows it.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button22.Click
        If Me.checkAuthBeforePerformClick() Then Exit Sub

        If hasNewMail Then
            hasNewMail = False
        End If

        initTimer3()

        ' The offset of ttimer3.Interval above 1000 carries markers: an odd offset is cleared
        ' here, and an offset of 2 or 3 in Button24_Click. For example, 1003 becomes 1002 and
        ' keeps running, and the timer stops only when the interval reaches 1000.
        If ttimer3.Interval Mod 2 = 1 Then
            ttimer3.Interval -= 1
            If ttimer3.Interval = 1000 Then

                ttimer3.Stop()

            End If
            ' Reading colours from a new Button resets this button to the default look.
            Button22.BackColor = New Button().BackColor
            Button22.ForeColor = New Button().ForeColor
        End If

        Dim tcpc As New TCPCli(-1)
        Dim msg As String = ""

        Try
            ' Any open list is closed first, so the new one is built after writeNewMsg has stored
            ' the latest message.
            If showMsgForm IsNot Nothing AndAlso Not showMsgForm.IsDisposed Then
                showMsgForm.Close()
                showMsgForm.Dispose()
            End If

            msg = tcpc.tcpGetMsg(userData(0), False)
            ' Empty replies, "nodata" and replies containing the cannot-connect text are not
            ' stored.
            If Trim(msg) <> "" AndAlso Trim(msg) <> "nodata" AndAlso InStr(msg, "無法連至伺服器") = 0 Then
                writeNewMsg(userData(0), msg)
            End If
            msg = ""

            showMsgForm = New showMsgList(userData(0))
            showMsgForm.Show()
        Catch ex As Exception
            Dim tstr As String = "Err@Button22_Click: " & ex.ToString
            sendLogStrToServer(tstr, False, False)
        End Try
        ' Disposed after the Try block, so the client is released whether or not the fetch failed.
        tcpc.Dispose()
    End Sub

    ''' <summary>
    ''' Screens a limit order against the day close. Returns 0 when the price box is not numeric, 1
    ''' when the order was queued as pending, 2 when the close is zero, and -1 to let the caller
    ''' fill now. Market orders (CheckBox2 checked) return -1 and leave donePrice untouched.
    ''' </summary>
    Private Function checkTP(ByVal isBuy As Boolean, ByRef donePrice As Single) As Integer
        Dim tdti As Integer = dTselectedInd
        Dim dayClose As Single = CSng(Me.daycloseLabel.Text)
        Dim miSF As Single = MinTick(tdti)
        Dim tprice As Single
        Dim tempStr As String
        Dim paramobj() As Object

        If Me.CheckBox2.Checked = False Then      ' not 市價
            If IsNumeric(Me.TextBox2.Text) = False Then
                showMsgBox("非市價單請輸入價位。", MsgBoxStyle.OkOnly, Nothing)
                checkTP = 0
                Exit Function
            End If

            tprice = CSng(Me.TextBox2.Text)       ' 掛單價格
            ' HHMMSS stamp, prefixed with the data date in practice mode 1, becomes the queued
            ' entry's time.
            tempStr = Format(Now.Hour, "00") & Format(Now.Minute, "00") & Format(Now.Second, "00")
            If practiceMode = 1 Then
                tempStr = getDateStrWSlashByNumStr(TXdataDate) & "@" & tempStr
            End If

            If isBuy = True Then        ' 多單
                ' AndAlso binds tighter than OrElse, so a buy is queued when a non-zero close is
                ' above the limit, or whenever typeMode is today and tm8mode is 0. For example,
                ' limit 100 with close 102 is queued.
                If dayClose <> 0 AndAlso tprice < dayClose OrElse (typeMode = trendType.today AndAlso tm8mode = 0) Then
                    ' tprice<dayclose掛單買, 或 邊緣的分時 加入列隊, 等待買進
                    paramobj = {tdti, 0, tempStr, tprice, numContPerTran, 0, 0}
                    Me.addTranToTranStatus(paramobj, tStatus.tArray)
                    Me.checkTranStatusNShow()
                    Me.modifyEntryoffTDgv(0, tprice, numContPerTran)
                    checkTP = 1
                    Exit Function
                ElseIf dayClose = 0 Then
                    checkTP = 2
                    Exit Function
                Else
                    ' A buy limit at or above the close fills at the close, because doTranClick
                    ' adds one tick back: close 102 and tick 1 give donePrice 101 and a fill at
                    ' 102.
                    donePrice = dayClose - miSF
                End If
            ElseIf isBuy = False AndAlso (dayClose <> 0 AndAlso tprice > dayClose OrElse (typeMode = trendType.today AndAlso tm8mode = 0)) Then    ' 空單
                paramobj = {tdti, 1, tempStr, tprice, numContPerTran, 0, 0}     ' tempstr="171816" 之類
                Me.addTranToTranStatus(paramobj, tStatus.tArray)
                Me.checkTranStatusNShow()
                Me.modifyEntryoffTDgv(1, tprice, numContPerTran)
                checkTP = 1
                Exit Function
            ElseIf dayClose = 0 Then
                checkTP = 2
                Exit Function
            ElseIf isBuy = False Then
                ' doTranClick subtracts the tick again, so a sell limit at or below the close
                ' fills at the close.
                donePrice = dayClose + miSF
            End If
        End If

        checkTP = -1          ' ok
    End Function

    ''' <summary>
    ''' True when the position after adding addCont would exceed contractUB in absolute size; 0
    ''' disables the check. For example, limit 3 with 2 long and +2 gives 4 and blocks.
    ''' </summary>
    Private Function checkContractUB(ByVal addCont As Integer) As Boolean
        If contractUB = 0 Then
            checkContractUB = False
        Else
            checkContractUB = (Abs(TranStatus.tGA.contractCnt + addCont) > contractUB)
        End If
    End Function

    ''' <summary>
    ''' True when capitalUB, in units of 10000, plus the two gain labels is below the deposit needed
    ''' for the resulting position; 0 disables the check. For example, 10 gives 100000, and 3
    ''' contracts at 50000 need 150000, so the order is blocked.
    ''' </summary>
    Private Function checkCapitalUB(ByVal addcont As Integer) As Boolean
        If capitalUB = 0 Then
            checkCapitalUB = False
        Else
            Dim tConCnt As Integer = TranStatus.tGA.contractCnt + addcont
            Dim alloined As Integer = CInt(Me.gain1Label.Text)
            Dim clearedNeg As Integer = CInt(Me.gain2Label.Text)
            checkCapitalUB = (capitalUB * 10000 + alloined + clearedNeg < depositPerTran(dTselectedInd) * Abs(tConCnt))
        End If
    End Function

    '' after validation    mode: 5, donePrice => 票面價買進
    Public Function doTranClickWSnd(ByVal isBuy As Boolean, Optional ByVal mode As Integer = 0, Optional ByVal trantime As String = Nothing, Optional ByVal tprice As String = Nothing,
                               Optional ByVal donePrice As Single = -1, Optional numCPT As Integer = -1) As Single
        ' tranNotify 1 to 4 picks a system sound, 999 plays tranNotifySndFile in the background
        ' without waiting, and other values are silent.
        If tranNotify > 0 Then
            Select Case tranNotify
                Case 1
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
                Case 2
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Hand)
                Case 3
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
                Case 4
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                Case 999
                    My.Computer.Audio.Play(tranNotifySndFile, AudioPlayMode.Background)
            End Select
        End If

        Return doTranClick(isBuy, mode, trantime, tprice, donePrice, numCPT)
    End Function

    ''' <summary>
    ''' Simulates one fill of ncpt contracts. It closes open opposite entries in array order, books
    ''' fees, profit and history into TranStatus.tGA, records the trade for the charts, and adds an
    ''' entry holding whatever was not used for closing. Returns the fill price, 0 when a limit
    ''' check blocks, or -1 outside practice unless mode is 17 to 22.
    ''' </summary>
    Public Function doTranClick(ByVal isBuy As Boolean, Optional ByVal mode As Integer = 0, Optional ByVal trantime As String = Nothing, Optional ByVal tprice As String = Nothing,
                               Optional ByVal donePrice As Single = -1, Optional numCPT As Integer = -1) As Single
        ' mode: 5, donePrice => 票面價買多進  mode: 6, donePrice => 票面價買空進
        ' trantime, tprice用於開機時的交管
        ' trantime: "20101024@093700"
        Dim dealMode As Boolean = mode >= 17 AndAlso Not (mode > 22)
        ' This return comes before tcMutex is taken, so no decrement is owed.
        If Not isPracticing AndAlso Not dealMode Then
            Return -1
        End If

        Dim tivarb(1000) As Integer
        Dim datecString As String

        Dim nowprice As Single
        Dim closePrice As Single
        Dim miSF As Single

        Dim pipp2 As Integer

        Dim tempInt, tKvalInd As Integer
        Dim totfee, totTax As Single
        Dim ncpt As Integer

        Dim matchto As String

        Dim tempCN7 As Integer
        Dim tempCN2 As Integer
        Dim cpti As Integer

        Dim paramObj() As Object

        closePrice = CSng(daycloseLabel.Text)
        miSF = MinTick(dTselectedInd)
        pipp2 = pricePerMinTick(dTselectedInd)

        ' timeLabel is read as HH?MM?SS by fixed positions, e.g. "09:37:46" gives 093746.
        Dim hOnly As String = Trim(timeLabel.Text).Substring(0, 2)
        Dim mOnly As String = Trim(timeLabel.Text).Substring(3, 2)
        Dim sOnly As String = Trim(timeLabel.Text).Substring(6, 2)

        datecString = hOnly & mOnly & sOnly   '111637

        matchto = TXdataDate & "@" & datecString     '20081225@093746

        Dim multInt As Integer = 0

        Dim tchPrice As Single = closePrice           ' chPrice 成交價格

        Try
            ' Every path after this point reaches finalexit, which decrements tcMutex; any new
            ' GoTo or Return must go there too.
            Me.getmutexOrWait(tcMutex)

            If numCPT <> -1 Then         ' for doSell/Buy-click
                ncpt = numCPT
            Else
                ncpt = numContPerTran
            End If

            If isBuy = False Then        '       "多-空，交易，符號false"
                multInt = 1
            End If

            ' -1 means no donePrice was given, so the fill starts from the day close.
            If donePrice <> -1 Then          '' mode=>5 下, Done_Price>0, numCPT=-1
                tchPrice = donePrice
            End If

            ' trantime is applied after donePrice, so a replayed trade's tprice wins over
            ' donePrice.
            If trantime IsNot Nothing Then
                matchto = trantime     ''20081225@093746
                datecString = Mid(trantime, InStr(trantime, "@") + 1)       'substring
                tchPrice = tprice
            End If

        Catch ex As Exception
            Dim tsf = "doTranClick1: " & ex.ToString
            sendLogStrToServer(tsf, False, False)
        End Try

        Try

            tempInt = 0
            If isBuy Then
                tempInt += ncpt
            Else
                tempInt -= ncpt
            End If

            ' Both limits are checked before contractCnt changes, so a blocked order leaves the
            ' totals untouched and returns 0, since nowprice is still unset.
            If checkContractUB(tempInt) Then
                showMsgBox("已達設定之部位上限：" & contractUB & " 口", MsgBoxStyle.OkOnly, Nothing)
                GoTo finalexit
            End If
            If checkCapitalUB(tempInt) Then
                showMsgBox("已達設定之資金上限：" & capitalUB & " 萬", MsgBoxStyle.OkOnly, Nothing)
                GoTo finalexit
            End If

            TranStatus.tGA.contractCnt += tempInt

            tempCN7 = Abs(TranStatus.tGA.contractCnt)
            ' maxCnt keeps the largest absolute position seen, long or short.
            If tempCN7 > TranStatus.tGA.maxCnt Then TranStatus.tGA.maxCnt = tempCN7
            TranStatus.tGA.doneCnt += ncpt

        Catch ex As Exception
            Dim tsf = "doTranClick2: " & ex.ToString
            sendLogStrToServer(tsf, False, False)
        End Try

        Dim tUB As Single = 99999
        Dim tLB As Single = -99999
        Dim ptfva() As Object = Nothing

        Try
            If isBuy = False Then        ' 多平
                nowprice = tchPrice - miSF      ' 買賣永遠虧一檔
            Else
                nowprice = tchPrice + miSF
            End If

            ' Clamping is skipped in today mode, when there is no bar data, and in dealMode.
            ' Otherwise the price is held within the day's high and low, then within the bounds of
            ' the current bar.
            If Not (typeMode = trendType.today OrElse tFVA2TotInd < 0 OrElse dealMode) Then
                If nowprice > dayHigh Then
                    nowprice = dayHigh
                End If
                If nowprice < dayLow Then
                    nowprice = dayLow
                End If


                ' The scan resumes at priceChkInd and stops at the first bar whose time field is
                ' later than the current HHMM. At 0937 with bars 0936, 0937 and 0938 it stops on
                ' 0938, and the saved index means later calls only move forward.
                For tKvalInd = priceChkInd To tFVA2TotInd
                    If tFVArray2(tKvalInd) IsNot Nothing AndAlso tFVArray2(tKvalInd)(0) > CInt(hOnly & mOnly) Then Exit For
                Next

                ' With no later bar, the last bar is used.
                If tKvalInd > tFVA2TotInd Then tKvalInd = tFVA2TotInd
                priceChkInd = tKvalInd

                If priceChkInd >= 0 AndAlso tFVArray2(priceChkInd) IsNot Nothing Then
                    ptfva = tFVArray2(priceChkInd)
                    tUB = getKValue(ptfva, 1, "1")
                    tLB = getKValue(ptfva, 2, "1")
                End If

                If nowprice > tUB Then
                    nowprice = tUB
                End If
                If nowprice < tLB Then
                    nowprice = tLB
                End If
            End If

        Catch ex As Exception
            ' Logs the array sizes, cursor and time so an indexing failure can be traced.
            Dim tdataStr As String = "=>tfva2.lens=" & tFVArray2.Length & ",tfva2totind=" & tFVA2TotInd & ",pci=" & priceChkInd & ",ctime=" & matchto
            If ptfva IsNot Nothing Then tdataStr &= ",ptfva.lens=" & ptfva.Length Else tdataStr &= ",ptfva=null"
            Dim tsf = "doTranClick3: " & ex.ToString & tdataStr
            sendLogStrToServer(tsf, False, False)
        End Try

        cpti = 0

        Try
            tempInt = ncpt

            Dim lastModeToken() As Object = Nothing

            totfee = transFee(dTselectedInd) * ncpt
            ' Tax per contract is the price divided by taxPerTran, rounded: 8000 / 2000 = 4, times
            ' 2 contracts gives 8.
            totTax = Round(nowprice / taxPerTran(dTselectedInd)) * ncpt

            ' Fees and tax are booked as loss before any profit from closing is added.
            TranStatus.tGA.totLoss -= (totfee + totTax)
            TranStatus.tGA.totFee += totfee
            TranStatus.tGA.totTax += totTax

            Dim delEntry As Integer = -1
            For tKvalInd = 0 To UBound(Me.tStatus.tArray)
                lastModeToken = tStatus.tArray(tKvalInd)
                ' Skips entries with no open quantity, including pending limit entries whose
                ' elements 5 and 6 are both 0.
                If CInt(lastModeToken(5) - lastModeToken(6)) = 0 Then Continue For

                ' A buy closes shorts, so profit per contract is entry minus fill; a sell closes
                ' longs, so it is fill minus entry.
                If isBuy Then
                    If lastModeToken(1) = 0 OrElse lastModeToken(1) = 2 Then Continue For          ' 沒有平倉部位, 不平部位
                    tchPrice = lastModeToken(3) - nowprice
                Else
                    If lastModeToken(1) = 1 OrElse lastModeToken(1) = 3 Then Continue For          ' 沒有平倉部位, 不平部位
                    tchPrice = nowprice - lastModeToken(3)
                End If
                ' The point difference is scaled by pipp2: a long at 8000 sold at 8010 with pipp2
                ' 200 gives 2000.
                tchPrice *= pipp2

                ' Closes one contract per pass until this entry is used up or cpti reaches ncpt,
                ' so one order can close several entries.
                While lastModeToken(5) - lastModeToken(6) > 0
                    ' 可能會平掉多個部位
                    lastModeToken(6) += 1     '' disp-used only
                    cpti += 1
                    ' A zero result counts as a loss.
                    If tchPrice > 0 Then
                        TranStatus.tGA.winCnt += 1      ' 當日平倉獲利次數
                        TranStatus.tGA.totGain += tchPrice       ' 當日平倉累積總獲利點數
                        If tchPrice > TranStatus.tGA.maxGain Then TranStatus.tGA.maxGain = tchPrice       ' 當日平倉總獲利點數最大值
                    Else
                        TranStatus.tGA.lossCnt += 1      ' 當日平倉虧損次數
                        TranStatus.tGA.totLoss += tchPrice
                        If tchPrice < TranStatus.tGA.maxLoss Then TranStatus.tGA.maxLoss = tchPrice        ' 當日平倉總虧損最.小.值
                    End If

                    ' Each closed contract grows evenHis by one element holding the running net
                    ' total.
                    tempCN2 = TranStatus.GA_STRUCT.evenHis.Length
                    ReDim Preserve TranStatus.GA_STRUCT.evenHis(tempCN2)
                    TranStatus.GA_STRUCT.evenHis(tempCN2) = TranStatus.tGA.totGain + TranStatus.tGA.totLoss

                    ' Exit For leaves both the While and the For once ncpt contracts are closed;
                    ' the entry is stored back first.
                    If cpti = tempInt Then
                        tStatus.tArray(tKvalInd) = lastModeToken     ' 再回貼
                        Exit For
                    End If
                End While

                tStatus.tArray(tKvalInd) = lastModeToken
            Next

            If delEntry <> -1 Then
                tStatus.deleteOneEntry(dTselectedInd, lastModeToken(1), lastModeToken(3), lastModeToken(4))
            End If

        Catch ex As Exception
            Dim tsf = "doTranClick4: " & ex.ToString
            sendLogStrToServer(tsf, False, False)
        End Try

        Try
            ' Trade record layout: time stamp, 0 buy or 1 sell, fill price, mode text, contracts.
            Dim createParamObj() As Object = {matchto, multInt, nowprice, mode.ToString(), ncpt}

            ' ReDim Preserve creates a new array, so charts 1 to 4 are pointed at it again below
            ' to keep sharing one record.
            ReDim Preserve globalVarsNFuncs.tkchart(0).DayLongShortRecord(UBound(globalVarsNFuncs.tkchart(0).DayLongShortRecord) + 1)
            globalVarsNFuncs.tkchart(0).DayLongShortRecord(UBound(globalVarsNFuncs.tkchart(0).DayLongShortRecord)) = createParamObj

            For tKvalInd = 1 To 4
                tkchart(tKvalInd).DayLongShortRecord = tkchart(0).DayLongShortRecord
            Next

            ' 顯示買賣結果
            If nowprice = 0 Then nowprice = dayClose
            Dim tempvarcmd As String = ""
            Dim tcolor As String
            If isBuy Then
                ' Only these modes add pattern text; other modes print just price and time.
                If mode = 1 OrElse mode = 2 OrElse mode = 21 OrElse mode = 19 Then
                    tempvarcmd = buyPattern(1)
                End If
                tcolor = "red"
            Else          '--空單
                If mode = 3 OrElse mode = 4 OrElse mode = 22 OrElse mode = 20 Then
                    tempvarcmd = sellPattern(1)
                End If
                tcolor = "green"
            End If

            Me.WriteRTBox(1, nowprice & "@" & datecString & " " & tempvarcmd & vbNewLine, 1, tcolor, 1)
            Dim tempC As String = datecString
            If practiceMode = 1 Then tempC = getDateStrWSlashByNumStr(TXdataDate) & "@" & tempC

            Dim tempInt2 As Integer = multInt

            ' The new entry opens ncpt and marks cpti as already used, so only the part not spent
            ' on closing stays open. Buying 3 against 1 open short leaves 2 long open.
            paramObj = {dTselectedInd, tempInt2, tempC, nowprice, ncpt, ncpt, cpti}
            addTranToTranStatus(paramObj, tStatus.tArray)

            UpdateContractGain(nowprice)
            Me.checkTranStatusNShow()

        Catch ex As Exception
            Dim tsf = "doTranClick5: " & ex.ToString
            sendLogStrToServer(tsf, False, False)
        End Try

finalexit:
        ' Pairs with getmutexOrWait; reached on success, on either limit block and after any
        ' caught exception.
        Interlocked.Decrement(tcMutex)

        Return nowprice

    End Function

    ''' <summary>
    ''' Validates a buy before filling. In today mode, a market order with tm8mode 0 is refused and
    ''' any tm8mode other than 0 or 4 is ignored. Mode 0 goes through checkTP, and only a -1 result
    ''' reaches doTranClickWSnd.
    ''' </summary>
    Public Sub doBuyClick(Optional ByVal mode As Integer = 0, Optional donePrice As Single = -1)

        If typeMode = trendType.today Then
            If tm8mode = 0 AndAlso CheckBox2.Checked Then
                showMsgBox("尚未開盤，請掛限價單。", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            If tm8mode <> 0 AndAlso tm8mode <> 4 Then GoTo donothing
        End If

        If mode = 0 Then
            Dim retc = checkTP(True, donePrice)

            If retc >= 0 Then        '' retc=-1 => price OK
                ' Results 0 and 2 stop here; 1 means the limit order was queued, so the contract
                ' status window is opened or restored to show it.
                If retc <> 1 Then GoTo donothing
                If contractStatus Is Nothing OrElse contractStatus.Visible = False Then
                    Button26.PerformClick()
                End If
                If contractStatus.WindowState = FormWindowState.Minimized Then contractStatus.WindowState = FormWindowState.Normal

                contractStatus.BringToFront()
                Exit Sub
            End If
        End If

        ' Mode 5 needs a donePrice; without one the call is logged and dropped rather than filled
        ' at the close.
        If mode = 5 AndAlso donePrice = -1 Then
            Dim tstr As String = "Err@doBuyClick: mode=5, dP=-1"
            sendLogStrToServer(tstr, False, False)
            Exit Sub
        End If

        doTranClickWSnd(True, mode, Nothing, Nothing, donePrice)

donothing:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Mirror of doBuyClick for sells, with mode 6 requiring a donePrice.
    ''' </summary>
    Public Sub doSellClick(Optional ByVal mode As Integer = 0, Optional donePrice As Single = -1)

        If typeMode = trendType.today Then
            If tm8mode = 0 AndAlso CheckBox2.Checked Then
                showMsgBox("尚未開盤，請掛限價單。", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            If tm8mode <> 0 AndAlso tm8mode <> 4 Then GoTo donothing
        End If

        If mode = 0 Then
            Dim retc = checkTP(False, donePrice)

            If retc >= 0 Then
                If retc <> 1 Then GoTo donothing
                If contractStatus Is Nothing OrElse contractStatus.Visible = False Then
                    Button26.PerformClick()
                End If
                If contractStatus.WindowState = FormWindowState.Minimized Then contractStatus.WindowState = FormWindowState.Normal
                contractStatus.BringToFront()
                Exit Sub
            End If
        End If

        If mode = 6 AndAlso donePrice = -1 Then
            Dim tstr As String = "Err@doSellClick: mode=6, dP=-1"
            sendLogStrToServer(tstr, False, False)
            Exit Sub
        End If

        doTranClickWSnd(False, mode, Nothing, Nothing, donePrice)     ' mode=0

donothing:
        Exit Sub
    End Sub

    Private Sub Buy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Buy.Click
        ' Orders are taken only in practice or today mode; SyncLock Me serializes them with other
        ' code that locks this form.
        If isPracticing OrElse typeMode = trendType.today Then
            SyncLock Me
                doBuyClick(0, -1)
            End SyncLock
        End If
        Exit Sub
    End Sub

    Private Sub Sell_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sell.Click
        If isPracticing OrElse typeMode = trendType.today Then
            SyncLock Me
                doSellClick(0)
            End SyncLock
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Closes every open entry near the close. Longs are sold from close plus one tick, capped at
    ''' dayHigh, and shorts are bought from close minus one tick, floored at dayLow. doTranClick's
    ''' tick adjustment brings an uncapped fill back to the close: close 8000 and tick 1 give 8001,
    ''' then 8000.
    ''' </summary>
    Private Sub finalizeContract()
        Dim lastModeToken() As Object
        Dim ud_unt As Single = MinTick(dTselectedInd)
        Dim tempInt2, tKvalInd As Integer       '' false 0 (多單), true 1(空單)
        Dim ptmp As Single

        ' The bound is read once when the loop starts, so only entries present then are visited.
        For tKvalInd = 0 To UBound(Me.tStatus.tArray)
            lastModeToken = tStatus.tArray(tKvalInd)
            tempInt2 = lastModeToken(5) - lastModeToken(6)

            If tempInt2 > 0 Then
                If lastModeToken(1) = 0 Then        ' long
                    ptmp = dayClose + ud_unt
                    If ptmp > dayHigh Then
                        ptmp = dayHigh
                    End If
                    ' Calls doTranClick directly with the open count, skipping the sound and
                    ' checkTP; contract and capital limits still apply, and outside practice it
                    ' returns -1 without acting.
                    doTranClick(False, 0, Nothing, Nothing, ptmp, tempInt2)
                Else      ' short
                    ' Any direction other than 0 is treated as short.
                    ptmp = dayClose - ud_unt
                    If ptmp < dayLow Then
                        ptmp = dayLow
                    End If
                    doTranClick(True, 0, Nothing, Nothing, ptmp, tempInt2)
                End If

            End If

        Next
    End Sub

    ''' <summary>
    ''' Returns True only after the settlement-day message and finalizeContract have run.
    ''' </summary>
    Public Function checkOneDayEndPM0() As Boolean
        If isDateClosingDay(TXdataDate, True) Then
            showMsgBox("本日 (" & TXdataDate & ") 為結算日，將自動平倉並計算損益。", MsgBoxStyle.OkOnly, Nothing)
            finalizeContract()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Like checkOneDayEndPM0, but outside today mode it also returns True, without closing
    ''' anything, when the selected product's latest data day equals TXdataDate, and it reports any
    ''' open position.
    ''' </summary>
    Public Function checkOneDayEndPM1() As Boolean
        If isDateClosingDay(TXdataDate, True) Then
            showMsgBox("本日 (" & TXdataDate & ") 為結算日，波段單將自動平倉並計算損益。", MsgBoxStyle.OkOnly, Nothing)
            finalizeContract()
            Return True
        End If

        If typeMode <> trendType.today AndAlso DayInfo(dTselectedInd)(0)(0) = TXdataDate Then
            Dim pcpr As Single
            Dim pcmc As Single
            ' pcpr comes back signed, positive for long and negative for short, with pcmc as the
            ' average price shown.
            getUnclosedContractInfo(pcpr, pcmc)

            Dim longShortInfo As String = "已至最近一日 (" & TXdataDate & ") 資料"

            If pcpr <> 0 Then
                longShortInfo &= ", 尚有 " & Math.Abs(pcpr) & " 口 (均價: " & Format(pcmc, "0.0") & ") " & combo1items(dTselectedInd)
                If pcpr > 0 Then
                    longShortInfo &= "多單未平倉。"
                ElseIf pcpr < 0 Then
                    longShortInfo &= "空單未平倉。"
                End If

                ' Practice mode 0 only suggests saving; other modes explain saving and reloading
                ' the unfinished position until settlement.
                If practiceMode = 0 Then
                    longShortInfo &= vbNewLine & vbNewLine & "如需儲存練習過程，請按 '儲存結果'。"
                Else
                    longShortInfo &= vbNewLine & vbNewLine & "往後如需繼續此波段單，請先按 '儲存結果' 儲存目前狀態。"

                    longShortInfo &= vbNewLine & vbNewLine & "之後再選擇波段單以及本月模式，即可載入此未完成之波段練習直至結算日。(結算日當日收盤後會自動結算)"
                End If
            Else
                longShortInfo &= "。"
            End If

            showMsgBox(longShortInfo, MsgBoxStyle.OkOnly, Nothing)
            Return True
        End If

        Return False
    End Function


    Private Sub Button23_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button23.Click
        If checkLoadingBeforePerformClick() Then Exit Sub
        ' Reuses a live issueReporter instead of opening a second one.
        If mf IsNot Nothing AndAlso Not mf.IsDisposed Then
            mf.BringToFront()
        Else
            mf = New issueReporter(userData(0))
        End If
        mf.Show()
    End Sub

    Private Sub Button24_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button24.Click
        If Me.checkAuthBeforePerformClick Then Exit Sub
        ' Stops when checkFormExistNChangeState has handled an existing user_functions form.
        If user_functions IsNot Nothing AndAlso checkFormExistNChangeState(user_functions, False) Then Exit Sub

        If hasNewCmt Then
            hasNewCmt = False
        End If

        initTimer3()

        ' Int((Interval - 1000) / 2) is 1 for offsets 2 and 3, so subtracting 2 clears that marker
        ' and leaves any odd offset for Button22_Click; 1003 becomes 1001.
        If Int((ttimer3.Interval - 1000) / 2) = 1 Then
            ttimer3.Interval -= 2
            If ttimer3.Interval = 1000 Then

                ttimer3.Stop()

            End If
            Button24.BackColor = New Button().BackColor
            Button24.ForeColor = New Button().ForeColor
        End If

        Dim tw As Integer = Me.Width
        Dim th As Integer = Me.Height

        ' Size minus 50 is compared with the cap, so widths up to 840 pass unchanged and larger
        ' ones become 790; heights likewise pass up to 750 and otherwise become 700.
        If (tw - 50) > 790 Then tw = 790
        If (th - 50) > 700 Then th = 700

        UserFuncM.iniUserFuncForm(tw, th, userData(0))
        user_functions.Show()
    End Sub

End Class
