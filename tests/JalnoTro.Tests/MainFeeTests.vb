Imports System.Reflection
Imports tranRelatedDLL

Public Class MainFeeTests
    ' The main form's designer controls are Friend, so the test reaches them by name.
    Private Shared Function ctl(f As Form, name As String) As Control
        Return CType(f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Control)
    End Function

    <Fact>
    Public Sub AFillPaysFeeAndBankersRoundedTaxPerContract()
        Dim oldTax As Double = miscDLL.miscFuncs.taxPerTran(0)
        Using f As New JalnoTro.JalnoTro()
            JalnoTro.globalVarsNFuncs.mainForm = f
            f.doLayout(1)
            f.inittStatus()
            f.ResetGlobal() : f.isPracticing = True     ' doTranClick refuses orders outside practice
            JalnoTro.globalVars.dTselectedInd = 0
            miscDLL.miscFuncs.taxPerTran(0) = 4000
            ctl(f, "daycloseLabel").Text = "17999"
            ctl(f, "timeLabel").Text = "09:30:00"
            TranStatus.ini_GA_Struct()
            ' A buy of 2 fills one tick above the close: 18000. The fee is 80 a contract and the
            ' tax Round(18000 / 4000) = Round(4.5) = 4 a contract (banker's rounding).
            Assert.Equal(18000.0F, f.doTranClick(True, 0, Nothing, Nothing, -1, 2))
            Assert.Equal(160, TranStatus.tGA.totFee)
            Assert.Equal(8, TranStatus.tGA.totTax)
            Assert.Equal(-168, TranStatus.tGA.totLoss)
        End Using
        miscDLL.miscFuncs.taxPerTran(0) = oldTax
    End Sub
End Class
