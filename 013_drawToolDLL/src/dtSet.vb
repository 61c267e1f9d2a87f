''' <summary>
''' Displays a yes/no choice as two radio buttons in TLP1, preset from the constructor argument.
''' </summary>
Public Class dtSet
    Public Sub New(ByVal ep_enable As Boolean)
        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        With Me.Controls.Item("TLP1")
            ' RBT1 is checked for true and RBT2 for false, so the pair always starts opposite.
            CType(.Controls.Item("RBT1"), RadioButton).Checked = ep_enable
            CType(.Controls.Item("RBT2"), RadioButton).Checked = Not ep_enable
        End With

    End Sub

End Class
