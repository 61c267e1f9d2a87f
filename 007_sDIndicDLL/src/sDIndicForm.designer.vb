Partial Class sDIndicForm
    Inherits System.Windows.Forms.Form

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(sDIndicForm))
        Me.Button16.TabIndex = 1
        Me.Button16.Text = "÷"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button19.Location = New System.Drawing.Point(25, 25)
        Me.Button19.Margin = New System.Windows.Forms.Padding(0)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(25, 25)
        Me.Button19.TabIndex = 1
        Me.Button19.Text = "≦"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button20.Location = New System.Drawing.Point(50, 25)
        Me.Button20.Margin = New System.Windows.Forms.Padding(0)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(25, 25)
        Me.Button20.TabIndex = 1
        Me.Button20.Text = "≧"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button15.Location = New System.Drawing.Point(50, 0)
        Me.Button15.Margin = New System.Windows.Forms.Padding(0)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(25, 25)
        Me.Button15.TabIndex = 1
        Me.Button15.Text = "×"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.GroupBox9)
        Me.Panel9.Controls.Add(Me.GroupBox8)
        Me.Panel9.Controls.Add(Me.GroupBox7)
        Me.Panel9.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Panel9.Location = New System.Drawing.Point(3, 132)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(527, 297)
        Me.Panel9.TabIndex = 2
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.TableLayoutPanel3)
        Me.GroupBox9.Location = New System.Drawing.Point(6, 219)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(517, 73)
        Me.GroupBox9.TabIndex = 6
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "其他設定"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.Controls.Add(Me.RadioButton1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.CheckBox1, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RadioButton3, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.overbuy, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.oversell, 1, 1)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(6, 18)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(316, 50)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioButton1.Location = New System.Drawing.Point(3, 3)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(99, 19)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "顯示於Ｋ線圖"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckBox1.Location = New System.Drawing.Point(213, 3)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(100, 19)
        Me.CheckBox1.TabIndex = 2
        Me.CheckBox1.Text = "隱藏原有Ｋ線"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioButton3.Location = New System.Drawing.Point(108, 3)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(99, 19)
        Me.RadioButton3.TabIndex = 0
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "顯示於指標區"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'overbuy
        '
        Me.overbuy.AutoSize = False
        Me.overbuy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.overbuy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.obTSMI0, Me.obTSMI1, Me.obTSMI2})
        Me.overbuy.Location = New System.Drawing.Point(0, 25)
        Me.overbuy.Name = "overbuy"
        Me.overbuy.Size = New System.Drawing.Size(105, 25)
        Me.overbuy.TabIndex = 3
        Me.overbuy.Text = "MenuStrip2"
        '
        'obTSMI0
        '
        Me.obTSMI0.AutoSize = False
        Me.obTSMI0.CheckOnClick = True
        Me.obTSMI0.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.obSoH, Me.obTSMI00, Me.obTSMI01, Me.obTSMI02, Me.obTSMI03})
        Me.obTSMI0.Name = "obTSMI0"
        Me.obTSMI0.Size = New System.Drawing.Size(94, 21)
        Me.obTSMI0.Text = "超買標示"
        '
        'obSoH
        '
        Me.obSoH.CheckOnClick = True
        Me.obSoH.Name = "obSoH"
        Me.obSoH.Size = New System.Drawing.Size(140, 22)
        Me.obSoH.Text = "是否顯示"
        '
        'obTSMI00
        '
        Me.obTSMI00.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.obTSMI000})
        Me.obTSMI00.Name = "obTSMI00"
        Me.obTSMI00.Size = New System.Drawing.Size(140, 22)
        Me.obTSMI00.Text = "數值"
        '
        'obTSMI000
        '
        Me.obTSMI000.MaxLength = 5
        Me.obTSMI000.Name = "obTSMI000"
        Me.obTSMI000.Size = New System.Drawing.Size(60, 27)
        Me.obTSMI000.Text = "80"
        '
        'obTSMI01
        '
        Me.obTSMI01.CheckOnClick = True
        Me.obTSMI01.Name = "obTSMI01"
        Me.obTSMI01.Size = New System.Drawing.Size(140, 22)
        Me.obTSMI01.Text = "線條顏色"
        '
        'obTSMI02
        '
        Me.obTSMI02.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.obTSMI020, Me.obTSMI021, Me.obTSMI022, Me.obTSMI023, Me.obTSMI024, Me.obTSMI025})
        Me.obTSMI02.Name = "obTSMI02"
        Me.obTSMI02.Size = New System.Drawing.Size(140, 22)
        Me.obTSMI02.Text = "線條外觀"
        '
        'obTSMI020
        '
        Me.obTSMI020.Checked = True
        Me.obTSMI020.CheckOnClick = True
        Me.obTSMI020.CheckState = System.Windows.Forms.CheckState.Checked
        Me.obTSMI020.Name = "obTSMI020"
        Me.obTSMI020.Size = New System.Drawing.Size(170, 22)
        Me.obTSMI020.Text = "實線 ──"
        '
        'obTSMI021
        '
        Me.obTSMI021.CheckOnClick = True
        Me.obTSMI021.Name = "obTSMI021"
        Me.obTSMI021.Size = New System.Drawing.Size(170, 22)
        Me.obTSMI021.Text = "虛線 ----"
        '
        'obTSMI022
        '
        Me.obTSMI022.CheckOnClick = True
        Me.obTSMI022.Name = "obTSMI022"
        Me.obTSMI022.Size = New System.Drawing.Size(170, 22)
        Me.obTSMI022.Text = "點線 ......"
        '
        'obTSMI023
        '
        Me.obTSMI023.CheckOnClick = True
        Me.obTSMI023.Name = "obTSMI023"
        Me.obTSMI023.Size = New System.Drawing.Size(170, 22)
        Me.obTSMI023.Text = "虛點線 -.-.-."
        '
        'obTSMI024
        '
        Me.obTSMI024.CheckOnClick = True
        Me.obTSMI024.Name = "obTSMI024"
        Me.obTSMI024.Size = New System.Drawing.Size(170, 22)
        Me.obTSMI024.Text = "虛點點線 -..-.."
        '
        'obTSMI025
        '
        Me.obTSMI025.CheckOnClick = True
        Me.obTSMI025.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.obTSMI0250})
        Me.obTSMI025.Name = "obTSMI025"
        Me.obTSMI025.Size = New System.Drawing.Size(170, 22)
        Me.obTSMI025.Text = "自訂符號"
        '
        'obTSMI0250
        '
        Me.obTSMI0250.Name = "obTSMI0250"
        Me.obTSMI0250.Size = New System.Drawing.Size(60, 27)
        Me.obTSMI0250.Text = "?"
        '
        'obTSMI03
        '
        Me.obTSMI03.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.obTSMI030})
        Me.obTSMI03.Name = "obTSMI03"
        Me.obTSMI03.Size = New System.Drawing.Size(140, 22)
        Me.obTSMI03.Text = "線條寬度"
        '
        'obTSMI030
        '
        Me.obTSMI030.Name = "obTSMI030"
        Me.obTSMI030.Size = New System.Drawing.Size(60, 27)
        Me.obTSMI030.Text = "1"
        '
        'obTSMI1
        '
        Me.obTSMI1.Name = "obTSMI1"
        Me.obTSMI1.Size = New System.Drawing.Size(84, 21)
        Me.obTSMI1.Text = "線條顏色"
        '
        'obTSMI2
        '
        Me.obTSMI2.Name = "obTSMI2"
        Me.obTSMI2.Size = New System.Drawing.Size(84, 21)
        Me.obTSMI2.Text = "線條形態"
        '
        'oversell
        '
        Me.oversell.AutoSize = False
        Me.oversell.Dock = System.Windows.Forms.DockStyle.Fill
        Me.oversell.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.osTSMI0, Me.ToolStripMenuItem76, Me.ToolStripMenuItem77})
        Me.oversell.Location = New System.Drawing.Point(105, 25)
        Me.oversell.Name = "oversell"
        Me.oversell.Size = New System.Drawing.Size(105, 25)
        Me.oversell.TabIndex = 3
        Me.oversell.Text = "MenuStrip2"
        '
        'osTSMI0
        '
        Me.osTSMI0.AutoSize = False
        Me.osTSMI0.CheckOnClick = True
        Me.osTSMI0.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.osSoH, Me.osTSMI00, Me.osTSMI01, Me.osTSMI02, Me.osTSMI03})
        Me.osTSMI0.Name = "osTSMI0"
        Me.osTSMI0.Size = New System.Drawing.Size(90, 21)
        Me.osTSMI0.Text = "超賣標示"
        '
        'osSoH
        '
        Me.osSoH.CheckOnClick = True
        Me.osSoH.Name = "osSoH"
        Me.osSoH.Size = New System.Drawing.Size(140, 22)
        Me.osSoH.Text = "是否顯示"
        '
        'osTSMI00
        '
        Me.osTSMI00.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.osTSMI000})
        Me.osTSMI00.Name = "osTSMI00"
        Me.osTSMI00.Size = New System.Drawing.Size(140, 22)
        Me.osTSMI00.Text = "數值"
        '
        'osTSMI000
        '
        Me.osTSMI000.MaxLength = 5
        Me.osTSMI000.Name = "osTSMI000"
        Me.osTSMI000.Size = New System.Drawing.Size(60, 27)
        Me.osTSMI000.Text = "20"
        '
        'osTSMI01
        '
        Me.osTSMI01.CheckOnClick = True
        Me.osTSMI01.Name = "osTSMI01"
        Me.osTSMI01.Size = New System.Drawing.Size(140, 22)
        Me.osTSMI01.Text = "線條顏色"
        '
        'osTSMI02
        '
        Me.osTSMI02.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.osTSMI020, Me.osTSMI021, Me.osTSMI022, Me.osTSMI023, Me.osTSMI024, Me.osTSMI025})
        Me.osTSMI02.Name = "osTSMI02"
        Me.osTSMI02.Size = New System.Drawing.Size(140, 22)
        Me.osTSMI02.Text = "線條外觀"
        '
        'osTSMI020
        '
        Me.osTSMI020.Checked = True
        Me.osTSMI020.CheckOnClick = True
        Me.osTSMI020.CheckState = System.Windows.Forms.CheckState.Checked
        Me.osTSMI020.Name = "osTSMI020"
        Me.osTSMI020.Size = New System.Drawing.Size(170, 22)
        Me.osTSMI020.Text = "實線 ──"
        '
        'osTSMI021
        '
        Me.osTSMI021.CheckOnClick = True
        Me.osTSMI021.Name = "osTSMI021"
        Me.osTSMI021.Size = New System.Drawing.Size(170, 22)
        Me.osTSMI021.Text = "虛線 ----"
        '
        'osTSMI022
        '
        Me.osTSMI022.CheckOnClick = True
        Me.osTSMI022.Name = "osTSMI022"
        Me.osTSMI022.Size = New System.Drawing.Size(170, 22)
        Me.osTSMI022.Text = "點線 ......"
        '
        'osTSMI023
        '
        Me.osTSMI023.CheckOnClick = True
        Me.osTSMI023.Name = "osTSMI023"
        Me.osTSMI023.Size = New System.Drawing.Size(170, 22)
        Me.osTSMI023.Text = "虛點線 -.-.-."
        '
        'osTSMI024
        '
        Me.osTSMI024.CheckOnClick = True
        Me.osTSMI024.Name = "osTSMI024"
        Me.osTSMI024.Size = New System.Drawing.Size(170, 22)
        Me.osTSMI024.Text = "虛點點線 -..-.."
        '
        'osTSMI025
        '
        Me.osTSMI025.CheckOnClick = True
        Me.osTSMI025.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.osTSMI0250})
        Me.osTSMI025.Name = "osTSMI025"
        Me.osTSMI025.Size = New System.Drawing.Size(170, 22)
        Me.osTSMI025.Text = "自訂符號"
        '
        'osTSMI0250
        '
        Me.osTSMI0250.Name = "osTSMI0250"
        Me.osTSMI0250.Size = New System.Drawing.Size(60, 27)
        Me.osTSMI0250.Text = "?"
        '
        'osTSMI03
        '
        Me.osTSMI03.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.osTSMI030})
        Me.osTSMI03.Name = "osTSMI03"
        Me.osTSMI03.Size = New System.Drawing.Size(140, 22)
        Me.osTSMI03.Text = "線條寬度"
        '
        'osTSMI030
        '
        Me.osTSMI030.Name = "osTSMI030"
        Me.osTSMI030.Size = New System.Drawing.Size(60, 27)
        Me.osTSMI030.Text = "1"
        '
        'ToolStripMenuItem76
        '
        Me.ToolStripMenuItem76.Name = "ToolStripMenuItem76"
        Me.ToolStripMenuItem76.Size = New System.Drawing.Size(84, 21)
        Me.ToolStripMenuItem76.Text = "線條顏色"
        '
        'ToolStripMenuItem77
        '
        Me.ToolStripMenuItem77.Name = "ToolStripMenuItem77"
        Me.ToolStripMenuItem77.Size = New System.Drawing.Size(84, 21)
        Me.ToolStripMenuItem77.Text = "線條形態"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Button25)
        Me.GroupBox8.Controls.Add(Me.Button6)
        Me.GroupBox8.Controls.Add(Me.TLP7)
        Me.GroupBox8.Controls.Add(Me.vNum)
        Me.GroupBox8.Controls.Add(Me.CLB3)
        Me.GroupBox8.Controls.Add(Me.RadioButton5)
        Me.GroupBox8.Controls.Add(Me.RadioButton4)
        Me.GroupBox8.Location = New System.Drawing.Point(344, 10)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(179, 206)
        Me.GroupBox8.TabIndex = 6
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "條件式 K 線"
        '
        'Button25
        '
        Me.Button25.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button25.Location = New System.Drawing.Point(110, 147)
        Me.Button25.Margin = New System.Windows.Forms.Padding(0)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(22, 22)
        Me.Button25.TabIndex = 8
        Me.Button25.Text = "↓"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button6.Location = New System.Drawing.Point(88, 147)
        Me.Button6.Margin = New System.Windows.Forms.Padding(0)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(22, 22)
        Me.Button6.TabIndex = 8
        Me.Button6.Text = "↑"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'TLP7
        '
        Me.TLP7.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TLP7.ColumnCount = 1
        Me.TLP7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP7.Controls.Add(Me.TLP7MS1, 0, 1)
        Me.TLP7.Controls.Add(Me.TLP7MS0, 0, 0)
        Me.TLP7.Controls.Add(Me.TLP7MS2, 0, 2)
        Me.TLP7.Controls.Add(Me.TLP7MS3, 0, 3)
        Me.TLP7.Controls.Add(Me.TLP7MS4, 0, 4)
        Me.TLP7.Location = New System.Drawing.Point(88, 40)
        Me.TLP7.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP7.Name = "TLP7"
        Me.TLP7.RowCount = 5
        Me.TLP7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP7.Size = New System.Drawing.Size(75, 106)
        Me.TLP7.TabIndex = 7
        '
        'TLP7MS1
        '
        Me.TLP7MS1.AutoSize = False
        Me.TLP7MS1.Dock = System.Windows.Forms.DockStyle.None
        Me.TLP7MS1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP7MS1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP7TSMI1})
        Me.TLP7MS1.Location = New System.Drawing.Point(1, 22)
        Me.TLP7MS1.Name = "TLP7MS1"
        Me.TLP7MS1.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP7MS1.Size = New System.Drawing.Size(70, 20)
        Me.TLP7MS1.TabIndex = 6
        Me.TLP7MS1.Text = "Style"
        '
        'TLP7TSMI1
        '
        Me.TLP7TSMI1.AutoSize = False
        Me.TLP7TSMI1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP7TSMI1_0, Me.TLP7TSMI1_1})
        Me.TLP7TSMI1.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP7TSMI1.Name = "TLP7TSMI1"
        Me.TLP7TSMI1.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP7TSMI1.Size = New System.Drawing.Size(65, 20)
        Me.TLP7TSMI1.Text = "Ｋ棒外觀"
        '
        'TLP7TSMI1_0
        '
        Me.TLP7TSMI1_0.CheckOnClick = True
        Me.TLP7TSMI1_0.Name = "TLP7TSMI1_0"
        Me.TLP7TSMI1_0.Size = New System.Drawing.Size(100, 22)
        Me.TLP7TSMI1_0.Text = "實心"
        '
        'TLP7TSMI1_1
        '
        Me.TLP7TSMI1_1.CheckOnClick = True
        Me.TLP7TSMI1_1.Name = "TLP7TSMI1_1"
        Me.TLP7TSMI1_1.Size = New System.Drawing.Size(100, 22)
        Me.TLP7TSMI1_1.Text = "鏤空"
        '
        'TLP7MS0
        '
        Me.TLP7MS0.AutoSize = False
        Me.TLP7MS0.Dock = System.Windows.Forms.DockStyle.None
        Me.TLP7MS0.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP7MS0.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP7TSMI0})
        Me.TLP7MS0.Location = New System.Drawing.Point(1, 1)
        Me.TLP7MS0.Name = "TLP7MS0"
        Me.TLP7MS0.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP7MS0.Size = New System.Drawing.Size(70, 20)
        Me.TLP7MS0.TabIndex = 6
        Me.TLP7MS0.Text = "Style"
        '
        'TLP7TSMI0
        '
        Me.TLP7TSMI0.AutoSize = False
        Me.TLP7TSMI0.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP7TSMI0_0, Me.TLP7TSMI0_1})
        Me.TLP7TSMI0.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP7TSMI0.Name = "TLP7TSMI0"
        Me.TLP7TSMI0.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP7TSMI0.Size = New System.Drawing.Size(65, 20)
        Me.TLP7TSMI0.Text = "Ｋ棒顏色"
        '
        'TLP7TSMI0_0
        '
        Me.TLP7TSMI0_0.CheckOnClick = True
        Me.TLP7TSMI0_0.Name = "TLP7TSMI0_0"
        Me.TLP7TSMI0_0.Size = New System.Drawing.Size(139, 22)
        Me.TLP7TSMI0_0.Text = "全部同色"
        '
        'TLP7TSMI0_1
        '
        Me.TLP7TSMI0_1.CheckOnClick = True
        Me.TLP7TSMI0_1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP7TSMI0_1_0, Me.TLP7TSMI0_1_1})
        Me.TLP7TSMI0_1.Name = "TLP7TSMI0_1"
        Me.TLP7TSMI0_1.Size = New System.Drawing.Size(139, 22)
        Me.TLP7TSMI0_1.Text = "上下半區分"
        '
        'TLP7TSMI0_1_0
        '
        Me.TLP7TSMI0_1_0.Name = "TLP7TSMI0_1_0"
        Me.TLP7TSMI0_1_0.Size = New System.Drawing.Size(100, 22)
        Me.TLP7TSMI0_1_0.Text = "上半"
        '
        'TLP7TSMI0_1_1
        '
        Me.TLP7TSMI0_1_1.Name = "TLP7TSMI0_1_1"
        Me.TLP7TSMI0_1_1.Size = New System.Drawing.Size(100, 22)
        Me.TLP7TSMI0_1_1.Text = "下半"
        '
        'TLP7MS2
        '
        Me.TLP7MS2.AutoSize = False
        Me.TLP7MS2.Dock = System.Windows.Forms.DockStyle.None
        Me.TLP7MS2.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP7MS2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP7TSMI2})
        Me.TLP7MS2.Location = New System.Drawing.Point(1, 43)
        Me.TLP7MS2.Name = "TLP7MS2"
        Me.TLP7MS2.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP7MS2.Size = New System.Drawing.Size(70, 20)
        Me.TLP7MS2.TabIndex = 6
        Me.TLP7MS2.Text = "Style"
        '
        'TLP7TSMI2
        '
        Me.TLP7TSMI2.AutoSize = False
        Me.TLP7TSMI2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP7TSMI2_0, Me.TLP7TSMI2_1})
        Me.TLP7TSMI2.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP7TSMI2.Name = "TLP7TSMI2"
        Me.TLP7TSMI2.Size = New System.Drawing.Size(65, 20)
        Me.TLP7TSMI2.Text = "Ｋ棒線條"
        '
        'TLP7TSMI2_0
        '
        Me.TLP7TSMI2_0.CheckOnClick = True
        Me.TLP7TSMI2_0.Name = "TLP7TSMI2_0"
        Me.TLP7TSMI2_0.Size = New System.Drawing.Size(129, 22)
        Me.TLP7TSMI2_0.Text = "實線 ──"
        '
        'TLP7TSMI2_1
        '
        Me.TLP7TSMI2_1.CheckOnClick = True
        Me.TLP7TSMI2_1.Name = "TLP7TSMI2_1"
        Me.TLP7TSMI2_1.Size = New System.Drawing.Size(129, 22)
        Me.TLP7TSMI2_1.Text = "虛線 ----"
        '
        'TLP7MS3
        '
        Me.TLP7MS3.AutoSize = False
        Me.TLP7MS3.Dock = System.Windows.Forms.DockStyle.None
        Me.TLP7MS3.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP7MS3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP7TSMI３})
        Me.TLP7MS3.Location = New System.Drawing.Point(1, 64)
        Me.TLP7MS3.Name = "TLP7MS3"
        Me.TLP7MS3.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP7MS3.Size = New System.Drawing.Size(70, 20)
        Me.TLP7MS3.TabIndex = 6
        Me.TLP7MS3.Text = "Style"
        '
        'TLP7TSMI３
        '
        Me.TLP7TSMI３.AutoSize = False
        Me.TLP7TSMI３.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP7TSMI3_0})
        Me.TLP7TSMI３.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP7TSMI３.Name = "TLP7TSMI３"
        Me.TLP7TSMI３.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP7TSMI３.Size = New System.Drawing.Size(65, 20)
        Me.TLP7TSMI３.Text = "Ｋ棒比例"
        '
        'TLP7TSMI3_0
        '
        Me.TLP7TSMI3_0.MaxLength = 1
        Me.TLP7TSMI3_0.Name = "TLP7TSMI3_0"
        Me.TLP7TSMI3_0.Size = New System.Drawing.Size(50, 27)
        Me.TLP7TSMI3_0.Text = "1"
        '
        'TLP7MS4
        '
        Me.TLP7MS4.AutoSize = False
        Me.TLP7MS4.Dock = System.Windows.Forms.DockStyle.None
        Me.TLP7MS4.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP7MS4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP7TSMI4})
        Me.TLP7MS4.Location = New System.Drawing.Point(1, 85)
        Me.TLP7MS4.Name = "TLP7MS4"
        Me.TLP7MS4.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP7MS4.Size = New System.Drawing.Size(70, 20)
        Me.TLP7MS4.TabIndex = 6
        Me.TLP7MS4.Text = "Style"
        '
        'TLP7TSMI4
        '
        Me.TLP7TSMI4.AutoSize = False
        Me.TLP7TSMI4.CheckOnClick = True
        Me.TLP7TSMI4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP7TSMI4_0, Me.TLP7TSMI4_1, Me.TLP7TSMI4_2})
        Me.TLP7TSMI4.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP7TSMI4.Name = "TLP7TSMI4"
        Me.TLP7TSMI4.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP7TSMI4.Size = New System.Drawing.Size(65, 20)
        Me.TLP7TSMI4.Text = "顯示符號"
        '
        'TLP7TSMI4_0
        '
        Me.TLP7TSMI4_0.MaxLength = 1
        Me.TLP7TSMI4_0.Name = "TLP7TSMI4_0"
        Me.TLP7TSMI4_0.Size = New System.Drawing.Size(60, 27)
        Me.TLP7TSMI4_0.Text = "?"
        '
        'TLP7TSMI4_1
        '
        Me.TLP7TSMI4_1.CheckOnClick = True
        Me.TLP7TSMI4_1.Name = "TLP7TSMI4_1"
        Me.TLP7TSMI4_1.Size = New System.Drawing.Size(165, 22)
        Me.TLP7TSMI4_1.Text = "位置在Ｋ棒上方"
        '
        'TLP7TSMI4_2
        '
        Me.TLP7TSMI4_2.CheckOnClick = True
        Me.TLP7TSMI4_2.Name = "TLP7TSMI4_2"
        Me.TLP7TSMI4_2.Size = New System.Drawing.Size(165, 22)
        Me.TLP7TSMI4_2.Text = "位置在Ｋ棒下方"
        '
        'vNum
        '
        Me.vNum.Location = New System.Drawing.Point(109, 177)
        Me.vNum.MaxLength = 7
        Me.vNum.Name = "vNum"
        Me.vNum.Size = New System.Drawing.Size(35, 23)
        Me.vNum.TabIndex = 2
        Me.vNum.Text = "500"
        '
        'CLB3
        '
        Me.CLB3.FormattingEnabled = True
        Me.CLB3.Items.AddRange(New Object() {"ａ", "ｂ", "ｃ", "ｄ", "ｅ", "ｆ", "ｇ", "ｈ", "ｉ", "ｊ", "ｋ", "ｌ", "ｍ", "ｎ", "ｏ", "ｐ"})
        Me.CLB3.Location = New System.Drawing.Point(9, 40)
        Me.CLB3.Name = "CLB3"
        Me.CLB3.Size = New System.Drawing.Size(72, 130)
        Me.CLB3.TabIndex = 3
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(9, 18)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(86, 20)
        Me.RadioButton5.TabIndex = 0
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "條件式Ｋ棒"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(9, 179)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(98, 20)
        Me.RadioButton4.TabIndex = 0
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "依成交量畫線"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Button29)
        Me.GroupBox7.Controls.Add(Me.TLP6)
        Me.GroupBox7.Controls.Add(Me.Button27)
        Me.GroupBox7.Controls.Add(Me.TLP5)
        Me.GroupBox7.Controls.Add(Me.CLB2)
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.Controls.Add(Me.CLB1)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 8)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(332, 208)
        Me.GroupBox7.TabIndex = 12
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "指標設定"
        '
        'Button29
        '
        Me.Button29.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button29.Location = New System.Drawing.Point(271, 132)
        Me.Button29.Margin = New System.Windows.Forms.Padding(0)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(22, 22)
        Me.Button29.TabIndex = 8
        Me.Button29.Text = "↓"
        Me.Button29.UseVisualStyleBackColor = True
        '
        'TLP6
        '
        Me.TLP6.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TLP6.ColumnCount = 1
        Me.TLP6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP6.Controls.Add(Me.TLP6MS1, 0, 1)
        Me.TLP6.Controls.Add(Me.TLP6MS0, 0, 0)
        Me.TLP6.Controls.Add(Me.TLP6MS2, 0, 2)
        Me.TLP6.Controls.Add(Me.TLP6MS3, 0, 3)
        Me.TLP6.Location = New System.Drawing.Point(250, 42)
        Me.TLP6.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP6.Name = "TLP6"
        Me.TLP6.RowCount = 4
        Me.TLP6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP6.Size = New System.Drawing.Size(75, 89)
        Me.TLP6.TabIndex = 7
        '
        'TLP6MS1
        '
        Me.TLP6MS1.AutoSize = False
        Me.TLP6MS1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP6MS1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP6MS1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP6TSMI1})
        Me.TLP6MS1.Location = New System.Drawing.Point(1, 24)
        Me.TLP6MS1.Name = "TLP6MS1"
        Me.TLP6MS1.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP6MS1.Size = New System.Drawing.Size(73, 22)
        Me.TLP6MS1.TabIndex = 6
        Me.TLP6MS1.Text = "Style"
        '
        'TLP6TSMI1
        '
        Me.TLP6TSMI1.AutoSize = False
        Me.TLP6TSMI1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP6TSMI1_0, Me.TLP6TSMI1_1, Me.TLP6TSMI1_2, Me.TLP6TSMI1_3, Me.TLP6TSMI1_4, Me.TLP6TSMI1_5})
        Me.TLP6TSMI1.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP6TSMI1.Name = "TLP6TSMI1"
        Me.TLP6TSMI1.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP6TSMI1.Size = New System.Drawing.Size(65, 20)
        Me.TLP6TSMI1.Text = "線條外觀"
        '
        'TLP6TSMI1_0
        '
        Me.TLP6TSMI1_0.CheckOnClick = True
        Me.TLP6TSMI1_0.Name = "TLP6TSMI1_0"
        Me.TLP6TSMI1_0.Size = New System.Drawing.Size(149, 22)
        Me.TLP6TSMI1_0.Text = "實線 ──"
        '
        'TLP6TSMI1_1
        '
        Me.TLP6TSMI1_1.CheckOnClick = True
        Me.TLP6TSMI1_1.Name = "TLP6TSMI1_1"
        Me.TLP6TSMI1_1.Size = New System.Drawing.Size(149, 22)
        Me.TLP6TSMI1_1.Text = "虛線 ----"
        '
        'TLP6TSMI1_2
        '
        Me.TLP6TSMI1_2.CheckOnClick = True
        Me.TLP6TSMI1_2.Name = "TLP6TSMI1_2"
        Me.TLP6TSMI1_2.Size = New System.Drawing.Size(149, 22)
        Me.TLP6TSMI1_2.Text = "點線 ......"
        '
        'TLP6TSMI1_3
        '
        Me.TLP6TSMI1_3.CheckOnClick = True
        Me.TLP6TSMI1_3.Name = "TLP6TSMI1_3"
        Me.TLP6TSMI1_3.Size = New System.Drawing.Size(149, 22)
        Me.TLP6TSMI1_3.Text = "虛點線 -.-.-."
        '
        'TLP6TSMI1_4
        '
        Me.TLP6TSMI1_4.CheckOnClick = True
        Me.TLP6TSMI1_4.Name = "TLP6TSMI1_4"
        Me.TLP6TSMI1_4.Size = New System.Drawing.Size(149, 22)
        Me.TLP6TSMI1_4.Text = "虛點點線 -..-.."
        '
        'TLP6TSMI1_5
        '
        Me.TLP6TSMI1_5.CheckOnClick = True
        Me.TLP6TSMI1_5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP6TSMI1_5_0})
        Me.TLP6TSMI1_5.Name = "TLP6TSMI1_5"
        Me.TLP6TSMI1_5.Size = New System.Drawing.Size(149, 22)
        Me.TLP6TSMI1_5.Text = "自訂符號"
        '
        'TLP6TSMI1_5_0
        '
        Me.TLP6TSMI1_5_0.MaxLength = 1
        Me.TLP6TSMI1_5_0.Name = "TLP6TSMI1_5_0"
        Me.TLP6TSMI1_5_0.Size = New System.Drawing.Size(50, 27)
        Me.TLP6TSMI1_5_0.Text = "?"
        '
        'TLP6MS0
        '
        Me.TLP6MS0.AutoSize = False
        Me.TLP6MS0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP6MS0.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP6MS0.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP6TSMI0})
        Me.TLP6MS0.Location = New System.Drawing.Point(1, 1)
        Me.TLP6MS0.Name = "TLP6MS0"
        Me.TLP6MS0.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP6MS0.Size = New System.Drawing.Size(73, 22)
        Me.TLP6MS0.TabIndex = 6
        Me.TLP6MS0.Text = "Style"
        '
        'TLP6TSMI0
        '
        Me.TLP6TSMI0.AutoSize = False
        Me.TLP6TSMI0.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP6TSMI0.Name = "TLP6TSMI0"
        Me.TLP6TSMI0.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP6TSMI0.Size = New System.Drawing.Size(65, 20)
        Me.TLP6TSMI0.Text = "線條顏色"
        '
        'TLP6MS2
        '
        Me.TLP6MS2.AutoSize = False
        Me.TLP6MS2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP6MS2.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP6MS2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP6TSMI2})
        Me.TLP6MS2.Location = New System.Drawing.Point(1, 47)
        Me.TLP6MS2.Name = "TLP6MS2"
        Me.TLP6MS2.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP6MS2.Size = New System.Drawing.Size(73, 20)
        Me.TLP6MS2.TabIndex = 6
        Me.TLP6MS2.Text = "Style"
        '
        'TLP6TSMI2
        '
        Me.TLP6TSMI2.AutoSize = False
        Me.TLP6TSMI2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP6TSMI2_0})
        Me.TLP6TSMI2.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP6TSMI2.Name = "TLP6TSMI2"
        Me.TLP6TSMI2.Size = New System.Drawing.Size(65, 20)
        Me.TLP6TSMI2.Text = "線條寬度"
        '
        'TLP6TSMI2_0
        '
        Me.TLP6TSMI2_0.MaxLength = 1
        Me.TLP6TSMI2_0.Name = "TLP6TSMI2_0"
        Me.TLP6TSMI2_0.Size = New System.Drawing.Size(50, 27)
        Me.TLP6TSMI2_0.Text = "1"
        '
        'TLP6MS3
        '
        Me.TLP6MS3.AutoSize = False
        Me.TLP6MS3.Dock = System.Windows.Forms.DockStyle.None
        Me.TLP6MS3.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP6MS3.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP6MS3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP6TSMI3})
        Me.TLP6MS3.Location = New System.Drawing.Point(1, 68)
        Me.TLP6MS3.Name = "TLP6MS3"
        Me.TLP6MS3.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP6MS3.Size = New System.Drawing.Size(73, 20)
        Me.TLP6MS3.TabIndex = 6
        Me.TLP6MS3.Text = "Style"
        '
        'TLP6TSMI3
        '
        Me.TLP6TSMI3.AutoSize = False
        Me.TLP6TSMI3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP6TSMI3_0, Me.TLP6TSMI3_1, Me.TLP6TSMI3_2})
        Me.TLP6TSMI3.Name = "TLP6TSMI3"
        Me.TLP6TSMI3.Size = New System.Drawing.Size(65, 20)
        Me.TLP6TSMI3.Text = "顯示符號"
        '
        'TLP6TSMI3_0
        '
        Me.TLP6TSMI3_0.MaxLength = 1
        Me.TLP6TSMI3_0.Name = "TLP6TSMI3_0"
        Me.TLP6TSMI3_0.Size = New System.Drawing.Size(60, 27)
        Me.TLP6TSMI3_0.Text = "?"
        '
        'TLP6TSMI3_1
        '
        Me.TLP6TSMI3_1.CheckOnClick = True
        Me.TLP6TSMI3_1.Name = "TLP6TSMI3_1"
        Me.TLP6TSMI3_1.Size = New System.Drawing.Size(165, 22)
        Me.TLP6TSMI3_1.Text = "符號在線條上方"
        '
        'TLP6TSMI3_2
        '
        Me.TLP6TSMI3_2.CheckOnClick = True
        Me.TLP6TSMI3_2.Name = "TLP6TSMI3_2"
        Me.TLP6TSMI3_2.Size = New System.Drawing.Size(165, 22)
        Me.TLP6TSMI3_2.Text = "符號在線條下方"
        '
        'Button27
        '
        Me.Button27.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button27.Location = New System.Drawing.Point(249, 132)
        Me.Button27.Margin = New System.Windows.Forms.Padding(0)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(22, 22)
        Me.Button27.TabIndex = 8
        Me.Button27.Text = "↑"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'TLP5
        '
        Me.TLP5.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TLP5.ColumnCount = 1
        Me.TLP5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP5.Controls.Add(Me.TLP5MS1, 0, 1)
        Me.TLP5.Controls.Add(Me.TLP5MS0, 0, 0)
        Me.TLP5.Controls.Add(Me.TLP5MS2, 0, 2)
        Me.TLP5.Controls.Add(Me.TLP5MS3, 0, 3)
        Me.TLP5.Controls.Add(Me.TLP5MS4, 0, 4)
        Me.TLP5.Location = New System.Drawing.Point(87, 42)
        Me.TLP5.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP5.Name = "TLP5"
        Me.TLP5.RowCount = 5
        Me.TLP5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP5.Size = New System.Drawing.Size(75, 106)
        Me.TLP5.TabIndex = 7
        '
        'TLP5MS1
        '
        Me.TLP5MS1.AutoSize = False
        Me.TLP5MS1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP5MS1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP5MS1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP5TSMI1})
        Me.TLP5MS1.Location = New System.Drawing.Point(1, 22)
        Me.TLP5MS1.Name = "TLP5MS1"
        Me.TLP5MS1.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP5MS1.Size = New System.Drawing.Size(73, 20)
        Me.TLP5MS1.TabIndex = 6
        Me.TLP5MS1.Text = "Style"
        '
        'TLP5TSMI1
        '
        Me.TLP5TSMI1.AutoSize = False
        Me.TLP5TSMI1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP5TSMI1_0, Me.TLP5TSMI1_1, Me.TLP5TSMI1_2, Me.TLP5TSMI1_3, Me.TLP5TSMI1_4, Me.TLP5TSMI1_5})
        Me.TLP5TSMI1.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP5TSMI1.Name = "TLP5TSMI1"
        Me.TLP5TSMI1.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP5TSMI1.Size = New System.Drawing.Size(70, 20)
        Me.TLP5TSMI1.Text = "線條外觀"
        '
        'TLP5TSMI1_0
        '
        Me.TLP5TSMI1_0.CheckOnClick = True
        Me.TLP5TSMI1_0.Name = "TLP5TSMI1_0"
        Me.TLP5TSMI1_0.Size = New System.Drawing.Size(155, 22)
        Me.TLP5TSMI1_0.Text = "實線 ──"
        '
        'TLP5TSMI1_1
        '
        Me.TLP5TSMI1_1.CheckOnClick = True
        Me.TLP5TSMI1_1.Name = "TLP5TSMI1_1"
        Me.TLP5TSMI1_1.Size = New System.Drawing.Size(155, 22)
        Me.TLP5TSMI1_1.Text = "虛線 ----"
        '
        'TLP5TSMI1_2
        '
        Me.TLP5TSMI1_2.CheckOnClick = True
        Me.TLP5TSMI1_2.Name = "TLP5TSMI1_2"
        Me.TLP5TSMI1_2.Size = New System.Drawing.Size(155, 22)
        Me.TLP5TSMI1_2.Text = "點線 ......"
        '
        'TLP5TSMI1_3
        '
        Me.TLP5TSMI1_3.CheckOnClick = True
        Me.TLP5TSMI1_3.Name = "TLP5TSMI1_3"
        Me.TLP5TSMI1_3.Size = New System.Drawing.Size(155, 22)
        Me.TLP5TSMI1_3.Text = "虛點線 -.-.-."
        '
        'TLP5TSMI1_4
        '
        Me.TLP5TSMI1_4.CheckOnClick = True
        Me.TLP5TSMI1_4.Name = "TLP5TSMI1_4"
        Me.TLP5TSMI1_4.Size = New System.Drawing.Size(155, 22)
        Me.TLP5TSMI1_4.Text = "虛點點線 -..-.."
        '
        'TLP5TSMI1_5
        '
        Me.TLP5TSMI1_5.CheckOnClick = True
        Me.TLP5TSMI1_5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP5TSMI1_5_0})
        Me.TLP5TSMI1_5.Name = "TLP5TSMI1_5"
        Me.TLP5TSMI1_5.Size = New System.Drawing.Size(155, 22)
        Me.TLP5TSMI1_5.Text = "自訂符號"
        '
        'TLP5TSMI1_5_0
        '
        Me.TLP5TSMI1_5_0.AcceptsTab = True
        Me.TLP5TSMI1_5_0.MaxLength = 1
        Me.TLP5TSMI1_5_0.Name = "TLP5TSMI1_5_0"
        Me.TLP5TSMI1_5_0.Size = New System.Drawing.Size(50, 27)
        Me.TLP5TSMI1_5_0.Text = "?"
        '
        'TLP5MS0
        '
        Me.TLP5MS0.AutoSize = False
        Me.TLP5MS0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP5MS0.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP5MS0.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP5TSMI0})
        Me.TLP5MS0.Location = New System.Drawing.Point(1, 1)
        Me.TLP5MS0.Name = "TLP5MS0"
        Me.TLP5MS0.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP5MS0.Size = New System.Drawing.Size(73, 20)
        Me.TLP5MS0.TabIndex = 6
        Me.TLP5MS0.Text = "Style"
        '
        'TLP5TSMI0
        '
        Me.TLP5TSMI0.AutoSize = False
        Me.TLP5TSMI0.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP5TSMI0.Name = "TLP5TSMI0"
        Me.TLP5TSMI0.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP5TSMI0.Size = New System.Drawing.Size(70, 20)
        Me.TLP5TSMI0.Text = "線條顏色"
        '
        'TLP5MS2
        '
        Me.TLP5MS2.AutoSize = False
        Me.TLP5MS2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP5MS2.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP5MS2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP5TSMI2})
        Me.TLP5MS2.Location = New System.Drawing.Point(1, 43)
        Me.TLP5MS2.Name = "TLP5MS2"
        Me.TLP5MS2.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP5MS2.Size = New System.Drawing.Size(73, 20)
        Me.TLP5MS2.TabIndex = 6
        Me.TLP5MS2.Text = "Style"
        '
        'TLP5TSMI2
        '
        Me.TLP5TSMI2.AutoSize = False
        Me.TLP5TSMI2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP5TSMI2_0})
        Me.TLP5TSMI2.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP5TSMI2.Name = "TLP5TSMI2"
        Me.TLP5TSMI2.Size = New System.Drawing.Size(70, 20)
        Me.TLP5TSMI2.Text = "線條寬度"
        '
        'TLP5TSMI2_0
        '
        Me.TLP5TSMI2_0.MaxLength = 1
        Me.TLP5TSMI2_0.Name = "TLP5TSMI2_0"
        Me.TLP5TSMI2_0.Size = New System.Drawing.Size(50, 27)
        Me.TLP5TSMI2_0.Text = "1"
        '
        'TLP5MS3
        '
        Me.TLP5MS3.AutoSize = False
        Me.TLP5MS3.Dock = System.Windows.Forms.DockStyle.None
        Me.TLP5MS3.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP5MS3.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP5MS3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP5TSMI3})
        Me.TLP5MS3.Location = New System.Drawing.Point(1, 64)
        Me.TLP5MS3.Name = "TLP5MS3"
        Me.TLP5MS3.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP5MS3.Size = New System.Drawing.Size(70, 20)
        Me.TLP5MS3.TabIndex = 6
        Me.TLP5MS3.Text = "Style"
        '
        'TLP5TSMI3
        '
        Me.TLP5TSMI3.AutoSize = False
        Me.TLP5TSMI3.CheckOnClick = True
        Me.TLP5TSMI3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP5TSMI3_0})
        Me.TLP5TSMI3.Name = "TLP5TSMI3"
        Me.TLP5TSMI3.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP5TSMI3.Size = New System.Drawing.Size(70, 20)
        Me.TLP5TSMI3.Text = "是否隱藏"
        '
        'TLP5TSMI3_0
        '
        Me.TLP5TSMI3_0.CheckOnClick = True
        Me.TLP5TSMI3_0.Name = "TLP5TSMI3_0"
        Me.TLP5TSMI3_0.Size = New System.Drawing.Size(87, 22)
        Me.TLP5TSMI3_0.Text = "是"
        '
        'TLP5MS4
        '
        Me.TLP5MS4.AutoSize = False
        Me.TLP5MS4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP5MS4.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP5MS4.GripMargin = New System.Windows.Forms.Padding(0)
        Me.TLP5MS4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP5TSMI4})
        Me.TLP5MS4.Location = New System.Drawing.Point(1, 85)
        Me.TLP5MS4.Name = "TLP5MS4"
        Me.TLP5MS4.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP5MS4.Size = New System.Drawing.Size(73, 20)
        Me.TLP5MS4.TabIndex = 6
        Me.TLP5MS4.Text = "Style"
        '
        'TLP5TSMI4
        '
        Me.TLP5TSMI4.AutoSize = False
        Me.TLP5TSMI4.CheckOnClick = True
        Me.TLP5TSMI4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP5TSMI4_0, Me.TLP5TSMI5_0})
        Me.TLP5TSMI4.Name = "TLP5TSMI4"
        Me.TLP5TSMI4.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP5TSMI4.Size = New System.Drawing.Size(70, 20)
        Me.TLP5TSMI4.Text = "顯示數值"
        '
        'TLP5TSMI4_0
        '
        Me.TLP5TSMI4_0.CheckOnClick = True
        Me.TLP5TSMI4_0.Name = "TLP5TSMI4_0"
        Me.TLP5TSMI4_0.Size = New System.Drawing.Size(100, 22)
        Me.TLP5TSMI4_0.Text = "是"
        '
        'TLP5TSMI5_0
        '
        Me.TLP5TSMI5_0.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP5TSMI5_0_0})
        Me.TLP5TSMI5_0.Name = "TLP5TSMI5_0"
        Me.TLP5TSMI5_0.Size = New System.Drawing.Size(100, 22)
        Me.TLP5TSMI5_0.Text = "名稱"
        '
        'TLP5TSMI5_0_0
        '
        Me.TLP5TSMI5_0_0.MaxLength = 10
        Me.TLP5TSMI5_0_0.Name = "TLP5TSMI5_0_0"
        Me.TLP5TSMI5_0_0.Size = New System.Drawing.Size(80, 27)
        Me.TLP5TSMI5_0_0.Text = "Obj?"
        '
        'CLB2
        '
        Me.CLB2.FormattingEnabled = True
        Me.CLB2.Items.AddRange(New Object() {"ａ", "ｂ", "ｃ", "ｄ", "ｅ", "ｆ", "ｇ", "ｈ", "ｉ", "ｊ", "ｋ", "ｌ", "ｍ", "ｎ", "ｏ", "ｐ"})
        Me.CLB2.Location = New System.Drawing.Point(166, 42)
        Me.CLB2.Name = "CLB2"
        Me.CLB2.Size = New System.Drawing.Size(80, 130)
        Me.CLB2.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(9, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(292, 19)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "勾選元件並設定顯示，可再依條件進階設定顯示方式"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CLB1
        '
        Me.CLB1.FormattingEnabled = True
        Me.CLB1.Items.AddRange(New Object() {"ａ", "ｂ", "ｃ", "ｄ", "ｅ", "ｆ", "ｇ", "ｈ", "ｉ", "ｊ", "ｋ", "ｌ", "ｍ", "ｎ", "ｏ", "ｐ"})
        Me.CLB1.Location = New System.Drawing.Point(3, 42)
        Me.CLB1.Name = "CLB1"
        Me.CLB1.Size = New System.Drawing.Size(80, 130)
        Me.CLB1.TabIndex = 3
        '
        'RichTextBox3
        '
        Me.RichTextBox3.Location = New System.Drawing.Point(12, 432)
        Me.RichTextBox3.Name = "RichTextBox3"
        Me.RichTextBox3.Size = New System.Drawing.Size(504, 35)
        Me.RichTextBox3.TabIndex = 0
        Me.RichTextBox3.Text = "註解："
        '
        'HelpLabel1
        '
        Me.HelpLabel1.Image = CType(resources.GetObject("HelpLabel1.Image"), System.Drawing.Image)
        Me.HelpLabel1.Location = New System.Drawing.Point(418, 477)
        Me.HelpLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.HelpLabel1.Name = "HelpLabel1"
        Me.HelpLabel1.Size = New System.Drawing.Size(22, 22)
        Me.HelpLabel1.TabIndex = 11
        Me.HelpLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button26
        '
        Me.Button26.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button26.Location = New System.Drawing.Point(333, 471)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(69, 35)
        Me.Button26.TabIndex = 9
        Me.Button26.Text = "套用"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button11.Location = New System.Drawing.Point(263, 471)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(69, 35)
        Me.Button11.TabIndex = 9
        Me.Button11.Text = "修改"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button9.Location = New System.Drawing.Point(193, 471)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(69, 35)
        Me.Button9.TabIndex = 9
        Me.Button9.Text = "新增"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button8.Location = New System.Drawing.Point(123, 471)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(69, 35)
        Me.Button8.TabIndex = 9
        Me.Button8.Text = "重設"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RichTextBox1)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(510, 128)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "說明區"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(3, 19)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(504, 106)
        Me.RichTextBox1.TabIndex = 5
        Me.RichTextBox1.Text = ""
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.Period)
        Me.Panel11.Controls.Add(Me.Product)
        Me.Panel11.Controls.Add(Me.LatestTxt)
        Me.Panel11.Controls.Add(Me.LatestType)
        Me.Panel11.Controls.Add(Me.Label26)
        Me.Panel11.Controls.Add(Me.AllDate2)
        Me.Panel11.Controls.Add(Me.mBased)
        Me.Panel11.Controls.Add(Me.dBased)
        Me.Panel11.Controls.Add(Me.MMDiffTxt)
        Me.Panel11.Controls.Add(Me.Specific)
        Me.Panel11.Controls.Add(Me.CloseDay)
        Me.Panel11.Controls.Add(Me.KillShort)
        Me.Panel11.Controls.Add(Me.KillLong)
        Me.Panel11.Controls.Add(Me.Even)
        Me.Panel11.Controls.Add(Me.Down)
        Me.Panel11.Controls.Add(Me.AllDate)
        Me.Panel11.Controls.Add(Me.Latest)
        Me.Panel11.Controls.Add(Me.Interval)
        Me.Panel11.Controls.Add(Me.Up)
        Me.Panel11.Controls.Add(Me.MMDiff)
        Me.Panel11.Controls.Add(Me.DTP_To)
        Me.Panel11.Controls.Add(Me.DTP_From)
        Me.Panel11.Controls.Add(Me.DTP_Specific)
        Me.Panel11.Location = New System.Drawing.Point(9, 135)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(507, 294)
        Me.Panel11.TabIndex = 1
        '
        'Period
        '
        Me.Period.FormattingEnabled = True
        Me.Period.Items.AddRange(New Object() {"1", "2", "3", "5", "10", "15", "30", "60", "日"})
        Me.Period.Location = New System.Drawing.Point(115, 9)
        Me.Period.Name = "Period"
        Me.Period.Size = New System.Drawing.Size(84, 24)
        Me.Period.TabIndex = 142
        Me.Period.Text = "選擇線型"
        '
        'Product
        '
        Me.Product.FormattingEnabled = True
        Me.Product.Items.AddRange(New Object() {"台指期", "小台指", "電子期", "金融期"})
        Me.Product.Location = New System.Drawing.Point(20, 9)
        Me.Product.Name = "Product"
        Me.Product.Size = New System.Drawing.Size(84, 24)
        Me.Product.TabIndex = 142
        Me.Product.Text = "選擇商品"
        '
        'LatestTxt
        '
        Me.LatestTxt.Location = New System.Drawing.Point(78, 143)
        Me.LatestTxt.MaxLength = 4
        Me.LatestTxt.Name = "LatestTxt"
        Me.LatestTxt.Size = New System.Drawing.Size(58, 23)
        Me.LatestTxt.TabIndex = 141
        '
        'LatestType
        '
        Me.LatestType.FormattingEnabled = True
        Me.LatestType.Items.AddRange(New Object() {"日", "週", "月", "年"})
        Me.LatestType.Location = New System.Drawing.Point(142, 143)
        Me.LatestType.Name = "LatestType"
        Me.LatestType.Size = New System.Drawing.Size(52, 24)
        Me.LatestType.TabIndex = 139
        Me.LatestType.Text = "日"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(219, 111)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(20, 16)
        Me.Label26.TabIndex = 138
        Me.Label26.Text = "至"
        '
        'AllDate2
        '
        Me.AllDate2.AutoSize = True
        Me.AllDate2.Location = New System.Drawing.Point(20, 242)
        Me.AllDate2.Name = "AllDate2"
        Me.AllDate2.Size = New System.Drawing.Size(194, 20)
        Me.AllDate2.TabIndex = 137
        Me.AllDate2.Text = "某盤勢全部日期 (搭配盤勢選擇)"
        Me.AllDate2.UseVisualStyleBackColor = True
        '
        'mBased
        '
        Me.mBased.AutoSize = True
        Me.mBased.Checked = True
        Me.mBased.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mBased.Location = New System.Drawing.Point(115, 45)
        Me.mBased.Name = "mBased"
        Me.mBased.Size = New System.Drawing.Size(254, 20)
        Me.mBased.TabIndex = 137
        Me.mBased.Text = "以月為單位 (上個結算日次日至當月結算日)"
        Me.mBased.UseVisualStyleBackColor = True
        '
        'dBased
        '
        Me.dBased.AutoSize = True
        Me.dBased.Location = New System.Drawing.Point(20, 45)
        Me.dBased.Name = "dBased"
        Me.dBased.Size = New System.Drawing.Size(87, 20)
        Me.dBased.TabIndex = 137
        Me.dBased.Text = "以日為單位"
        Me.dBased.UseVisualStyleBackColor = True
        '
        'MMDiffTxt
        '
        Me.MMDiffTxt.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MMDiffTxt.Location = New System.Drawing.Point(411, 209)
        Me.MMDiffTxt.Margin = New System.Windows.Forms.Padding(0)
        Me.MMDiffTxt.Name = "MMDiffTxt"
        Me.MMDiffTxt.Size = New System.Drawing.Size(49, 21)
        Me.MMDiffTxt.TabIndex = 129
        Me.MMDiffTxt.Text = "> 150"
        '
        'Specific
        '
        Me.Specific.AutoSize = True
        Me.Specific.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Specific.Location = New System.Drawing.Point(20, 77)
        Me.Specific.Margin = New System.Windows.Forms.Padding(0)
        Me.Specific.Name = "Specific"
        Me.Specific.Size = New System.Drawing.Size(76, 19)
        Me.Specific.TabIndex = 130
        Me.Specific.TabStop = True
        Me.Specific.Text = "特定日/月"
        Me.Specific.UseVisualStyleBackColor = True
        '
        'CloseDay
        '
        Me.CloseDay.AutoSize = True
        Me.CloseDay.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseDay.Location = New System.Drawing.Point(286, 210)
        Me.CloseDay.Margin = New System.Windows.Forms.Padding(0)
        Me.CloseDay.Name = "CloseDay"
        Me.CloseDay.Size = New System.Drawing.Size(61, 19)
        Me.CloseDay.TabIndex = 130
        Me.CloseDay.TabStop = True
        Me.CloseDay.Text = "結算日"
        Me.CloseDay.UseVisualStyleBackColor = True
        '
        'KillShort
        '
        Me.KillShort.AutoSize = True
        Me.KillShort.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KillShort.Location = New System.Drawing.Point(231, 210)
        Me.KillShort.Name = "KillShort"
        Me.KillShort.Size = New System.Drawing.Size(49, 19)
        Me.KillShort.TabIndex = 136
        Me.KillShort.TabStop = True
        Me.KillShort.Text = "嘎空"
        Me.KillShort.UseVisualStyleBackColor = True
        '
        'KillLong
        '
        Me.KillLong.AutoSize = True
        Me.KillLong.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KillLong.Location = New System.Drawing.Point(178, 210)
        Me.KillLong.Name = "KillLong"
        Me.KillLong.Size = New System.Drawing.Size(49, 19)
        Me.KillLong.TabIndex = 135
        Me.KillLong.TabStop = True
        Me.KillLong.Text = "殺多"
        Me.KillLong.UseVisualStyleBackColor = True
        '
        'Even
        '
        Me.Even.AutoSize = True
        Me.Even.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Even.Location = New System.Drawing.Point(125, 210)
        Me.Even.Name = "Even"
        Me.Even.Size = New System.Drawing.Size(49, 19)
        Me.Even.TabIndex = 134
        Me.Even.TabStop = True
        Me.Even.Text = "盤整"
        Me.Even.UseVisualStyleBackColor = True
        '
        'Down
        '
        Me.Down.AutoSize = True
        Me.Down.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Down.Location = New System.Drawing.Point(72, 210)
        Me.Down.Name = "Down"
        Me.Down.Size = New System.Drawing.Size(49, 19)
        Me.Down.TabIndex = 133
        Me.Down.TabStop = True
        Me.Down.Text = "下跌"
        Me.Down.UseVisualStyleBackColor = True
        '
        'AllDate
        '
        Me.AllDate.AutoSize = True
        Me.AllDate.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AllDate.Location = New System.Drawing.Point(20, 177)
        Me.AllDate.Name = "AllDate"
        Me.AllDate.Size = New System.Drawing.Size(248, 19)
        Me.AllDate.TabIndex = 132
        Me.AllDate.TabStop = True
        Me.AllDate.Text = "全部資料日期 (yyyy/mm/dd ~ yyyy/mm/dd)"
        Me.AllDate.UseVisualStyleBackColor = True
        '
        'Latest
        '
        Me.Latest.AutoSize = True
        Me.Latest.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Latest.Location = New System.Drawing.Point(20, 144)
        Me.Latest.Name = "Latest"
        Me.Latest.Size = New System.Drawing.Size(49, 19)
        Me.Latest.TabIndex = 132
    End Sub

End Class
