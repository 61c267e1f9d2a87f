Partial Class paraSet
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Apply_Button = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ComboBoxPM = New System.Windows.Forms.ComboBox
        Me.ComboBoxDT = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.ComboBoxTM = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TextBox_increament = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.RadioButtonBKC_sm1 = New System.Windows.Forms.RadioButton
        Me.RadioButtonBKC_sm2 = New System.Windows.Forms.RadioButton
        Me.Label33 = New System.Windows.Forms.Label
        Me.ButtonSB = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.ComboBoxBKC_defCT = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.ComboBoxBKC_defDT = New System.Windows.Forms.ComboBox
        Me.CheckBoxBKC_showcross = New System.Windows.Forms.CheckBox
        Me.CheckBoxBKC_showvol = New System.Windows.Forms.CheckBox
        Me.ButtonBKC_bc = New System.Windows.Forms.Button
        Me.ButtonBKC_font = New System.Windows.Forms.Button
        Me.CheckBoxBKC_display = New System.Windows.Forms.CheckBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.RadioButtonMKC_sm1 = New System.Windows.Forms.RadioButton
        Me.RadioButtonMKC_sm2 = New System.Windows.Forms.RadioButton
        Me.Label32 = New System.Windows.Forms.Label
        Me.ButtonSM = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.ComboBoxMKC_defCT = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.ComboBoxMKC_defDT = New System.Windows.Forms.ComboBox
        Me.CheckBoxMKC_showcross = New System.Windows.Forms.CheckBox
        Me.CheckBoxMKC_showvol = New System.Windows.Forms.CheckBox
        Me.ButtonMKC_bc = New System.Windows.Forms.Button
        Me.ButtonMKC_font = New System.Windows.Forms.Button
        Me.CheckBoxMKC_display = New System.Windows.Forms.CheckBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.RadioButton_9line_pat2 = New System.Windows.Forms.RadioButton
        Me.RadioButton_9line_pat1 = New System.Windows.Forms.RadioButton
        Me.Button_9linecolor = New System.Windows.Forms.Button
        Me.CheckBoxDKC_display = New System.Windows.Forms.CheckBox
        Me.CheckBoxUKC_display = New System.Windows.Forms.CheckBox
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.TSMI1 = New System.Windows.Forms.ToolStripMenuItem
        Me.台指期ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.台指期ToolStripTextBox = New System.Windows.Forms.ToolStripTextBox
        Me.摩台期ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.摩台期ToolStripTextBox = New System.Windows.Forms.ToolStripTextBox
        Me.CheckBoxTKC_display = New System.Windows.Forms.CheckBox
        Me.Button_crosscolor = New System.Windows.Forms.Button
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.Label19 = New System.Windows.Forms.Label
        Me.RadioButton9 = New System.Windows.Forms.RadioButton
        Me.RadioButton10 = New System.Windows.Forms.RadioButton
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.Label10 = New System.Windows.Forms.Label
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip
        Me.NotifySnds = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem
        Me.sdNotifySnd = New System.Windows.Forms.ToolStripTextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.CheckBox9 = New System.Windows.Forms.CheckBox
        Me.TextBoxStopGain = New System.Windows.Forms.TextBox
        Me.TextBoxStopLoss = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.Button18 = New System.Windows.Forms.Button
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.RadioButtonTKC_sm1 = New System.Windows.Forms.RadioButton
        Me.RadioButtonTKC_sm2 = New System.Windows.Forms.RadioButton
        Me.Label31 = New System.Windows.Forms.Label
        Me.ButtonST = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.ComboBoxTKC_defCT = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.ComboBoxTKC_defDT = New System.Windows.Forms.ComboBox
        Me.CheckBoxTKC_showcross = New System.Windows.Forms.CheckBox
        Me.CheckBoxTKC_showvol = New System.Windows.Forms.CheckBox
        Me.ButtonTKC_bc = New System.Windows.Forms.Button
        Me.ButtonTKC_font = New System.Windows.Forms.Button
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.ButtonprachisBC = New System.Windows.Forms.Button
        Me.ButtonprachisFont = New System.Windows.Forms.Button
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.ButtonsdprIPanelBC = New System.Windows.Forms.Button
        Me.ButtonsdprKCBC = New System.Windows.Forms.Button
        Me.ButtonsdprFont = New System.Windows.Forms.Button
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.ButtonDefThemeFont = New System.Windows.Forms.Button
        Me.ComboBoxLO = New System.Windows.Forms.ComboBox
        Me.ComboBoxDefTheme = New System.Windows.Forms.ComboBox
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.ButtonDABackColor = New System.Windows.Forms.Button
        Me.ButtonDAFont = New System.Windows.Forms.Button
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.TextBox_CapitalUB = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.TextBox_ContractUB = New System.Windows.Forms.TextBox
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox2 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox16 = New System.Windows.Forms.GroupBox
        Me.RadioButtonUKC_sm1 = New System.Windows.Forms.RadioButton
        Me.RadioButtonUKC_sm2 = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.ButtonSU = New System.Windows.Forms.Button
        Me.Label34 = New System.Windows.Forms.Label
        Me.ComboBoxUKC_defCT = New System.Windows.Forms.ComboBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.ComboBoxUKC_defDT = New System.Windows.Forms.ComboBox
        Me.CheckBoxUKC_showcross = New System.Windows.Forms.CheckBox
        Me.CheckBoxUKC_showvol = New System.Windows.Forms.CheckBox
        Me.ButtonUKC_bc = New System.Windows.Forms.Button
        Me.ButtonUKC_font = New System.Windows.Forms.Button
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.RadioButtonDKC_sm1 = New System.Windows.Forms.RadioButton
        Me.RadioButtonDKC_sm2 = New System.Windows.Forms.RadioButton
        Me.Label36 = New System.Windows.Forms.Label
        Me.ButtonSD = New System.Windows.Forms.Button
        Me.Label37 = New System.Windows.Forms.Label
        Me.ComboBoxDKC_defCT = New System.Windows.Forms.ComboBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.ComboBoxDKC_defDT = New System.Windows.Forms.ComboBox
        Me.CheckBoxDKC_showcross = New System.Windows.Forms.CheckBox
        Me.CheckBoxDKC_showvol = New System.Windows.Forms.CheckBox
        Me.ButtonDKC_bc = New System.Windows.Forms.Button
        Me.ButtonDKC_font = New System.Windows.Forms.Button
        Me.GroupBox18 = New System.Windows.Forms.GroupBox
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Label41 = New System.Windows.Forms.Label
        Me.RadioButton7 = New System.Windows.Forms.RadioButton
        Me.RadioButton8 = New System.Windows.Forms.RadioButton
        Me.RBT_NotShowGrid = New System.Windows.Forms.RadioButton
        Me.RBT_ShowGrid = New System.Windows.Forms.RadioButton
        Me.Label42 = New System.Windows.Forms.Label
        Me.unUsedRatio = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.MenuStrip2.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 53.125!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 46.875!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 105.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Apply_Button, 2, 0)
        Me.TableLayoutPanel1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(572, 533)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(220, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Cancel_Button.Location = New System.Drawing.Point(64, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(47, 23)
        Me.Cancel_Button.TabIndex = 999
        Me.Cancel_Button.Text = "取消"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(55, 23)
        Me.OK_Button.TabIndex = 998
        Me.OK_Button.Text = "確定"
        '
        'Apply_Button
        '
        Me.Apply_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Apply_Button.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Apply_Button.Location = New System.Drawing.Point(138, 3)
        Me.Apply_Button.Name = "Apply_Button"
        Me.Apply_Button.Size = New System.Drawing.Size(57, 23)
        Me.Apply_Button.TabIndex = 1000
        Me.Apply_Button.Text = "套用"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBoxPM)
        Me.GroupBox1.Controls.Add(Me.ComboBoxDT)
        Me.GroupBox1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(142, 72)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "選擇類別預設值"
        '
        'ComboBoxPM
        '
        Me.ComboBoxPM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPM.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxPM.FormattingEnabled = True
        Me.ComboBoxPM.Location = New System.Drawing.Point(13, 40)
        Me.ComboBoxPM.Name = "ComboBoxPM"
        Me.ComboBoxPM.Size = New System.Drawing.Size(121, 20)
        Me.ComboBoxPM.TabIndex = 3
        '
        'ComboBoxDT
        '
        Me.ComboBoxDT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDT.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxDT.FormattingEnabled = True
        Me.ComboBoxDT.Location = New System.Drawing.Point(12, 16)
        Me.ComboBoxDT.Name = "ComboBoxDT"
        Me.ComboBoxDT.Size = New System.Drawing.Size(121, 20)
        Me.ComboBoxDT.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox2.Controls.Add(Me.ComboBoxTM)
        Me.GroupBox2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(164, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(168, 72)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "選擇形態預設值"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(14, 42)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(110, 22)
        Me.TextBox1.TabIndex = 5
        Me.TextBox1.Visible = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DateTimePicker1.Location = New System.Drawing.Point(14, 41)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(132, 22)
        Me.DateTimePicker1.TabIndex = 9
        Me.DateTimePicker1.Visible = False
        '
        'ComboBoxTM
        '
        Me.ComboBoxTM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTM.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxTM.FormattingEnabled = True
        Me.ComboBoxTM.Location = New System.Drawing.Point(14, 18)
        Me.ComboBoxTM.Name = "ComboBoxTM"
        Me.ComboBoxTM.Size = New System.Drawing.Size(132, 20)
        Me.ComboBoxTM.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TextBox_increament)
        Me.GroupBox3.Controls.Add(Me.TextBox2)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(349, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(144, 76)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "控制選項預設值"
        '
        'TextBox_increament
        '
        Me.TextBox_increament.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_increament.Location = New System.Drawing.Point(39, 44)
        Me.TextBox_increament.MaxLength = 3
        Me.TextBox_increament.Name = "TextBox_increament"
        Me.TextBox_increament.Size = New System.Drawing.Size(46, 22)
        Me.TextBox_increament.TabIndex = 7
        Me.TextBox_increament.Text = "1"
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(39, 18)
        Me.TextBox2.MaxLength = 3
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(46, 22)
        Me.TextBox2.TabIndex = 6
        Me.TextBox2.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.Location = New System.Drawing.Point(92, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "倍"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(92, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 12)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "倍"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "增減"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "速度"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RadioButtonBKC_sm1)
        Me.GroupBox4.Controls.Add(Me.RadioButtonBKC_sm2)
        Me.GroupBox4.Controls.Add(Me.Label33)
        Me.GroupBox4.Controls.Add(Me.ButtonSB)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.ComboBoxBKC_defCT)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.ComboBoxBKC_defDT)
        Me.GroupBox4.Controls.Add(Me.CheckBoxBKC_showcross)
        Me.GroupBox4.Controls.Add(Me.CheckBoxBKC_showvol)
        Me.GroupBox4.Controls.Add(Me.ButtonBKC_bc)
        Me.GroupBox4.Controls.Add(Me.ButtonBKC_font)
        Me.GroupBox4.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(12, 465)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(331, 80)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "最下方 K 線圖"
        '
        'RadioButtonBKC_sm1
        '
        Me.RadioButtonBKC_sm1.AutoSize = True
        Me.RadioButtonBKC_sm1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButtonBKC_sm1.Location = New System.Drawing.Point(66, 58)
        Me.RadioButtonBKC_sm1.Name = "RadioButtonBKC_sm1"
        Me.RadioButtonBKC_sm1.Size = New System.Drawing.Size(71, 16)
        Me.RadioButtonBKC_sm1.TabIndex = 157
        Me.RadioButtonBKC_sm1.TabStop = True
        Me.RadioButtonBKC_sm1.Text = "每日獨立"
        Me.RadioButtonBKC_sm1.UseVisualStyleBackColor = True
        '
        'RadioButtonBKC_sm2
        '
        Me.RadioButtonBKC_sm2.AutoSize = True
        Me.RadioButtonBKC_sm2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButtonBKC_sm2.Location = New System.Drawing.Point(141, 58)
        Me.RadioButtonBKC_sm2.Name = "RadioButtonBKC_sm2"
        Me.RadioButtonBKC_sm2.Size = New System.Drawing.Size(71, 16)
        Me.RadioButtonBKC_sm2.TabIndex = 158
        Me.RadioButtonBKC_sm2.TabStop = True
        Me.RadioButtonBKC_sm2.Text = "接續上日"
        Me.RadioButtonBKC_sm2.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label33.Location = New System.Drawing.Point(7, 60)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(53, 12)
        Me.Label33.TabIndex = 156
        Me.Label33.Text = "資料顯示"
        '
        'ButtonSB
        '
        Me.ButtonSB.AutoSize = True
        Me.ButtonSB.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonSB.Location = New System.Drawing.Point(109, 16)
        Me.ButtonSB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonSB.Name = "ButtonSB"
        Me.ButtonSB.Size = New System.Drawing.Size(64, 22)
        Me.ButtonSB.TabIndex = 9
        Me.ButtonSB.Text = "自訂版面"
        Me.ButtonSB.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label16.Location = New System.Drawing.Point(182, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 12)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "預設線形"
        '
        'ComboBoxBKC_defCT
        '
        Me.ComboBoxBKC_defCT.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxBKC_defCT.FormattingEnabled = True
        Me.ComboBoxBKC_defCT.Location = New System.Drawing.Point(236, 38)
        Me.ComboBoxBKC_defCT.Name = "ComboBoxBKC_defCT"
        Me.ComboBoxBKC_defCT.Size = New System.Drawing.Size(69, 20)
        Me.ComboBoxBKC_defCT.TabIndex = 67
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label17.Location = New System.Drawing.Point(6, 40)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(53, 12)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "預設圖形"
        '
        'ComboBoxBKC_defDT
        '
        Me.ComboBoxBKC_defDT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBKC_defDT.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxBKC_defDT.FormattingEnabled = True
        Me.ComboBoxBKC_defDT.Location = New System.Drawing.Point(61, 38)
        Me.ComboBoxBKC_defDT.Name = "ComboBoxBKC_defDT"
        Me.ComboBoxBKC_defDT.Size = New System.Drawing.Size(112, 20)
        Me.ComboBoxBKC_defDT.TabIndex = 66
        '
        'CheckBoxBKC_showcross
        '
        Me.CheckBoxBKC_showcross.AutoSize = True
        Me.CheckBoxBKC_showcross.Checked = True
        Me.CheckBoxBKC_showcross.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxBKC_showcross.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxBKC_showcross.Location = New System.Drawing.Point(242, 19)
        Me.CheckBoxBKC_showcross.Name = "CheckBoxBKC_showcross"
        Me.CheckBoxBKC_showcross.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxBKC_showcross.TabIndex = 65
        Me.CheckBoxBKC_showcross.Text = "顯示十字線"
        Me.CheckBoxBKC_showcross.UseVisualStyleBackColor = True
        '
        'CheckBoxBKC_showvol
        '
        Me.CheckBoxBKC_showvol.AutoSize = True
        Me.CheckBoxBKC_showvol.Checked = True
        Me.CheckBoxBKC_showvol.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxBKC_showvol.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxBKC_showvol.Location = New System.Drawing.Point(176, 19)
        Me.CheckBoxBKC_showvol.Name = "CheckBoxBKC_showvol"
        Me.CheckBoxBKC_showvol.Size = New System.Drawing.Size(63, 16)
        Me.CheckBoxBKC_showvol.TabIndex = 64
        Me.CheckBoxBKC_showvol.Text = "顯示 量"
        Me.CheckBoxBKC_showvol.UseVisualStyleBackColor = True
        '
        'ButtonBKC_bc
        '
        Me.ButtonBKC_bc.AutoSize = True
        Me.ButtonBKC_bc.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonBKC_bc.Location = New System.Drawing.Point(54, 16)
        Me.ButtonBKC_bc.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonBKC_bc.Name = "ButtonBKC_bc"
        Me.ButtonBKC_bc.Size = New System.Drawing.Size(52, 22)
        Me.ButtonBKC_bc.TabIndex = 62
        Me.ButtonBKC_bc.Text = "背景色"
        Me.ButtonBKC_bc.UseVisualStyleBackColor = True
        '
        'ButtonBKC_font
        '
        Me.ButtonBKC_font.AutoSize = True
        Me.ButtonBKC_font.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonBKC_font.Location = New System.Drawing.Point(4, 16)
        Me.ButtonBKC_font.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonBKC_font.Name = "ButtonBKC_font"
        Me.ButtonBKC_font.Size = New System.Drawing.Size(49, 22)
        Me.ButtonBKC_font.TabIndex = 61
        Me.ButtonBKC_font.Text = "字型"
        Me.ButtonBKC_font.UseVisualStyleBackColor = True
        '
        'CheckBoxBKC_display
        '
        Me.CheckBoxBKC_display.AutoSize = True
        Me.CheckBoxBKC_display.Location = New System.Drawing.Point(245, 74)
        Me.CheckBoxBKC_display.Name = "CheckBoxBKC_display"
        Me.CheckBoxBKC_display.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxBKC_display.TabIndex = 159
        Me.CheckBoxBKC_display.Text = "最下方Ｋ線圖"
        Me.CheckBoxBKC_display.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Button5)
        Me.GroupBox6.Controls.Add(Me.Button6)
        Me.GroupBox6.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(349, 100)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(144, 65)
        Me.GroupBox6.TabIndex = 16
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "買賣功能及資訊"
        '
        'Button5
        '
        Me.Button5.AutoSize = True
        Me.Button5.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button5.Location = New System.Drawing.Point(71, 19)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(62, 25)
        Me.Button5.TabIndex = 89
        Me.Button5.Text = "背景色"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.AutoSize = True
        Me.Button6.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button6.Location = New System.Drawing.Point(6, 19)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(62, 25)
        Me.Button6.TabIndex = 88
        Me.Button6.Text = "字型"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RadioButtonMKC_sm1)
        Me.GroupBox5.Controls.Add(Me.RadioButtonMKC_sm2)
        Me.GroupBox5.Controls.Add(Me.Label32)
        Me.GroupBox5.Controls.Add(Me.ButtonSM)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.ComboBoxMKC_defCT)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.ComboBoxMKC_defDT)
        Me.GroupBox5.Controls.Add(Me.CheckBoxMKC_showcross)
        Me.GroupBox5.Controls.Add(Me.CheckBoxMKC_showvol)
        Me.GroupBox5.Controls.Add(Me.ButtonMKC_bc)
        Me.GroupBox5.Controls.Add(Me.ButtonMKC_font)
        Me.GroupBox5.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(12, 269)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(331, 80)
        Me.GroupBox5.TabIndex = 17
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "中間 K 線圖"
        '
        'RadioButtonMKC_sm1
        '
        Me.RadioButtonMKC_sm1.AutoSize = True
        Me.RadioButtonMKC_sm1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButtonMKC_sm1.Location = New System.Drawing.Point(65, 59)
        Me.RadioButtonMKC_sm1.Name = "RadioButtonMKC_sm1"
        Me.RadioButtonMKC_sm1.Size = New System.Drawing.Size(71, 16)
        Me.RadioButtonMKC_sm1.TabIndex = 157
        Me.RadioButtonMKC_sm1.TabStop = True
        Me.RadioButtonMKC_sm1.Text = "每日獨立"
        Me.RadioButtonMKC_sm1.UseVisualStyleBackColor = True
        '
        'RadioButtonMKC_sm2
        '
        Me.RadioButtonMKC_sm2.AutoSize = True
        Me.RadioButtonMKC_sm2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButtonMKC_sm2.Location = New System.Drawing.Point(140, 59)
        Me.RadioButtonMKC_sm2.Name = "RadioButtonMKC_sm2"
        Me.RadioButtonMKC_sm2.Size = New System.Drawing.Size(71, 16)
        Me.RadioButtonMKC_sm2.TabIndex = 158
        Me.RadioButtonMKC_sm2.TabStop = True
        Me.RadioButtonMKC_sm2.Text = "接續上日"
        Me.RadioButtonMKC_sm2.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label32.Location = New System.Drawing.Point(6, 62)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(53, 12)
        Me.Label32.TabIndex = 156
        Me.Label32.Text = "資料顯示"
        '
        'ButtonSM
        '
        Me.ButtonSM.AutoSize = True
        Me.ButtonSM.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonSM.Location = New System.Drawing.Point(109, 16)
        Me.ButtonSM.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonSM.Name = "ButtonSM"
        Me.ButtonSM.Size = New System.Drawing.Size(64, 22)
        Me.ButtonSM.TabIndex = 9
        Me.ButtonSM.Text = "自訂版面"
        Me.ButtonSM.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label14.Location = New System.Drawing.Point(182, 42)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 12)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "預設線形"
        '
        'ComboBoxMKC_defCT
        '
        Me.ComboBoxMKC_defCT.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxMKC_defCT.FormattingEnabled = True
        Me.ComboBoxMKC_defCT.Location = New System.Drawing.Point(236, 38)
        Me.ComboBoxMKC_defCT.Name = "ComboBoxMKC_defCT"
        Me.ComboBoxMKC_defCT.Size = New System.Drawing.Size(69, 20)
        Me.ComboBoxMKC_defCT.TabIndex = 40
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label15.Location = New System.Drawing.Point(6, 42)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 12)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "預設圖形"
        '
        'ComboBoxMKC_defDT
        '
        Me.ComboBoxMKC_defDT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMKC_defDT.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxMKC_defDT.FormattingEnabled = True
        Me.ComboBoxMKC_defDT.Location = New System.Drawing.Point(61, 38)
        Me.ComboBoxMKC_defDT.Name = "ComboBoxMKC_defDT"
        Me.ComboBoxMKC_defDT.Size = New System.Drawing.Size(112, 20)
        Me.ComboBoxMKC_defDT.TabIndex = 39
        '
        'CheckBoxMKC_showcross
        '
        Me.CheckBoxMKC_showcross.AutoSize = True
        Me.CheckBoxMKC_showcross.Checked = True
        Me.CheckBoxMKC_showcross.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxMKC_showcross.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxMKC_showcross.Location = New System.Drawing.Point(242, 19)
        Me.CheckBoxMKC_showcross.Name = "CheckBoxMKC_showcross"
        Me.CheckBoxMKC_showcross.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxMKC_showcross.TabIndex = 38
        Me.CheckBoxMKC_showcross.Text = "顯示十字線"
        Me.CheckBoxMKC_showcross.UseVisualStyleBackColor = True
        '
        'CheckBoxMKC_showvol
        '
        Me.CheckBoxMKC_showvol.AutoSize = True
        Me.CheckBoxMKC_showvol.Checked = True
        Me.CheckBoxMKC_showvol.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxMKC_showvol.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxMKC_showvol.Location = New System.Drawing.Point(178, 19)
        Me.CheckBoxMKC_showvol.Name = "CheckBoxMKC_showvol"
        Me.CheckBoxMKC_showvol.Size = New System.Drawing.Size(63, 16)
        Me.CheckBoxMKC_showvol.TabIndex = 37
        Me.CheckBoxMKC_showvol.Text = "顯示 量"
        Me.CheckBoxMKC_showvol.UseVisualStyleBackColor = True
        '
        'ButtonMKC_bc
        '
        Me.ButtonMKC_bc.AutoSize = True
        Me.ButtonMKC_bc.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonMKC_bc.Location = New System.Drawing.Point(54, 16)
        Me.ButtonMKC_bc.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonMKC_bc.Name = "ButtonMKC_bc"
        Me.ButtonMKC_bc.Size = New System.Drawing.Size(52, 22)
        Me.ButtonMKC_bc.TabIndex = 35
        Me.ButtonMKC_bc.Text = "背景色"
        Me.ButtonMKC_bc.UseVisualStyleBackColor = True
        '
        'ButtonMKC_font
        '
        Me.ButtonMKC_font.AutoSize = True
        Me.ButtonMKC_font.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonMKC_font.Location = New System.Drawing.Point(4, 16)
        Me.ButtonMKC_font.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonMKC_font.Name = "ButtonMKC_font"
        Me.ButtonMKC_font.Size = New System.Drawing.Size(49, 22)
        Me.ButtonMKC_font.TabIndex = 34
        Me.ButtonMKC_font.Text = "字型"
        Me.ButtonMKC_font.UseVisualStyleBackColor = True
        '
        'CheckBoxMKC_display
        '
        Me.CheckBoxMKC_display.AutoSize = True
        Me.CheckBoxMKC_display.Location = New System.Drawing.Point(149, 74)
        Me.CheckBoxMKC_display.Name = "CheckBoxMKC_display"
        Me.CheckBoxMKC_display.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxMKC_display.TabIndex = 159
        Me.CheckBoxMKC_display.Text = "中間"
        Me.CheckBoxMKC_display.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.RadioButton_9line_pat2)
        Me.GroupBox7.Controls.Add(Me.RadioButton_9line_pat1)
        Me.GroupBox7.Controls.Add(Me.Button_9linecolor)
        Me.GroupBox7.Controls.Add(Me.CheckBoxDKC_display)
        Me.GroupBox7.Controls.Add(Me.CheckBoxUKC_display)
        Me.GroupBox7.Controls.Add(Me.CheckBox10)
        Me.GroupBox7.Controls.Add(Me.TextBox12)
        Me.GroupBox7.Controls.Add(Me.MenuStrip1)
        Me.GroupBox7.Controls.Add(Me.CheckBoxBKC_display)
        Me.GroupBox7.Controls.Add(Me.CheckBoxMKC_display)
        Me.GroupBox7.Controls.Add(Me.CheckBoxTKC_display)
        Me.GroupBox7.Controls.Add(Me.Button_crosscolor)
        Me.GroupBox7.Controls.Add(Me.CheckBox3)
        Me.GroupBox7.Controls.Add(Me.TextBox7)
        Me.GroupBox7.Controls.Add(Me.TableLayoutPanel3)
        Me.GroupBox7.Controls.Add(Me.TextBox8)
        Me.GroupBox7.Controls.Add(Me.Label11)
        Me.GroupBox7.Controls.Add(Me.Label8)
        Me.GroupBox7.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(499, 5)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(359, 166)
        Me.GroupBox7.TabIndex = 18
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "K 線設定"
        '
        'RadioButton_9line_pat2
        '
        Me.RadioButton_9line_pat2.AutoSize = True
        Me.RadioButton_9line_pat2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton_9line_pat2.Location = New System.Drawing.Point(216, 21)
        Me.RadioButton_9line_pat2.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton_9line_pat2.Name = "RadioButton_9line_pat2"
        Me.RadioButton_9line_pat2.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton_9line_pat2.TabIndex = 514
        Me.RadioButton_9line_pat2.Text = "虛線"
        Me.RadioButton_9line_pat2.UseVisualStyleBackColor = True
        '
        'RadioButton_9line_pat1
        '
        Me.RadioButton_9line_pat1.AutoSize = True
        Me.RadioButton_9line_pat1.Checked = True
        Me.RadioButton_9line_pat1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton_9line_pat1.Location = New System.Drawing.Point(166, 21)
        Me.RadioButton_9line_pat1.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton_9line_pat1.Name = "RadioButton_9line_pat1"
        Me.RadioButton_9line_pat1.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton_9line_pat1.TabIndex = 513
        Me.RadioButton_9line_pat1.TabStop = True
        Me.RadioButton_9line_pat1.Text = "實線"
        Me.RadioButton_9line_pat1.UseVisualStyleBackColor = True
        '
        'Button_9linecolor
        '
        Me.Button_9linecolor.AutoSize = True
        Me.Button_9linecolor.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_9linecolor.Location = New System.Drawing.Point(87, 15)
        Me.Button_9linecolor.Name = "Button_9linecolor"
        Me.Button_9linecolor.Size = New System.Drawing.Size(76, 25)
        Me.Button_9linecolor.TabIndex = 124
        Me.Button_9linecolor.Text = "九點線顏色"
        Me.Button_9linecolor.UseVisualStyleBackColor = True
        '
        'CheckBoxDKC_display
        '
        Me.CheckBoxDKC_display.AutoSize = True
        Me.CheckBoxDKC_display.Location = New System.Drawing.Point(197, 74)
        Me.CheckBoxDKC_display.Name = "CheckBoxDKC_display"
        Me.CheckBoxDKC_display.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxDKC_display.TabIndex = 529
        Me.CheckBoxDKC_display.Text = "下方"
        Me.CheckBoxDKC_display.UseVisualStyleBackColor = True
        '
        'CheckBoxUKC_display
        '
        Me.CheckBoxUKC_display.AutoSize = True
        Me.CheckBoxUKC_display.Location = New System.Drawing.Point(101, 74)
        Me.CheckBoxUKC_display.Name = "CheckBoxUKC_display"
        Me.CheckBoxUKC_display.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxUKC_display.TabIndex = 528
        Me.CheckBoxUKC_display.Text = "上方"
        Me.CheckBoxUKC_display.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Checked = True
        Me.CheckBox10.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox10.Location = New System.Drawing.Point(89, 135)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox10.TabIndex = 527
        Me.CheckBox10.Text = "變異盤勢"
        Me.CheckBox10.UseVisualStyleBackColor = True
        Me.CheckBox10.Visible = False
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(296, 133)
        Me.TextBox12.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox12.MaxLength = 2
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(28, 22)
        Me.TextBox12.TabIndex = 523
        Me.TextBox12.Text = "5"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI1})
        Me.MenuStrip1.Location = New System.Drawing.Point(8, 128)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip1.Size = New System.Drawing.Size(75, 29)
        Me.MenuStrip1.Stretch = False
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "結算日標示"
        '
        'TSMI1
        '
        Me.TSMI1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSMI1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.台指期ToolStripMenuItem, Me.摩台期ToolStripMenuItem})
        Me.TSMI1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TSMI1.Name = "TSMI1"
        Me.TSMI1.Padding = New System.Windows.Forms.Padding(0)
        Me.TSMI1.Size = New System.Drawing.Size(69, 29)
        Me.TSMI1.Text = "結算日標示"
        Me.TSMI1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '台指期ToolStripMenuItem
        '
        Me.台指期ToolStripMenuItem.Checked = True
        Me.台指期ToolStripMenuItem.CheckOnClick = True
        Me.台指期ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.台指期ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.台指期ToolStripTextBox})
        Me.台指期ToolStripMenuItem.Name = "台指期ToolStripMenuItem"
        Me.台指期ToolStripMenuItem.Size = New System.Drawing.Size(106, 22)
        Me.台指期ToolStripMenuItem.Text = "台指期"
        '
        '台指期ToolStripTextBox
        '
        Me.台指期ToolStripTextBox.Name = "台指期ToolStripTextBox"
        Me.台指期ToolStripTextBox.Size = New System.Drawing.Size(152, 27)
        Me.台指期ToolStripTextBox.Text = "⊕"
        '
        '摩台期ToolStripMenuItem
        '
        Me.摩台期ToolStripMenuItem.Checked = True
        Me.摩台期ToolStripMenuItem.CheckOnClick = True
        Me.摩台期ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.摩台期ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.摩台期ToolStripTextBox})
        Me.摩台期ToolStripMenuItem.Name = "摩台期ToolStripMenuItem"
        Me.摩台期ToolStripMenuItem.Size = New System.Drawing.Size(106, 22)
        Me.摩台期ToolStripMenuItem.Text = "摩台期"
        '
        '摩台期ToolStripTextBox
        '
        Me.摩台期ToolStripTextBox.Name = "摩台期ToolStripTextBox"
        Me.摩台期ToolStripTextBox.Size = New System.Drawing.Size(152, 27)
        Me.摩台期ToolStripTextBox.Text = "◎"
        '
        'CheckBoxTKC_display
        '
        Me.CheckBoxTKC_display.AutoSize = True
        Me.CheckBoxTKC_display.Location = New System.Drawing.Point(42, 74)
        Me.CheckBoxTKC_display.Name = "CheckBoxTKC_display"
        Me.CheckBoxTKC_display.Size = New System.Drawing.Size(60, 16)
        Me.CheckBoxTKC_display.TabIndex = 159
        Me.CheckBoxTKC_display.Text = "最上方"
        Me.CheckBoxTKC_display.UseVisualStyleBackColor = True
        '
        'Button_crosscolor
        '
        Me.Button_crosscolor.AutoSize = True
        Me.Button_crosscolor.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button_crosscolor.Location = New System.Drawing.Point(9, 15)
        Me.Button_crosscolor.Name = "Button_crosscolor"
        Me.Button_crosscolor.Size = New System.Drawing.Size(76, 25)
        Me.Button_crosscolor.TabIndex = 123
        Me.Button_crosscolor.Text = "十字線顏色"
        Me.Button_crosscolor.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox3.Location = New System.Drawing.Point(175, 135)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox3.TabIndex = 522
        Me.CheckBox3.Text = "當沖連播等候秒數"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'TextBox7
        '
        Me.TextBox7.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox7.Location = New System.Drawing.Point(101, 100)
        Me.TextBox7.MaxLength = 4
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(80, 22)
        Me.TextBox7.TabIndex = 519
        Me.TextBox7.Text = "放大為 ""A"""
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.Label19, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RadioButton9, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RadioButton10, 1, 0)
        Me.TableLayoutPanel3.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(9, 44)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(248, 24)
        Me.TableLayoutPanel3.TabIndex = 40
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label19.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label19.Location = New System.Drawing.Point(0, 0)
        Me.Label19.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(41, 24)
        Me.Label19.TabIndex = 36
        Me.Label19.Text = "價差圖"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioButton9.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton9.Location = New System.Drawing.Point(117, 0)
        Me.RadioButton9.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(131, 24)
        Me.RadioButton9.TabIndex = 195
        Me.RadioButton9.Text = "秀來源線圖"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'RadioButton10
        '
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioButton10.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton10.Location = New System.Drawing.Point(46, 0)
        Me.RadioButton10.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(71, 24)
        Me.RadioButton10.TabIndex = 194
        Me.RadioButton10.Text = "只秀價差"
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'TextBox8
        '
        Me.TextBox8.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox8.Location = New System.Drawing.Point(185, 100)
        Me.TextBox8.MaxLength = 4
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(80, 22)
        Me.TextBox8.TabIndex = 520
        Me.TextBox8.Text = "縮小為 ""S"""
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label11.Location = New System.Drawing.Point(9, 76)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 33
        Me.Label11.Text = "顯示"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.Location = New System.Drawing.Point(10, 104)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(85, 12)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "K線放大縮小鍵"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CheckBox6)
        Me.GroupBox8.Controls.Add(Me.CheckBox4)
        Me.GroupBox8.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox8.Controls.Add(Me.RadioButton3)
        Me.GroupBox8.Controls.Add(Me.RadioButton4)
        Me.GroupBox8.Controls.Add(Me.Label7)
        Me.GroupBox8.Controls.Add(Me.CheckBox8)
        Me.GroupBox8.Controls.Add(Me.CheckBox7)
        Me.GroupBox8.Controls.Add(Me.MenuStrip2)
        Me.GroupBox8.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(499, 434)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(359, 95)
        Me.GroupBox8.TabIndex = 19
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "其他"
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Checked = True
        Me.CheckBox6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox6.Location = New System.Drawing.Point(87, 50)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox6.TabIndex = 526
        Me.CheckBox6.Text = "隱藏日期"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Location = New System.Drawing.Point(9, 50)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox4.TabIndex = 526
        Me.CheckBox4.Text = "加註通知"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.72727!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.27273!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label10, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RadioButton6, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RadioButton5, 1, 0)
        Me.TableLayoutPanel2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(4, 16)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(162, 27)
        Me.TableLayoutPanel2.TabIndex = 39
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label10.Location = New System.Drawing.Point(3, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 27)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "功能按鈕"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioButton6.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton6.Location = New System.Drawing.Point(108, 0)
        Me.RadioButton6.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(54, 27)
        Me.RadioButton6.TabIndex = 513
        Me.RadioButton6.Text = "圖形"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioButton5.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton5.Location = New System.Drawing.Point(59, 0)
        Me.RadioButton5.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(49, 27)
        Me.RadioButton5.TabIndex = 512
        Me.RadioButton5.Text = "文字"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton3.Location = New System.Drawing.Point(249, 21)
        Me.RadioButton3.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton3.TabIndex = 510
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "攤開"
        Me.RadioButton3.UseVisualStyleBackColor = True
        Me.RadioButton3.Visible = False
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton4.Location = New System.Drawing.Point(298, 21)
        Me.RadioButton4.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton4.TabIndex = 511
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "菜單"
        Me.RadioButton4.UseVisualStyleBackColor = True
        Me.RadioButton4.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7.Location = New System.Drawing.Point(194, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "預設界面"
        Me.Label7.Visible = False
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Checked = True
        Me.CheckBox8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox8.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox8.Location = New System.Drawing.Point(9, 74)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(96, 16)
        Me.CheckBox8.TabIndex = 524
        Me.CheckBox8.Text = "顯示提示訊息"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Checked = True
        Me.CheckBox7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox7.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox7.Location = New System.Drawing.Point(108, 74)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(132, 16)
        Me.CheckBox7.TabIndex = 525
        Me.CheckBox7.Text = "所有設定存為預設值"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'MenuStrip2
        '
        Me.MenuStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NotifySnds})
        Me.MenuStrip2.Location = New System.Drawing.Point(162, 46)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.Size = New System.Drawing.Size(85, 24)
        Me.MenuStrip2.TabIndex = 527
        Me.MenuStrip2.Text = "成交提示音"
        '
        'NotifySnds
        '
        Me.NotifySnds.CheckOnClick = True
        Me.NotifySnds.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10, Me.ToolStripMenuItem11, Me.ToolStripMenuItem12})
        Me.NotifySnds.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.NotifySnds.Name = "NotifySnds"
        Me.NotifySnds.Size = New System.Drawing.Size(77, 20)
        Me.NotifySnds.Text = "成交提示音"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.CheckOnClick = True
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(175, 22)
        Me.ToolStripMenuItem1.Text = "無"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.CheckOnClick = True
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(175, 22)
        Me.ToolStripMenuItem8.Text = "Beep (逼聲)"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.CheckOnClick = True
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(175, 22)
        Me.ToolStripMenuItem9.Text = "Ding (叮聲)"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.CheckOnClick = True
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(175, 22)
        Me.ToolStripMenuItem10.Text = "Exclamation (感嘆聲)"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.CheckOnClick = True
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(175, 22)
        Me.ToolStripMenuItem11.Text = "Asterisk (星號)"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.CheckOnClick = True
        Me.ToolStripMenuItem12.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sdNotifySnd})
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(175, 22)
        Me.ToolStripMenuItem12.Text = "自訂"
        '
        'sdNotifySnd
        '
        Me.sdNotifySnd.Name = "sdNotifySnd"
        Me.sdNotifySnd.Size = New System.Drawing.Size(100, 27)
        '
        'TextBox6
        '
        Me.TextBox6.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox6.Location = New System.Drawing.Point(84, 154)
        Me.TextBox6.MaxLength = 4
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(68, 22)
        Me.TextBox6.TabIndex = 522
        Me.TextBox6.Text = "買鍵為 ""D"""
        '
        'TextBox5
        '
        Me.TextBox5.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox5.Location = New System.Drawing.Point(157, 154)
        Me.TextBox5.MaxLength = 4
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(68, 22)
        Me.TextBox5.TabIndex = 523
        Me.TextBox5.Text = "賣鍵為 ""F"""
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Checked = True
        Me.CheckBox9.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox9.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox9.Location = New System.Drawing.Point(13, 155)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox9.TabIndex = 521
        Me.CheckBox9.Text = "使用熱鍵"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'TextBoxStopGain
        '
        Me.TextBoxStopGain.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBoxStopGain.Location = New System.Drawing.Point(173, 67)
        Me.TextBoxStopGain.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBoxStopGain.MaxLength = 3
        Me.TextBoxStopGain.Name = "TextBoxStopGain"
        Me.TextBoxStopGain.Size = New System.Drawing.Size(25, 22)
        Me.TextBoxStopGain.TabIndex = 518
        Me.TextBoxStopGain.Text = "0"
        '
        'TextBoxStopLoss
        '
        Me.TextBoxStopLoss.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBoxStopLoss.Location = New System.Drawing.Point(129, 67)
        Me.TextBoxStopLoss.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBoxStopLoss.MaxLength = 3
        Me.TextBoxStopLoss.Name = "TextBoxStopLoss"
        Me.TextBoxStopLoss.Size = New System.Drawing.Size(25, 22)
        Me.TextBoxStopLoss.TabIndex = 517
        Me.TextBoxStopLoss.Text = "0"
        '
        'TextBox4
        '
        Me.TextBox4.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(93, 125)
        Me.TextBox4.MaxLength = 3
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(40, 22)
        Me.TextBox4.TabIndex = 516
        Me.TextBox4.Text = "1"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label28.Location = New System.Drawing.Point(11, 71)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(113, 12)
        Me.Label28.TabIndex = 34
        Me.Label28.Text = "自動停損∕停利點數"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label9.Location = New System.Drawing.Point(11, 130)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 12)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "單筆交易口數"
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(90, 96)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox3.MaxLength = 3
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(25, 22)
        Me.TextBox3.TabIndex = 515
        Me.TextBox3.Text = "75"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label6.Location = New System.Drawing.Point(11, 101)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 12)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "手續費：大台"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Button18)
        Me.GroupBox9.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(349, 175)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(144, 51)
        Me.GroupBox9.TabIndex = 20
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "交易記錄顯示"
        '
        'Button18
        '
        Me.Button18.AutoSize = True
        Me.Button18.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button18.Location = New System.Drawing.Point(6, 19)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(62, 25)
        Me.Button18.TabIndex = 100
        Me.Button18.Text = "字型"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.RadioButtonTKC_sm1)
        Me.GroupBox10.Controls.Add(Me.RadioButtonTKC_sm2)
        Me.GroupBox10.Controls.Add(Me.Label31)
        Me.GroupBox10.Controls.Add(Me.ButtonST)
        Me.GroupBox10.Controls.Add(Me.Label13)
        Me.GroupBox10.Controls.Add(Me.ComboBoxTKC_defCT)
        Me.GroupBox10.Controls.Add(Me.Label12)
        Me.GroupBox10.Controls.Add(Me.ComboBoxTKC_defDT)
        Me.GroupBox10.Controls.Add(Me.CheckBoxTKC_showcross)
        Me.GroupBox10.Controls.Add(Me.CheckBoxTKC_showvol)
        Me.GroupBox10.Controls.Add(Me.ButtonTKC_bc)
        Me.GroupBox10.Controls.Add(Me.ButtonTKC_font)
        Me.GroupBox10.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox10.Location = New System.Drawing.Point(12, 85)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(331, 80)
        Me.GroupBox10.TabIndex = 21
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "最上方 K 線圖"
        '
        'RadioButtonTKC_sm1
        '
        Me.RadioButtonTKC_sm1.AutoSize = True
        Me.RadioButtonTKC_sm1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButtonTKC_sm1.Location = New System.Drawing.Point(63, 60)
        Me.RadioButtonTKC_sm1.Name = "RadioButtonTKC_sm1"
        Me.RadioButtonTKC_sm1.Size = New System.Drawing.Size(71, 16)
        Me.RadioButtonTKC_sm1.TabIndex = 157
        Me.RadioButtonTKC_sm1.TabStop = True
        Me.RadioButtonTKC_sm1.Text = "每日獨立"
        Me.RadioButtonTKC_sm1.UseVisualStyleBackColor = True
        '
        'RadioButtonTKC_sm2
        '
        Me.RadioButtonTKC_sm2.AutoSize = True
        Me.RadioButtonTKC_sm2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButtonTKC_sm2.Location = New System.Drawing.Point(138, 60)
        Me.RadioButtonTKC_sm2.Name = "RadioButtonTKC_sm2"
        Me.RadioButtonTKC_sm2.Size = New System.Drawing.Size(71, 16)
        Me.RadioButtonTKC_sm2.TabIndex = 158
        Me.RadioButtonTKC_sm2.TabStop = True
        Me.RadioButtonTKC_sm2.Text = "接續上日"
        Me.RadioButtonTKC_sm2.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label31.Location = New System.Drawing.Point(4, 63)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(53, 12)
        Me.Label31.TabIndex = 156
        Me.Label31.Text = "資料顯示"
        '
        'ButtonST
        '
        Me.ButtonST.AutoSize = True
        Me.ButtonST.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonST.Location = New System.Drawing.Point(109, 16)
        Me.ButtonST.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.ButtonST.Name = "ButtonST"
        Me.ButtonST.Size = New System.Drawing.Size(64, 22)
        Me.ButtonST.TabIndex = 9
        Me.ButtonST.Text = "自訂版面"
        Me.ButtonST.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label13.Location = New System.Drawing.Point(180, 42)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 12)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "預設線形"
        '
        'ComboBoxTKC_defCT
        '
        Me.ComboBoxTKC_defCT.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxTKC_defCT.FormattingEnabled = True
        Me.ComboBoxTKC_defCT.Location = New System.Drawing.Point(234, 38)
        Me.ComboBoxTKC_defCT.Name = "ComboBoxTKC_defCT"
        Me.ComboBoxTKC_defCT.Size = New System.Drawing.Size(69, 20)
        Me.ComboBoxTKC_defCT.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label12.Location = New System.Drawing.Point(4, 42)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "預設圖形"
        '
        'ComboBoxTKC_defDT
        '
        Me.ComboBoxTKC_defDT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTKC_defDT.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxTKC_defDT.FormattingEnabled = True
        Me.ComboBoxTKC_defDT.Location = New System.Drawing.Point(59, 38)
        Me.ComboBoxTKC_defDT.Name = "ComboBoxTKC_defDT"
        Me.ComboBoxTKC_defDT.Size = New System.Drawing.Size(112, 20)
        Me.ComboBoxTKC_defDT.TabIndex = 12
        '
        'CheckBoxTKC_showcross
        '
        Me.CheckBoxTKC_showcross.AutoSize = True
        Me.CheckBoxTKC_showcross.Checked = True
        Me.CheckBoxTKC_showcross.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxTKC_showcross.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxTKC_showcross.Location = New System.Drawing.Point(242, 18)
        Me.CheckBoxTKC_showcross.Name = "CheckBoxTKC_showcross"
        Me.CheckBoxTKC_showcross.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxTKC_showcross.TabIndex = 11
        Me.CheckBoxTKC_showcross.Text = "顯示十字線"
        Me.CheckBoxTKC_showcross.UseVisualStyleBackColor = True
        '
        'CheckBoxTKC_showvol
        '
        Me.CheckBoxTKC_showvol.AutoSize = True
        Me.CheckBoxTKC_showvol.Checked = True
        Me.CheckBoxTKC_showvol.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxTKC_showvol.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxTKC_showvol.Location = New System.Drawing.Point(179, 18)
        Me.CheckBoxTKC_showvol.Name = "CheckBoxTKC_showvol"
        Me.CheckBoxTKC_showvol.Size = New System.Drawing.Size(63, 16)
        Me.CheckBoxTKC_showvol.TabIndex = 10
        Me.CheckBoxTKC_showvol.Text = "顯示 量"
        Me.CheckBoxTKC_showvol.UseVisualStyleBackColor = True
        '
        'ButtonTKC_bc
        '
        Me.ButtonTKC_bc.AutoSize = True
        Me.ButtonTKC_bc.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonTKC_bc.Location = New System.Drawing.Point(54, 16)
        Me.ButtonTKC_bc.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonTKC_bc.Name = "ButtonTKC_bc"
        Me.ButtonTKC_bc.Size = New System.Drawing.Size(52, 22)
        Me.ButtonTKC_bc.TabIndex = 8
        Me.ButtonTKC_bc.Text = "背景色"
        Me.ButtonTKC_bc.UseVisualStyleBackColor = True
        '
        'ButtonTKC_font
        '
        Me.ButtonTKC_font.AutoSize = True
        Me.ButtonTKC_font.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonTKC_font.Location = New System.Drawing.Point(4, 16)
        Me.ButtonTKC_font.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonTKC_font.Name = "ButtonTKC_font"
        Me.ButtonTKC_font.Size = New System.Drawing.Size(49, 22)
        Me.ButtonTKC_font.TabIndex = 7
        Me.ButtonTKC_font.Text = "字型"
        Me.ButtonTKC_font.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.ButtonprachisBC)
        Me.GroupBox11.Controls.Add(Me.ButtonprachisFont)
        Me.GroupBox11.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox11.Location = New System.Drawing.Point(350, 241)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(144, 58)
        Me.GroupBox11.TabIndex = 22
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "學習歷程"
        '
        'ButtonprachisBC
        '
        Me.ButtonprachisBC.AutoSize = True
        Me.ButtonprachisBC.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonprachisBC.Location = New System.Drawing.Point(71, 19)
        Me.ButtonprachisBC.Name = "ButtonprachisBC"
        Me.ButtonprachisBC.Size = New System.Drawing.Size(62, 25)
        Me.ButtonprachisBC.TabIndex = 123
        Me.ButtonprachisBC.Text = "背景色"
        Me.ButtonprachisBC.UseVisualStyleBackColor = True
        '
        'ButtonprachisFont
        '
        Me.ButtonprachisFont.AutoSize = True
        Me.ButtonprachisFont.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonprachisFont.Location = New System.Drawing.Point(6, 19)
        Me.ButtonprachisFont.Name = "ButtonprachisFont"
        Me.ButtonprachisFont.Size = New System.Drawing.Size(62, 25)
        Me.ButtonprachisFont.TabIndex = 122
        Me.ButtonprachisFont.Text = "字型"
        Me.ButtonprachisFont.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.CheckBox1)
        Me.GroupBox12.Controls.Add(Me.CheckBox2)
        Me.GroupBox12.Controls.Add(Me.ButtonsdprIPanelBC)
        Me.GroupBox12.Controls.Add(Me.ButtonsdprKCBC)
        Me.GroupBox12.Controls.Add(Me.ButtonsdprFont)
        Me.GroupBox12.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox12.Location = New System.Drawing.Point(350, 312)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(144, 107)
        Me.GroupBox12.TabIndex = 23
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "單次練習成果"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(66, 77)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(60, 16)
        Me.CheckBox1.TabIndex = 221
        Me.CheckBox1.Text = "十字線"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox2.Location = New System.Drawing.Point(6, 77)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(60, 16)
        Me.CheckBox2.TabIndex = 220
        Me.CheckBox2.Text = "成交量"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'ButtonsdprIPanelBC
        '
        Me.ButtonsdprIPanelBC.AutoSize = True
        Me.ButtonsdprIPanelBC.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonsdprIPanelBC.Location = New System.Drawing.Point(67, 16)
        Me.ButtonsdprIPanelBC.Name = "ButtonsdprIPanelBC"
        Me.ButtonsdprIPanelBC.Size = New System.Drawing.Size(66, 25)
        Me.ButtonsdprIPanelBC.TabIndex = 218
        Me.ButtonsdprIPanelBC.Text = "背景色"
        Me.ButtonsdprIPanelBC.UseVisualStyleBackColor = True
        '
        'ButtonsdprKCBC
        '
        Me.ButtonsdprKCBC.AutoSize = True
        Me.ButtonsdprKCBC.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonsdprKCBC.Location = New System.Drawing.Point(4, 46)
        Me.ButtonsdprKCBC.Name = "ButtonsdprKCBC"
        Me.ButtonsdprKCBC.Size = New System.Drawing.Size(106, 25)
        Me.ButtonsdprKCBC.TabIndex = 217
        Me.ButtonsdprKCBC.Text = "K 線圖背景色"
        Me.ButtonsdprKCBC.UseVisualStyleBackColor = True
        '
        'ButtonsdprFont
        '
        Me.ButtonsdprFont.AutoSize = True
        Me.ButtonsdprFont.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonsdprFont.Location = New System.Drawing.Point(4, 16)
        Me.ButtonsdprFont.Name = "ButtonsdprFont"
        Me.ButtonsdprFont.Size = New System.Drawing.Size(62, 25)
        Me.ButtonsdprFont.TabIndex = 216
        Me.ButtonsdprFont.Text = "字型"
        Me.ButtonsdprFont.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.unUsedRatio)
        Me.GroupBox13.Controls.Add(Me.Label42)
        Me.GroupBox13.Controls.Add(Me.RBT_NotShowGrid)
        Me.GroupBox13.Controls.Add(Me.RBT_ShowGrid)
        Me.GroupBox13.Controls.Add(Me.RadioButton7)
        Me.GroupBox13.Controls.Add(Me.RadioButton8)
        Me.GroupBox13.Controls.Add(Me.Label41)
        Me.GroupBox13.Controls.Add(Me.Label40)
        Me.GroupBox13.Controls.Add(Me.Label18)
        Me.GroupBox13.Controls.Add(Me.ButtonDefThemeFont)
        Me.GroupBox13.Controls.Add(Me.ComboBoxLO)
        Me.GroupBox13.Controls.Add(Me.ComboBoxDefTheme)
        Me.GroupBox13.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox13.Location = New System.Drawing.Point(499, 177)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(359, 65)
        Me.GroupBox13.TabIndex = 24
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "預設佈置"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label40.Location = New System.Drawing.Point(188, 19)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(61, 12)
        Me.Label40.TabIndex = 237
        Me.Label40.Text = "K線圖佈局"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label18.Location = New System.Drawing.Point(10, 19)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(41, 12)
        Me.Label18.TabIndex = 237
        Me.Label18.Text = "背景色"
        '
        'ButtonDefThemeFont
        '
        Me.ButtonDefThemeFont.AutoSize = True
        Me.ButtonDefThemeFont.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonDefThemeFont.Location = New System.Drawing.Point(120, 12)
        Me.ButtonDefThemeFont.Name = "ButtonDefThemeFont"
        Me.ButtonDefThemeFont.Size = New System.Drawing.Size(62, 25)
        Me.ButtonDefThemeFont.TabIndex = 402
        Me.ButtonDefThemeFont.Text = "字型"
        Me.ButtonDefThemeFont.UseVisualStyleBackColor = True
        '
        'ComboBoxLO
        '
        Me.ComboBoxLO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLO.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxLO.FormattingEnabled = True
        Me.ComboBoxLO.Items.AddRange(New Object() {"一列一個", "一列兩個"})
        Me.ComboBoxLO.Location = New System.Drawing.Point(255, 14)
        Me.ComboBoxLO.Name = "ComboBoxLO"
        Me.ComboBoxLO.Size = New System.Drawing.Size(71, 20)
        Me.ComboBoxLO.TabIndex = 401
        '
        'ComboBoxDefTheme
        '
        Me.ComboBoxDefTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDefTheme.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxDefTheme.FormattingEnabled = True
        Me.ComboBoxDefTheme.Location = New System.Drawing.Point(55, 15)
        Me.ComboBoxDefTheme.Name = "ComboBoxDefTheme"
        Me.ComboBoxDefTheme.Size = New System.Drawing.Size(60, 20)
        Me.ComboBoxDefTheme.TabIndex = 401
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.ButtonDABackColor)
        Me.GroupBox14.Controls.Add(Me.ButtonDAFont)
        Me.GroupBox14.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox14.Location = New System.Drawing.Point(350, 436)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(144, 53)
        Me.GroupBox14.TabIndex = 22
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "資料分析"
        '
        'ButtonDABackColor
        '
        Me.ButtonDABackColor.AutoSize = True
        Me.ButtonDABackColor.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonDABackColor.Location = New System.Drawing.Point(71, 19)
        Me.ButtonDABackColor.Name = "ButtonDABackColor"
        Me.ButtonDABackColor.Size = New System.Drawing.Size(62, 25)
        Me.ButtonDABackColor.TabIndex = 322
        Me.ButtonDABackColor.Text = "背景色"
        Me.ButtonDABackColor.UseVisualStyleBackColor = True
        '
        'ButtonDAFont
        '
        Me.ButtonDAFont.AutoSize = True
        Me.ButtonDAFont.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonDAFont.Location = New System.Drawing.Point(6, 19)
        Me.ButtonDAFont.Name = "ButtonDAFont"
        Me.ButtonDAFont.Size = New System.Drawing.Size(62, 25)
        Me.ButtonDAFont.TabIndex = 321
        Me.ButtonDAFont.Text = "字型"
        Me.ButtonDAFont.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.Label26)
        Me.GroupBox15.Controls.Add(Me.Label24)
        Me.GroupBox15.Controls.Add(Me.Label23)
        Me.GroupBox15.Controls.Add(Me.TextBox6)
        Me.GroupBox15.Controls.Add(Me.Label25)
        Me.GroupBox15.Controls.Add(Me.TextBox14)
        Me.GroupBox15.Controls.Add(Me.TextBox5)
        Me.GroupBox15.Controls.Add(Me.Label22)
        Me.GroupBox15.Controls.Add(Me.Label21)
        Me.GroupBox15.Controls.Add(Me.TextBox_CapitalUB)
        Me.GroupBox15.Controls.Add(Me.Label30)
        Me.GroupBox15.Controls.Add(Me.Label29)
        Me.GroupBox15.Controls.Add(Me.Label27)
        Me.GroupBox15.Controls.Add(Me.Label6)
        Me.GroupBox15.Controls.Add(Me.Label20)
        Me.GroupBox15.Controls.Add(Me.CheckBox9)
        Me.GroupBox15.Controls.Add(Me.TextBox11)
        Me.GroupBox15.Controls.Add(Me.TextBox10)
        Me.GroupBox15.Controls.Add(Me.TextBox9)
        Me.GroupBox15.Controls.Add(Me.TextBox3)
        Me.GroupBox15.Controls.Add(Me.Label39)
        Me.GroupBox15.Controls.Add(Me.Label9)
        Me.GroupBox15.Controls.Add(Me.TextBox_ContractUB)
        Me.GroupBox15.Controls.Add(Me.Label28)
        Me.GroupBox15.Controls.Add(Me.TextBox13)
        Me.GroupBox15.Controls.Add(Me.TextBox4)
        Me.GroupBox15.Controls.Add(Me.TextBoxStopGain)
        Me.GroupBox15.Controls.Add(Me.TextBoxStopLoss)
        Me.GroupBox15.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox15.Location = New System.Drawing.Point(499, 248)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(359, 181)
        Me.GroupBox15.TabIndex = 24
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "交易設定"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label26.Image = My.Resources.Resources.help
        Me.Label26.Location = New System.Drawing.Point(218, 30)
        Me.Label26.Margin = New System.Windows.Forms.Padding(0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(25, 25)
        Me.Label26.TabIndex = 519
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label24.Location = New System.Drawing.Point(155, 70)
        Me.Label24.Margin = New System.Windows.Forms.Padding(0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(17, 12)
        Me.Label24.TabIndex = 519
        Me.Label24.Text = "∕"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label23.Location = New System.Drawing.Point(201, 71)
        Me.Label23.Margin = New System.Windows.Forms.Padding(0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(121, 12)
        Me.Label23.TabIndex = 519
        Me.Label23.Text = "(設 0 則不停損∕停利)"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label25.Location = New System.Drawing.Point(140, 46)
        Me.Label25.Margin = New System.Windows.Forms.Padding(0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(73, 12)
        Me.Label25.TabIndex = 519
        Me.Label25.Text = "(設 0 則不限)"
        '
        'TextBox14
        '
        Me.TextBox14.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox14.Location = New System.Drawing.Point(230, 154)
        Me.TextBox14.MaxLength = 4
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(110, 22)
        Me.TextBox14.TabIndex = 523
        Me.TextBox14.Text = "反手平倉鍵為 ""G"""
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label22.Location = New System.Drawing.Point(140, 22)
        Me.Label22.Margin = New System.Windows.Forms.Padding(0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(73, 12)
        Me.Label22.TabIndex = 519
        Me.Label22.Text = "(設 0 則不限)"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label21.Location = New System.Drawing.Point(11, 22)
        Me.Label21.Margin = New System.Windows.Forms.Padding(0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(88, 12)
        Me.Label21.TabIndex = 21
        Me.Label21.Text = "保證金上限 (萬)"
        '
        'TextBox_CapitalUB
        '
        Me.TextBox_CapitalUB.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_CapitalUB.Location = New System.Drawing.Point(101, 18)
        Me.TextBox_CapitalUB.MaxLength = 5
        Me.TextBox_CapitalUB.Name = "TextBox_CapitalUB"
        Me.TextBox_CapitalUB.Size = New System.Drawing.Size(30, 22)
        Me.TextBox_CapitalUB.TabIndex = 515
        Me.TextBox_CapitalUB.Text = "0"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label30.Location = New System.Drawing.Point(241, 101)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(29, 12)
        Me.Label30.TabIndex = 21
        Me.Label30.Text = "金融"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label29.Location = New System.Drawing.Point(182, 101)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(29, 12)
        Me.Label29.TabIndex = 21
        Me.Label29.Text = "電子"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label27.Location = New System.Drawing.Point(120, 101)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(29, 12)
        Me.Label27.TabIndex = 21
        Me.Label27.Text = "小台"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label20.Location = New System.Drawing.Point(11, 46)
        Me.Label20.Margin = New System.Windows.Forms.Padding(0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(76, 12)
        Me.Label20.TabIndex = 34
        Me.Label20.Text = "部位上限 (口)"
        '
        'TextBox11
        '
        Me.TextBox11.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox11.Location = New System.Drawing.Point(274, 96)
        Me.TextBox11.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox11.MaxLength = 3
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(25, 22)
        Me.TextBox11.TabIndex = 515
        Me.TextBox11.Text = "75"
        '
        'TextBox10
        '
        Me.TextBox10.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox10.Location = New System.Drawing.Point(214, 96)
        Me.TextBox10.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox10.MaxLength = 3
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(25, 22)
        Me.TextBox10.TabIndex = 515
        Me.TextBox10.Text = "75"
        '
        'TextBox9
        '
        Me.TextBox9.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox9.Location = New System.Drawing.Point(153, 96)
        Me.TextBox9.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox9.MaxLength = 3
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(25, 22)
        Me.TextBox9.TabIndex = 515
        Me.TextBox9.Text = "35"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label39.Location = New System.Drawing.Point(156, 130)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(113, 12)
        Me.Label39.TabIndex = 34
        Me.Label39.Text = "交易稅率：十萬分之"
        '
        'TextBox_ContractUB
        '
        Me.TextBox_ContractUB.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox_ContractUB.Location = New System.Drawing.Point(101, 38)
        Me.TextBox_ContractUB.MaxLength = 3
        Me.TextBox_ContractUB.Name = "TextBox_ContractUB"
        Me.TextBox_ContractUB.Size = New System.Drawing.Size(30, 22)
        Me.TextBox_ContractUB.TabIndex = 516
        Me.TextBox_ContractUB.Text = "0"
        '
        'TextBox13
        '
        Me.TextBox13.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox13.Location = New System.Drawing.Point(264, 125)
        Me.TextBox13.MaxLength = 3
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(40, 22)
        Me.TextBox13.TabIndex = 516
        Me.TextBox13.Text = "2"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Checked = True
        Me.ToolStripMenuItem2.CheckOnClick = True
        Me.ToolStripMenuItem2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripMenuItem2.Text = "台指期"
        Me.ToolStripMenuItem2.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.MaxLength = 1
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox1.Text = "⊕"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripMenuItem3.Text = "摩台期"
        '
        'ToolStripTextBox2
        '
        Me.ToolStripTextBox2.MaxLength = 1
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        Me.ToolStripTextBox2.Size = New System.Drawing.Size(100, 23)
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.RadioButtonUKC_sm1)
        Me.GroupBox16.Controls.Add(Me.RadioButtonUKC_sm2)
        Me.GroupBox16.Controls.Add(Me.Label5)
        Me.GroupBox16.Controls.Add(Me.ButtonSU)
        Me.GroupBox16.Controls.Add(Me.Label34)
        Me.GroupBox16.Controls.Add(Me.ComboBoxUKC_defCT)
        Me.GroupBox16.Controls.Add(Me.Label35)
        Me.GroupBox16.Controls.Add(Me.ComboBoxUKC_defDT)
        Me.GroupBox16.Controls.Add(Me.CheckBoxUKC_showcross)
        Me.GroupBox16.Controls.Add(Me.CheckBoxUKC_showvol)
        Me.GroupBox16.Controls.Add(Me.ButtonUKC_bc)
        Me.GroupBox16.Controls.Add(Me.ButtonUKC_font)
        Me.GroupBox16.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox16.Location = New System.Drawing.Point(12, 176)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(331, 80)
        Me.GroupBox16.TabIndex = 25
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "上方 K 線圖"
        '
        'RadioButtonUKC_sm1
        '
        Me.RadioButtonUKC_sm1.AutoSize = True
        Me.RadioButtonUKC_sm1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButtonUKC_sm1.Location = New System.Drawing.Point(63, 59)
        Me.RadioButtonUKC_sm1.Name = "RadioButtonUKC_sm1"
        Me.RadioButtonUKC_sm1.Size = New System.Drawing.Size(71, 16)
        Me.RadioButtonUKC_sm1.TabIndex = 157
        Me.RadioButtonUKC_sm1.TabStop = True
        Me.RadioButtonUKC_sm1.Text = "每日獨立"
        Me.RadioButtonUKC_sm1.UseVisualStyleBackColor = True
        '
        'RadioButtonUKC_sm2
        '
        Me.RadioButtonUKC_sm2.AutoSize = True
        Me.RadioButtonUKC_sm2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButtonUKC_sm2.Location = New System.Drawing.Point(138, 59)
        Me.RadioButtonUKC_sm2.Name = "RadioButtonUKC_sm2"
        Me.RadioButtonUKC_sm2.Size = New System.Drawing.Size(71, 16)
        Me.RadioButtonUKC_sm2.TabIndex = 158
        Me.RadioButtonUKC_sm2.TabStop = True
        Me.RadioButtonUKC_sm2.Text = "接續上日"
        Me.RadioButtonUKC_sm2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.Location = New System.Drawing.Point(4, 62)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 156
        Me.Label5.Text = "資料顯示"
        '
        'ButtonSU
        '
        Me.ButtonSU.AutoSize = True
        Me.ButtonSU.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonSU.Location = New System.Drawing.Point(109, 16)
        Me.ButtonSU.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonSU.Name = "ButtonSU"
        Me.ButtonSU.Size = New System.Drawing.Size(64, 22)
        Me.ButtonSU.TabIndex = 9
        Me.ButtonSU.Text = "自訂版面"
        Me.ButtonSU.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label34.Location = New System.Drawing.Point(180, 42)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(53, 12)
        Me.Label34.TabIndex = 20
        Me.Label34.Text = "預設線形"
        '
        'ComboBoxUKC_defCT
        '
        Me.ComboBoxUKC_defCT.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxUKC_defCT.FormattingEnabled = True
        Me.ComboBoxUKC_defCT.Location = New System.Drawing.Point(234, 38)
        Me.ComboBoxUKC_defCT.Name = "ComboBoxUKC_defCT"
        Me.ComboBoxUKC_defCT.Size = New System.Drawing.Size(69, 20)
        Me.ComboBoxUKC_defCT.TabIndex = 13
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label35.Location = New System.Drawing.Point(4, 42)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(53, 12)
        Me.Label35.TabIndex = 18
        Me.Label35.Text = "預設圖形"
        '
        'ComboBoxUKC_defDT
        '
        Me.ComboBoxUKC_defDT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxUKC_defDT.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxUKC_defDT.FormattingEnabled = True
        Me.ComboBoxUKC_defDT.Location = New System.Drawing.Point(59, 38)
        Me.ComboBoxUKC_defDT.Name = "ComboBoxUKC_defDT"
        Me.ComboBoxUKC_defDT.Size = New System.Drawing.Size(112, 20)
        Me.ComboBoxUKC_defDT.TabIndex = 12
        '
        'CheckBoxUKC_showcross
        '
        Me.CheckBoxUKC_showcross.AutoSize = True
        Me.CheckBoxUKC_showcross.Checked = True
        Me.CheckBoxUKC_showcross.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxUKC_showcross.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxUKC_showcross.Location = New System.Drawing.Point(242, 19)
        Me.CheckBoxUKC_showcross.Name = "CheckBoxUKC_showcross"
        Me.CheckBoxUKC_showcross.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxUKC_showcross.TabIndex = 11
        Me.CheckBoxUKC_showcross.Text = "顯示十字線"
        Me.CheckBoxUKC_showcross.UseVisualStyleBackColor = True
        '
        'CheckBoxUKC_showvol
        '
        Me.CheckBoxUKC_showvol.AutoSize = True
        Me.CheckBoxUKC_showvol.Checked = True
        Me.CheckBoxUKC_showvol.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxUKC_showvol.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxUKC_showvol.Location = New System.Drawing.Point(177, 19)
        Me.CheckBoxUKC_showvol.Name = "CheckBoxUKC_showvol"
        Me.CheckBoxUKC_showvol.Size = New System.Drawing.Size(63, 16)
        Me.CheckBoxUKC_showvol.TabIndex = 10
        Me.CheckBoxUKC_showvol.Text = "顯示 量"
        Me.CheckBoxUKC_showvol.UseVisualStyleBackColor = True
        '
        'ButtonUKC_bc
        '
        Me.ButtonUKC_bc.AutoSize = True
        Me.ButtonUKC_bc.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonUKC_bc.Location = New System.Drawing.Point(54, 16)
        Me.ButtonUKC_bc.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonUKC_bc.Name = "ButtonUKC_bc"
        Me.ButtonUKC_bc.Size = New System.Drawing.Size(52, 22)
        Me.ButtonUKC_bc.TabIndex = 8
        Me.ButtonUKC_bc.Text = "背景色"
        Me.ButtonUKC_bc.UseVisualStyleBackColor = True
        '
        'ButtonUKC_font
        '
        Me.ButtonUKC_font.AutoSize = True
        Me.ButtonUKC_font.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonUKC_font.Location = New System.Drawing.Point(4, 16)
        Me.ButtonUKC_font.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonUKC_font.Name = "ButtonUKC_font"
        Me.ButtonUKC_font.Size = New System.Drawing.Size(49, 22)
        Me.ButtonUKC_font.TabIndex = 7
        Me.ButtonUKC_font.Text = "字型"
        Me.ButtonUKC_font.UseVisualStyleBackColor = True
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.RadioButtonDKC_sm1)
        Me.GroupBox17.Controls.Add(Me.RadioButtonDKC_sm2)
        Me.GroupBox17.Controls.Add(Me.Label36)
        Me.GroupBox17.Controls.Add(Me.ButtonSD)
        Me.GroupBox17.Controls.Add(Me.Label37)
        Me.GroupBox17.Controls.Add(Me.ComboBoxDKC_defCT)
        Me.GroupBox17.Controls.Add(Me.Label38)
        Me.GroupBox17.Controls.Add(Me.ComboBoxDKC_defDT)
        Me.GroupBox17.Controls.Add(Me.CheckBoxDKC_showcross)
        Me.GroupBox17.Controls.Add(Me.CheckBoxDKC_showvol)
        Me.GroupBox17.Controls.Add(Me.ButtonDKC_bc)
        Me.GroupBox17.Controls.Add(Me.ButtonDKC_font)
        Me.GroupBox17.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox17.Location = New System.Drawing.Point(12, 363)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(331, 80)
        Me.GroupBox17.TabIndex = 26
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "下方 K 線圖"
        '
        'RadioButtonDKC_sm1
        '
        Me.RadioButtonDKC_sm1.AutoSize = True
        Me.RadioButtonDKC_sm1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButtonDKC_sm1.Location = New System.Drawing.Point(66, 59)
        Me.RadioButtonDKC_sm1.Name = "RadioButtonDKC_sm1"
        Me.RadioButtonDKC_sm1.Size = New System.Drawing.Size(71, 16)
        Me.RadioButtonDKC_sm1.TabIndex = 157
        Me.RadioButtonDKC_sm1.TabStop = True
        Me.RadioButtonDKC_sm1.Text = "每日獨立"
        Me.RadioButtonDKC_sm1.UseVisualStyleBackColor = True
        '
        'RadioButtonDKC_sm2
        '
        Me.RadioButtonDKC_sm2.AutoSize = True
        Me.RadioButtonDKC_sm2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButtonDKC_sm2.Location = New System.Drawing.Point(141, 59)
        Me.RadioButtonDKC_sm2.Name = "RadioButtonDKC_sm2"
        Me.RadioButtonDKC_sm2.Size = New System.Drawing.Size(71, 16)
        Me.RadioButtonDKC_sm2.TabIndex = 158
        Me.RadioButtonDKC_sm2.TabStop = True
        Me.RadioButtonDKC_sm2.Text = "接續上日"
        Me.RadioButtonDKC_sm2.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label36.Location = New System.Drawing.Point(7, 61)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(53, 12)
        Me.Label36.TabIndex = 156
        Me.Label36.Text = "資料顯示"
        '
        'ButtonSD
        '
        Me.ButtonSD.AutoSize = True
        Me.ButtonSD.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonSD.Location = New System.Drawing.Point(109, 16)
        Me.ButtonSD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonSD.Name = "ButtonSD"
        Me.ButtonSD.Size = New System.Drawing.Size(64, 22)
        Me.ButtonSD.TabIndex = 9
        Me.ButtonSD.Text = "自訂版面"
        Me.ButtonSD.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label37.Location = New System.Drawing.Point(182, 41)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(53, 12)
        Me.Label37.TabIndex = 24
        Me.Label37.Text = "預設線形"
        '
        'ComboBoxDKC_defCT
        '
        Me.ComboBoxDKC_defCT.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxDKC_defCT.FormattingEnabled = True
        Me.ComboBoxDKC_defCT.Location = New System.Drawing.Point(236, 38)
        Me.ComboBoxDKC_defCT.Name = "ComboBoxDKC_defCT"
        Me.ComboBoxDKC_defCT.Size = New System.Drawing.Size(69, 20)
        Me.ComboBoxDKC_defCT.TabIndex = 67
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label38.Location = New System.Drawing.Point(6, 41)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(53, 12)
        Me.Label38.TabIndex = 22
        Me.Label38.Text = "預設圖形"
        '
        'ComboBoxDKC_defDT
        '
        Me.ComboBoxDKC_defDT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDKC_defDT.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBoxDKC_defDT.FormattingEnabled = True
        Me.ComboBoxDKC_defDT.Location = New System.Drawing.Point(61, 38)
        Me.ComboBoxDKC_defDT.Name = "ComboBoxDKC_defDT"
        Me.ComboBoxDKC_defDT.Size = New System.Drawing.Size(112, 20)
        Me.ComboBoxDKC_defDT.TabIndex = 66
        '
        'CheckBoxDKC_showcross
        '
        Me.CheckBoxDKC_showcross.AutoSize = True
        Me.CheckBoxDKC_showcross.Checked = True
        Me.CheckBoxDKC_showcross.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxDKC_showcross.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxDKC_showcross.Location = New System.Drawing.Point(242, 19)
        Me.CheckBoxDKC_showcross.Name = "CheckBoxDKC_showcross"
        Me.CheckBoxDKC_showcross.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxDKC_showcross.TabIndex = 65
        Me.CheckBoxDKC_showcross.Text = "顯示十字線"
        Me.CheckBoxDKC_showcross.UseVisualStyleBackColor = True
        '
        'CheckBoxDKC_showvol
        '
        Me.CheckBoxDKC_showvol.AutoSize = True
        Me.CheckBoxDKC_showvol.Checked = True
        Me.CheckBoxDKC_showvol.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxDKC_showvol.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBoxDKC_showvol.Location = New System.Drawing.Point(179, 19)
        Me.CheckBoxDKC_showvol.Name = "CheckBoxDKC_showvol"
        Me.CheckBoxDKC_showvol.Size = New System.Drawing.Size(63, 16)
        Me.CheckBoxDKC_showvol.TabIndex = 64
        Me.CheckBoxDKC_showvol.Text = "顯示 量"
        Me.CheckBoxDKC_showvol.UseVisualStyleBackColor = True
        '
        'ButtonDKC_bc
        '
        Me.ButtonDKC_bc.AutoSize = True
        Me.ButtonDKC_bc.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonDKC_bc.Location = New System.Drawing.Point(54, 16)
        Me.ButtonDKC_bc.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonDKC_bc.Name = "ButtonDKC_bc"
        Me.ButtonDKC_bc.Size = New System.Drawing.Size(52, 22)
        Me.ButtonDKC_bc.TabIndex = 62
        Me.ButtonDKC_bc.Text = "背景色"
        Me.ButtonDKC_bc.UseVisualStyleBackColor = True
        '
        'ButtonDKC_font
        '
        Me.ButtonDKC_font.AutoSize = True
        Me.ButtonDKC_font.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ButtonDKC_font.Location = New System.Drawing.Point(4, 16)
        Me.ButtonDKC_font.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonDKC_font.Name = "ButtonDKC_font"
        Me.ButtonDKC_font.Size = New System.Drawing.Size(49, 22)
        Me.ButtonDKC_font.TabIndex = 61
        Me.ButtonDKC_font.Text = "字型"
        Me.ButtonDKC_font.UseVisualStyleBackColor = True
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.RadioButton2)
        Me.GroupBox18.Controls.Add(Me.RadioButton1)
        Me.GroupBox18.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox18.Location = New System.Drawing.Point(350, 499)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(144, 53)
        Me.GroupBox18.TabIndex = 27
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "閃電下單"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(56, 26)
        Me.RadioButton2.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton2.TabIndex = 514
        Me.RadioButton2.Text = "長型"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(6, 26)
        Me.RadioButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton1.TabIndex = 513
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "短型"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label41.Location = New System.Drawing.Point(10, 44)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(53, 12)
        Me.Label41.TabIndex = 403
        Me.Label41.Text = "背景格線"
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton7.Location = New System.Drawing.Point(295, 83)
        Me.RadioButton7.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton7.TabIndex = 516
        Me.RadioButton7.Text = "虛線"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Checked = True
        Me.RadioButton8.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RadioButton8.Location = New System.Drawing.Point(245, 83)
        Me.RadioButton8.Margin = New System.Windows.Forms.Padding(0)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton8.TabIndex = 515
        Me.RadioButton8.TabStop = True
        Me.RadioButton8.Text = "實線"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'RBT_NotShowGrid
        '
        Me.RBT_NotShowGrid.AutoSize = True
        Me.RBT_NotShowGrid.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RBT_NotShowGrid.Location = New System.Drawing.Point(115, 42)
        Me.RBT_NotShowGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.RBT_NotShowGrid.Name = "RBT_NotShowGrid"
        Me.RBT_NotShowGrid.Size = New System.Drawing.Size(59, 16)
        Me.RBT_NotShowGrid.TabIndex = 518
        Me.RBT_NotShowGrid.Text = "不顯示"
        Me.RBT_NotShowGrid.UseVisualStyleBackColor = True
        '
        'RBT_ShowGrid
        '
        Me.RBT_ShowGrid.AutoSize = True
        Me.RBT_ShowGrid.Checked = True
        Me.RBT_ShowGrid.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RBT_ShowGrid.Location = New System.Drawing.Point(65, 42)
        Me.RBT_ShowGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.RBT_ShowGrid.Name = "RBT_ShowGrid"
        Me.RBT_ShowGrid.Size = New System.Drawing.Size(47, 16)
        Me.RBT_ShowGrid.TabIndex = 517
        Me.RBT_ShowGrid.TabStop = True
        Me.RBT_ShowGrid.Text = "顯示"
        Me.RBT_ShowGrid.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label42.Location = New System.Drawing.Point(188, 44)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(113, 12)
        Me.Label42.TabIndex = 519
        Me.Label42.Text = "線圖周圍留白百分比"
        '
        'unUsedRatio
        '
        Me.unUsedRatio.Location = New System.Drawing.Point(304, 40)
        Me.unUsedRatio.Margin = New System.Windows.Forms.Padding(0)
        Me.unUsedRatio.MaxLength = 2
        Me.unUsedRatio.Name = "unUsedRatio"
        Me.unUsedRatio.Size = New System.Drawing.Size(28, 22)
        Me.unUsedRatio.TabIndex = 524
        Me.unUsedRatio.Text = "5"
        '
        'paraSet
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(877, 564)
        Me.Controls.Add(Me.GroupBox18)
        Me.Controls.Add(Me.GroupBox17)
        Me.Controls.Add(Me.GroupBox16)
        Me.Controls.Add(Me.GroupBox15)
        Me.Controls.Add(Me.GroupBox13)
        Me.Controls.Add(Me.GroupBox12)
        Me.Controls.Add(Me.GroupBox14)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "paraSet"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "參數設定"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
