Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form
#Region "初始化元件外觀與功能"

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()

        '
        'Latest
        '
        Me.Latest.TabStop = True
        Me.Latest.Text = "最近"
        Me.Latest.UseVisualStyleBackColor = True

        '
        'Interval
        '
        Me.Interval.AutoSize = True
        Me.Interval.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Interval.Location = New System.Drawing.Point(20, 109)
        Me.Interval.Name = "Interval"
        Me.Interval.Size = New System.Drawing.Size(73, 19)
        Me.Interval.TabIndex = 132
        Me.Interval.TabStop = True
        Me.Interval.Text = "日期區間"
        Me.Interval.UseVisualStyleBackColor = True

        '
        'Up
        '
        Me.Up.AutoSize = True
        Me.Up.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Up.Location = New System.Drawing.Point(20, 210)
        Me.Up.Name = "Up"
        Me.Up.Size = New System.Drawing.Size(49, 19)
        Me.Up.TabIndex = 132
        Me.Up.TabStop = True
        Me.Up.Text = "上漲"
        Me.Up.UseVisualStyleBackColor = True

        '
        'MMDiff
        '
        Me.MMDiff.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MMDiff.Location = New System.Drawing.Point(351, 210)
        Me.MMDiff.Margin = New System.Windows.Forms.Padding(0)
        Me.MMDiff.Name = "MMDiff"
        Me.MMDiff.Size = New System.Drawing.Size(61, 19)
        Me.MMDiff.TabIndex = 127
        Me.MMDiff.TabStop = True
        Me.MMDiff.Text = "高低差"
        Me.MMDiff.UseVisualStyleBackColor = True

        '
        'DTP_To
        '
        Me.DTP_To.Checked = False
        Me.DTP_To.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_To.Location = New System.Drawing.Point(247, 108)
        Me.DTP_To.Name = "DTP_To"
        Me.DTP_To.Size = New System.Drawing.Size(104, 23)
        Me.DTP_To.TabIndex = 0
        '
        'DTP_From
        '
        Me.DTP_From.Checked = False
        Me.DTP_From.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_From.Location = New System.Drawing.Point(106, 108)
        Me.DTP_From.Name = "DTP_From"
        Me.DTP_From.Size = New System.Drawing.Size(104, 23)
        Me.DTP_From.TabIndex = 0
        '
        'DTP_Specific
        '
        Me.DTP_Specific.Checked = False
        Me.DTP_Specific.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_Specific.Location = New System.Drawing.Point(106, 74)
        Me.DTP_Specific.Name = "DTP_Specific"
        Me.DTP_Specific.Size = New System.Drawing.Size(104, 23)
        Me.DTP_Specific.TabIndex = 0
        '
        '建立算式：(<Group Box>)GroupBox5 
        '
        Me.GroupBox5.Controls.Add(Me.MenuStrip3)
        Me.GroupBox5.Controls.Add(Me.Panel5)
        Me.GroupBox5.Controls.Add(Me.Panel4)
        Me.GroupBox5.Controls.Add(Me.Panel3)
        Me.GroupBox5.Controls.Add(Me.資料來源2GroupBox)
        Me.GroupBox5.Controls.Add(Me.資料來源1GroupBox)
        Me.GroupBox5.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(9, 140)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(510, 140)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "建立算式"
        '
        '定義:<Menu Strip>
        '
        Me.MenuStrip3.AutoSize = False
        Me.MenuStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip3.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元1TSMI})
        Me.MenuStrip3.Location = New System.Drawing.Point(5, 62)
        Me.MenuStrip3.Name = "MenuStrip3"
        Me.MenuStrip3.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip3.Size = New System.Drawing.Size(50, 24)
        Me.MenuStrip3.TabIndex = 3
        Me.MenuStrip3.Text = "MenuStrip1"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元1TSMI.AutoSize = False
        Me.運算元1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元1數值TSMI, Me.運算元1邏輯TSMI})
        Me.運算元1TSMI.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.運算元1TSMI.Name = "運算元1TSMI"
        Me.運算元1TSMI.Padding = New System.Windows.Forms.Padding(0)
        Me.運算元1TSMI.Size = New System.Drawing.Size(50, 24)
        Me.運算元1TSMI.Text = "運算子"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元1數值TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元1輸入數值TSMI, Me.運算元1開根號TSMI})
        Me.運算元1數值TSMI.Name = "運算元1數值TSMI"
        Me.運算元1數值TSMI.Size = New System.Drawing.Size(100, 22)
        Me.運算元1數值TSMI.Text = "數值"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元1輸入數值TSMI.CheckOnClick = True
        Me.運算元1輸入數值TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元1數值TSTB})
        Me.運算元1輸入數值TSMI.Name = "運算元1輸入數值TSMI"
        Me.運算元1輸入數值TSMI.Size = New System.Drawing.Size(124, 22)
        Me.運算元1輸入數值TSMI.Text = "輸入數值"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.運算元1數值TSTB.Name = "運算元1數值TSTB"
        Me.運算元1數值TSTB.Size = New System.Drawing.Size(100, 27)
        Me.運算元1數值TSTB.Text = "1"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元1開根號TSMI.CheckOnClick = True
        Me.運算元1開根號TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元1開根號TSTB})
        Me.運算元1開根號TSMI.Name = "運算元1開根號TSMI"
        Me.運算元1開根號TSMI.Size = New System.Drawing.Size(124, 22)
        Me.運算元1開根號TSMI.Text = "√"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.運算元1開根號TSTB.Name = "運算元1開根號TSTB"
        Me.運算元1開根號TSTB.Size = New System.Drawing.Size(152, 27)
        Me.運算元1開根號TSTB.Text = "2"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元1邏輯TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元1NotTSMI})
        Me.運算元1邏輯TSMI.Name = "運算元1邏輯TSMI"
        Me.運算元1邏輯TSMI.Size = New System.Drawing.Size(100, 22)
        Me.運算元1邏輯TSMI.Text = "邏輯"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元1NotTSMI.CheckOnClick = True
        Me.運算元1NotTSMI.Name = "運算元1NotTSMI"
        Me.運算元1NotTSMI.Size = New System.Drawing.Size(98, 22)
        Me.運算元1NotTSMI.Text = "Not"
        '
        '定義:<Panel>
        '
        Me.Panel5.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel5.Controls.Add(Me.MenuStrip8)
        Me.Panel5.Location = New System.Drawing.Point(294, 21)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(52, 110)
        Me.Panel5.TabIndex = 6
        '
        '定義:<Menu Strip>
        '
        Me.MenuStrip8.AutoSize = False
        Me.MenuStrip8.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip8.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.MenuStrip8.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip8.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元2TSMI})
        Me.MenuStrip8.Location = New System.Drawing.Point(1, 43)
        Me.MenuStrip8.Name = "MenuStrip8"
        Me.MenuStrip8.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip8.Size = New System.Drawing.Size(50, 24)
        Me.MenuStrip8.TabIndex = 3
        Me.MenuStrip8.Text = "MenuStrip1"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元2TSMI.AutoSize = False
        Me.運算元2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元2數值TSMI, Me.運算元2邏輯TSMI})
        Me.運算元2TSMI.Name = "運算元2TSMI"
        Me.運算元2TSMI.Padding = New System.Windows.Forms.Padding(0)
        Me.運算元2TSMI.Size = New System.Drawing.Size(50, 24)
        Me.運算元2TSMI.Text = "運算子"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元2數值TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元2輸入數值TSMI, Me.運算元2開根號TSMI})
        Me.運算元2數值TSMI.Name = "運算元2數值TSMI"
        Me.運算元2數值TSMI.Size = New System.Drawing.Size(108, 22)
        Me.運算元2數值TSMI.Text = "數值"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元2輸入數值TSMI.CheckOnClick = True
        Me.運算元2輸入數值TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元2數值TSTB})
        Me.運算元2輸入數值TSMI.Name = "運算元2輸入數值TSMI"
        Me.運算元2輸入數值TSMI.Size = New System.Drawing.Size(140, 22)
        Me.運算元2輸入數值TSMI.Text = "輸入數值"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.運算元2數值TSTB.Name = "運算元2數值TSTB"
        Me.運算元2數值TSTB.Size = New System.Drawing.Size(100, 27)
        Me.運算元2數值TSTB.Text = "1"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元2開根號TSMI.CheckOnClick = True
        Me.運算元2開根號TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元2開根號TSTB})
        Me.運算元2開根號TSMI.Name = "運算元2開根號TSMI"
        Me.運算元2開根號TSMI.Size = New System.Drawing.Size(140, 22)
        Me.運算元2開根號TSMI.Text = "√"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.運算元2開根號TSTB.Name = "運算元2開根號TSTB"
        Me.運算元2開根號TSTB.Size = New System.Drawing.Size(152, 27)
        Me.運算元2開根號TSTB.Text = "2"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元2邏輯TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.運算元2NotTSMI})
        Me.運算元2邏輯TSMI.Name = "運算元2邏輯TSMI"
        Me.運算元2邏輯TSMI.Size = New System.Drawing.Size(108, 22)
        Me.運算元2邏輯TSMI.Text = "邏輯"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.運算元2NotTSMI.CheckOnClick = True
        Me.運算元2NotTSMI.Name = "運算元2NotTSMI"
        Me.運算元2NotTSMI.Size = New System.Drawing.Size(99, 22)
        Me.運算元2NotTSMI.Text = "Not"
        '
        '定義:<Panel>
        '
        Me.Panel4.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Panel4.Controls.Add(Me.MenuStrip1)
        Me.Panel4.Location = New System.Drawing.Point(219, 21)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(72, 110)
        Me.Panel4.TabIndex = 5
        '
        '定義:<Menu Strip>
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(1, 43)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip1.Size = New System.Drawing.Size(70, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem1.AutoSize = False
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.ToolStripMenuItem2, Me.ToolStripMenuItem9})
        Me.ToolStripMenuItem1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(70, 24)
        Me.ToolStripMenuItem1.Text = "二元運算子"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem13, Me.ToolStripMenuItem11})
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(100, 22)
        Me.ToolStripMenuItem3.Text = "數值"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem4.CheckOnClick = True
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(103, 22)
        Me.ToolStripMenuItem4.Text = "＋"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem5.CheckOnClick = True
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(103, 22)
        Me.ToolStripMenuItem5.Text = "－"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem6.CheckOnClick = True
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(103, 22)
        Me.ToolStripMenuItem6.Text = "×"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem7.CheckOnClick = True
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(103, 22)
        Me.ToolStripMenuItem7.Text = "÷"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem8.CheckOnClick = True
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(103, 22)
        Me.ToolStripMenuItem8.Text = "mod"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(103, 22)
        Me.ToolStripMenuItem13.Text = "+="
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(103, 22)
        Me.ToolStripMenuItem11.Text = "＝"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem16, Me.ToolStripMenuItem18, Me.ToolStripMenuItem19, Me.ToolStripMenuItem37, Me.TSMI_Equ, Me.TSMI_Ueq, Me.TSMI_Ucross, Me.TSMI_Dcross})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(100, 22)
        Me.ToolStripMenuItem2.Text = "比較"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripMenuItem16.Text = "＜"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripMenuItem18.Text = "≦"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripMenuItem19.Text = "≧"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
        Me.ToolStripMenuItem37.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripMenuItem37.Text = "＞"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.TSMI_Equ.Name = "TSMI_Equ"
        Me.TSMI_Equ.Size = New System.Drawing.Size(112, 22)
        Me.TSMI_Equ.Text = "equ"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.TSMI_Ueq.Name = "TSMI_Ueq"
        Me.TSMI_Ueq.Size = New System.Drawing.Size(112, 22)
        Me.TSMI_Ueq.Text = "ueq"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.TSMI_Ucross.Name = "TSMI_Ucross"
        Me.TSMI_Ucross.Size = New System.Drawing.Size(112, 22)
        Me.TSMI_Ucross.Text = "ucross"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.TSMI_Dcross.Name = "TSMI_Dcross"
        Me.TSMI_Dcross.Size = New System.Drawing.Size(112, 22)
        Me.TSMI_Dcross.Text = "dcross"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem9.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AndToolStripMenuItem, Me.OrToolStripMenuItem})
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(100, 22)
        Me.ToolStripMenuItem9.Text = "邏輯"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.AndToolStripMenuItem.CheckOnClick = True
        Me.AndToolStripMenuItem.Name = "AndToolStripMenuItem"
        Me.AndToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.AndToolStripMenuItem.Text = "and"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.OrToolStripMenuItem.CheckOnClick = True
        Me.OrToolStripMenuItem.Name = "OrToolStripMenuItem"
        Me.OrToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.OrToolStripMenuItem.Text = "or"
        '
        '定義:<Panel>
        '
        Me.Panel3.BackColor = System.Drawing.Color.MistyRose
        Me.Panel3.Location = New System.Drawing.Point(4, 21)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(52, 110)
        Me.Panel3.TabIndex = 4
        '
        '資料來源2：(<Group Box>)資料來源2GroupBox
        '
        Me.資料來源2GroupBox.BackColor = System.Drawing.Color.LemonChiffon
        Me.資料來源2GroupBox.Controls.Add(Me.TableLayoutPanel2)
        Me.資料來源2GroupBox.Location = New System.Drawing.Point(348, 18)
        Me.資料來源2GroupBox.Margin = New System.Windows.Forms.Padding(0)
        Me.資料來源2GroupBox.Name = "資料來源2GroupBox"
        Me.資料來源2GroupBox.Padding = New System.Windows.Forms.Padding(2)
        Me.資料來源2GroupBox.Size = New System.Drawing.Size(158, 113)
        Me.資料來源2GroupBox.TabIndex = 2
        Me.資料來源2GroupBox.TabStop = False
        Me.資料來源2GroupBox.Text = "運算元：資料來源 2"
        '
        '定義:<Table Layout Panel>
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 0.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.MenuStrip9, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label5, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label6, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.MenuStrip6, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.MenuStrip7, 1, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(2, 18)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(154, 93)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        '定義:<Menu Strip>
        '
        Me.MenuStrip9.AutoSize = False
        Me.MenuStrip9.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip9.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP9})
        Me.MenuStrip9.Location = New System.Drawing.Point(77, 32)
        Me.MenuStrip9.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MenuStrip9.Name = "MenuStrip9"
        Me.MenuStrip9.Padding = New System.Windows.Forms.Padding(1)
        Me.MenuStrip9.Size = New System.Drawing.Size(76, 28)
        Me.MenuStrip9.TabIndex = 7
        Me.MenuStrip9.Text = "MenuStrip1"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.TLP9.AutoSize = False
        Me.TLP9.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP9TSMI0, Me.TLP9TSMI1})
        Me.TLP9.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TLP9.Name = "TLP9"
        Me.TLP9.Padding = New System.Windows.Forms.Padding(0)
        Me.TLP9.Size = New System.Drawing.Size(70, 24)
        Me.TLP9.Text = "選擇"
        Me.TLP9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.TLP9TSMI0.Name = "TLP9TSMI0"
        Me.TLP9TSMI0.Size = New System.Drawing.Size(108, 22)
        Me.TLP9TSMI0.Text = "名稱"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.TLP9TSMI1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP9TSMI1_0})
        Me.TLP9TSMI1.Name = "TLP9TSMI1"
        Me.TLP9TSMI1.Size = New System.Drawing.Size(108, 22)
        Me.TLP9TSMI1.Text = "位移"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.TLP9TSMI1_0.Name = "TLP9TSMI1_0"
        Me.TLP9TSMI1_0.Size = New System.Drawing.Size(152, 27)
        Me.TLP9TSMI1_0.Text = "0"
        '
        '定義:<Label4> 
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(4, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 30)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "K棒"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '定義:<Label5> 
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(4, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 30)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "元件"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '定義:<Label6> 
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(4, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 31)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "函式庫"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '定義:<Menu Strip>
        '
        Me.MenuStrip6.AutoSize = False
        Me.MenuStrip6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip6.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.MenuStrip6.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.k棒選擇2TSMI})
        Me.MenuStrip6.Location = New System.Drawing.Point(77, 2)
        Me.MenuStrip6.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MenuStrip6.Name = "MenuStrip6"
        Me.MenuStrip6.Padding = New System.Windows.Forms.Padding(1)
        Me.MenuStrip6.Size = New System.Drawing.Size(76, 28)
        Me.MenuStrip6.TabIndex = 3
        Me.MenuStrip6.Text = "MenuStrip1"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.k棒選擇2TSMI.AutoSize = False
        Me.k棒選擇2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.線型2TSMI, Me.數值2TSMI, Me.位移ToolStripMenuItem1})
        Me.k棒選擇2TSMI.Name = "k棒選擇2TSMI"
        Me.k棒選擇2TSMI.Padding = New System.Windows.Forms.Padding(0)
        Me.k棒選擇2TSMI.Size = New System.Drawing.Size(70, 24)
        Me.k棒選擇2TSMI.Text = "選擇"
        Me.k棒選擇2TSMI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.線型2tickTSMI, Me.線型2分k1TSMI, Me.線型2分k5TSMI, Me.線型2分k10TSMI, Me.線型2分k15TSMI, Me.線型2分k30TSMI, Me.線型2分k60TSMI, Me.線型2自訂分kTSMI, Me.線型2日kTSMI, Me.線型2週kTSMI, Me.線型2月kTSMI})
        Me.線型2TSMI.Name = "線型2TSMI"
        Me.線型2TSMI.Size = New System.Drawing.Size(108, 22)
        Me.線型2TSMI.Text = "線型"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2tickTSMI.CheckOnClick = True
        Me.線型2tickTSMI.Name = "線型2tickTSMI"
        Me.線型2tickTSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型2tickTSMI.Text = "tick"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2分k1TSMI.CheckOnClick = True
        Me.線型2分k1TSMI.Name = "線型2分k1TSMI"
        Me.線型2分k1TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型2分k1TSMI.Text = "1"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2分k5TSMI.CheckOnClick = True
        Me.線型2分k5TSMI.Name = "線型2分k5TSMI"
        Me.線型2分k5TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型2分k5TSMI.Text = "5"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2分k10TSMI.CheckOnClick = True
        Me.線型2分k10TSMI.Name = "線型2分k10TSMI"
        Me.線型2分k10TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型2分k10TSMI.Text = "10"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2分k15TSMI.CheckOnClick = True
        Me.線型2分k15TSMI.Name = "線型2分k15TSMI"
        Me.線型2分k15TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型2分k15TSMI.Text = "15"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2分k30TSMI.CheckOnClick = True
        Me.線型2分k30TSMI.Name = "線型2分k30TSMI"
        Me.線型2分k30TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型2分k30TSMI.Text = "30"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2分k60TSMI.CheckOnClick = True
        Me.線型2分k60TSMI.Name = "線型2分k60TSMI"
        Me.線型2分k60TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型2分k60TSMI.Text = "60"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2自訂分kTSMI.CheckOnClick = True
        Me.線型2自訂分kTSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.自訂分K2TSTB})
        Me.線型2自訂分kTSMI.Name = "線型2自訂分kTSMI"
        Me.線型2自訂分kTSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型2自訂分kTSMI.Text = "自訂分K"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.自訂分K2TSTB.Name = "自訂分K2TSTB"
        Me.自訂分K2TSTB.Size = New System.Drawing.Size(100, 27)
        Me.自訂分K2TSTB.Text = "3"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2日kTSMI.CheckOnClick = True
        Me.線型2日kTSMI.Name = "線型2日kTSMI"
        Me.線型2日kTSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型2日kTSMI.Text = "日"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2週kTSMI.CheckOnClick = True
        Me.線型2週kTSMI.Name = "線型2週kTSMI"
        Me.線型2週kTSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型2週kTSMI.Text = "週"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.線型2月kTSMI.CheckOnClick = True
        Me.線型2月kTSMI.Name = "線型2月kTSMI"
        Me.線型2月kTSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型2月kTSMI.Text = "月"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.數值2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Open2TSMI, Me.High2TSMI, Me.Low2TSMI, Me.Close2TSMI, Me.Volume2TSMI})
        Me.數值2TSMI.Name = "數值2TSMI"
        Me.數值2TSMI.Size = New System.Drawing.Size(108, 22)
        Me.數值2TSMI.Text = "數值"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.Open2TSMI.CheckOnClick = True
        Me.Open2TSMI.Name = "Open2TSMI"
        Me.Open2TSMI.Size = New System.Drawing.Size(126, 22)
        Me.Open2TSMI.Text = "Open"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.High2TSMI.CheckOnClick = True
        Me.High2TSMI.Name = "High2TSMI"
        Me.High2TSMI.Size = New System.Drawing.Size(126, 22)
        Me.High2TSMI.Text = "High"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.Low2TSMI.CheckOnClick = True
        Me.Low2TSMI.Name = "Low2TSMI"
        Me.Low2TSMI.Size = New System.Drawing.Size(126, 22)
        Me.Low2TSMI.Text = "Low"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.Close2TSMI.Checked = True
        Me.Close2TSMI.CheckOnClick = True
        Me.Close2TSMI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Close2TSMI.Name = "Close2TSMI"
        Me.Close2TSMI.Size = New System.Drawing.Size(126, 22)
        Me.Close2TSMI.Text = "Close"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.Volume2TSMI.CheckOnClick = True
        Me.Volume2TSMI.Name = "Volume2TSMI"
        Me.Volume2TSMI.Size = New System.Drawing.Size(126, 22)
        Me.Volume2TSMI.Text = "Volume"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.位移ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB23})
        Me.位移ToolStripMenuItem1.Name = "位移ToolStripMenuItem1"
        Me.位移ToolStripMenuItem1.Size = New System.Drawing.Size(108, 22)
        Me.位移ToolStripMenuItem1.Text = "位移"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.TSTB23.Name = "TSTB23"
        Me.TSTB23.Size = New System.Drawing.Size(152, 27)
        Me.TSTB23.Text = "0"
        '
        '定義:<Menu Strip>
        '
        Me.MenuStrip7.AutoSize = False
        Me.MenuStrip7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip7.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.函式庫選擇2TSMI})
        Me.MenuStrip7.Location = New System.Drawing.Point(77, 62)
        Me.MenuStrip7.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MenuStrip7.Name = "MenuStrip7"
        Me.MenuStrip7.Padding = New System.Windows.Forms.Padding(1)
        Me.MenuStrip7.Size = New System.Drawing.Size(76, 29)
        Me.MenuStrip7.TabIndex = 3
        Me.MenuStrip7.Text = "MenuStrip1"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.函式庫選擇2TSMI.AutoSize = False
        Me.函式庫選擇2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.函數2TSMI, Me.指標2TSMI, Me.依條件取值2TSMI})
        Me.函式庫選擇2TSMI.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.函式庫選擇2TSMI.Name = "函式庫選擇2TSMI"
        Me.函式庫選擇2TSMI.Padding = New System.Windows.Forms.Padding(0)
        Me.函式庫選擇2TSMI.Size = New System.Drawing.Size(74, 24)
        Me.函式庫選擇2TSMI.Text = "選擇"
        Me.函式庫選擇2TSMI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.函數2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.函數2套用K棒設定TSMI, Me.函數2套用元件選擇TSMI, Me.ToolStripSeparator4, Me.ACU2TSMI, Me.SUM2TSMI, Me.MAX2TSMI, Me.MIN2TSMI, Me.MEDIUM2TSMI, Me.STD2TSMI, Me.SMA2TSMI, Me.WMA2TSMI, Me.EMA2TSMI, Me.GV2TSMI})
        Me.函數2TSMI.Name = "函數2TSMI"
        Me.函數2TSMI.Size = New System.Drawing.Size(156, 22)
        Me.函數2TSMI.Text = "函數"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.函數2套用K棒設定TSMI.CheckOnClick = True
        Me.函數2套用K棒設定TSMI.Name = "函數2套用K棒設定TSMI"
        Me.函數2套用K棒設定TSMI.Size = New System.Drawing.Size(172, 22)
        Me.函數2套用K棒設定TSMI.Text = "套用K棒設定"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.函數2套用元件選擇TSMI.CheckOnClick = True
        Me.函數2套用元件選擇TSMI.Name = "函數2套用元件選擇TSMI"
        Me.函數2套用元件選擇TSMI.Size = New System.Drawing.Size(172, 22)
        Me.函數2套用元件選擇TSMI.Text = "套用元件選擇"
        '
        '定義:<Tool Strip Separator>
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(169, 6)
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ACU2TSMI.CheckOnClick = True
        Me.ACU2TSMI.Name = "ACU2TSMI"
        Me.ACU2TSMI.Size = New System.Drawing.Size(172, 22)
        Me.ACU2TSMI.Text = "ACU"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.SUM2TSMI.BackColor = System.Drawing.SystemColors.Control
        Me.SUM2TSMI.CheckOnClick = True
        Me.SUM2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem78, Me.ToolStripTextBox5})
        Me.SUM2TSMI.Name = "SUM2TSMI"
        Me.SUM2TSMI.Size = New System.Drawing.Size(172, 22)
        Me.SUM2TSMI.Text = "SUM"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem78.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem78.Name = "ToolStripMenuItem78"
        Me.ToolStripMenuItem78.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem78.Text = "n"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.ToolStripTextBox5.Name = "ToolStripTextBox5"
        Me.ToolStripTextBox5.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox5.Text = "20"
        '
        '區間計算MAX, Min, MEDIUM函數
        '
        Me.MAX2TSMI.CheckOnClick = True
        Me.MAX2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem80, Me.ToolStripTextBox6})
        Me.MAX2TSMI.Name = "MAX2TSMI"
        Me.MAX2TSMI.Size = New System.Drawing.Size(172, 22)
        Me.MAX2TSMI.Text = "MAX"
        '
        'ToolStripMenuItem80
        '
        Me.ToolStripMenuItem80.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem80.Name = "ToolStripMenuItem80"
        Me.ToolStripMenuItem80.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem80.Text = "n"
        '
        'ToolStripTextBox6
        '
        Me.ToolStripTextBox6.Name = "ToolStripTextBox6"
        Me.ToolStripTextBox6.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox6.Text = "20"
        '
        'MIN2TSMI
        '
        Me.MIN2TSMI.CheckOnClick = True
        Me.MIN2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem82, Me.ToolStripTextBox7})
        Me.MIN2TSMI.Name = "MIN2TSMI"
        Me.MIN2TSMI.Size = New System.Drawing.Size(172, 22)
        Me.MIN2TSMI.Text = "MIN"
        '
        'ToolStripMenuItem82
        '
        Me.ToolStripMenuItem82.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem82.Name = "ToolStripMenuItem82"
        Me.ToolStripMenuItem82.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem82.Text = "n"
        '
        'ToolStripTextBox7
        '
        Me.ToolStripTextBox7.Name = "ToolStripTextBox7"
        Me.ToolStripTextBox7.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox7.Text = "20"
        '
        'MEDIUM2TSMI
        '
        Me.MEDIUM2TSMI.CheckOnClick = True
        Me.MEDIUM2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem84, Me.ToolStripTextBox8})
        Me.MEDIUM2TSMI.Name = "MEDIUM2TSMI"
        Me.MEDIUM2TSMI.Size = New System.Drawing.Size(172, 22)
        Me.MEDIUM2TSMI.Text = "MEDIUM"
        '
        'ToolStripMenuItem84
        '
        Me.ToolStripMenuItem84.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem84.Name = "ToolStripMenuItem84"
        Me.ToolStripMenuItem84.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem84.Text = "n"
        '
        'ToolStripTextBox8
        '
        Me.ToolStripTextBox8.Name = "ToolStripTextBox8"
        Me.ToolStripTextBox8.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox8.Text = "20"
        '
        '區間計算STD函數
        '
        Me.STD2TSMI.CheckOnClick = True
        Me.STD2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem86, Me.ToolStripTextBox9})
        Me.STD2TSMI.Name = "STD2TSMI"
        Me.STD2TSMI.Size = New System.Drawing.Size(172, 22)
        Me.STD2TSMI.Text = "STD"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem86.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem86.Name = "ToolStripMenuItem86"
        Me.ToolStripMenuItem86.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem86.Text = "n"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.ToolStripTextBox9.Name = "ToolStripTextBox9"
        Me.ToolStripTextBox9.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox9.Text = "20"
        '
        '區間計算平均SMA,WMA函數
        '
        Me.SMA2TSMI.CheckOnClick = True
        Me.SMA2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem88, Me.ToolStripTextBox10})
        Me.SMA2TSMI.Name = "SMA2TSMI"
        Me.SMA2TSMI.Size = New System.Drawing.Size(172, 22)
        Me.SMA2TSMI.Text = "SMA"
        '
        'ToolStripMenuItem88
        '
        Me.ToolStripMenuItem88.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem88.Name = "ToolStripMenuItem88"
        Me.ToolStripMenuItem88.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem88.Text = "n"
        '
        'ToolStripTextBox10
        '
        Me.ToolStripTextBox10.Name = "ToolStripTextBox10"
        Me.ToolStripTextBox10.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox10.Text = "20"
        '
        'WMA2TSMI
        '
        Me.WMA2TSMI.CheckOnClick = True
        Me.WMA2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem90, Me.ToolStripTextBox11})
        Me.WMA2TSMI.Name = "WMA2TSMI"
        Me.WMA2TSMI.Size = New System.Drawing.Size(172, 22)
        Me.WMA2TSMI.Text = "WMA"
        '
        'ToolStripMenuItem90
        '
        Me.ToolStripMenuItem90.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem90.Name = "ToolStripMenuItem90"
        Me.ToolStripMenuItem90.Size = New System.Drawing.Size(110, 22)
        Me.ToolStripMenuItem90.Text = "n"
        '
        'ToolStripTextBox11
        '
        Me.ToolStripTextBox11.AutoSize = False
        Me.ToolStripTextBox11.MaxLength = 3
        Me.ToolStripTextBox11.Name = "ToolStripTextBox11"
        Me.ToolStripTextBox11.Size = New System.Drawing.Size(50, 23)
        Me.ToolStripTextBox11.Text = "20"
        '
        'EMA2TSMI
        '
        Me.EMA2TSMI.CheckOnClick = True
        Me.EMA2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem92, Me.ToolStripTextBox12})
        Me.EMA2TSMI.Name = "EMA2TSMI"
        Me.EMA2TSMI.Size = New System.Drawing.Size(172, 22)
        Me.EMA2TSMI.Text = "EMA"
        '
        'ToolStripMenuItem92
        '
        Me.ToolStripMenuItem92.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem92.Name = "ToolStripMenuItem92"
        Me.ToolStripMenuItem92.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem92.Text = "n"
        '
        'ToolStripTextBox12
        '
        Me.ToolStripTextBox12.Name = "ToolStripTextBox12"
        Me.ToolStripTextBox12.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox12.Text = "20"
        '
        '區間計算GV函數
        '
        Me.GV2TSMI.CheckOnClick = True
        Me.GV2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem14, Me.ToolStripMenuItem75})
        Me.GV2TSMI.Name = "GV2TSMI"
        Me.GV2TSMI.Size = New System.Drawing.Size(172, 22)
        Me.GV2TSMI.Text = "GV"
        '
        'NToolStripMenuItem14
        '
        Me.NToolStripMenuItem14.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem14.Name = "NToolStripMenuItem14"
        Me.NToolStripMenuItem14.Size = New System.Drawing.Size(140, 22)
        Me.NToolStripMenuItem14.Text = "n"
        '
        'ToolStripMenuItem75
        '
        Me.ToolStripMenuItem75.Name = "ToolStripMenuItem75"
        Me.ToolStripMenuItem75.Size = New System.Drawing.Size(80, 27)
        Me.ToolStripMenuItem75.Text = "0"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.指標2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.指標2套用K棒設定TSMI, Me.ToolStripSeparator5, Me.BB2TSMI, Me.KDJ2TSMI, Me.MACD2TSMI, Me.PC2TSMI, Me.RSI2TSMI, Me.RSV2TSMI, Me.SAR2TSMI, Me.WR2TSMI})
        Me.指標2TSMI.Name = "指標2TSMI"
        Me.指標2TSMI.Size = New System.Drawing.Size(156, 22)
        Me.指標2TSMI.Text = "指標"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.指標2套用K棒設定TSMI.Checked = True
        Me.指標2套用K棒設定TSMI.CheckOnClick = True
        Me.指標2套用K棒設定TSMI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.指標2套用K棒設定TSMI.Name = "指標2套用K棒設定TSMI"
        Me.指標2套用K棒設定TSMI.Size = New System.Drawing.Size(167, 22)
        Me.指標2套用K棒設定TSMI.Text = "套用K棒設定"
        Me.指標2套用K棒設定TSMI.Visible = False
        '
        '定義:<Tool Strip Separator>
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(164, 6)
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.BB2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem110, Me.ToolStripTextBox21, Me.ToolStripMenuItem111, Me.ToolStripTextBox22, Me.ToolStripMenuItem112, Me.ToolStripMenuItem113})
        Me.BB2TSMI.Name = "BB2TSMI"
        Me.BB2TSMI.Size = New System.Drawing.Size(167, 22)
        Me.BB2TSMI.Text = "BB"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem110.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem110.Name = "ToolStripMenuItem110"
        Me.ToolStripMenuItem110.Size = New System.Drawing.Size(272, 22)
        Me.ToolStripMenuItem110.Text = "n"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.ToolStripTextBox21.Name = "ToolStripTextBox21"
        Me.ToolStripTextBox21.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox21.Text = "20"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem111.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem111.Name = "ToolStripMenuItem111"
        Me.ToolStripMenuItem111.Size = New System.Drawing.Size(272, 22)
        Me.ToolStripMenuItem111.Text = "a"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.ToolStripTextBox22.Name = "ToolStripTextBox22"
        Me.ToolStripTextBox22.Size = New System.Drawing.Size(212, 27)
        Me.ToolStripTextBox22.Text = "1"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem112.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem112.CheckOnClick = True
        Me.ToolStripMenuItem112.Name = "ToolStripMenuItem112"
        Me.ToolStripMenuItem112.Size = New System.Drawing.Size(272, 22)
        Me.ToolStripMenuItem112.Text = "UBB"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem113.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem113.CheckOnClick = True
        Me.ToolStripMenuItem113.Name = "ToolStripMenuItem113"
        Me.ToolStripMenuItem113.Size = New System.Drawing.Size(272, 22)
        Me.ToolStripMenuItem113.Text = "LBB"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.KDJ2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem101, Me.ToolStripTextBox15, Me.ToolStripMenuItem102, Me.ToolStripTextBox16, Me.ToolStripMenuItem103, Me.ToolStripTextBox17, Me.ToolStripMenuItem104, Me.ToolStripTextBox18, Me.ToolStripTextBox19})
        Me.KDJ2TSMI.Name = "KDJ2TSMI"
        Me.KDJ2TSMI.Size = New System.Drawing.Size(167, 22)
        Me.KDJ2TSMI.Text = "KDJ"
        '
        'ToolStripMenuItem101
        '
        Me.ToolStripMenuItem101.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem101.Name = "ToolStripMenuItem101"
        Me.ToolStripMenuItem101.Size = New System.Drawing.Size(452, 22)
        Me.ToolStripMenuItem101.Text = "n"
        '
        'ToolStripTextBox15
        '
        Me.ToolStripTextBox15.Name = "ToolStripTextBox15"
        Me.ToolStripTextBox15.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox15.Text = "9"
        '
        'ToolStripMenuItem102
        '
        Me.ToolStripMenuItem102.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem102.CheckOnClick = True
        Me.ToolStripMenuItem102.Name = "ToolStripMenuItem102"
        Me.ToolStripMenuItem102.Size = New System.Drawing.Size(452, 22)
        Me.ToolStripMenuItem102.Text = "K"
        '
        'ToolStripTextBox16
        '
        Me.ToolStripTextBox16.Name = "ToolStripTextBox16"
        Me.ToolStripTextBox16.Size = New System.Drawing.Size(212, 27)
        Me.ToolStripTextBox16.Text = "3"
        '
        'ToolStripMenuItem103
        '
        Me.ToolStripMenuItem103.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem103.CheckOnClick = True
        Me.ToolStripMenuItem103.Name = "ToolStripMenuItem103"
        Me.ToolStripMenuItem103.Size = New System.Drawing.Size(452, 22)
        Me.ToolStripMenuItem103.Text = "D"
        '
        'ToolStripTextBox17
        '
        Me.ToolStripTextBox17.Name = "ToolStripTextBox17"
        Me.ToolStripTextBox17.Size = New System.Drawing.Size(272, 27)
        Me.ToolStripTextBox17.Text = "3"
        '
        'ToolStripMenuItem104
        '
        Me.ToolStripMenuItem104.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem104.CheckOnClick = True
        Me.ToolStripMenuItem104.Name = "ToolStripMenuItem104"
        Me.ToolStripMenuItem104.Size = New System.Drawing.Size(452, 22)
        Me.ToolStripMenuItem104.Text = "J"
        '
        'ToolStripTextBox18
        '
        Me.ToolStripTextBox18.Name = "ToolStripTextBox18"
        Me.ToolStripTextBox18.Size = New System.Drawing.Size(332, 27)
        Me.ToolStripTextBox18.Text = "3"
        '
        'ToolStripTextBox19
        '
        Me.ToolStripTextBox19.Name = "ToolStripTextBox19"
        Me.ToolStripTextBox19.Size = New System.Drawing.Size(392, 27)
        Me.ToolStripTextBox19.Text = "2"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.MACD2TSMI.CheckOnClick = True
        Me.MACD2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem115, Me.ToolStripTextBox23, Me.ToolStripMenuItem116, Me.ToolStripTextBox24, Me.ToolStripMenuItem117, Me.ToolStripTextBox25})
        Me.MACD2TSMI.Name = "MACD2TSMI"
        Me.MACD2TSMI.Size = New System.Drawing.Size(167, 22)
        Me.MACD2TSMI.Text = "MACD"
        '
        'ToolStripMenuItem115
        '
        Me.ToolStripMenuItem115.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem115.Name = "ToolStripMenuItem115"
        Me.ToolStripMenuItem115.Size = New System.Drawing.Size(332, 22)
        Me.ToolStripMenuItem115.Text = "n1"
        '
        'ToolStripTextBox23
        '
        Me.ToolStripTextBox23.Name = "ToolStripTextBox23"
        Me.ToolStripTextBox23.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox23.Text = "12"
        '
        'ToolStripMenuItem116
        '
        Me.ToolStripMenuItem116.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem116.Name = "ToolStripMenuItem116"
        Me.ToolStripMenuItem116.Size = New System.Drawing.Size(332, 22)
        Me.ToolStripMenuItem116.Text = "n2"
        '
        'ToolStripTextBox24
        '
        Me.ToolStripTextBox24.Name = "ToolStripTextBox24"
        Me.ToolStripTextBox24.Size = New System.Drawing.Size(212, 27)
        Me.ToolStripTextBox24.Text = "26"
        '
        'ToolStripMenuItem117
        '
        Me.ToolStripMenuItem117.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem117.CheckOnClick = True
        Me.ToolStripMenuItem117.Name = "ToolStripMenuItem117"
        Me.ToolStripMenuItem117.Size = New System.Drawing.Size(332, 22)
        Me.ToolStripMenuItem117.Text = "Signal"
        '
        'ToolStripTextBox25
        '
        Me.ToolStripTextBox25.Name = "ToolStripTextBox25"
        Me.ToolStripTextBox25.Size = New System.Drawing.Size(272, 27)
        Me.ToolStripTextBox25.Text = "9"
        '
        'PC2TSMI
        '
        Me.PC2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem95, Me.ToolStripTextBox13, Me.ToolStripMenuItem96, Me.ToolStripMenuItem97})
        Me.PC2TSMI.Name = "PC2TSMI"
        Me.PC2TSMI.Size = New System.Drawing.Size(167, 22)
        Me.PC2TSMI.Text = "PC"
        '
        'ToolStripMenuItem95
        '
        Me.ToolStripMenuItem95.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem95.Name = "ToolStripMenuItem95"
        Me.ToolStripMenuItem95.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem95.Text = "n"
        '
        'ToolStripTextBox13
        '
        Me.ToolStripTextBox13.Name = "ToolStripTextBox13"
        Me.ToolStripTextBox13.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox13.Text = "20"
        '
        'ToolStripMenuItem96
        '
        Me.ToolStripMenuItem96.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem96.CheckOnClick = True
        Me.ToolStripMenuItem96.Name = "ToolStripMenuItem96"
        Me.ToolStripMenuItem96.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem96.Text = "UPC"
        '
        'ToolStripMenuItem97
        '
        Me.ToolStripMenuItem97.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem97.CheckOnClick = True
        Me.ToolStripMenuItem97.Name = "ToolStripMenuItem97"
        Me.ToolStripMenuItem97.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem97.Text = "LPC"
        '
        'RSI2TSMI
        '
        Me.RSI2TSMI.CheckOnClick = True
        Me.RSI2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem106, Me.ToolStripTextBox20, Me.ToolStripMenuItem107, Me.ToolStripMenuItem108})
        Me.RSI2TSMI.Name = "RSI2TSMI"
        Me.RSI2TSMI.Size = New System.Drawing.Size(167, 22)
        Me.RSI2TSMI.Text = "RSI"
        '
        'ToolStripMenuItem106
        '
        Me.ToolStripMenuItem106.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem106.Name = "ToolStripMenuItem106"
        Me.ToolStripMenuItem106.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem106.Text = "n"
        '
        'ToolStripTextBox20
        '
        Me.ToolStripTextBox20.Name = "ToolStripTextBox20"
        Me.ToolStripTextBox20.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox20.Text = "20"
        '
        'ToolStripMenuItem107
        '
        Me.ToolStripMenuItem107.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem107.CheckOnClick = True
        Me.ToolStripMenuItem107.Name = "ToolStripMenuItem107"
        Me.ToolStripMenuItem107.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem107.Text = "MRSI"
        '
        'ToolStripMenuItem108
        '
        Me.ToolStripMenuItem108.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem108.CheckOnClick = True
        Me.ToolStripMenuItem108.Name = "ToolStripMenuItem108"
        Me.ToolStripMenuItem108.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem108.Text = "PRSI"
        '
        'RSV2TSMI
        '
        Me.RSV2TSMI.CheckOnClick = True
        Me.RSV2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem99, Me.ToolStripTextBox14})
        Me.RSV2TSMI.Name = "RSV2TSMI"
        Me.RSV2TSMI.Size = New System.Drawing.Size(167, 22)
        Me.RSV2TSMI.Text = "RSV"
        '
        'ToolStripMenuItem99
        '
        Me.ToolStripMenuItem99.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem99.Name = "ToolStripMenuItem99"
        Me.ToolStripMenuItem99.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem99.Text = "n"
        '
        'ToolStripTextBox14
        '
        Me.ToolStripTextBox14.Name = "ToolStripTextBox14"
        Me.ToolStripTextBox14.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox14.Text = "9"
        '
        'SAR2TSMI
        '
        Me.SAR2TSMI.CheckOnClick = True
        Me.SAR2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem119, Me.ToolStripTextBox26, Me.ToolStripMenuItem120, Me.ToolStripTextBox27})
        Me.SAR2TSMI.Name = "SAR2TSMI"
        Me.SAR2TSMI.Size = New System.Drawing.Size(167, 22)
        Me.SAR2TSMI.Text = "SAR"
        '
        'ToolStripMenuItem119
        '
        Me.ToolStripMenuItem119.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem119.Name = "ToolStripMenuItem119"
        Me.ToolStripMenuItem119.Size = New System.Drawing.Size(272, 22)
        Me.ToolStripMenuItem119.Text = "AF"
        '
        'ToolStripTextBox26
        '
        Me.ToolStripTextBox26.Name = "ToolStripTextBox26"
        Me.ToolStripTextBox26.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox26.Text = "0.02"
        '
        'ToolStripMenuItem120
        '
        Me.ToolStripMenuItem120.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem120.Name = "ToolStripMenuItem120"
        Me.ToolStripMenuItem120.Size = New System.Drawing.Size(272, 22)
        Me.ToolStripMenuItem120.Text = "AFMax"
        '
        'ToolStripTextBox27
        '
        Me.ToolStripTextBox27.Name = "ToolStripTextBox27"
        Me.ToolStripTextBox27.Size = New System.Drawing.Size(212, 27)
        Me.ToolStripTextBox27.Text = "0.2"
        '
        'WR2TSMI
        '
        Me.WR2TSMI.CheckOnClick = True
        Me.WR2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem122, Me.ToolStripTextBox28})
        Me.WR2TSMI.Name = "WR2TSMI"
        Me.WR2TSMI.Size = New System.Drawing.Size(167, 22)
        Me.WR2TSMI.Text = "W%R"
        '
        'ToolStripMenuItem122
        '
        Me.ToolStripMenuItem122.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem122.Name = "ToolStripMenuItem122"
        Me.ToolStripMenuItem122.Size = New System.Drawing.Size(212, 22)
        Me.ToolStripMenuItem122.Text = "n"
        '
        'ToolStripTextBox28
        '
        Me.ToolStripTextBox28.Name = "ToolStripTextBox28"
        Me.ToolStripTextBox28.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripTextBox28.Text = "14"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.依條件取值2TSMI.CheckOnClick = True
        Me.依條件取值2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem36, Me.條件式2TSTB, Me.取值2TSMI})
        Me.依條件取值2TSMI.Name = "依條件取值2TSMI"
        Me.依條件取值2TSMI.Size = New System.Drawing.Size(156, 22)
        Me.依條件取值2TSMI.Text = "依條件取值"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem36.BackColor = System.Drawing.Color.OldLace
        Me.ToolStripMenuItem36.Name = "ToolStripMenuItem36"
        Me.ToolStripMenuItem36.Size = New System.Drawing.Size(160, 22)
        Me.ToolStripMenuItem36.Text = "條件式"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.條件式2TSTB.Name = "條件式2TSTB"
        Me.條件式2TSTB.Size = New System.Drawing.Size(100, 27)
        Me.條件式2TSTB.Text = "Close > Open"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.取值2TSMI.BackColor = System.Drawing.Color.OldLace
        Me.取值2TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem39, Me.ToolStripMenuItem40, Me.ToolStripMenuItem42, Me.ToolStripMenuItem43, Me.ToolStripMenuItem44, Me.ToolStripSeparator6, Me.ToolStripMenuItem45, Me.ToolStripMenuItem46, Me.ToolStripMenuItem47, Me.ToolStripMenuItem48, Me.ToolStripSeparator7, Me.ToolStripMenuItem50})
        Me.取值2TSMI.Name = "取值2TSMI"
        Me.取值2TSMI.Size = New System.Drawing.Size(160, 22)
        Me.取值2TSMI.Text = "取值"
        '
        '定義元件
        '
        Me.ToolStripMenuItem39.CheckOnClick = True
        Me.ToolStripMenuItem39.Name = "ToolStripMenuItem39"
        Me.ToolStripMenuItem39.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem39.Text = "Open"
        '
        '定義元件
        '
        Me.ToolStripMenuItem40.CheckOnClick = True
        Me.ToolStripMenuItem40.Name = "ToolStripMenuItem40"
        Me.ToolStripMenuItem40.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem40.Text = "High"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem42.CheckOnClick = True
        Me.ToolStripMenuItem42.Name = "ToolStripMenuItem42"
        Me.ToolStripMenuItem42.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem42.Text = "Low"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem43.Checked = True
        Me.ToolStripMenuItem43.CheckOnClick = True
        Me.ToolStripMenuItem43.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem43.Name = "ToolStripMenuItem43"
        Me.ToolStripMenuItem43.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem43.Text = "Close"
        '
        Me.ToolStripMenuItem44.CheckOnClick = True
        Me.ToolStripMenuItem44.Name = "ToolStripMenuItem44"
        Me.ToolStripMenuItem44.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem44.Text = "Volume"
        '
        '定義:<Tool Strip Separator>
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(153, 6)
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem45.CheckOnClick = True
        Me.ToolStripMenuItem45.Name = "ToolStripMenuItem45"
        Me.ToolStripMenuItem45.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem45.Text = "左減右差值"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem46.CheckOnClick = True
        Me.ToolStripMenuItem46.Name = "ToolStripMenuItem46"
        Me.ToolStripMenuItem46.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem46.Text = "右減左差值"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem47.CheckOnClick = True
        Me.ToolStripMenuItem47.Name = "ToolStripMenuItem47"
        Me.ToolStripMenuItem47.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem47.Text = "相減絕對值"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem48.CheckOnClick = True
        Me.ToolStripMenuItem48.Name = "ToolStripMenuItem48"
        Me.ToolStripMenuItem48.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem48.Text = "邏輯值"
        '
        '定義:<Tool Strip Separator>
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(153, 6)
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem50.CheckOnClick = True
        Me.ToolStripMenuItem50.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox29})
        Me.ToolStripMenuItem50.Name = "ToolStripMenuItem50"
        Me.ToolStripMenuItem50.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem50.Text = "自訂"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.ToolStripTextBox29.Name = "ToolStripTextBox29"
        Me.ToolStripTextBox29.Size = New System.Drawing.Size(100, 27)
        '
        '資料來源1：(<Group Box>)資料來源1GroupBox
        '
        Me.資料來源1GroupBox.BackColor = System.Drawing.Color.PaleGreen
        Me.資料來源1GroupBox.Controls.Add(Me.TableLayoutPanel1)
        Me.資料來源1GroupBox.Location = New System.Drawing.Point(57, 18)
        Me.資料來源1GroupBox.Margin = New System.Windows.Forms.Padding(0)
        Me.資料來源1GroupBox.Name = "資料來源1GroupBox"
        Me.資料來源1GroupBox.Padding = New System.Windows.Forms.Padding(2)
        Me.資料來源1GroupBox.Size = New System.Drawing.Size(158, 113)
        Me.資料來源1GroupBox.TabIndex = 2
        Me.資料來源1GroupBox.TabStop = False
        Me.資料來源1GroupBox.Text = "運算元：資料來源 1"
        '
        '定義:<Table Layout Panel>
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 0.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.MenuStrip2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.MenuStrip4, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.MenuStrip5, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 18)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(154, 93)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        '定義:<Menu Strip>
        '
        Me.MenuStrip2.AutoSize = False
        Me.MenuStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip2.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.MenuStrip2.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem10})
        Me.MenuStrip2.Location = New System.Drawing.Point(77, 32)
        Me.MenuStrip2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.Padding = New System.Windows.Forms.Padding(1)
        Me.MenuStrip2.Size = New System.Drawing.Size(76, 28)
        Me.MenuStrip2.TabIndex = 6
        Me.MenuStrip2.Text = "MenuStrip1"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.ToolStripMenuItem10.AutoSize = False
        Me.ToolStripMenuItem10.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP2TSMI0, Me.TLP2TSMI1})
        Me.ToolStripMenuItem10.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(74, 24)
        Me.ToolStripMenuItem10.Text = "選擇"
        Me.ToolStripMenuItem10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.TLP2TSMI0.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP2TSMI0_0})
        Me.TLP2TSMI0.Name = "TLP2TSMI0"
        Me.TLP2TSMI0.Size = New System.Drawing.Size(108, 22)
        Me.TLP2TSMI0.Text = "名稱"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.TLP2TSMI0_0.CheckOnClick = True
        Me.TLP2TSMI0_0.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP2TSMI0_0_0})
        Me.TLP2TSMI0_0.Name = "TLP2TSMI0_0"
        Me.TLP2TSMI0_0.Size = New System.Drawing.Size(124, 22)
        Me.TLP2TSMI0_0.Text = "新元件"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.TLP2TSMI0_0_0.Name = "TLP2TSMI0_0_0"
        Me.TLP2TSMI0_0_0.Size = New System.Drawing.Size(80, 27)
        Me.TLP2TSMI0_0_0.Text = "Obj?"
        '
        '定義:<Tool Strip Menu Item>
        '
        Me.TLP2TSMI1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLP2TSMI1_0})
        Me.TLP2TSMI1.Name = "TLP2TSMI1"
        Me.TLP2TSMI1.Size = New System.Drawing.Size(108, 22)
        Me.TLP2TSMI1.Text = "位移"
        '
        '定義:<Tool Strip Text Box>
        '
        Me.TLP2TSMI1_0.Name = "TLP2TSMI1_0"
        Me.TLP2TSMI1_0.Size = New System.Drawing.Size(152, 27)
        Me.TLP2TSMI1_0.Text = "0"
        '
        '定義:<Menu Strip>
        '
        Me.MenuStrip4.AutoSize = False
        Me.MenuStrip4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip4.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.MenuStrip4.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.k棒選擇1TSMI})
        Me.MenuStrip4.Location = New System.Drawing.Point(77, 2)
        Me.MenuStrip4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MenuStrip4.Name = "MenuStrip4"

    End Sub
#End Region

End Class
