<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 盤勢查詢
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
        Me.components = New System.ComponentModel.Container()
        Me.DTP1 = New System.Windows.Forms.DateTimePicker()
        Me.RB_latest = New System.Windows.Forms.RadioButton()
        Me.RB_today = New System.Windows.Forms.RadioButton()
        Me.RB_closing = New System.Windows.Forms.RadioButton()
        Me.RB_killShort = New System.Windows.Forms.RadioButton()
        Me.RB_killLong = New System.Windows.Forms.RadioButton()
        Me.RB_even = New System.Windows.Forms.RadioButton()
        Me.RB_down = New System.Windows.Forms.RadioButton()
        Me.RB_up = New System.Windows.Forms.RadioButton()
        Me.RB_date = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.base = New System.Windows.Forms.Button()
        Me.product = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CM_product = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TX = New System.Windows.Forms.ToolStripMenuItem()
        Me.TW = New System.Windows.Forms.ToolStripMenuItem()
        Me.MTX = New System.Windows.Forms.ToolStripMenuItem()
        Me.TE = New System.Windows.Forms.ToolStripMenuItem()
        Me.TF = New System.Windows.Forms.ToolStripMenuItem()
        Me.CM_base = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.dayBased = New System.Windows.Forms.ToolStripMenuItem()
        Me.monBased = New System.Windows.Forms.ToolStripMenuItem()
        Me.bPanel = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.CM_product.SuspendLayout()
        Me.CM_base.SuspendLayout()
        Me.bPanel.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'DTP1
        '
        Me.DTP1.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTP1.Location = New System.Drawing.Point(67, 9)
        Me.DTP1.Name = "DTP1"
        Me.DTP1.Size = New System.Drawing.Size(125, 21)
        Me.DTP1.TabIndex = 25
        '
        'RB_latest
        '
        Me.RB_latest.AutoSize = True
        Me.RB_latest.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_latest.Location = New System.Drawing.Point(75, 36)
        Me.RB_latest.Name = "RB_latest"
        Me.RB_latest.Size = New System.Drawing.Size(61, 19)
        Me.RB_latest.TabIndex = 18
        Me.RB_latest.TabStop = True
        Me.RB_latest.Text = "最近日"
        Me.RB_latest.UseVisualStyleBackColor = True
        '
        'RB_today
        '
        Me.RB_today.AutoSize = True
        Me.RB_today.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_today.Location = New System.Drawing.Point(143, 36)
        Me.RB_today.Name = "RB_today"
        Me.RB_today.Size = New System.Drawing.Size(49, 19)
        Me.RB_today.TabIndex = 19
        Me.RB_today.TabStop = True
        Me.RB_today.Text = "今日"
        Me.RB_today.UseVisualStyleBackColor = True
        Me.RB_today.Visible = False
        '
        'RB_closing
        '
        Me.RB_closing.AutoSize = True
        Me.RB_closing.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_closing.Location = New System.Drawing.Point(9, 36)
        Me.RB_closing.Margin = New System.Windows.Forms.Padding(0)
        Me.RB_closing.Name = "RB_closing"
        Me.RB_closing.Size = New System.Drawing.Size(61, 19)
        Me.RB_closing.TabIndex = 17
        Me.RB_closing.TabStop = True
        Me.RB_closing.Text = "結算日"
        Me.RB_closing.UseVisualStyleBackColor = True
        '
        'RB_killShort
        '
        Me.RB_killShort.AutoSize = True
        Me.RB_killShort.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_killShort.Location = New System.Drawing.Point(218, 62)
        Me.RB_killShort.Name = "RB_killShort"
        Me.RB_killShort.Size = New System.Drawing.Size(49, 19)
        Me.RB_killShort.TabIndex = 24
        Me.RB_killShort.TabStop = True
        Me.RB_killShort.Text = "嘎空"
        Me.RB_killShort.UseVisualStyleBackColor = True
        '
        'RB_killLong
        '
        Me.RB_killLong.AutoSize = True
        Me.RB_killLong.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_killLong.Location = New System.Drawing.Point(166, 62)
        Me.RB_killLong.Name = "RB_killLong"
        Me.RB_killLong.Size = New System.Drawing.Size(49, 19)
        Me.RB_killLong.TabIndex = 23
        Me.RB_killLong.TabStop = True
        Me.RB_killLong.Text = "殺多"
        Me.RB_killLong.UseVisualStyleBackColor = True
        '
        'RB_even
        '
        Me.RB_even.AutoSize = True
        Me.RB_even.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_even.Location = New System.Drawing.Point(113, 62)
        Me.RB_even.Name = "RB_even"
        Me.RB_even.Size = New System.Drawing.Size(49, 19)
        Me.RB_even.TabIndex = 22
        Me.RB_even.TabStop = True
        Me.RB_even.Text = "盤整"
        Me.RB_even.UseVisualStyleBackColor = True
        '
        'RB_down
        '
        Me.RB_down.AutoSize = True
        Me.RB_down.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_down.Location = New System.Drawing.Point(62, 62)
        Me.RB_down.Name = "RB_down"
        Me.RB_down.Size = New System.Drawing.Size(49, 19)
        Me.RB_down.TabIndex = 21
        Me.RB_down.TabStop = True
        Me.RB_down.Text = "下跌"
        Me.RB_down.UseVisualStyleBackColor = True
        '
        'RB_up
        '
        Me.RB_up.AutoSize = True
        Me.RB_up.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_up.Location = New System.Drawing.Point(10, 62)
        Me.RB_up.Name = "RB_up"
        Me.RB_up.Size = New System.Drawing.Size(49, 19)
        Me.RB_up.TabIndex = 20
        Me.RB_up.TabStop = True
        Me.RB_up.Text = "上漲"
        Me.RB_up.UseVisualStyleBackColor = True
        '
        'RB_date
        '
        Me.RB_date.Checked = True
        Me.RB_date.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_date.Location = New System.Drawing.Point(9, 9)
        Me.RB_date.Margin = New System.Windows.Forms.Padding(0)
        Me.RB_date.Name = "RB_date"
        Me.RB_date.Size = New System.Drawing.Size(49, 21)
        Me.RB_date.TabIndex = 16
        Me.RB_date.TabStop = True
        Me.RB_date.Text = "日期"
        Me.RB_date.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RB_date)
        Me.Panel1.Controls.Add(Me.DTP1)
        Me.Panel1.Controls.Add(Me.RB_up)
        Me.Panel1.Controls.Add(Me.RB_latest)
        Me.Panel1.Controls.Add(Me.RB_down)
        Me.Panel1.Controls.Add(Me.RB_today)
        Me.Panel1.Controls.Add(Me.RB_even)
        Me.Panel1.Controls.Add(Me.RB_closing)
        Me.Panel1.Controls.Add(Me.RB_killLong)
        Me.Panel1.Controls.Add(Me.RB_killShort)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(106, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(778, 89)
        Me.Panel1.TabIndex = 26
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.base)
        Me.Panel2.Controls.Add(Me.product)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(106, 89)
        Me.Panel2.TabIndex = 27
        '
        'base
        '
        Me.base.Location = New System.Drawing.Point(10, 49)
        Me.base.Name = "base"
        Me.base.Size = New System.Drawing.Size(85, 23)
        Me.base.TabIndex = 0
        Me.base.Text = "選擇單位"
        Me.base.UseVisualStyleBackColor = True
        '
        'product
        '
        Me.product.Location = New System.Drawing.Point(10, 20)
        Me.product.Name = "product"
        Me.product.Size = New System.Drawing.Size(85, 23)
        Me.product.TabIndex = 0
        Me.product.Text = "選擇商品"
        Me.product.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(884, 89)
        Me.Panel3.TabIndex = 28
        '
        'CM_product
        '
        Me.CM_product.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TX, Me.TW, Me.MTX, Me.TE, Me.TF})
        Me.CM_product.Name = "CM_product"
        Me.CM_product.Size = New System.Drawing.Size(125, 114)
        '
        'TX
        '
        Me.TX.CheckOnClick = True
        Me.TX.Name = "TX"
        Me.TX.Size = New System.Drawing.Size(124, 22)
        Me.TX.Text = "台指期"
        '
        'TW
        '
        Me.TW.CheckOnClick = True
        Me.TW.Name = "TW"
        Me.TW.Size = New System.Drawing.Size(124, 22)
        Me.TW.Text = "加權指數"
        '
        'MTX
        '
        Me.MTX.CheckOnClick = True
        Me.MTX.Name = "MTX"
        Me.MTX.Size = New System.Drawing.Size(124, 22)
        Me.MTX.Text = "小台指"
        '
        'TE
        '
        Me.TE.CheckOnClick = True
        Me.TE.Name = "TE"
        Me.TE.Size = New System.Drawing.Size(124, 22)
        Me.TE.Text = "電子期"
        '
        'TF
        '
        Me.TF.CheckOnClick = True
        Me.TF.Name = "TF"
        Me.TF.Size = New System.Drawing.Size(124, 22)
        Me.TF.Text = "金融期"
        '
        'CM_base
        '
        Me.CM_base.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.dayBased, Me.monBased})
        Me.CM_base.Name = "CM_base"
        Me.CM_base.Size = New System.Drawing.Size(137, 48)
        '
        'dayBased
        '
        Me.dayBased.CheckOnClick = True
        Me.dayBased.Name = "dayBased"
        Me.dayBased.Size = New System.Drawing.Size(136, 22)
        Me.dayBased.Text = "以日為單位"
        '
        'monBased
        '
        Me.monBased.CheckOnClick = True
        Me.monBased.Name = "monBased"
        Me.monBased.Size = New System.Drawing.Size(136, 22)
        Me.monBased.Text = "以月為單位"
        '
        'bPanel
        '
        Me.bPanel.Controls.Add(Me.Panel5)
        Me.bPanel.Controls.Add(Me.Panel6)
        Me.bPanel.Controls.Add(Me.Panel3)
        Me.bPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bPanel.Location = New System.Drawing.Point(0, 0)
        Me.bPanel.Name = "bPanel"
        Me.bPanel.Size = New System.Drawing.Size(884, 562)
        Me.bPanel.TabIndex = 31
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.RichTextBox2)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(0, 89)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(106, 473)
        Me.Panel6.TabIndex = 30
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox2.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.Size = New System.Drawing.Size(106, 473)
        Me.RichTextBox2.TabIndex = 29
        Me.RichTextBox2.Text = ""
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(106, 89)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(778, 473)
        Me.Panel5.TabIndex = 33
        '
        '盤勢查詢
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 562)
        Me.Controls.Add(Me.bPanel)
        Me.Name = "盤勢查詢"
        Me.Text = "盤勢查詢"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.CM_product.ResumeLayout(False)
        Me.CM_base.ResumeLayout(False)
        Me.bPanel.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Public WithEvents DTP1 As System.Windows.Forms.DateTimePicker
    Public WithEvents RB_latest As System.Windows.Forms.RadioButton
    Public WithEvents RB_today As System.Windows.Forms.RadioButton
    Public WithEvents RB_closing As System.Windows.Forms.RadioButton
    Public WithEvents RB_killShort As System.Windows.Forms.RadioButton
    Public WithEvents RB_killLong As System.Windows.Forms.RadioButton
    Public WithEvents RB_even As System.Windows.Forms.RadioButton
    Public WithEvents RB_down As System.Windows.Forms.RadioButton
    Public WithEvents RB_up As System.Windows.Forms.RadioButton
    Public WithEvents RB_date As System.Windows.Forms.RadioButton
    Friend WithEvents product As System.Windows.Forms.Button
    Friend WithEvents base As System.Windows.Forms.Button
    Friend WithEvents CM_product As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CM_base As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents dayBased As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents monBased As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TX As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TW As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MTX As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bPanel As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
End Class
