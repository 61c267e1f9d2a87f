Public Class selfDefinedKC

    Sub New()

        ' 此呼叫為設計工具所必須的。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        doChangeBC(顏色ToolStripMenuItem)
        MenuStrip1.Font = New System.Drawing.Font("微軟正黑體", 9)
        MenuStrip2.Font = New System.Drawing.Font("微軟正黑體", 9)
    End Sub

    ''' <summary>
    ''' Late-bound, so it works on any item with BackColor and ForeColor. Text turns white only when
    ''' the background has brightness under 0.4. Otherwise it turns
    ''' black.
    ''' </summary>
    Private Sub doChangeBC(ByRef sender)
        Dim luminosity As Single = 0.4
        If sender.BackColor.GetBrightness < luminosity Then
            sender.ForeColor = Color.White
        Else
            sender.ForeColor = Color.Black
        End If
    End Sub

    Private Sub 顏色ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 顏色ToolStripMenuItem.Click
        Dim nColor As New ColorDialog
        nColor.Reset()
        nColor.Color = sender.BackColor
        If nColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.BackColor = nColor.Color
            doChangeBC(sender)
        End If
    End Sub

    Private Sub ToolStripTextBoxScale_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBoxScale.KeyUp
        Dim obj As ToolStripTextBox = sender
        ' IsNumeric runs first so that OrElse stops before CDbl can throw on text that isn't a
        ' number. Out-of-range input is reset to 0.5 on every key release; an empty box or a lone
        ' decimal point is left alone while the user is still typing.
        If obj.Text = "" OrElse obj.Text = "." Then Exit Sub
        If Not IsNumeric(obj.Text) OrElse CDbl(obj.Text) > 1 OrElse CDbl(obj.Text) < 0 Then
            MsgBox("輸入的數值必須為 0 < n <= 1")
            obj.Text = 0.5
        End If
    End Sub

    ''' <summary>
    ''' Special colouring forces volume display on and turns overlay off.
    ''' </summary>
    Private Sub Tsmi_Vspecial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tsmi_Vspecial.Click
        Tsmi_showvol.Checked = True
        Tsmi_VoverlapK.Checked = False
    End Sub

    ''' <summary>
    ''' The picked colour is kept in this item's BackColor.
    ''' </summary>
    Private Sub TSMI_HLineOnTickColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMI_HLineOnTickColor.Click
        Dim nColor As New ColorDialog
        nColor.Reset()
        nColor.Color = sender.BackColor
        If nColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            sender.BackColor = nColor.Color
        End If
    End Sub

    ''' <summary>
    ''' Clicking a level unchecks the other levels. CheckOnClick has already toggled the clicked
    ''' item, so clicking the checked level again leaves no level checked.
    ''' </summary>
    Private Sub HorizonPriceSeg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HorizonPriceSegAuto.Click, HorizonPriceSegSet.Click, HorizonPriceSegL0.Click, HorizonPriceSegL1.Click, HorizonPriceSegL2.Click, HorizonPriceSegL3.Click
        Dim item As ToolStripMenuItem = sender
        ' Matches on the Name strings, so renaming an item in the designer stops its case from
        ' running.
        Select Case item.Name
            Case "HorizonPriceSegAuto"
                HorizonPriceSegSet.Checked = False
            Case "HorizonPriceSegSet"
                HorizonPriceSegAuto.Checked = False
                If IsNumeric(TSTB_PSS.Text) Then
                End If
            Case "HorizonPriceSegL0"
                HorizonPriceSegL1.Checked = False
                HorizonPriceSegL2.Checked = False
                HorizonPriceSegL3.Checked = False
            Case "HorizonPriceSegL1"
                HorizonPriceSegL0.Checked = False
                HorizonPriceSegL2.Checked = False
                HorizonPriceSegL3.Checked = False
            Case "HorizonPriceSegL2"
                HorizonPriceSegL0.Checked = False
                HorizonPriceSegL1.Checked = False
                HorizonPriceSegL3.Checked = False
            Case "HorizonPriceSegL3"
                HorizonPriceSegL0.Checked = False
                HorizonPriceSegL1.Checked = False
                HorizonPriceSegL2.Checked = False
        End Select
    End Sub

End Class
