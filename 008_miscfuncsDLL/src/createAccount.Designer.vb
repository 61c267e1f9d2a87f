<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class createAccount
    ''' <summary>
    ''' The application dialog of a trial account. The code finds the boxes by Name among the form's
    ''' own controls, and the OK button (from the base's createOKCancelButton) runs CA_OK_Button_Click.
    ''' </summary>
    Public Sub New()
        MyBase.New(360, 340, "申請試用帳號")
        InitializeComponent()
        AddHandler createOKCancelButton(12, 32, False, Nothing).Click, AddressOf CA_OK_Button_Click
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.使用者名稱 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.密碼 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.電子信箱 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.性別 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.年齡 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.住址 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.電話 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "使用者名稱"
        '
        '使用者名稱
        '
        Me.使用者名稱.Location = New System.Drawing.Point(110, 20)
        Me.使用者名稱.Name = "使用者名稱"
        Me.使用者名稱.Size = New System.Drawing.Size(200, 22)
        Me.使用者名稱.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "密碼"
        '
        '密碼
        '
        Me.密碼.Location = New System.Drawing.Point(110, 54)
        Me.密碼.Name = "密碼"
        Me.密碼.Size = New System.Drawing.Size(200, 22)
        Me.密碼.TabIndex = 1
        ' The password is made by CA_OK_Button_Click and sent by mail, so it is not typed here.
        Me.密碼.Enabled = False
        Me.密碼.UseSystemPasswordChar = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "電子信箱"
        '
        '電子信箱
        '
        Me.電子信箱.Location = New System.Drawing.Point(110, 88)
        Me.電子信箱.Name = "電子信箱"
        Me.電子信箱.Size = New System.Drawing.Size(200, 22)
        Me.電子信箱.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 125)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "性別"
        '
        '性別
        '
        Me.性別.Location = New System.Drawing.Point(110, 122)
        Me.性別.Name = "性別"
        Me.性別.Size = New System.Drawing.Size(200, 22)
        Me.性別.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 159)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "年齡"
        '
        '年齡
        '
        Me.年齡.Location = New System.Drawing.Point(110, 156)
        Me.年齡.Name = "年齡"
        Me.年齡.Size = New System.Drawing.Size(200, 22)
        Me.年齡.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 193)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "住址"
        '
        '住址
        '
        Me.住址.Location = New System.Drawing.Point(110, 190)
        Me.住址.Name = "住址"
        Me.住址.Size = New System.Drawing.Size(200, 22)
        Me.住址.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 227)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "電話"
        '
        '電話
        '
        Me.電話.Location = New System.Drawing.Point(110, 224)
        Me.電話.Name = "電話"
        Me.電話.Size = New System.Drawing.Size(200, 22)
        Me.電話.TabIndex = 6
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.使用者名稱)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.密碼)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.電子信箱)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.性別)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.年齡)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.住址)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.電話)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents 使用者名稱 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents 密碼 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents 電子信箱 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents 性別 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents 年齡 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents 住址 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents 電話 As System.Windows.Forms.TextBox
End Class
