' Drives a settings dialog: the constructor builds the controls, keeps the window on top and sets
' the menu font, and Load then tunes the shared tooltip. Handlers show the input that matches the
' ComboBoxTM choice, select a key-setting box's whole text on click and show a hint on hover.
' Cancel hands DialogResult.Cancel back to the caller. A help label pops up the rules for margin,
' position and automatic stop limits, and kcShowCnt counts how many chart option groups are
' enabled.
Partial Public Class paraSet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets the Handles clauses in this class bind to these controls, and Public lets
    ''' code outside the form read their settings.
    ''' </summary>
    Public WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Public WithEvents sdNotifySnd As System.Windows.Forms.ToolStripTextBox
    Public WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Public WithEvents RadioButtonUKC_sm1 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButtonUKC_sm2 As System.Windows.Forms.RadioButton
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents ButtonSU As System.Windows.Forms.Button
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents ComboBoxUKC_defCT As System.Windows.Forms.ComboBox
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents ComboBoxUKC_defDT As System.Windows.Forms.ComboBox
    Public WithEvents CheckBoxUKC_showcross As System.Windows.Forms.CheckBox
    Public WithEvents CheckBoxUKC_showvol As System.Windows.Forms.CheckBox
    Public WithEvents ButtonUKC_bc As System.Windows.Forms.Button
    Public WithEvents ButtonUKC_font As System.Windows.Forms.Button
    Public WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Public WithEvents RadioButtonDKC_sm1 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButtonDKC_sm2 As System.Windows.Forms.RadioButton
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents ButtonSD As System.Windows.Forms.Button
    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents ComboBoxDKC_defCT As System.Windows.Forms.ComboBox
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents ComboBoxDKC_defDT As System.Windows.Forms.ComboBox
    Public WithEvents CheckBoxDKC_showcross As System.Windows.Forms.CheckBox
    Public WithEvents CheckBoxDKC_showvol As System.Windows.Forms.CheckBox
    Public WithEvents ButtonDKC_bc As System.Windows.Forms.Button
    Public WithEvents ButtonDKC_font As System.Windows.Forms.Button
    Public WithEvents CheckBoxDKC_display As System.Windows.Forms.CheckBox
    Public WithEvents CheckBoxUKC_display As System.Windows.Forms.CheckBox
    Public WithEvents Label39 As System.Windows.Forms.Label
    Public WithEvents TextBox13 As System.Windows.Forms.TextBox
    Public WithEvents TextBox14 As System.Windows.Forms.TextBox
    Public WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Public WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Public WithEvents Button_9linecolor As System.Windows.Forms.Button
    Public WithEvents RadioButton_9line_pat2 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton_9line_pat1 As System.Windows.Forms.RadioButton
    Public WithEvents Label40 As System.Windows.Forms.Label
    Public WithEvents ComboBoxLO As System.Windows.Forms.ComboBox
    Public WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Public WithEvents Label41 As System.Windows.Forms.Label
    Public WithEvents RBT_NotShowGrid As System.Windows.Forms.RadioButton
    Public WithEvents RBT_ShowGrid As System.Windows.Forms.RadioButton
    Public WithEvents unUsedRatio As System.Windows.Forms.TextBox
    Public WithEvents Label42 As System.Windows.Forms.Label

    Sub New()
        InitializeComponent()
        Me.TopMost = True
        Me.MenuStrip1.Font = New Font("微軟正黑體", 9)
    End Sub
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxTM.SelectedIndexChanged
        ' Index 0 shows only the date picker and index 1 only TextBox1. Any other index hides
        ' both, including -1 when nothing is selected.
        If ComboBoxTM.SelectedIndex = 0 Then
            DateTimePicker1.Visible = True
            TextBox1.Visible = False
        ElseIf ComboBoxTM.SelectedIndex = 1 Then
            DateTimePicker1.Visible = False
            TextBox1.Visible = True
        Else
            DateTimePicker1.Visible = False
            TextBox1.Visible = False
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' A ShowDialog caller reads this value to see that the dialog was cancelled.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button13_MouseHover(sender As System.Object, e As System.EventArgs) Handles TextBox6.MouseHover, TextBox5.MouseHover, TextBox8.MouseHover, TextBox7.MouseHover, TextBox14.MouseHover
        ' One handler serves five text boxes. The sender is the box under the mouse, so each box
        ' gets the same hint: click it, then press any key to change the default key.
        Me.ToolTip1.SetToolTip(sender, "按此處，再按鍵盤上任一鍵變更預設鍵。")
    End Sub

    Private Sub TextBox6_Click(sender As System.Object, e As System.EventArgs) Handles TextBox8.Click, TextBox7.Click, TextBox6.Click, TextBox5.Click, TextBox14.Click
        ' Selecting the whole text lets the next keystroke replace the old key text instead of
        ' adding to it. The cast assumes that only TextBox controls are wired to this handler.
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub paraSet_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.ToolTip1.Active = True
        Me.ToolTip1.IsBalloon = False
        ' The hint appears after 500 ms and stays for 10 s. These values are set on Load, so they
        ' apply before the first hover.
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.AutoPopDelay = 10000
    End Sub

    Private Sub Label26_Click(sender As System.Object, e As System.EventArgs) Handles Label26.Click
        Dim sb As New System.Text.StringBuilder(128)
        ' The help says that the margin and position limits apply to each practice session and
        ' that trading is blocked once either limit is reached. It also says that every open lot
        ' is closed at market when the automatic stop-loss or take-profit points are hit.
        sb.Append("※保證金上限：" + vbCrLf +
                  "　以一次練習 (當沖或波段) 為準，當次練習的 (所需保證金+已實現損益+浮動損益) 必須小於等於此條件。" + vbCrLf + vbCrLf +
                  "※部位上限：" + vbCrLf +
                  "　以一次練習 (當沖或波段) 為準，當次練習的未平倉部位必須小於等於此條件。" + vbCrLf + vbCrLf +
                  "　以上兩者都設定時，任一條件達上限則無法交易。" + vbCrLf + vbCrLf +
                  "※自動停損∕停利點數: " + vbCrLf +
                  "　檢查每一口未平倉單，當價位滿足停損∕停利條件時，市價平倉。")

        MsgBox(sb.ToString, , "Help")
    End Sub

#Region "function"

    ''' <summary>
    ''' The implicit return variable starts at 0 and gains 1 for each of five enabled group boxes,
    ''' so the result runs from 0 to 5. For example, with only GroupBox4 and GroupBox16 enabled it
    ''' returns 2. Enabled is tested, not Visible.
    ''' </summary>
    Private Function kcShowCnt() As Integer
        '為畫K線的視窗，算顯示中的群組數
        If Me.GroupBox4.Enabled = True Then kcShowCnt = kcShowCnt + 1
        If Me.GroupBox5.Enabled = True Then kcShowCnt = kcShowCnt + 1
        If Me.GroupBox10.Enabled = True Then kcShowCnt = kcShowCnt + 1
        If Me.GroupBox16.Enabled = True Then kcShowCnt = kcShowCnt + 1
        If Me.GroupBox17.Enabled = True Then kcShowCnt = kcShowCnt + 1

    End Function
#End Region
End Class
