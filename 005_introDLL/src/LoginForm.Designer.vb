<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.UsernameLabel = New System.Windows.Forms.Label()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.UsernameTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PlusButton = New System.Windows.Forms.Button()
        Me.MinusButton = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox4 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox6 = New System.Windows.Forms.RichTextBox()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UsernameLabel
        '
        Me.UsernameLabel.Location = New System.Drawing.Point(12, 40)
        Me.UsernameLabel.Size = New System.Drawing.Size(180, 20)
        Me.UsernameLabel.Text = "帳號"
        '
        'UsernameTextBox
        '
        Me.UsernameTextBox.Location = New System.Drawing.Point(12, 62)
        Me.UsernameTextBox.Size = New System.Drawing.Size(180, 22)
        Me.UsernameTextBox.TabIndex = 0
        '
        'PasswordLabel
        '
        Me.PasswordLabel.Location = New System.Drawing.Point(12, 94)
        Me.PasswordLabel.Size = New System.Drawing.Size(180, 20)
        Me.PasswordLabel.Text = "密碼"
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Location = New System.Drawing.Point(12, 116)
        Me.PasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTextBox.Size = New System.Drawing.Size(180, 22)
        Me.PasswordTextBox.TabIndex = 1
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(12, 150)
        Me.CheckBox1.Size = New System.Drawing.Size(180, 22)
        Me.CheckBox1.Text = "記住帳號"
        Me.CheckBox1.TabIndex = 2
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(12, 174)
        Me.CheckBox2.Size = New System.Drawing.Size(180, 22)
        Me.CheckBox2.Text = "記住密碼"
        Me.CheckBox2.TabIndex = 3
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(12, 198)
        Me.CheckBox3.Size = New System.Drawing.Size(180, 22)
        Me.CheckBox3.Text = "自動重新連線"
        Me.CheckBox3.TabIndex = 4
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(12, 236)
        Me.OK.Size = New System.Drawing.Size(180, 30)
        Me.OK.Text = "登入"
        Me.OK.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 274)
        Me.Button1.Size = New System.Drawing.Size(180, 30)
        Me.Button1.Text = "申請試用"
        Me.Button1.TabIndex = 6
        '
        'PlusButton
        '
        Me.PlusButton.Location = New System.Drawing.Point(568, 4)
        Me.PlusButton.Name = "＋"
        Me.PlusButton.Size = New System.Drawing.Size(28, 24)
        Me.PlusButton.Text = "＋"
        '
        'MinusButton
        '
        Me.MinusButton.Location = New System.Drawing.Point(600, 4)
        Me.MinusButton.Name = "—"
        Me.MinusButton.Size = New System.Drawing.Size(28, 24)
        Me.MinusButton.Text = "—"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(204, 30)
        Me.TabControl1.Size = New System.Drawing.Size(424, 370)
        Me.TabControl1.TabIndex = 7
        '
        'TabPage1 .. TabPage5: tabs 0-3 hold the server's news getNews0-3 in RichTextBox1-4, tab 4 the purchase links in RichTextBox6
        '
        Me.TabPage1.Controls.Add(Me.RichTextBox1)
        Me.TabPage1.Text = "最新消息"
        Me.TabPage2.Controls.Add(Me.RichTextBox2)
        Me.TabPage2.Text = "FAQ"
        Me.TabPage3.Controls.Add(Me.RichTextBox3)
        Me.TabPage3.Text = "操作說明"
        Me.TabPage4.Controls.Add(Me.RichTextBox4)
        Me.TabPage4.Text = "軟體更新"
        Me.TabPage5.Controls.Add(Me.RichTextBox6)
        Me.TabPage5.Text = "購買須知"
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox3.Name = "RichTextBox3"
        Me.RichTextBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox4.Name = "RichTextBox4"
        Me.RichTextBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox6.Name = "RichTextBox6"
        '
        'LoginForm
        '
        Me.AcceptButton = Me.OK
        Me.ClientSize = New System.Drawing.Size(640, 412)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MinusButton)
        Me.Controls.Add(Me.PlusButton)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.UsernameTextBox)
        Me.Controls.Add(Me.UsernameLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "登入"
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UsernameLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Public WithEvents UsernameTextBox As System.Windows.Forms.TextBox
    Public WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Public WithEvents OK As System.Windows.Forms.Button
    Public WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PlusButton As System.Windows.Forms.Button
    Friend WithEvents MinusButton As System.Windows.Forms.Button
    Public WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Public WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Public WithEvents RichTextBox3 As System.Windows.Forms.RichTextBox
    Public WithEvents RichTextBox4 As System.Windows.Forms.RichTextBox
    Public WithEvents RichTextBox6 As System.Windows.Forms.RichTextBox

End Class
