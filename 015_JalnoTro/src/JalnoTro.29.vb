' Lets the user set the dt_EP_enable flag through a modal dtSet dialog, and opens a borderless 100
' by 100 form on a right click of Button_DT_HLine. The dialog starts from the flag's current
' value, and its RBT1 radio button writes the flag back.
Imports System.Net.Sockets
Imports System.Math
Imports misDLL.misDLLClass
Imports garriNo.introDLL.kline
Imports garriNo.introDLL
Imports garriNo.introDLL.introDLLClass
Imports garriNo.introDLL.pubClass

Imports garriNo.globalVars
Imports garriNo.drawToolDLL
Imports garriNo.drawToolDLL.drawing
Imports garriNo.miscfuncsDLL
Imports garriNo.sDIndicDLL.indicCalClass
Imports garriNo.tranRelatedDLL.investmentAccount
Imports garriNo.tranRelatedDLL.fastTranClass
Imports garriNo.tranRelatedDLL
Imports garriNo.dataAnalysisDLL
Imports garriNo.uiComp


Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    Enum tranMode
        pureTouch
        shiftTouch
    End Enum

    Private Sub RBT1_CheckedChanged(sender As Object, e As EventArgs)
        ' The flag follows the radio button each time it changes, so the new value applies as soon
        ' as RBT1 is toggled, not when the dialog closes.
        dt_EP_enable = CType(sender, RadioButton).Checked
    End Sub

    Private Sub DT_Setup_Click(sender As Object, e As EventArgs) Handles Button_DT_Setup.Click
        Dim dts As New dtSet(dt_EP_enable)
        Try
            With dts
                ' If TLP1 or RBT1 is not found, this line throws and the empty Catch swallows it,
                ' so the dialog never shows.
                AddHandler CType(.Controls("TLP1").Controls("RBT1"), RadioButton).CheckedChanged, New _
                            EventHandler(AddressOf RBT1_CheckedChanged)
                .StartPosition = FormStartPosition.CenterScreen
                .ShowDialog()
            End With
        Catch ex As Exception
        End Try
        ' Placed after the Try so the dialog is disposed even when showing it failed.
        dts.Dispose()
    End Sub


    Private Sub Button_DT_HLine_MouseClick(sender As Object, e As MouseEventArgs) Handles Button_DT_HLine.MouseClick
        ' Only a right click opens the form, and any other button does nothing.
        If e.Button = MouseButtons.Right Then
            Dim form As New Form
            form.MdiParent = Me
            form.AutoScaleMode = AutoScaleMode.None
            form.FormBorderStyle = FormBorderStyle.None
            form.BringToFront()
            form.Size = New Size(100, 100)
            form.ShowDialog()
        End If
    End Sub


End Class
