<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class selfDefinedKC
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RadioButton_ip2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton_ip1 = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RadioButton_pp2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton_pp1 = New System.Windows.Forms.RadioButton()
        Me.Button_bc = New System.Windows.Forms.Button()
        Me.Button_font = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button_keven = New System.Windows.Forms.Button()
        Me.Button_AvgLineK = New System.Windows.Forms.Button()
        Me.Button_kdown = New System.Windows.Forms.Button()
        Me.Button_kup = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ksetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tsmi_kempty = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tsmi_showcross = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tsmi_showMM = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_KbarCnt = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSTB_KbarCnt = New System.Windows.Forms.ToolStripTextBox()
        Me.TSMI_HLineOnTick = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_HLineOnTickColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.HorizonPriceLineSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.HorizonPriceSegAuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.HorizonPriceSegSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSTB_PSS = New System.Windows.Forms.ToolStripTextBox()
        Me.HorizonPriceSegL0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HorizonPriceSegL1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HorizonPriceSegL2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button_ok = New System.Windows.Forms.Button()
        Me.CheckBox_indic1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox_indic2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox_indic3 = New System.Windows.Forms.CheckBox()
        Me.Button_preview = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ComboBox_indic = New System.Windows.Forms.ComboBox()
        Me.CheckBox_indic4 = New System.Windows.Forms.CheckBox()
        Me.Button_add = New System.Windows.Forms.Button()
        Me.Button_para4 = New System.Windows.Forms.Button()
        Me.Button_para3 = New System.Windows.Forms.Button()
        Me.Button_para2 = New System.Windows.Forms.Button()
        Me.Button_para1 = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Button_veven = New System.Windows.Forms.Button()
        Me.Button_AvgLineV = New System.Windows.Forms.Button()
        Me.Button_vdown = New System.Windows.Forms.Button()
        Me.Button_vup = New System.Windows.Forms.Button()
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tsmi_showvol = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tsmi_vempty = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tsmi_VoverlapK = New System.Windows.Forms.ToolStripMenuItem()
        Me.顏色ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.比例ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBoxScale = New System.Windows.Forms.ToolStripTextBox()
        Me.Tsmi_Vspecial = New System.Windows.Forms.ToolStripMenuItem()
        Me.S1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckBox_applytoall = New System.Windows.Forms.CheckBox()
        Me.Button_cancel = New System.Windows.Forms.Button()
        Me.HorizonPriceSegL3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.MenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox1.Controls.Add(Me.Button_bc)
        Me.GroupBox1.Controls.Add(Me.Button_font)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(164, 100)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "外觀"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RadioButton_ip2, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RadioButton_ip1, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(4, 70)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(154, 24)
        Me.TableLayoutPanel2.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "K棒資訊"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RadioButton_ip2
        '
        Me.RadioButton_ip2.AutoSize = True
        Me.RadioButton_ip2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioButton_ip2.Location = New System.Drawing.Point(103, 0)
        Me.RadioButton_ip2.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton_ip2.Name = "RadioButton_ip2"
        Me.RadioButton_ip2.Size = New System.Drawing.Size(54, 24)
        Me.RadioButton_ip2.TabIndex = 4
        Me.RadioButton_ip2.TabStop = True
        Me.RadioButton_ip2.Text = "在右"
        Me.RadioButton_ip2.UseVisualStyleBackColor = True
        '
        'RadioButton_ip1
        '
        Me.RadioButton_ip1.AutoSize = True
        Me.RadioButton_ip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioButton_ip1.Location = New System.Drawing.Point(49, 0)
        Me.RadioButton_ip1.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton_ip1.Name = "RadioButton_ip1"
        Me.RadioButton_ip1.Size = New System.Drawing.Size(54, 24)
        Me.RadioButton_ip1.TabIndex = 4
        Me.RadioButton_ip1.TabStop = True
        Me.RadioButton_ip1.Text = "在左"
        Me.RadioButton_ip1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton_pp2, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton_pp1, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(4, 46)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(154, 24)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 24)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "K線價格"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RadioButton_pp2
        '
        Me.RadioButton_pp2.AutoSize = True
        Me.RadioButton_pp2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioButton_pp2.Location = New System.Drawing.Point(103, 0)
        Me.RadioButton_pp2.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton_pp2.Name = "RadioButton_pp2"
        Me.RadioButton_pp2.Size = New System.Drawing.Size(54, 24)
        Me.RadioButton_pp2.TabIndex = 4
        Me.RadioButton_pp2.TabStop = True
        Me.RadioButton_pp2.Text = "在右"
        Me.RadioButton_pp2.UseVisualStyleBackColor = True
        '
        'RadioButton_pp1
        '
        Me.RadioButton_pp1.AutoSize = True
        Me.RadioButton_pp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioButton_pp1.Location = New System.Drawing.Point(49, 0)
        Me.RadioButton_pp1.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton_pp1.Name = "RadioButton_pp1"
        Me.RadioButton_pp1.Size = New System.Drawing.Size(54, 24)
        Me.RadioButton_pp1.TabIndex = 4
        Me.RadioButton_pp1.TabStop = True
        Me.RadioButton_pp1.Text = "在左"
        Me.RadioButton_pp1.UseVisualStyleBackColor = True
        '
        'Button_bc
        '
        Me.Button_bc.AutoSize = True
        Me.Button_bc.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_bc.Location = New System.Drawing.Point(71, 14)
        Me.Button_bc.Name = "Button_bc"
        Me.Button_bc.Size = New System.Drawing.Size(72, 28)
        Me.Button_bc.TabIndex = 10
        Me.Button_bc.Text = "背景色"
        Me.Button_bc.UseVisualStyleBackColor = True
        '
        'Button_font
        '
        Me.Button_font.AutoSize = True
        Me.Button_font.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_font.Location = New System.Drawing.Point(6, 14)
        Me.Button_font.Name = "Button_font"
        Me.Button_font.Size = New System.Drawing.Size(62, 28)
        Me.Button_font.TabIndex = 9
        Me.Button_font.Text = "字型"
        Me.Button_font.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button_keven)
        Me.GroupBox2.Controls.Add(Me.Button_AvgLineK)
        Me.GroupBox2.Controls.Add(Me.Button_kdown)
        Me.GroupBox2.Controls.Add(Me.Button_kup)
        Me.GroupBox2.Controls.Add(Me.MenuStrip1)
        Me.GroupBox2.Location = New System.Drawing.Point(182, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(135, 100)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "K 線"
        '
        'Button_keven
        '
        Me.Button_keven.AutoSize = True
        Me.Button_keven.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_keven.Location = New System.Drawing.Point(3, 69)
        Me.Button_keven.Name = "Button_keven"
        Me.Button_keven.Size = New System.Drawing.Size(54, 28)
        Me.Button_keven.TabIndex = 178
        Me.Button_keven.Text = "平盤"
        Me.Button_keven.UseVisualStyleBackColor = True
        '
        'Button_AvgLineK
        '
        Me.Button_AvgLineK.AutoSize = True
        Me.Button_AvgLineK.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_AvgLineK.Location = New System.Drawing.Point(51, 67)
        Me.Button_AvgLineK.Name = "Button_AvgLineK"
        Me.Button_AvgLineK.Size = New System.Drawing.Size(90, 28)
        Me.Button_AvgLineK.TabIndex = 10
        Me.Button_AvgLineK.Text = "設定均線"
        Me.Button_AvgLineK.UseVisualStyleBackColor = True
        '
        'Button_kdown
        '
        Me.Button_kdown.AutoSize = True
        Me.Button_kdown.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_kdown.Location = New System.Drawing.Point(3, 41)
        Me.Button_kdown.Name = "Button_kdown"
        Me.Button_kdown.Size = New System.Drawing.Size(54, 28)
        Me.Button_kdown.TabIndex = 177
        Me.Button_kdown.Text = "下跌"
        Me.Button_kdown.UseVisualStyleBackColor = True
        '
        'Button_kup
        '
        Me.Button_kup.AutoSize = True
        Me.Button_kup.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_kup.Location = New System.Drawing.Point(3, 14)
        Me.Button_kup.Name = "Button_kup"
        Me.Button_kup.Size = New System.Drawing.Size(54, 28)
        Me.Button_kup.TabIndex = 176
        Me.Button_kup.Text = "上漲"
        Me.Button_kup.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ksetup})
        Me.MenuStrip1.Location = New System.Drawing.Point(51, 28)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip1.Size = New System.Drawing.Size(70, 24)
        Me.MenuStrip1.TabIndex = 180
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ksetup
        '
        Me.ksetup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tsmi_kempty, Me.Tsmi_showcross, Me.Tsmi_showMM, Me.TSMI_KbarCnt, Me.TSMI_HLineOnTick, Me.HorizonPriceLineSet})
        Me.ksetup.Name = "ksetup"
        Me.ksetup.Padding = New System.Windows.Forms.Padding(0)
        Me.ksetup.Size = New System.Drawing.Size(86, 24)
        Me.ksetup.Text = "選項設定"
        '
        'Tsmi_kempty
        '
        Me.Tsmi_kempty.CheckOnClick = True
        Me.Tsmi_kempty.Name = "Tsmi_kempty"
        Me.Tsmi_kempty.Size = New System.Drawing.Size(236, 34)
        Me.Tsmi_kempty.Text = "鏤空"
        '
        'Tsmi_showcross
        '
        Me.Tsmi_showcross.CheckOnClick = True
        Me.Tsmi_showcross.Name = "Tsmi_showcross"
        Me.Tsmi_showcross.Size = New System.Drawing.Size(236, 34)
        Me.Tsmi_showcross.Text = "十字線"
        '
        'Tsmi_showMM
        '
        Me.Tsmi_showMM.CheckOnClick = True
        Me.Tsmi_showMM.Name = "Tsmi_showMM"
        Me.Tsmi_showMM.Size = New System.Drawing.Size(236, 34)
        Me.Tsmi_showMM.Text = "顯示最大最小值"
        '
        'TSMI_KbarCnt
        '
        Me.TSMI_KbarCnt.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_KbarCnt})
        Me.TSMI_KbarCnt.Name = "TSMI_KbarCnt"
        Me.TSMI_KbarCnt.Size = New System.Drawing.Size(236, 34)
        Me.TSMI_KbarCnt.Text = "Ｋ棒數目"
        Me.TSMI_KbarCnt.ToolTipText = "預設為 0 (不設定)，表示自動調整"
        '
        'TSTB_KbarCnt
        '
        Me.TSTB_KbarCnt.MaxLength = 4
        Me.TSTB_KbarCnt.Name = "TSTB_KbarCnt"
        Me.TSTB_KbarCnt.Size = New System.Drawing.Size(100, 30)
        Me.TSTB_KbarCnt.Text = "0"
        '
        'TSMI_HLineOnTick
        '
        Me.TSMI_HLineOnTick.CheckOnClick = True
        Me.TSMI_HLineOnTick.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_HLineOnTickColor})
        Me.TSMI_HLineOnTick.Name = "TSMI_HLineOnTick"
        Me.TSMI_HLineOnTick.Size = New System.Drawing.Size(236, 34)
        Me.TSMI_HLineOnTick.Text = "顯示市價橫線"
        '
        'TSMI_HLineOnTickColor
        '
        Me.TSMI_HLineOnTickColor.Name = "TSMI_HLineOnTickColor"
        Me.TSMI_HLineOnTickColor.Size = New System.Drawing.Size(146, 34)
        Me.TSMI_HLineOnTickColor.Text = "顏色"
        '
        'HorizonPriceLineSet
        '
        Me.HorizonPriceLineSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HorizonPriceSegAuto, Me.HorizonPriceSegSet, Me.HorizonPriceSegL0, Me.HorizonPriceSegL1, Me.HorizonPriceSegL2, Me.HorizonPriceSegL3})
        Me.HorizonPriceLineSet.Name = "HorizonPriceLineSet"
        Me.HorizonPriceLineSet.Size = New System.Drawing.Size(236, 34)
        Me.HorizonPriceLineSet.Text = "價格橫線設定"
        '
        'HorizonPriceSegAuto
        '
        Me.HorizonPriceSegAuto.CheckOnClick = True
        Me.HorizonPriceSegAuto.Name = "HorizonPriceSegAuto"
        Me.HorizonPriceSegAuto.Size = New System.Drawing.Size(254, 34)
        Me.HorizonPriceSegAuto.Text = "價格橫線自動調整"
        Me.HorizonPriceSegAuto.ToolTipText = "自動價格分線"
        Me.HorizonPriceSegAuto.Visible = False
        '
        'HorizonPriceSegSet
        '
        Me.HorizonPriceSegSet.CheckOnClick = True
        Me.HorizonPriceSegSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_PSS})
        Me.HorizonPriceSegSet.Name = "HorizonPriceSegSet"
        Me.HorizonPriceSegSet.Size = New System.Drawing.Size(254, 34)
        Me.HorizonPriceSegSet.Text = "價格橫線數量設定"
        Me.HorizonPriceSegSet.Visible = False
        '
        'TSTB_PSS
        '
        Me.TSTB_PSS.Name = "TSTB_PSS"
        Me.TSTB_PSS.Size = New System.Drawing.Size(100, 30)
        Me.TSTB_PSS.Text = "10"
        '
        'HorizonPriceSegL0
        '
        Me.HorizonPriceSegL0.CheckOnClick = True
        Me.HorizonPriceSegL0.Name = "HorizonPriceSegL0"
        Me.HorizonPriceSegL0.Size = New System.Drawing.Size(254, 34)
        Me.HorizonPriceSegL0.Text = "預設密度(稀疏)"
        '
        'HorizonPriceSegL1
        '
        Me.HorizonPriceSegL1.CheckOnClick = True
        Me.HorizonPriceSegL1.Name = "HorizonPriceSegL1"
        Me.HorizonPriceSegL1.Size = New System.Drawing.Size(254, 34)
        Me.HorizonPriceSegL1.Text = "密度中等"
        '
        'HorizonPriceSegL2
        '
        Me.HorizonPriceSegL2.CheckOnClick = True
        Me.HorizonPriceSegL2.Name = "HorizonPriceSegL2"
        Me.HorizonPriceSegL2.Size = New System.Drawing.Size(254, 34)
        Me.HorizonPriceSegL2.Text = "密度緊湊"
        '
        'Button_ok
        '
        Me.Button_ok.Location = New System.Drawing.Point(709, 62)
        Me.Button_ok.Name = "Button_ok"
        Me.Button_ok.Size = New System.Drawing.Size(96, 23)
        Me.Button_ok.TabIndex = 1
        Me.Button_ok.Text = "確定"
        Me.Button_ok.UseVisualStyleBackColor = True
        '
        'CheckBox_indic1
        '
        Me.CheckBox_indic1.AutoSize = True
        Me.CheckBox_indic1.Enabled = False
        Me.CheckBox_indic1.Font = New System.Drawing.Font("新細明體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox_indic1.Location = New System.Drawing.Point(6, 50)
        Me.CheckBox_indic1.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox_indic1.Name = "CheckBox_indic1"
        Me.CheckBox_indic1.Size = New System.Drawing.Size(76, 21)
        Me.CheckBox_indic1.TabIndex = 14
        Me.CheckBox_indic1.Text = "指標1"
        Me.CheckBox_indic1.UseVisualStyleBackColor = True
        '
        'CheckBox_indic2
        '
        Me.CheckBox_indic2.AutoSize = True
        Me.CheckBox_indic2.Enabled = False
        Me.CheckBox_indic2.Font = New System.Drawing.Font("新細明體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox_indic2.Location = New System.Drawing.Point(63, 50)
        Me.CheckBox_indic2.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox_indic2.Name = "CheckBox_indic2"
        Me.CheckBox_indic2.Size = New System.Drawing.Size(76, 21)
        Me.CheckBox_indic2.TabIndex = 15
        Me.CheckBox_indic2.Text = "指標2"
        Me.CheckBox_indic2.UseVisualStyleBackColor = True
        '
        'CheckBox_indic3
        '
        Me.CheckBox_indic3.AutoSize = True
        Me.CheckBox_indic3.Enabled = False
        Me.CheckBox_indic3.Font = New System.Drawing.Font("新細明體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox_indic3.Location = New System.Drawing.Point(120, 50)
        Me.CheckBox_indic3.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox_indic3.Name = "CheckBox_indic3"
        Me.CheckBox_indic3.Size = New System.Drawing.Size(76, 21)
        Me.CheckBox_indic3.TabIndex = 15
        Me.CheckBox_indic3.Text = "指標3"
        Me.CheckBox_indic3.UseVisualStyleBackColor = True
        '
        'Button_preview
        '
        Me.Button_preview.Location = New System.Drawing.Point(709, 35)
        Me.Button_preview.Name = "Button_preview"
        Me.Button_preview.Size = New System.Drawing.Size(96, 23)
        Me.Button_preview.TabIndex = 1
        Me.Button_preview.Text = "套用"
        Me.Button_preview.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ComboBox_indic)
        Me.GroupBox4.Controls.Add(Me.CheckBox_indic4)
        Me.GroupBox4.Controls.Add(Me.CheckBox_indic3)
        Me.GroupBox4.Controls.Add(Me.Button_add)
        Me.GroupBox4.Controls.Add(Me.Button_para4)
        Me.GroupBox4.Controls.Add(Me.Button_para3)
        Me.GroupBox4.Controls.Add(Me.Button_para2)
        Me.GroupBox4.Controls.Add(Me.Button_para1)
        Me.GroupBox4.Controls.Add(Me.CheckBox_indic1)
        Me.GroupBox4.Controls.Add(Me.CheckBox_indic2)
        Me.GroupBox4.Location = New System.Drawing.Point(468, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(232, 100)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "指標"
        '
        'ComboBox_indic
        '
        Me.ComboBox_indic.FormattingEnabled = True
        Me.ComboBox_indic.Location = New System.Drawing.Point(7, 17)
        Me.ComboBox_indic.Name = "ComboBox_indic"
        Me.ComboBox_indic.Size = New System.Drawing.Size(164, 20)
        Me.ComboBox_indic.TabIndex = 16
        Me.ComboBox_indic.Text = "選擇指標"
        '
        'CheckBox_indic4
        '
        Me.CheckBox_indic4.AutoSize = True
        Me.CheckBox_indic4.Enabled = False
        Me.CheckBox_indic4.Font = New System.Drawing.Font("新細明體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox_indic4.Location = New System.Drawing.Point(177, 50)
        Me.CheckBox_indic4.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox_indic4.Name = "CheckBox_indic4"
        Me.CheckBox_indic4.Size = New System.Drawing.Size(76, 21)
        Me.CheckBox_indic4.TabIndex = 15
        Me.CheckBox_indic4.Text = "指標4"
        Me.CheckBox_indic4.UseVisualStyleBackColor = True
        Me.CheckBox_indic4.Visible = False
        '
        'Button_add
        '
        Me.Button_add.Location = New System.Drawing.Point(177, 15)
        Me.Button_add.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_add.Name = "Button_add"
        Me.Button_add.Size = New System.Drawing.Size(45, 23)
        Me.Button_add.TabIndex = 1
        Me.Button_add.Text = "加入"
        Me.Button_add.UseVisualStyleBackColor = True
        '
        'Button_para4
        '
        Me.Button_para4.Location = New System.Drawing.Point(177, 69)
        Me.Button_para4.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_para4.Name = "Button_para4"
        Me.Button_para4.Size = New System.Drawing.Size(45, 23)
        Me.Button_para4.TabIndex = 1
        Me.Button_para4.Text = "參數"
        Me.Button_para4.UseVisualStyleBackColor = True
        Me.Button_para4.Visible = False
        '
        'Button_para3
        '
        Me.Button_para3.Location = New System.Drawing.Point(120, 69)
        Me.Button_para3.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_para3.Name = "Button_para3"
        Me.Button_para3.Size = New System.Drawing.Size(45, 23)
        Me.Button_para3.TabIndex = 1
        Me.Button_para3.Text = "參數"
        Me.Button_para3.UseVisualStyleBackColor = True
        '
        'Button_para2
        '
        Me.Button_para2.Location = New System.Drawing.Point(63, 69)
        Me.Button_para2.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_para2.Name = "Button_para2"
        Me.Button_para2.Size = New System.Drawing.Size(45, 23)
        Me.Button_para2.TabIndex = 1
        Me.Button_para2.Text = "參數"
        Me.Button_para2.UseVisualStyleBackColor = True
        '
        'Button_para1
        '
        Me.Button_para1.Location = New System.Drawing.Point(6, 69)
        Me.Button_para1.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_para1.Name = "Button_para1"
        Me.Button_para1.Size = New System.Drawing.Size(45, 23)
        Me.Button_para1.TabIndex = 1
        Me.Button_para1.Text = "參數"
        Me.Button_para1.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button_veven)
        Me.GroupBox5.Controls.Add(Me.Button_AvgLineV)
        Me.GroupBox5.Controls.Add(Me.Button_vdown)
        Me.GroupBox5.Controls.Add(Me.Button_vup)
        Me.GroupBox5.Controls.Add(Me.MenuStrip2)
        Me.GroupBox5.Location = New System.Drawing.Point(332, 12)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(135, 100)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "成交量"
        '
        'Button_veven
        '
        Me.Button_veven.AutoSize = True
        Me.Button_veven.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_veven.Location = New System.Drawing.Point(3, 69)
        Me.Button_veven.Name = "Button_veven"
        Me.Button_veven.Size = New System.Drawing.Size(54, 28)
        Me.Button_veven.TabIndex = 178
        Me.Button_veven.Text = "平盤"
        Me.Button_veven.UseVisualStyleBackColor = True
        '
        'Button_AvgLineV
        '
        Me.Button_AvgLineV.AutoSize = True
        Me.Button_AvgLineV.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_AvgLineV.Location = New System.Drawing.Point(48, 69)
        Me.Button_AvgLineV.Name = "Button_AvgLineV"
        Me.Button_AvgLineV.Size = New System.Drawing.Size(90, 28)
        Me.Button_AvgLineV.TabIndex = 10
        Me.Button_AvgLineV.Text = "設定均線"
        Me.Button_AvgLineV.UseVisualStyleBackColor = True
        '
        'Button_vdown
        '
        Me.Button_vdown.AutoSize = True
        Me.Button_vdown.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_vdown.Location = New System.Drawing.Point(3, 41)
        Me.Button_vdown.Name = "Button_vdown"
        Me.Button_vdown.Size = New System.Drawing.Size(54, 28)
        Me.Button_vdown.TabIndex = 177
        Me.Button_vdown.Text = "下跌"
        Me.Button_vdown.UseVisualStyleBackColor = True
        '
        'Button_vup
        '
        Me.Button_vup.AutoSize = True
        Me.Button_vup.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_vup.Location = New System.Drawing.Point(3, 14)
        Me.Button_vup.Name = "Button_vup"
        Me.Button_vup.Size = New System.Drawing.Size(54, 28)
        Me.Button_vup.TabIndex = 176
        Me.Button_vup.Text = "上漲"
        Me.Button_vup.UseVisualStyleBackColor = True
        '
        'MenuStrip2
        '
        Me.MenuStrip2.AutoSize = False
        Me.MenuStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip2.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5})
        Me.MenuStrip2.Location = New System.Drawing.Point(51, 28)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip2.Size = New System.Drawing.Size(70, 24)
        Me.MenuStrip2.TabIndex = 180
        Me.MenuStrip2.Text = "MenuStrip1"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tsmi_showvol, Me.Tsmi_vempty, Me.Tsmi_VoverlapK, Me.Tsmi_Vspecial})
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(86, 24)
        Me.ToolStripMenuItem5.Text = "選項設定"
        '
        'Tsmi_showvol
        '
        Me.Tsmi_showvol.CheckOnClick = True
        Me.Tsmi_showvol.Name = "Tsmi_showvol"
        Me.Tsmi_showvol.Size = New System.Drawing.Size(200, 34)
        Me.Tsmi_showvol.Text = "顯示量資訊"
        '
        'Tsmi_vempty
        '
        Me.Tsmi_vempty.CheckOnClick = True
        Me.Tsmi_vempty.Name = "Tsmi_vempty"
        Me.Tsmi_vempty.Size = New System.Drawing.Size(200, 34)
        Me.Tsmi_vempty.Text = "鏤空"
        '
        'Tsmi_VoverlapK
        '
        Me.Tsmi_VoverlapK.CheckOnClick = True
        Me.Tsmi_VoverlapK.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.顏色ToolStripMenuItem, Me.比例ToolStripMenuItem})
        Me.Tsmi_VoverlapK.Name = "Tsmi_VoverlapK"
        Me.Tsmi_VoverlapK.Size = New System.Drawing.Size(200, 34)
        Me.Tsmi_VoverlapK.Text = "與Ｋ線層疊"
        '
        '顏色ToolStripMenuItem
        '
        Me.顏色ToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.顏色ToolStripMenuItem.Name = "顏色ToolStripMenuItem"
        Me.顏色ToolStripMenuItem.Size = New System.Drawing.Size(146, 34)
        Me.顏色ToolStripMenuItem.Text = "顏色"
        '
        '比例ToolStripMenuItem
        '
        Me.比例ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBoxScale})
        Me.比例ToolStripMenuItem.Name = "比例ToolStripMenuItem"
        Me.比例ToolStripMenuItem.Size = New System.Drawing.Size(146, 34)
        Me.比例ToolStripMenuItem.Text = "比例"
        '
        'ToolStripTextBoxScale
        '
        Me.ToolStripTextBoxScale.Name = "ToolStripTextBoxScale"
        Me.ToolStripTextBoxScale.Size = New System.Drawing.Size(152, 30)
        Me.ToolStripTextBoxScale.Text = "0.5"
        '
        'Tsmi_Vspecial
        '
        Me.Tsmi_Vspecial.CheckOnClick = True
        Me.Tsmi_Vspecial.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.S1ToolStripMenuItem})
        Me.Tsmi_Vspecial.Name = "Tsmi_Vspecial"
        Me.Tsmi_Vspecial.Size = New System.Drawing.Size(200, 34)
        Me.Tsmi_Vspecial.Text = "特殊設定"
        '
        'S1ToolStripMenuItem
        '
        Me.S1ToolStripMenuItem.CheckOnClick = True
        Me.S1ToolStripMenuItem.Name = "S1ToolStripMenuItem"
        Me.S1ToolStripMenuItem.Size = New System.Drawing.Size(317, 34)
        Me.S1ToolStripMenuItem.Text = "收盤比前日高為紅, 低為綠"
        '
        'CheckBox_applytoall
        '
        Me.CheckBox_applytoall.AutoSize = True
        Me.CheckBox_applytoall.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox_applytoall.Location = New System.Drawing.Point(709, 12)
        Me.CheckBox_applytoall.Name = "CheckBox_applytoall"
        Me.CheckBox_applytoall.Size = New System.Drawing.Size(160, 22)
        Me.CheckBox_applytoall.TabIndex = 15
        Me.CheckBox_applytoall.Text = "套用至全部線圖"
        Me.CheckBox_applytoall.UseVisualStyleBackColor = True
        '
        'Button_cancel
        '
        Me.Button_cancel.Location = New System.Drawing.Point(709, 88)
        Me.Button_cancel.Name = "Button_cancel"
        Me.Button_cancel.Size = New System.Drawing.Size(96, 23)
        Me.Button_cancel.TabIndex = 1
        Me.Button_cancel.Text = "取消"
        Me.Button_cancel.UseVisualStyleBackColor = True
        '
        'HorizonPriceSegL3
        '
        Me.HorizonPriceSegL3.CheckOnClick = True
        Me.HorizonPriceSegL3.Name = "HorizonPriceSegL3"
        Me.HorizonPriceSegL3.Size = New System.Drawing.Size(254, 34)
        Me.HorizonPriceSegL3.Text = "密度擁擠"
        '
        'selfDefinedKC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(829, 124)
        Me.Controls.Add(Me.CheckBox_applytoall)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Button_preview)
        Me.Controls.Add(Me.Button_cancel)
        Me.Controls.Add(Me.Button_ok)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "selfDefinedKC"
        Me.ShowIcon = False
        Me.Text = "自訂 K 線圖版面"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents Button_ok As System.Windows.Forms.Button
    Public WithEvents Button_bc As System.Windows.Forms.Button
    Public WithEvents Button_font As System.Windows.Forms.Button
    Public WithEvents Button_AvgLineK As System.Windows.Forms.Button
    Public WithEvents Button_keven As System.Windows.Forms.Button
    Public WithEvents Button_kdown As System.Windows.Forms.Button
    Public WithEvents Button_kup As System.Windows.Forms.Button
    Public WithEvents CheckBox_indic3 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox_indic2 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox_indic1 As System.Windows.Forms.CheckBox
    Public WithEvents Button_preview As System.Windows.Forms.Button
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents RadioButton_ip2 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton_ip1 As System.Windows.Forms.RadioButton
    Public WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents RadioButton_pp2 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton_pp1 As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Public WithEvents Button_veven As System.Windows.Forms.Button
    Public WithEvents Button_AvgLineV As System.Windows.Forms.Button
    Public WithEvents Button_vdown As System.Windows.Forms.Button
    Public WithEvents Button_vup As System.Windows.Forms.Button
    Public WithEvents ComboBox_indic As System.Windows.Forms.ComboBox
    Public WithEvents CheckBox_applytoall As System.Windows.Forms.CheckBox
    Public WithEvents Button_cancel As System.Windows.Forms.Button
    Public WithEvents Button_para1 As System.Windows.Forms.Button
    Public WithEvents Button_add As System.Windows.Forms.Button
    Public WithEvents Button_para3 As System.Windows.Forms.Button
    Public WithEvents Button_para2 As System.Windows.Forms.Button
    Public WithEvents CheckBox_indic4 As System.Windows.Forms.CheckBox
    Public WithEvents Button_para4 As System.Windows.Forms.Button
    Public WithEvents MenuStrip2 As System.Windows.Forms.MenuStrip
    Public WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Tsmi_showvol As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Tsmi_vempty As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Tsmi_VoverlapK As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 顏色ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 比例ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripTextBoxScale As System.Windows.Forms.ToolStripTextBox
    Public WithEvents Tsmi_Vspecial As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents S1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Public WithEvents ksetup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Tsmi_kempty As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Tsmi_showcross As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Tsmi_showMM As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_KbarCnt As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSTB_KbarCnt As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSMI_HLineOnTick As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_HLineOnTickColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HorizonPriceLineSet As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HorizonPriceSegAuto As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HorizonPriceSegSet As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSTB_PSS As System.Windows.Forms.ToolStripTextBox
    Public WithEvents HorizonPriceSegL0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HorizonPriceSegL1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HorizonPriceSegL2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HorizonPriceSegL3 As System.Windows.Forms.ToolStripMenuItem

End Class
