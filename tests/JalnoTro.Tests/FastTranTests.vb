Public Class FastTranTests
    <Fact>
    Public Sub PriceLadderCentresCurrentPriceAndStepsByTick()
        Using f As New fastTranDLL.fastTran(9000, 9010, "0", 1, 0)
            f.fillPrice(9010, 0)
            Dim mid As Integer = f.priceRowInd + 2
            Assert.Equal("9010", f.dgv.Item(f.priceColInd, mid).Value)
            Assert.Equal("9011", f.dgv.Item(f.priceColInd, mid - 1).Value)
            Assert.Equal("9008", f.dgv.Item(f.priceColInd, mid + 2).Value)
        End Using
    End Sub
End Class
