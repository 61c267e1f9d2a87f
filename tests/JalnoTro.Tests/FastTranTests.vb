''' <summary>
''' Builds fastTran price ladders on their own and checks the price column around the centre row,
''' priceRowInd + 2, after filling, after a move while off centre, and after re-centring.
''' </summary>
Public Class FastTranTests
    <Fact>
    Public Sub PriceLadderCentresCurrentPriceAndStepsByTick()
        Using f As New fastTranDLL.fastTran(9000, 9010, "0", 1, 0)
            f.fillPrice(9010, 0)
            Dim mid As Integer = f.priceRowInd + 2
            Assert.Equal("9010", f.dgv.Item(f.priceColInd, mid).Value)
            Assert.Equal("9011", f.dgv.Item(f.priceColInd, mid - 1).Value)
            ' At tick 1 the row above the centre reads 9011 and the row two below reads 9008.
            Assert.Equal("9008", f.dgv.Item(f.priceColInd, mid + 2).Value)
        End Using
        ' Off centre, a 0.1 move at tick 0.05 moves the price two rows; 置中 then rewrites every row.
        Using f As New fastTranDLL.fastTran(100, 100, "0.00", 0.05F, 4)
            f.centric = False
            Dim mid As Integer = f.priceRowInd + 2
            f.updateAllInfo(100.1F, 0, False)
            ' A rise of 0.1 at tick 0.05 is two ticks, so with centric off the new price 100.10
            ' sits two rows above the centre.
            Assert.Equal("100.10", f.dgv.Item(f.priceColInd, mid - 2).Value)
            f.makecentric()
            Assert.Equal({"100.15", "100.10", "100.05"}, {f.dgv.Item(f.priceColInd, mid - 1).Value, f.dgv.Item(f.priceColInd, mid).Value, f.dgv.Item(f.priceColInd, mid + 1).Value})
        End Using
    End Sub
End Class
