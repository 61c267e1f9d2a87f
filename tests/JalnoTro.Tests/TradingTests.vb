Imports System.Reflection
Imports tranRelatedDLL
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs

' Trading during a replay, driven through the main form's own handlers.
Public Class TradingTests
    ''' <summary>
    ''' These flags let reflection reach the form's private handlers, fields and controls.
    ''' </summary>
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Function ctl(f As Form, name As String) As Control
        Return CType(f.GetType().GetProperty(name, NP).GetValue(f), Control)
    End Function
    ''' <summary>
    ''' Looks for a property first and falls back to a field; if neither exists, GetField returns
    ''' Nothing and the call throws.
    ''' </summary>
    Private Shared Function member(f As Object, name As String) As Object
        Dim p = f.GetType().GetProperty(name, NP)
        If p IsNot Nothing Then Return p.GetValue(f)
        Return f.GetType().GetField(name, NP).GetValue(f)
    End Function
    ''' <summary>
    ''' Invokes a private method by name with the given arguments.
    ''' </summary>
    Private Shared Function run(f As Object, name As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, NP).Invoke(f, args)
    End Function
    Private Shared Function status(f As Form) As TranStatus
        Return CType(member(f, "tStatus"), TranStatus)
    End Function

    ' A replaying main form at 09:30:00 on 台指期 with no trades yet.
    Private Shared Function newForm(close As String) As JalnoTro.JalnoTro
        isMeCreated = False
        Dim f As New JalnoTro.JalnoTro()
        mainForm = f
        f.doLayout(1)
        f.inittStatus()
        f.ResetGlobal()
        ' The limits are zeroed here; AnOrderPastThePositionLimitIsRefused sets contractUB to 1
        ' and zeroes it again.
        dTselectedInd = 0 : capitalUB = 0 : contractUB = 0 : tranNotify = 0
        f.isPracticing = True
        ctl(f, "timeLabel").Text = "09:30:00"
        ctl(f, "dayvolumeLabel").Text = "0"
        ' Each test chooses the close used for market fills; 17999 makes the market buy fill at
        ' 18000.
        ctl(f, "daycloseLabel").Text = close
        Return f
    End Function

    <Fact>
    Public Sub ASellClosingALongPaysFeeAndTaxAndRealisesTheGain()
        Using f = newForm("17999")
            f.doBuyClick(0)                                  ' 市價: fills a tick above, 18000
            ctl(f, "daycloseLabel").Text = "18051"
            f.doSellClick(0)                                 ' fills a tick below, 18050
            ' 50 points × 200 = 10000; each fill pays 80 and Round(price / 250) = 72.
            Assert.Equal(10000, TranStatus.tGA.totGain)
            Assert.Equal(160, TranStatus.tGA.totFee)
            Assert.Equal(144, TranStatus.tGA.totTax)
            ' totLoss is −(160 fee + 144 tax) = −304, and the one history entry is 10000 − 304 =
            ' 9696.
            Assert.Equal(-304, TranStatus.tGA.totLoss)
            Assert.Equal({9696.0F}, TranStatus.GA_STRUCT.evenHis)
            Assert.Equal(1, status(f).tArray(0)(6))          ' the long is closed
            Assert.Equal("+9696", ctl(f, "gain1Label").Text)
            Assert.Equal("0 (均價: 0.0)", ctl(f, "unclosedtransLabel").Text)
            Assert.Contains("18050@093000", ctl(f, "RichTextBox1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub KeyDBuysOnlyWhilePractisingAndKeyGFlattens()
        Using f = newForm("18000")
            ' Calls chart 0's key handler directly, as a key press on the chart would.
            Dim press = Sub(k As Keys) tkchart(0).panel_keydown(Nothing, New KeyEventArgs(k))
            f.isPracticing = False                           ' paused: the Buy button is refused too
            press(Keys.D)
            Assert.Empty(status(f).tArray)
            f.isPracticing = True
            press(Keys.D)
            Assert.Equal(1, TranStatus.tGA.contractCnt)
            press(Keys.G)
            Assert.Equal(0, TranStatus.tGA.contractCnt)
            ' After G there are two entries: the buy and the sell that closes it.
            Assert.Equal(2, status(f).tArray.Length)
            press(Keys.G)                                    ' flat: nothing to close
            Assert.Equal(2, status(f).tArray.Length)
        End Using
    End Sub

    <Fact>
    Public Sub ALimitBuyWaitsInTheOrderListUntilTheCloseReachesIt()
        Using f = newForm("18000")
            ' Button26_Click creates the contractStatus window, which the test closes at the end.
            run(f, "Button26_Click", f, EventArgs.Empty)
            ctl(f, "TextBox2").Text = "17990"
            Assert.False(CType(ctl(f, "CheckBox2"), CheckBox).Checked)   ' typing a price unchecks 市價
            f.doBuyClick(0)
            Dim ts = status(f)
            Assert.Equal(1, ts.dgv(0).Rows.Count)                        ' 未成交委託
            ' Field 5 of the entry stays 0 while the order waits and becomes 1 once it is filled.
            Assert.Equal(0, ts.tArray(0)(5))
            ctl(f, "daycloseLabel").Text = "17990"
            f.GetType().GetField("updatecnt", NP).SetValue(f, 5)
            run(f, "chkBSOrder")
            ' Still one entry after the fill, so the pending order is updated in place rather than
            ' joined by a new entry.
            Assert.Single(ts.tArray)
            Assert.Equal({17990.0F, 1, 1}, {CSng(ts.tArray(0)(3)), ts.tArray(0)(5), TranStatus.tGA.contractCnt})
            CType(member(f, "contractStatus"), Form).Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnOrderPastThePositionLimitIsRefused()
        Using f = newForm("18000")
            contractUB = 1
            f.doBuyClick(0)
            ' The second buy would make 2 contracts against the limit of 1; msgs catches the
            ' message box raised by the refusal.
            Dim said = msgs(Sub() f.doBuyClick(0))
            ' The limit is zeroed before the asserts, so a failing assert cannot leave it set for
            ' later tests.
            contractUB = 0
            Assert.Contains("已達設定之部位上限：1 口", said)
            Assert.Equal(1, TranStatus.tGA.contractCnt)
            Assert.Single(status(f).tArray)
        End Using
    End Sub

    <Fact>
    Public Sub ATouchBuySentFromTheOrderBookFillsWhenThePriceTouchesIt()
        Using f = newForm("18000")
            run(f, "Button26_Click", f, EventArgs.Empty)
            Dim tlp2 = status(f).tpages(0).Controls("tlp2")
            CType(tlp2.Controls("cbox"), ComboBox).SelectedIndex = 1     ' 觸價單
            tlp2.Controls("ptbox").Text = "18010"
            CType(tlp2.Controls("btns"), Button).PerformClick()          ' 送出 (買, 1 口)
            ' buyHash(0) maps each touch price to its contract count; one contract waits at 18010.
            Assert.Equal(1, fastTranDLL.fastTran.buyHash(0)(18010.0F))
            Assert.Equal(2, status(f).tArray(0)(1))                      ' 觸買 waits
            ' The price moves from 18000 to 18010, reaching the touch price.
            f.lastdayClose = 18000 : f.dayClose = 18010
            f.GetType().GetField("updatecnt", NP).SetValue(f, 5)
            run(f, "updateFastForm", True)
            Assert.Equal(0, fastTranDLL.fastTran.buyHash(0).Count)
            Assert.Single(status(f).tArray)
            ' The fill leaves one entry: type 2 (waiting touch buy) becomes 0, at 18010, with
            ' field 5 at 1.
            Assert.Equal({0.0F, 18010.0F, 1.0F}, {CSng(status(f).tArray(0)(1)), CSng(status(f).tArray(0)(3)), CSng(status(f).tArray(0)(5))})
            ltForm.Dispose()
            CType(member(f, "contractStatus"), Form).Close()
        End Using
    End Sub

    <Fact>
    Public Sub ATrailingStopFollowsTheRiseThenSellsOnTheDrop()
        Using f = newForm("18000")
            run(f, "Button_FastTran_Click", f, EventArgs.Empty)
            ltForm.touchMode = 1 : ltForm.tstbValue = 5 : ltForm.tstbValue2 = 1     ' 移動停損 5 點 1 口
            ' The stop starts at 17995 in both sellHash(1) and the status entry added as type 3.
            fastTranDLL.fastTran.sellHash(1).Add(17995.0F, 1)
            run(f, "fTaddTranIntoStatus", 3, 17995.0F, 1)
            f.GetType().GetField("updatecnt", NP).SetValue(f, 5)
            f.dayClose = 18010
            run(f, "updateFastForm", True)                              ' 18010 - 5: the stop moves up
            ' The 17995 key is replaced rather than joined, so 18005 is the only key left.
            Assert.Equal({18005.0F}, fastTranDLL.fastTran.sellHash(1).Keys.Cast(Of Single)())
            Assert.Equal(18005.0F, CSng(status(f).tArray(0)(3)))
            f.dayClose = 18004
            run(f, "updateFastForm", True)                              ' below the stop: sold there
            Assert.Equal(0, fastTranDLL.fastTran.sellHash(1).Count)
            ' 18004 is under the stop, and the sale is booked at the stop price 18005 rather than
            ' at 18004.
            Assert.Equal({1.0F, 18005.0F, 1.0F}, {CSng(status(f).tArray(0)(1)), CSng(status(f).tArray(0)(3)), CSng(status(f).tArray(0)(5))})
            ltForm.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub TheGainTabTakesCapitalAndGainsFromTheMainForm()
        Using f = newForm("18000")
            capitalUB = 50
            ctl(f, "gain1Label").Text = "+9400"
            ctl(f, "gain2Label").Text = "-200"
            run(f, "Button26_Click", f, EventArgs.Empty)
            status(f).SelectedIndex = 3                                  ' 報酬分析
            ' capitalUB goes back to 0 once the tab has read it.
            capitalUB = 0
            Dim dgv0 As DataGridView = status(f).TabPages(3).Controls("dgv0")
            ' capitalUB 50 shows as 500000, and the two gain labels are parsed to numbers.
            Assert.Equal({500000.0F, 9400.0F, -200.0F}, {CSng(dgv0.Item(0, 1).Value), CSng(dgv0.Item(1, 1).Value), CSng(dgv0.Item(2, 1).Value)})
            ' (9400 − 200) / 500000 = 1.84%, shown as "1.8%".
            Assert.Equal("1.8%", dgv0.Item(1, 3).Value)
            CType(member(f, "contractStatus"), Form).Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheTradeDetailShowsTheLowerPriceAsBidAndIsRefusedAbove60x()
        Using f = newForm("99")
            f.is60UpMode = True
            ' While is60UpMode is set, the handler raises the refusal instead of opening the
            ' detail.
            Assert.Contains("速度大於 60 倍", msgs(Sub() run(f, "Button25_Click", f, EventArgs.Empty)))
            f.is60UpMode = False
            ' Rows are time (HHMMSS), price and volume: 090000 at 100, 090001 at 101, 090002 at
            ' 99.
            f.dFVArray = {New Object() {90000, 100, 2}, New Object() {90001, 101, 4}, New Object() {90002, 99, 2}}
            f.tcbCnt = 1
            run(f, "Button25_Click", f, EventArgs.Empty)
            ' The count goes from 1 to 3 with dFVArealInd at 2, so updatetranDetail adds rows 1
            ' and 2 after the first.
            f.tcbCnt = 3 : f.GetType().GetField("dFVArealInd", NP).SetValue(f, 2)
            ctl(f, "timeLabel").Text = "09:00:02"
            f.updatetranDetail()
            Dim dgv As DataGridView = tranDetail_M.tranDetail.Controls("dgv")
            ' time, 買價 (lower of previous and current), 賣價 (higher), 成交價, 量 (halved for 台指期)
            Assert.Equal({"09:00:01", "100", "101", "101", "2"}, Enumerable.Range(0, 5).Select(Function(c) CStr(dgv.Item(c, 1).Value)))
            ' Row 2: previous 101 and current 99 give bid 99 and ask 101; its volume of 2 is
            ' halved to 1.
            Assert.Equal({"09:00:02", "99", "101", "99", "1"}, Enumerable.Range(0, 5).Select(Function(c) CStr(dgv.Item(c, 2).Value)))
            tranDetail_M.tranDetail.Dispose()
        End Using
    End Sub
End Class
