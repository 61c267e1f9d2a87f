<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class addCommentForm
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(addCommentForm))
        Me.lb1 = New System.Windows.Forms.RichTextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rt1 = New System.Windows.Forms.RichTextBox()
        Me.rt2 = New System.Windows.Forms.RichTextBox()
        Me.送出 = New System.Windows.Forms.Button()
        Me.清除 = New System.Windows.Forms.Button()
        Me.取消 = New System.Windows.Forms.Button()
        Me.cbx = New System.Windows.Forms.CheckBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.submitTer = New System.Windows.Forms.Label()
        Me.submitTime = New System.Windows.Forms.Label()
        Me.oricmt = New System.Windows.Forms.Label()
        Me.HelpLabel1 = New miscDLL.helpLabel()
        Me.ToWhom = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.allowUsers = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lb1
        '
        Me.lb1.BackColor = System.Drawing.Color.LightYellow
        Me.lb1.Dock = System.Windows.Forms.DockStyle.Top
        Me.lb1.Location = New System.Drawing.Point(0, 0)
        Me.lb1.Name = "lb1"
        Me.lb1.ReadOnly = True
        Me.lb1.Size = New System.Drawing.Size(734, 117)
        Me.lb1.TabIndex = 0
        Me.lb1.Text = ""
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rt1)
        Me.Panel1.Controls.Add(Me.rt2)
        Me.Panel1.Controls.Add(Me.lb1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(734, 563)
        Me.Panel1.TabIndex = 1
        '
        'rt1
        '
        Me.rt1.BackColor = System.Drawing.Color.MintCream
        Me.rt1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rt1.Location = New System.Drawing.Point(0, 117)
        Me.rt1.Name = "rt1"
        Me.rt1.ReadOnly = True
        Me.rt1.Size = New System.Drawing.Size(734, 327)
        Me.rt1.TabIndex = 1
        Me.rt1.Text = ""
        '
        'rt2
        '
        Me.rt2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.rt2.Location = New System.Drawing.Point(0, 444)
        Me.rt2.Name = "rt2"
        Me.rt2.Size = New System.Drawing.Size(734, 119)
        Me.rt2.TabIndex = 1
        Me.rt2.Text = ""
        '
        '送出
        '
        Me.送出.Location = New System.Drawing.Point(203, 571)
        Me.送出.Name = "送出"
        Me.送出.Size = New System.Drawing.Size(51, 36)
        Me.送出.TabIndex = 2
        Me.送出.Text = "送出"
        Me.送出.UseVisualStyleBackColor = True
        '
        '清除
        '
        Me.清除.Location = New System.Drawing.Point(261, 571)
        Me.清除.Name = "清除"
        Me.清除.Size = New System.Drawing.Size(51, 36)
        Me.清除.TabIndex = 2
        Me.清除.Text = "清除"
        Me.清除.UseVisualStyleBackColor = True
        '
        '取消
        '
        Me.取消.Location = New System.Drawing.Point(318, 571)
        Me.取消.Name = "取消"
        Me.取消.Size = New System.Drawing.Size(51, 36)
        Me.取消.TabIndex = 2
        Me.取消.Text = "取消"
        Me.取消.UseVisualStyleBackColor = True
        '
        'cbx
        '
        Me.cbx.AutoSize = True
        Me.cbx.Location = New System.Drawing.Point(116, 568)
        Me.cbx.Name = "cbx"
        Me.cbx.Size = New System.Drawing.Size(72, 16)
        Me.cbx.TabIndex = 3
        Me.cbx.Text = "私密訊息"
        Me.cbx.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(387, 572)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(45, 36)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "字＋"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(438, 572)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(45, 36)
        Me.Button5.TabIndex = 2
        Me.Button5.Text = "字－"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(489, 572)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(45, 36)
        Me.Button6.TabIndex = 2
        Me.Button6.Text = "視＋"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(540, 572)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(45, 36)
        Me.Button7.TabIndex = 2
        Me.Button7.Text = "視－"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'submitTer
        '
        Me.submitTer.AutoSize = True
        Me.submitTer.Location = New System.Drawing.Point(606, 566)
        Me.submitTer.Name = "submitTer"
        Me.submitTer.Size = New System.Drawing.Size(45, 12)
        Me.submitTer.TabIndex = 4
        Me.submitTer.Text = "submiter"
        Me.submitTer.Visible = False
        '
        'submitTime
        '
        Me.submitTime.AutoSize = True
        Me.submitTime.Location = New System.Drawing.Point(606, 581)
        Me.submitTime.Name = "submitTime"
        Me.submitTime.Size = New System.Drawing.Size(56, 12)
        Me.submitTime.TabIndex = 4
        Me.submitTime.Text = "submittime"
        Me.submitTime.Visible = False
        '
        'oricmt
        '
        Me.oricmt.AutoSize = True
        Me.oricmt.Location = New System.Drawing.Point(606, 596)
        Me.oricmt.Name = "oricmt"
        Me.oricmt.Size = New System.Drawing.Size(35, 12)
        Me.oricmt.TabIndex = 4
        Me.oricmt.Text = "oricmt"
        Me.oricmt.Visible = False
        '
        'HelpLabel1
        '
        Me.HelpLabel1.Image = CType(resources.GetObject("HelpLabel1.Image"), System.Drawing.Image)
        Me.HelpLabel1.Location = New System.Drawing.Point(88, 579)
        Me.HelpLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.HelpLabel1.Name = "HelpLabel1"
        Me.HelpLabel1.Size = New System.Drawing.Size(22, 22)
        Me.HelpLabel1.TabIndex = 5
        Me.HelpLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToWhom
        '
        Me.ToWhom.Location = New System.Drawing.Point(141, 586)
        Me.ToWhom.Name = "ToWhom"
        Me.ToWhom.Size = New System.Drawing.Size(50, 22)
        Me.ToWhom.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(113, 591)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "To: "
        '
        'allowUsers
        '
        Me.allowUsers.AutoSize = True
        Me.allowUsers.Location = New System.Drawing.Point(676, 566)
        Me.allowUsers.Name = "allowUsers"
        Me.allowUsers.Size = New System.Drawing.Size(16, 12)
        Me.allowUsers.TabIndex = 7
        Me.allowUsers.Text = "all"
        Me.allowUsers.Visible = False
        '
        'addCommentForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 612)
        Me.Controls.Add(Me.allowUsers)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ToWhom)
        Me.Controls.Add(Me.HelpLabel1)
        Me.Controls.Add(Me.oricmt)
        Me.Controls.Add(Me.submitTime)
        Me.Controls.Add(Me.submitTer)
        Me.Controls.Add(Me.cbx)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.取消)
        Me.Controls.Add(Me.清除)
        Me.Controls.Add(Me.送出)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "addCommentForm"
        Me.Text = "加註意見"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lb1 As System.Windows.Forms.RichTextBox
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents rt1 As System.Windows.Forms.RichTextBox
    Public WithEvents rt2 As System.Windows.Forms.RichTextBox
    Public WithEvents 送出 As System.Windows.Forms.Button
    Public WithEvents 清除 As System.Windows.Forms.Button
    Public WithEvents 取消 As System.Windows.Forms.Button
    Public WithEvents cbx As System.Windows.Forms.CheckBox
    Public WithEvents Button4 As System.Windows.Forms.Button
    Public WithEvents Button5 As System.Windows.Forms.Button
    Public WithEvents Button6 As System.Windows.Forms.Button
    Public WithEvents Button7 As System.Windows.Forms.Button
    Public WithEvents submitTer As System.Windows.Forms.Label
    Public WithEvents submitTime As System.Windows.Forms.Label
    Public WithEvents oricmt As System.Windows.Forms.Label
    Public WithEvents HelpLabel1 As miscDLL.helpLabel
    Public WithEvents ToWhom As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents allowUsers As System.Windows.Forms.Label
End Class
