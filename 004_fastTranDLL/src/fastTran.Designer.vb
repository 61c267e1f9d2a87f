Partial Class fastTran
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fastTran))
        Me.tlp = New System.Windows.Forms.TableLayoutPanel()
        Me.全刪6 = New System.Windows.Forms.Button()
        Me.市賣5 = New System.Windows.Forms.Button()
        Me.置中4 = New System.Windows.Forms.Button()
        Me.市買2 = New System.Windows.Forms.Button()
        Me.全刪1 = New System.Windows.Forms.Button()
        Me.全刪0 = New System.Windows.Forms.Button()
        Me.全刪7 = New System.Windows.Forms.Button()
        Me.往下3 = New System.Windows.Forms.Label()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.tlp3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.tlp2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label_updown = New System.Windows.Forms.Label()
        Me.Label_ud = New System.Windows.Forms.Label()
        Me.Label_volume = New System.Windows.Forms.Label()
        Me.Label_close = New System.Windows.Forms.Label()
        Me.Label_v = New System.Windows.Forms.Label()
        Me.Label_low = New System.Windows.Forms.Label()
        Me.Label_c = New System.Windows.Forms.Label()
        Me.Label_high = New System.Windows.Forms.Label()
        Me.Label_l = New System.Windows.Forms.Label()
        Me.Label_open = New System.Windows.Forms.Label()
        Me.Label_h = New System.Windows.Forms.Label()
        Me.Label_time = New System.Windows.Forms.Label()
        Me.Label_o = New System.Windows.Forms.Label()
        Me.Label_product = New System.Windows.Forms.Label()
        Me.Label_p = New System.Windows.Forms.Label()
        Me.SC1 = New System.Windows.Forms.SplitContainer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.CM1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.觸價ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.移動停損ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_點數 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSTB1 = New System.Windows.Forms.ToolStripTextBox()
        Me.TSMI_口數 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSTB2 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlp.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tlp3.SuspendLayout()
        Me.tlp2.SuspendLayout()
        Me.SC1.Panel1.SuspendLayout()
        Me.SC1.Panel2.SuspendLayout()
        Me.SC1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.CM1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlp
        '
        Me.tlp.ColumnCount = 8
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28586!))
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28586!))
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28586!))
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.142428!))
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.142428!))
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28586!))
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28586!))
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28586!))
        Me.tlp.Controls.Add(Me.全刪6, 6, 0)
        Me.tlp.Controls.Add(Me.市賣5, 5, 0)
        Me.tlp.Controls.Add(Me.置中4, 4, 0)
        Me.tlp.Controls.Add(Me.市買2, 2, 0)
        Me.tlp.Controls.Add(Me.全刪1, 1, 0)
        Me.tlp.Controls.Add(Me.全刪0, 0, 0)
        Me.tlp.Controls.Add(Me.全刪7, 7, 0)
        Me.tlp.Controls.Add(Me.往下3, 3, 0)
        Me.tlp.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlp.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tlp.Location = New System.Drawing.Point(0, 455)
        Me.tlp.Margin = New System.Windows.Forms.Padding(0)
        Me.tlp.Name = "tlp"
        Me.tlp.RowCount = 1
        Me.tlp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp.Size = New System.Drawing.Size(463, 30)
        Me.tlp.TabIndex = 1
        '
        '全刪6
        '
        Me.全刪6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.全刪6.Location = New System.Drawing.Point(330, 0)
        Me.全刪6.Margin = New System.Windows.Forms.Padding(0)
        Me.全刪6.Name = "全刪6"
        Me.全刪6.Size = New System.Drawing.Size(66, 30)
        Me.全刪6.TabIndex = 6
        Me.全刪6.Text = "全刪"
        Me.全刪6.UseVisualStyleBackColor = True
        '
        '市賣5
        '
        Me.市賣5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.市賣5.Location = New System.Drawing.Point(264, 0)
        Me.市賣5.Margin = New System.Windows.Forms.Padding(0)
        Me.市賣5.Name = "市賣5"
        Me.市賣5.Size = New System.Drawing.Size(66, 30)
        Me.市賣5.TabIndex = 5
        Me.市賣5.Text = "市賣"
        Me.市賣5.UseVisualStyleBackColor = True
        '
        '置中4
        '
        Me.置中4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.置中4.Location = New System.Drawing.Point(231, 0)
        Me.置中4.Margin = New System.Windows.Forms.Padding(0)
        Me.置中4.Name = "置中4"
        Me.置中4.Size = New System.Drawing.Size(33, 30)
        Me.置中4.TabIndex = 4
        Me.置中4.Text = "⊕"
        Me.置中4.UseVisualStyleBackColor = True
        '
        '市買2
        '
        Me.市買2.AutoSize = True
        Me.市買2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.市買2.Location = New System.Drawing.Point(132, 0)
        Me.市買2.Margin = New System.Windows.Forms.Padding(0)
        Me.市買2.Name = "市買2"
        Me.市買2.Size = New System.Drawing.Size(66, 30)
        Me.市買2.TabIndex = 3
        Me.市買2.Text = "市買"
        Me.市買2.UseVisualStyleBackColor = True
        '
        '全刪1
        '
        Me.全刪1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.全刪1.Location = New System.Drawing.Point(66, 0)
        Me.全刪1.Margin = New System.Windows.Forms.Padding(0)
        Me.全刪1.Name = "全刪1"
        Me.全刪1.Size = New System.Drawing.Size(66, 30)
        Me.全刪1.TabIndex = 2
        Me.全刪1.Text = "全刪"
        Me.全刪1.UseVisualStyleBackColor = True
        '
        '全刪0
        '
        Me.全刪0.BackColor = System.Drawing.Color.Lavender
        Me.全刪0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.全刪0.Location = New System.Drawing.Point(0, 0)
        Me.全刪0.Margin = New System.Windows.Forms.Padding(0)
        Me.全刪0.Name = "全刪0"
        Me.全刪0.Size = New System.Drawing.Size(66, 30)
        Me.全刪0.TabIndex = 1
        Me.全刪0.Text = "全刪"
        Me.全刪0.UseVisualStyleBackColor = False
        '
        '全刪7
        '
        Me.全刪7.BackColor = System.Drawing.Color.Lavender
        Me.全刪7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.全刪7.Location = New System.Drawing.Point(396, 0)
        Me.全刪7.Margin = New System.Windows.Forms.Padding(0)
        Me.全刪7.Name = "全刪7"
        Me.全刪7.Size = New System.Drawing.Size(67, 30)
        Me.全刪7.TabIndex = 0
        Me.全刪7.Text = "全刪"
        Me.全刪7.UseVisualStyleBackColor = False
        '
        '往下3
        '
        Me.往下3.AutoSize = True
        Me.往下3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.往下3.Location = New System.Drawing.Point(198, 0)
        Me.往下3.Margin = New System.Windows.Forms.Padding(0)
        Me.往下3.Name = "往下3"
        Me.往下3.Size = New System.Drawing.Size(33, 30)
        Me.往下3.TabIndex = 7
        Me.往下3.Text = "▼"
        Me.往下3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.AllowUserToResizeColumns = False
        Me.dgv.AllowUserToResizeRows = False
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.ColumnHeadersVisible = False
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("PMingLiU", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgv.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.Location = New System.Drawing.Point(0, 0)
        Me.dgv.Margin = New System.Windows.Forms.Padding(0)
        Me.dgv.MultiSelect = False
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowHeadersVisible = False
        Me.dgv.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgv.RowTemplate.Height = 24
        Me.dgv.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgv.Size = New System.Drawing.Size(463, 485)
        Me.dgv.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Button12, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button10, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button11, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(14, 4)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(95, 25)
        Me.TableLayoutPanel2.TabIndex = 5
        '
        'Button12
        '
        Me.Button12.BackgroundImage = My.Resources.Changer_d_utilisateur_51x51
        Me.Button12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button12.Location = New System.Drawing.Point(46, 0)
        Me.Button12.Margin = New System.Windows.Forms.Padding(0)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(23, 25)
        Me.Button12.TabIndex = 4
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button10.Location = New System.Drawing.Point(23, 0)
        Me.Button10.Margin = New System.Windows.Forms.Padding(0)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(23, 25)
        Me.Button10.TabIndex = 3
        Me.Button10.Text = "T"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.BackgroundImage = My.Resources.help
        Me.Button11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button11.Location = New System.Drawing.Point(0, 0)
        Me.Button11.Margin = New System.Windows.Forms.Padding(0)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(23, 25)
        Me.Button11.TabIndex = 2
        Me.Button11.UseVisualStyleBackColor = True
        '
        'tlp3
        '
        Me.tlp3.ColumnCount = 3
        Me.tlp3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.tlp3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.tlp3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.tlp3.Controls.Add(Me.Button9, 2, 3)
        Me.tlp3.Controls.Add(Me.Button8, 2, 2)
        Me.tlp3.Controls.Add(Me.Button7, 2, 1)
        Me.tlp3.Controls.Add(Me.Button3, 0, 3)
        Me.tlp3.Controls.Add(Me.Button6, 1, 3)
        Me.tlp3.Controls.Add(Me.Button2, 0, 2)
        Me.tlp3.Controls.Add(Me.Button5, 1, 2)
        Me.tlp3.Controls.Add(Me.Label2, 0, 0)
        Me.tlp3.Controls.Add(Me.Button4, 1, 1)
        Me.tlp3.Controls.Add(Me.Button1, 0, 1)
        Me.tlp3.Location = New System.Drawing.Point(14, 32)
        Me.tlp3.Margin = New System.Windows.Forms.Padding(0)
        Me.tlp3.Name = "tlp3"
        Me.tlp3.RowCount = 4
        Me.tlp3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlp3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlp3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlp3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlp3.Size = New System.Drawing.Size(96, 77)
        Me.tlp3.TabIndex = 1
        '
        'Button9
        '
        Me.Button9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button9.Location = New System.Drawing.Point(64, 57)
        Me.Button9.Margin = New System.Windows.Forms.Padding(0)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(32, 20)
        Me.Button9.TabIndex = 11
        Me.Button9.Text = "設定"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button8.Location = New System.Drawing.Point(64, 38)
        Me.Button8.Margin = New System.Windows.Forms.Padding(0)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(32, 19)
        Me.Button8.TabIndex = 13
        Me.Button8.Text = "8"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button7.Location = New System.Drawing.Point(64, 19)
        Me.Button7.Margin = New System.Windows.Forms.Padding(0)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(32, 19)
        Me.Button7.TabIndex = 12
        Me.Button7.Text = "7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button3.Location = New System.Drawing.Point(0, 57)
        Me.Button3.Margin = New System.Windows.Forms.Padding(0)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 20)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button6.Location = New System.Drawing.Point(32, 57)
        Me.Button6.Margin = New System.Windows.Forms.Padding(0)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(32, 20)
        Me.Button6.TabIndex = 11
        Me.Button6.Text = "6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button2.Location = New System.Drawing.Point(0, 38)
        Me.Button2.Margin = New System.Windows.Forms.Padding(0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(32, 19)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button5.Location = New System.Drawing.Point(32, 38)
        Me.Button5.Margin = New System.Windows.Forms.Padding(0)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(32, 19)
        Me.Button5.TabIndex = 10
        Me.Button5.Text = "5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "口數"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button4
        '
        Me.Button4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button4.Location = New System.Drawing.Point(32, 19)
        Me.Button4.Margin = New System.Windows.Forms.Padding(0)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(32, 19)
        Me.Button4.TabIndex = 9
        Me.Button4.Text = "4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.Button1.Location = New System.Drawing.Point(0, 19)
        Me.Button1.Margin = New System.Windows.Forms.Padding(0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(32, 19)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'tlp2
        '
        Me.tlp2.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlp2.ColumnCount = 2
        Me.tlp2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tlp2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.tlp2.Controls.Add(Me.Label3, 0, 7)
        Me.tlp2.Controls.Add(Me.Label_updown, 1, 7)
        Me.tlp2.Controls.Add(Me.Label_ud, 0, 6)
        Me.tlp2.Controls.Add(Me.Label_volume, 1, 6)
        Me.tlp2.Controls.Add(Me.Label_close, 1, 5)
        Me.tlp2.Controls.Add(Me.Label_v, 0, 5)
        Me.tlp2.Controls.Add(Me.Label_low, 1, 4)
        Me.tlp2.Controls.Add(Me.Label_c, 0, 4)
        Me.tlp2.Controls.Add(Me.Label_high, 1, 3)
        Me.tlp2.Controls.Add(Me.Label_l, 0, 3)
        Me.tlp2.Controls.Add(Me.Label_open, 1, 2)
        Me.tlp2.Controls.Add(Me.Label_h, 0, 2)
        Me.tlp2.Controls.Add(Me.Label_time, 1, 1)
        Me.tlp2.Controls.Add(Me.Label_o, 0, 1)
        Me.tlp2.Controls.Add(Me.Label_product, 1, 0)
        Me.tlp2.Controls.Add(Me.Label_p, 0, 0)
        Me.tlp2.Location = New System.Drawing.Point(11, 199)
        Me.tlp2.Margin = New System.Windows.Forms.Padding(0)
        Me.tlp2.Name = "tlp2"
        Me.tlp2.RowCount = 8
        Me.tlp2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlp2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlp2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlp2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlp2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlp2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlp2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlp2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlp2.Size = New System.Drawing.Size(112, 145)
        Me.tlp2.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(1, 127)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 17)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "漲跌"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_updown
        '
        Me.Label_updown.AutoSize = True
        Me.Label_updown.BackColor = System.Drawing.Color.Ivory
        Me.Label_updown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_updown.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label_updown.Location = New System.Drawing.Point(45, 127)
        Me.Label_updown.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_updown.Name = "Label_updown"
        Me.Label_updown.Size = New System.Drawing.Size(66, 17)
        Me.Label_updown.TabIndex = 14
        Me.Label_updown.Text = "▲ 3"
        Me.Label_updown.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_ud
        '
        Me.Label_ud.AutoSize = True
        Me.Label_ud.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label_ud.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_ud.ForeColor = System.Drawing.Color.White
        Me.Label_ud.Location = New System.Drawing.Point(1, 109)
        Me.Label_ud.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_ud.Name = "Label_ud"
        Me.Label_ud.Size = New System.Drawing.Size(43, 17)
        Me.Label_ud.TabIndex = 13
        Me.Label_ud.Text = "量"
        Me.Label_ud.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_volume
        '
        Me.Label_volume.AutoSize = True
        Me.Label_volume.BackColor = System.Drawing.Color.Ivory
        Me.Label_volume.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_volume.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label_volume.Location = New System.Drawing.Point(45, 109)
        Me.Label_volume.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_volume.Name = "Label_volume"
        Me.Label_volume.Size = New System.Drawing.Size(66, 17)
        Me.Label_volume.TabIndex = 12
        Me.Label_volume.Text = "00000"
        Me.Label_volume.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_close
        '
        Me.Label_close.AutoSize = True
        Me.Label_close.BackColor = System.Drawing.Color.Ivory
        Me.Label_close.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_close.Location = New System.Drawing.Point(45, 91)
        Me.Label_close.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_close.Name = "Label_close"
        Me.Label_close.Size = New System.Drawing.Size(66, 17)
        Me.Label_close.TabIndex = 11
        Me.Label_close.Text = "00000"
        Me.Label_close.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_v
        '
        Me.Label_v.AutoSize = True
        Me.Label_v.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label_v.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_v.ForeColor = System.Drawing.Color.White
        Me.Label_v.Location = New System.Drawing.Point(1, 91)
        Me.Label_v.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_v.Name = "Label_v"
        Me.Label_v.Size = New System.Drawing.Size(43, 17)
        Me.Label_v.TabIndex = 10
        Me.Label_v.Text = "收"
        Me.Label_v.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_low
        '
        Me.Label_low.AutoSize = True
        Me.Label_low.BackColor = System.Drawing.Color.Ivory
        Me.Label_low.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_low.Location = New System.Drawing.Point(45, 73)
        Me.Label_low.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_low.Name = "Label_low"
        Me.Label_low.Size = New System.Drawing.Size(66, 17)
        Me.Label_low.TabIndex = 9
        Me.Label_low.Text = "00000"
        Me.Label_low.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_c
        '
        Me.Label_c.AutoSize = True
        Me.Label_c.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label_c.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_c.ForeColor = System.Drawing.Color.White
        Me.Label_c.Location = New System.Drawing.Point(1, 73)
        Me.Label_c.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_c.Name = "Label_c"
        Me.Label_c.Size = New System.Drawing.Size(43, 17)
        Me.Label_c.TabIndex = 8
        Me.Label_c.Text = "低"
        Me.Label_c.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_high
        '
        Me.Label_high.AutoSize = True
        Me.Label_high.BackColor = System.Drawing.Color.Ivory
        Me.Label_high.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_high.Location = New System.Drawing.Point(45, 55)
        Me.Label_high.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_high.Name = "Label_high"
        Me.Label_high.Size = New System.Drawing.Size(66, 17)
        Me.Label_high.TabIndex = 7
        Me.Label_high.Text = "00000"
        Me.Label_high.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_l
        '
        Me.Label_l.AutoSize = True
        Me.Label_l.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label_l.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_l.ForeColor = System.Drawing.Color.White
        Me.Label_l.Location = New System.Drawing.Point(1, 55)
        Me.Label_l.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_l.Name = "Label_l"
        Me.Label_l.Size = New System.Drawing.Size(43, 17)
        Me.Label_l.TabIndex = 6
        Me.Label_l.Text = "高"
        Me.Label_l.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_open
        '
        Me.Label_open.AutoSize = True
        Me.Label_open.BackColor = System.Drawing.Color.Ivory
        Me.Label_open.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_open.Location = New System.Drawing.Point(45, 37)
        Me.Label_open.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_open.Name = "Label_open"
        Me.Label_open.Size = New System.Drawing.Size(66, 17)
        Me.Label_open.TabIndex = 5
        Me.Label_open.Text = "00000"
        Me.Label_open.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_h
        '
        Me.Label_h.AutoSize = True
        Me.Label_h.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label_h.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_h.ForeColor = System.Drawing.Color.White
        Me.Label_h.Location = New System.Drawing.Point(1, 37)
        Me.Label_h.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_h.Name = "Label_h"
        Me.Label_h.Size = New System.Drawing.Size(43, 17)
        Me.Label_h.TabIndex = 4
        Me.Label_h.Text = "開"
        Me.Label_h.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_time
        '
        Me.Label_time.AutoSize = True
        Me.Label_time.BackColor = System.Drawing.Color.Ivory
        Me.Label_time.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_time.Location = New System.Drawing.Point(45, 19)
        Me.Label_time.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_time.Name = "Label_time"
        Me.Label_time.Size = New System.Drawing.Size(66, 17)
        Me.Label_time.TabIndex = 3
        Me.Label_time.Text = "00:00:00"
        Me.Label_time.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_o
        '
        Me.Label_o.AutoSize = True
        Me.Label_o.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label_o.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_o.ForeColor = System.Drawing.Color.White
        Me.Label_o.Location = New System.Drawing.Point(1, 19)
        Me.Label_o.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_o.Name = "Label_o"
        Me.Label_o.Size = New System.Drawing.Size(43, 17)
        Me.Label_o.TabIndex = 2
        Me.Label_o.Text = "時"
        Me.Label_o.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_product
        '
        Me.Label_product.AutoSize = True
        Me.Label_product.BackColor = System.Drawing.Color.Ivory
        Me.Label_product.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_product.Location = New System.Drawing.Point(45, 1)
        Me.Label_product.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_product.Name = "Label_product"
        Me.Label_product.Size = New System.Drawing.Size(66, 17)
        Me.Label_product.TabIndex = 1
        Me.Label_product.Text = "台指期"
        Me.Label_product.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_p
        '
        Me.Label_p.AutoSize = True
        Me.Label_p.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label_p.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_p.ForeColor = System.Drawing.Color.White
        Me.Label_p.Location = New System.Drawing.Point(1, 1)
        Me.Label_p.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_p.Name = "Label_p"
        Me.Label_p.Size = New System.Drawing.Size(43, 17)
        Me.Label_p.TabIndex = 0
        Me.Label_p.Text = "商"
        Me.Label_p.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SC1
        '
        Me.SC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC1.Location = New System.Drawing.Point(0, 0)
        Me.SC1.Margin = New System.Windows.Forms.Padding(0)
        Me.SC1.Name = "SC1"
        '
        'SC1.Panel1
        '
        Me.SC1.Panel1.Controls.Add(Me.tlp)
        Me.SC1.Panel1.Controls.Add(Me.dgv)
        '
        'SC1.Panel2
        '
        Me.SC1.Panel2.Controls.Add(Me.Label1)
        Me.SC1.Panel2.Controls.Add(Me.Button13)
        Me.SC1.Panel2.Controls.Add(Me.RadioButton2)
        Me.SC1.Panel2.Controls.Add(Me.TableLayoutPanel3)
        Me.SC1.Panel2.Controls.Add(Me.RadioButton1)
        Me.SC1.Panel2.Controls.Add(Me.CheckBox1)
        Me.SC1.Panel2.Controls.Add(Me.TableLayoutPanel2)
        Me.SC1.Panel2.Controls.Add(Me.ComboBox1)
        Me.SC1.Panel2.Controls.Add(Me.tlp3)
        Me.SC1.Panel2.Controls.Add(Me.tlp2)
        Me.SC1.Panel2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SC1.Panel2MinSize = 5
        Me.SC1.Size = New System.Drawing.Size(604, 485)
        Me.SC1.SplitterDistance = 463
        Me.SC1.SplitterWidth = 2
        Me.SC1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 114)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "下單方式："
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(13, 172)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(97, 23)
        Me.Button13.TabIndex = 7
        Me.Button13.Text = "多功能下單"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(71, 129)
        Me.RadioButton2.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton2.TabIndex = 6
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "雙擊"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label11, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label12, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label13, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label14, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label15, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label16, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label17, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label18, 0, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(11, 346)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(112, 72)
        Me.TableLayoutPanel3.TabIndex = 6
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Ivory
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.Location = New System.Drawing.Point(45, 52)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(66, 19)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "0"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(1, 52)
        Me.Label12.Margin = New System.Windows.Forms.Padding(0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(43, 19)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "未實"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Ivory
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label13.Location = New System.Drawing.Point(45, 35)
        Me.Label13.Margin = New System.Windows.Forms.Padding(0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(66, 16)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "0"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(1, 35)
        Me.Label14.Margin = New System.Windows.Forms.Padding(0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(43, 16)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "未平"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Ivory
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Location = New System.Drawing.Point(45, 18)
        Me.Label15.Margin = New System.Windows.Forms.Padding(0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(66, 16)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "0"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(1, 18)
        Me.Label16.Margin = New System.Windows.Forms.Padding(0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(43, 16)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "實現"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Ivory
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label17.Location = New System.Drawing.Point(45, 1)
        Me.Label17.Margin = New System.Windows.Forms.Padding(0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(66, 16)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "0"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(1, 1)
        Me.Label18.Margin = New System.Windows.Forms.Padding(0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(43, 16)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "成交"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(15, 129)
        Me.RadioButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton1.TabIndex = 4
        Me.RadioButton1.Text = "單擊"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(15, 151)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "價格置中"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"買賣訊息"})
        Me.ComboBox1.Location = New System.Drawing.Point(0, 430)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(136, 20)
        Me.ComboBox1.TabIndex = 5
        Me.ComboBox1.Text = "00:00:00@99999 市買 1 口"
        '
        'CM1
        '
        Me.CM1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.觸價ToolStripMenuItem, Me.移動停損ToolStripMenuItem})
        Me.CM1.Name = "CM1"
        Me.CM1.Size = New System.Drawing.Size(140, 48)
        '
        '觸價ToolStripMenuItem
        '
        Me.觸價ToolStripMenuItem.CheckOnClick = True
        Me.觸價ToolStripMenuItem.Font = New System.Drawing.Font("PMingLiU", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.觸價ToolStripMenuItem.Name = "觸價ToolStripMenuItem"
        Me.觸價ToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.觸價ToolStripMenuItem.Text = "觸價"
        '
        '移動停損ToolStripMenuItem
        '
        Me.移動停損ToolStripMenuItem.CheckOnClick = True
        Me.移動停損ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_點數, Me.TSMI_口數})
        Me.移動停損ToolStripMenuItem.Font = New System.Drawing.Font("PMingLiU", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.移動停損ToolStripMenuItem.Name = "移動停損ToolStripMenuItem"
        Me.移動停損ToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.移動停損ToolStripMenuItem.Text = "移動停損利"
        '
        'TSMI_點數
        '
        Me.TSMI_點數.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB1})
        Me.TSMI_點數.Font = New System.Drawing.Font("PMingLiU", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TSMI_點數.Name = "TSMI_點數"
        Me.TSMI_點數.Size = New System.Drawing.Size(100, 22)
        Me.TSMI_點數.Text = "點數"
        '
        'TSTB1
        '
        Me.TSTB1.Name = "TSTB1"
        Me.TSTB1.Size = New System.Drawing.Size(100, 23)
        Me.TSTB1.Text = "10"
        '
        'TSMI_口數
        '
        Me.TSMI_口數.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB2})
        Me.TSMI_口數.Name = "TSMI_口數"
        Me.TSMI_口數.Size = New System.Drawing.Size(100, 22)
        Me.TSMI_口數.Text = "口數"
        '
        'TSTB2
        '
        Me.TSTB2.Name = "TSTB2"
        Me.TSTB2.Size = New System.Drawing.Size(100, 23)
        Me.TSTB2.Text = "1"
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column1.FillWeight = 14.285!
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column2.FillWeight = 14.285!
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column3.FillWeight = 14.285!
        Me.Column3.HeaderText = "Column3"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle5
        Me.Column4.FillWeight = 14.285!
        Me.Column4.HeaderText = "Column4"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column5.FillWeight = 14.285!
        Me.Column5.HeaderText = "Column5"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle7
        Me.Column6.FillWeight = 14.285!
        Me.Column6.HeaderText = "Column6"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column7
        '
        Me.Column7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column7.DefaultCellStyle = DataGridViewCellStyle8
        Me.Column7.FillWeight = 14.285!
        Me.Column7.HeaderText = "Column7"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'fastTran
        '
        Me.ClientSize = New System.Drawing.Size(604, 485)
        Me.Controls.Add(Me.SC1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "fastTran"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "快速下單"
        Me.tlp.ResumeLayout(False)
        Me.tlp.PerformLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.tlp3.ResumeLayout(False)
        Me.tlp3.PerformLayout()
        Me.tlp2.ResumeLayout(False)
        Me.tlp2.PerformLayout()
        Me.SC1.Panel1.ResumeLayout(False)
        Me.SC1.Panel2.ResumeLayout(False)
        Me.SC1.Panel2.PerformLayout()
        Me.SC1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.CM1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents tlp As System.Windows.Forms.TableLayoutPanel
    Public WithEvents 全刪6 As System.Windows.Forms.Button
    Public WithEvents 市賣5 As System.Windows.Forms.Button
    Public WithEvents 置中4 As System.Windows.Forms.Button
    Public WithEvents 市買2 As System.Windows.Forms.Button
    Public WithEvents 全刪1 As System.Windows.Forms.Button
    Public WithEvents 全刪0 As System.Windows.Forms.Button
    Public WithEvents 全刪7 As System.Windows.Forms.Button
    Friend WithEvents 往下3 As System.Windows.Forms.Label
    Friend WithEvents tlp3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlp2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label_product As System.Windows.Forms.Label
    Friend WithEvents Label_p As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents SC1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label_updown As System.Windows.Forms.Label
    Friend WithEvents Label_ud As System.Windows.Forms.Label
    Friend WithEvents Label_volume As System.Windows.Forms.Label
    Friend WithEvents Label_close As System.Windows.Forms.Label
    Friend WithEvents Label_v As System.Windows.Forms.Label
    Friend WithEvents Label_low As System.Windows.Forms.Label
    Friend WithEvents Label_c As System.Windows.Forms.Label
    Friend WithEvents Label_high As System.Windows.Forms.Label
    Friend WithEvents Label_l As System.Windows.Forms.Label
    Friend WithEvents Label_open As System.Windows.Forms.Label
    Friend WithEvents Label_h As System.Windows.Forms.Label
    Friend WithEvents Label_time As System.Windows.Forms.Label
    Friend WithEvents Label_o As System.Windows.Forms.Label
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Button13 As System.Windows.Forms.Button
    Public WithEvents CM1 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents 觸價ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 移動停損ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_點數 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_口數 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSTB1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents TSTB2 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
End Class
