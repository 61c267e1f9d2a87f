''' <summary>
''' Checks TranStatus's gain analysis and pending-order deletion on an object built by newStatus
''' with three products. The gain test fills the shared tGA counters and reads the results back from
''' three grids on tab page 3. The shared struct has to be reset with ini_GA_Struct before it is
''' filled. The deletion test seeds tArray and checks which rows deleteOneEntry leaves, in their
''' order.
''' </summary>
Public Class Lib001Tests
    Private Shared Function newStatus() As tranRelatedDLL.TranStatus
        Return New tranRelatedDLL.TranStatus(700, 500, New String() {"台指", "電子", "金融"}, New Integer() {50, 50, 50}, New Double() {2000, 2000, 2000}, 0)
    End Function

    <Fact>
    Public Sub GainAnalysisShowsReturnWinRateAndAverages()
        Using ts As tranRelatedDLL.TranStatus = newStatus()
            ts.SelectedIndex = 3
            tranRelatedDLL.TranStatus.ini_GA_Struct()
            tranRelatedDLL.TranStatus.tGA.winCnt = 7 : tranRelatedDLL.TranStatus.tGA.lossCnt = 13
            tranRelatedDLL.TranStatus.tGA.totGain = 10500 : tranRelatedDLL.TranStatus.tGA.totLoss = -7800
            tranRelatedDLL.TranStatus.GA_STRUCT.evenHis = Enumerable.Range(0, 20).Select(Function(i) CSng(i * 10 - 50)).ToArray()
            ' The three values are read as C 100000, G 3000 and U -500, so (3000 - 500) / 100000
            ' gives 2.5%. Likewise 7 wins of 20 gives 35.0%, 10500 / 7 = 1500, -7800 / 13 = -600
            ' and 1500 / 600 = 2.50.
            ts.doGainAnalysis(New Single() {100000, 3000, -500})
            Dim tp3 As TabPage = ts.TabPages(3)
            Dim dgv0 As DataGridView = tp3.Controls("dgv0"), dgv1 As DataGridView = tp3.Controls("dgv1"), dgv2 As DataGridView = tp3.Controls("dgv2")
            Assert.Equal("2.5%", dgv0.Item(1, 3).Value)     ' (G+U)/C
            Assert.Equal(20, dgv1.Item(0, 1).Value)          ' T is the length of evenHis
            Assert.Equal("35.0%", dgv1.Item(3, 1).Value)     ' D/T
            Assert.Equal("1500", dgv2.Item(3, 1).Value)      ' A/D
            Assert.Equal("-600", dgv2.Item(0, 3).Value)      ' B/P
            Assert.Equal("2.50", dgv2.Item(3, 3).Value)      ' AG/AL
        End Using
    End Sub

    <Fact>
    Public Sub DeleteOneEntryRemovesMatchingPendingOrdersThatFit()
        Using ts As tranRelatedDLL.TranStatus = newStatus()
            ts.tArray = New Object()() {
                New Object() {0, 0, "090000", 9000, 2, 0},
                New Object() {0, 0, "090100", 9000, 2, 0},
                New Object() {0, 0, "090200", 9000, 1, 0},
                New Object() {0, 0, "090300", 9010, 1, 0},
                New Object() {0, 0, "090400", 9000, 1, 1}}
            ts.deleteOneEntry(0, 0, 9000, 3)
            ' 2 + 1 contracts go; the second 2 would overshoot, the other price and the filled order stay.
            Assert.Equal(New String() {"090100", "090300", "090400"}, ts.tArray.Select(Function(x) CStr(x(2))).ToArray())
        End Using
    End Sub
End Class
