Partial Class JalnoTro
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

    ' Layout: PanelMenu (the five group boxes) on top, PanelInfo on the right, PanelChart (the charts doLayout builds) in the middle.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.PanelChart = New System.Windows.Forms.Panel()
        Me.PanelTran = New System.Windows.Forms.Panel()
        Me.PanelInfo = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        ' Not placed on the form; setHscrollValue (JalnoTro.16.vb) reads its text.
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.DTP1 = New System.Windows.Forms.DateTimePicker()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Buy = New System.Windows.Forms.Button()
        Me.Sell = New System.Windows.Forms.Button()
        Me.Button_DT_LinePart = New System.Windows.Forms.Button()
        Me.Button_DT_Line = New System.Windows.Forms.Button()
        Me.Button_DT_RLine = New System.Windows.Forms.Button()
        Me.Button_DT_VLine = New System.Windows.Forms.Button()
        Me.Button_DT_HLine = New System.Windows.Forms.Button()
        Me.Button_DT_CLine = New System.Windows.Forms.Button()
        Me.Button_DT_Symbol = New System.Windows.Forms.Button()
        Me.Button_DT_Rect = New System.Windows.Forms.Button()
        Me.Button_DT_Ecli = New System.Windows.Forms.Button()
        Me.Button_DT_UArrow = New System.Windows.Forms.Button()
        Me.Button_DT_DArrow = New System.Windows.Forms.Button()
        Me.Button_DT_Golden = New System.Windows.Forms.Button()
        Me.Button_DT_Three = New System.Windows.Forms.Button()
        Me.Button_DT_Four = New System.Windows.Forms.Button()
        Me.Button_DT_Eras = New System.Windows.Forms.Button()
        Me.Button_DT_ErasAll = New System.Windows.Forms.Button()
        Me.Button_DT_Select = New System.Windows.Forms.Button()
        Me.Button_DT_Copy = New System.Windows.Forms.Button()
        Me.Button_DT_Save = New System.Windows.Forms.Button()
        Me.Button_DT_Setup = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dTLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dateLabel = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.timeLabel = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dayopenLabel = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.dayhighLabel = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.daylowLabel = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.daycloseLabel = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.daymidLabel = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.dayvolumeLabel = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.daydiffLabel = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.dayMMLabel = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.transLabel = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.gain1Label = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.unclosedtransLabel = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.gain2Label = New System.Windows.Forms.Label()
        Me.productCM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.periodCM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.台指期TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.加權指數TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.價差圖TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.小台指TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.電子期TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.金融期TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_自訂分Ｋ = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_日 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_週 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_月 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_自訂Tick數 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_自訂秒數 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox2 = New System.Windows.Forms.ToolStripTextBox()
        Me.PanelMenu.SuspendLayout()
        Me.PanelInfo.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.productCM.SuspendLayout()
        Me.periodCM.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelMenu
        '
        Me.PanelMenu.Controls.Add(Me.GroupBox1)
        Me.PanelMenu.Controls.Add(Me.GroupBox2)
        Me.PanelMenu.Controls.Add(Me.GroupBox3)
        Me.PanelMenu.Controls.Add(Me.GroupBox4)
        Me.PanelMenu.Controls.Add(Me.GroupBox5)
        Me.PanelMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMenu.Size = New System.Drawing.Size(1264, 120)
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Size = New System.Drawing.Size(100, 116)
        Me.GroupBox1.Text = "選擇類別"
        '
        'ComboBox3: index 0 is product 0, index n is product n + 2 (saveDTCTforReal)
        '
        Me.GroupBox1.Controls.Add(Me.ComboBox3)
        Me.ComboBox3.Location = New System.Drawing.Point(8, 22)
        Me.ComboBox3.Size = New System.Drawing.Size(84, 20)
        Me.ComboBox3.Items.AddRange(New Object() {"台指期", "小台指", "電子期", "金融期"})
        '
        'ComboBox1: practiceMode 0/1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.ComboBox1.Location = New System.Drawing.Point(8, 54)
        Me.ComboBox1.Size = New System.Drawing.Size(84, 20)
        Me.ComboBox1.Items.AddRange(New Object() {"當沖", "波段"})
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(102, 0)
        Me.GroupBox2.Size = New System.Drawing.Size(262, 116)
        Me.GroupBox2.Text = "選擇形態"
        '
        'RadioButtons: typeMode order of getRBs / type2str
        '
        Me.GroupBox2.Controls.Add(Me.RadioButton3)
        Me.RadioButton3.Location = New System.Drawing.Point(6, 16)
        Me.RadioButton3.Size = New System.Drawing.Size(62, 20)
        Me.RadioButton3.Text = "日期"
        Me.GroupBox2.Controls.Add(Me.RadioButton1)
        Me.RadioButton1.Location = New System.Drawing.Point(6, 38)
        Me.RadioButton1.Size = New System.Drawing.Size(62, 20)
        Me.RadioButton1.Text = "高低差"
        Me.GroupBox2.Controls.Add(Me.RadioButton2)
        Me.RadioButton2.Location = New System.Drawing.Point(6, 60)
        Me.RadioButton2.Size = New System.Drawing.Size(62, 20)
        Me.RadioButton2.Text = "上漲"
        Me.GroupBox2.Controls.Add(Me.RadioButton11)
        Me.RadioButton11.Location = New System.Drawing.Point(70, 60)
        Me.RadioButton11.Size = New System.Drawing.Size(62, 20)
        Me.RadioButton11.Text = "下跌"
        Me.GroupBox2.Controls.Add(Me.RadioButton13)
        Me.RadioButton13.Location = New System.Drawing.Point(134, 60)
        Me.RadioButton13.Size = New System.Drawing.Size(62, 20)
        Me.RadioButton13.Text = "殺多"
        Me.GroupBox2.Controls.Add(Me.RadioButton9)
        Me.RadioButton9.Location = New System.Drawing.Point(198, 60)
        Me.RadioButton9.Size = New System.Drawing.Size(62, 20)
        Me.RadioButton9.Text = "嘎空"
        Me.GroupBox2.Controls.Add(Me.RadioButton12)
        Me.RadioButton12.Location = New System.Drawing.Point(6, 80)
        Me.RadioButton12.Size = New System.Drawing.Size(62, 20)
        Me.RadioButton12.Text = "盤整"
        Me.GroupBox2.Controls.Add(Me.RadioButton10)
        Me.RadioButton10.Location = New System.Drawing.Point(70, 80)
        Me.RadioButton10.Size = New System.Drawing.Size(62, 20)
        Me.RadioButton10.Text = "結算日"
        Me.GroupBox2.Controls.Add(Me.RadioButton6)
        Me.RadioButton6.Location = New System.Drawing.Point(134, 80)
        Me.RadioButton6.Size = New System.Drawing.Size(62, 20)
        Me.RadioButton6.Text = "今日"
        Me.GroupBox2.Controls.Add(Me.RadioButton5)
        Me.RadioButton5.Location = New System.Drawing.Point(198, 80)
        Me.RadioButton5.Size = New System.Drawing.Size(62, 20)
        Me.RadioButton5.Text = "最近日"
        Me.GroupBox2.Controls.Add(Me.RadioButton4)
        Me.RadioButton4.Location = New System.Drawing.Point(6, 100)
        Me.RadioButton4.Size = New System.Drawing.Size(90, 20)
        Me.RadioButton4.Text = "任選一日"
        Me.GroupBox2.Controls.Add(Me.DTP1)
        Me.DTP1.Location = New System.Drawing.Point(70, 14)
        Me.DTP1.Size = New System.Drawing.Size(110, 20)
        Me.DTP1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.GroupBox2.Controls.Add(Me.TextBox6)
        Me.TextBox6.Location = New System.Drawing.Point(70, 36)
        Me.TextBox6.Size = New System.Drawing.Size(110, 20)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.TextBox1.Location = New System.Drawing.Point(100, 98)
        Me.TextBox1.Size = New System.Drawing.Size(130, 20)
        Me.TextBox1.Text = "日期範圍"
        Me.GroupBox2.Controls.Add(Me.Button30)
        Me.Button30.Location = New System.Drawing.Point(234, 97)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(22, 22)
        Me.Button30.Text = "?"
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(366, 0)
        Me.GroupBox3.Size = New System.Drawing.Size(386, 116)
        Me.GroupBox3.Text = "控制選項"
        Me.GroupBox3.Controls.Add(Me.Button2)
        Me.Button2.Location = New System.Drawing.Point(6, 16)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(52, 46)
        Me.Button2.Text = "載入資料"
        Me.GroupBox3.Controls.Add(Me.Button11)
        Me.Button11.Location = New System.Drawing.Point(60, 16)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(52, 46)
        Me.Button11.Text = "重新載入"
        Me.GroupBox3.Controls.Add(Me.Button7)
        Me.Button7.Location = New System.Drawing.Point(114, 16)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(52, 46)
        Me.Button7.Text = "開始/繼續"
        Me.GroupBox3.Controls.Add(Me.Button6)
        Me.Button6.Location = New System.Drawing.Point(168, 16)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(52, 46)
        Me.Button6.Text = "暫停"
        Me.GroupBox3.Controls.Add(Me.Button15)
        Me.Button15.Location = New System.Drawing.Point(222, 16)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(52, 24)
        Me.Button15.Text = "跳至"
        Me.GroupBox3.Controls.Add(Me.TextBox8)
        Me.TextBox8.Location = New System.Drawing.Point(222, 42)
        Me.TextBox8.Size = New System.Drawing.Size(52, 20)
        Me.GroupBox3.Controls.Add(Me.Button9)
        Me.Button9.Location = New System.Drawing.Point(276, 16)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(52, 46)
        Me.Button9.Text = "結束並顯示"
        Me.GroupBox3.Controls.Add(Me.Button20)
        Me.Button20.Location = New System.Drawing.Point(330, 16)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(52, 46)
        Me.Button20.Text = "顯示買賣記錄"
        Me.GroupBox3.Controls.Add(Me.Button1)
        Me.Button1.Location = New System.Drawing.Point(6, 64)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(52, 46)
        Me.Button1.Text = "儲存結果"
        Me.GroupBox3.Controls.Add(Me.Button8)
        Me.Button8.Location = New System.Drawing.Point(60, 64)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(52, 46)
        Me.Button8.Text = "快速下單"
        Me.GroupBox3.Controls.Add(Me.Button26)
        Me.Button26.Location = New System.Drawing.Point(114, 64)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(52, 46)
        Me.Button26.Text = "買賣現況"
        Me.GroupBox3.Controls.Add(Me.Button25)
        Me.Button25.Location = New System.Drawing.Point(168, 64)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(52, 46)
        Me.Button25.Text = "分時明細"
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.Button3.Location = New System.Drawing.Point(222, 64)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(52, 46)
        Me.Button3.Text = "＋"
        Me.GroupBox3.Controls.Add(Me.Button28)
        Me.Button28.Location = New System.Drawing.Point(276, 64)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(52, 46)
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.Button4.Location = New System.Drawing.Point(330, 64)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(52, 46)
        Me.Button4.Text = "－"
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(754, 0)
        Me.GroupBox4.Size = New System.Drawing.Size(278, 116)
        Me.GroupBox4.Text = "其他功能"
        Me.GroupBox4.Controls.Add(Me.Button21)
        Me.Button21.Location = New System.Drawing.Point(6, 16)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(52, 46)
        Me.Button21.Text = "登入"
        Me.GroupBox4.Controls.Add(Me.Button10)
        Me.Button10.Location = New System.Drawing.Point(60, 16)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(52, 46)
        Me.Button10.Text = "學習歷程"
        Me.GroupBox4.Controls.Add(Me.Button19)
        Me.Button19.Location = New System.Drawing.Point(114, 16)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(52, 46)
        Me.Button19.Text = "參數設定"
        Me.GroupBox4.Controls.Add(Me.Button18)
        Me.Button18.Location = New System.Drawing.Point(168, 16)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(52, 46)
        Me.Button18.Text = "歷史資料分析"
        Me.GroupBox4.Controls.Add(Me.Button22)
        Me.Button22.Location = New System.Drawing.Point(222, 16)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(52, 46)
        Me.Button22.Text = "收發訊息"
        Me.GroupBox4.Controls.Add(Me.Button17)
        Me.Button17.Location = New System.Drawing.Point(6, 64)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(52, 46)
        Me.Button17.Text = "意見回饋"
        Me.GroupBox4.Controls.Add(Me.Button23)
        Me.Button23.Location = New System.Drawing.Point(60, 64)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(52, 46)
        Me.Button23.Text = "問題回報"
        Me.GroupBox4.Controls.Add(Me.Button24)
        Me.Button24.Location = New System.Drawing.Point(114, 64)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(52, 46)
        Me.Button24.Text = "個人專屬功能"
        Me.GroupBox4.Controls.Add(Me.Button12)
        Me.Button12.Location = New System.Drawing.Point(168, 64)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(52, 46)
        Me.Button12.Text = "另存圖檔"
        Me.GroupBox4.Controls.Add(Me.Button29)
        Me.Button29.Location = New System.Drawing.Point(222, 64)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(52, 46)
        Me.Button29.Text = "關於"
        '
        'GroupBox5
        '
        Me.GroupBox5.Location = New System.Drawing.Point(1034, 0)
        Me.GroupBox5.Size = New System.Drawing.Size(230, 116)
        Me.GroupBox5.Text = "繪圖工具"
        Me.GroupBox5.Controls.Add(Me.Button_DT_LinePart)
        Me.Button_DT_LinePart.Location = New System.Drawing.Point(6, 16)
        Me.Button_DT_LinePart.Name = "Button_DT_LinePart"
        Me.Button_DT_LinePart.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_LinePart.Text = "線段"
        Me.Button_DT_LinePart.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Line)
        Me.Button_DT_Line.Location = New System.Drawing.Point(50, 16)
        Me.Button_DT_Line.Name = "Button_DT_Line"
        Me.Button_DT_Line.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Line.Text = "直線"
        Me.Button_DT_Line.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_RLine)
        Me.Button_DT_RLine.Location = New System.Drawing.Point(94, 16)
        Me.Button_DT_RLine.Name = "Button_DT_RLine"
        Me.Button_DT_RLine.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_RLine.Text = "射線"
        Me.Button_DT_RLine.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_VLine)
        Me.Button_DT_VLine.Location = New System.Drawing.Point(138, 16)
        Me.Button_DT_VLine.Name = "Button_DT_VLine"
        Me.Button_DT_VLine.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_VLine.Text = "垂直"
        Me.Button_DT_VLine.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_HLine)
        Me.Button_DT_HLine.Location = New System.Drawing.Point(182, 16)
        Me.Button_DT_HLine.Name = "Button_DT_HLine"
        Me.Button_DT_HLine.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_HLine.Text = "水平"
        Me.Button_DT_HLine.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_CLine)
        Me.Button_DT_CLine.Location = New System.Drawing.Point(6, 40)
        Me.Button_DT_CLine.Name = "Button_DT_CLine"
        Me.Button_DT_CLine.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_CLine.Text = "十字"
        Me.Button_DT_CLine.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Symbol)
        Me.Button_DT_Symbol.Location = New System.Drawing.Point(50, 40)
        Me.Button_DT_Symbol.Name = "Button_DT_Symbol"
        Me.Button_DT_Symbol.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Symbol.Text = "符號"
        Me.Button_DT_Symbol.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Rect)
        Me.Button_DT_Rect.Location = New System.Drawing.Point(94, 40)
        Me.Button_DT_Rect.Name = "Button_DT_Rect"
        Me.Button_DT_Rect.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Rect.Text = "矩形"
        Me.Button_DT_Rect.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Ecli)
        Me.Button_DT_Ecli.Location = New System.Drawing.Point(138, 40)
        Me.Button_DT_Ecli.Name = "Button_DT_Ecli"
        Me.Button_DT_Ecli.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Ecli.Text = "橢圓"
        Me.Button_DT_Ecli.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_UArrow)
        Me.Button_DT_UArrow.Location = New System.Drawing.Point(182, 40)
        Me.Button_DT_UArrow.Name = "Button_DT_UArrow"
        Me.Button_DT_UArrow.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_UArrow.Text = "上箭"
        Me.Button_DT_UArrow.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_DArrow)
        Me.Button_DT_DArrow.Location = New System.Drawing.Point(6, 64)
        Me.Button_DT_DArrow.Name = "Button_DT_DArrow"
        Me.Button_DT_DArrow.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_DArrow.Text = "下箭"
        Me.Button_DT_DArrow.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Golden)
        Me.Button_DT_Golden.Location = New System.Drawing.Point(50, 64)
        Me.Button_DT_Golden.Name = "Button_DT_Golden"
        Me.Button_DT_Golden.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Golden.Text = "黃金"
        Me.Button_DT_Golden.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Three)
        Me.Button_DT_Three.Location = New System.Drawing.Point(94, 64)
        Me.Button_DT_Three.Name = "Button_DT_Three"
        Me.Button_DT_Three.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Three.Text = "三分"
        Me.Button_DT_Three.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Four)
        Me.Button_DT_Four.Location = New System.Drawing.Point(138, 64)
        Me.Button_DT_Four.Name = "Button_DT_Four"
        Me.Button_DT_Four.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Four.Text = "四分"
        Me.Button_DT_Four.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Eras)
        Me.Button_DT_Eras.Location = New System.Drawing.Point(182, 64)
        Me.Button_DT_Eras.Name = "Button_DT_Eras"
        Me.Button_DT_Eras.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Eras.Text = "擦除"
        Me.Button_DT_Eras.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_ErasAll)
        Me.Button_DT_ErasAll.Location = New System.Drawing.Point(6, 88)
        Me.Button_DT_ErasAll.Name = "Button_DT_ErasAll"
        Me.Button_DT_ErasAll.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_ErasAll.Text = "全清"
        Me.Button_DT_ErasAll.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Select)
        Me.Button_DT_Select.Location = New System.Drawing.Point(50, 88)
        Me.Button_DT_Select.Name = "Button_DT_Select"
        Me.Button_DT_Select.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Select.Text = "顏色"
        Me.Button_DT_Select.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Copy)
        Me.Button_DT_Copy.Location = New System.Drawing.Point(94, 88)
        Me.Button_DT_Copy.Name = "Button_DT_Copy"
        Me.Button_DT_Copy.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Copy.Text = "複製"
        Me.Button_DT_Copy.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Save)
        Me.Button_DT_Save.Location = New System.Drawing.Point(138, 88)
        Me.Button_DT_Save.Name = "Button_DT_Save"
        Me.Button_DT_Save.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Save.Text = "存圖"
        Me.Button_DT_Save.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox5.Controls.Add(Me.Button_DT_Setup)
        Me.Button_DT_Setup.Location = New System.Drawing.Point(182, 88)
        Me.Button_DT_Setup.Name = "Button_DT_Setup"
        Me.Button_DT_Setup.Size = New System.Drawing.Size(44, 23)
        Me.Button_DT_Setup.Text = "設定"
        Me.Button_DT_Setup.BackColor = System.Drawing.SystemColors.ControlLight
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        '
        'PanelInfo: up 買賣點位 (RichTextBox1), down 當日資訊 (SplitContainer1.Panel1) and the order panel PanelTran (SplitContainer1.Panel2)
        '
        Me.PanelInfo.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelInfo.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.PanelInfo.Panel1.Controls.Add(Me.RichTextBox1)
        Me.PanelInfo.Panel2.Controls.Add(Me.SplitContainer1)
        Me.PanelInfo.Size = New System.Drawing.Size(240, 637)
        Me.PanelInfo.SplitterDistance = 180
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.ReadOnly = True
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Panel1.AllowDrop = True
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelTran)
        Me.SplitContainer1.Size = New System.Drawing.Size(240, 453)
        Me.SplitContainer1.SplitterDistance = 330
        '
        'TableLayoutPanel2: 當日資訊及買賣現狀
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.RowCount = 15
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.dTLabel, 1, 0)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "類別"
        Me.dTLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.dateLabel, 1, 1)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "日期"
        Me.dateLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.timeLabel, 1, 2)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "時間"
        Me.timeLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label6, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.dayopenLabel, 1, 3)
        Me.Label6.AutoSize = True
        Me.Label6.Text = "開盤"
        Me.dayopenLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label13, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.dayhighLabel, 1, 4)
        Me.Label13.AutoSize = True
        Me.Label13.Text = "最高"
        Me.dayhighLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label15, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.daylowLabel, 1, 5)
        Me.Label15.AutoSize = True
        Me.Label15.Text = "最低"
        Me.daylowLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label18, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.daycloseLabel, 1, 6)
        Me.Label18.AutoSize = True
        Me.Label18.Text = "成交"
        Me.daycloseLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label19, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.daymidLabel, 1, 7)
        Me.Label19.AutoSize = True
        Me.Label19.Text = "中價"
        Me.daymidLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label20, 0, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.dayvolumeLabel, 1, 8)
        Me.Label20.AutoSize = True
        Me.Label20.Text = "總量"
        Me.dayvolumeLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label21, 0, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.daydiffLabel, 1, 9)
        Me.Label21.AutoSize = True
        Me.Label21.Text = "漲跌"
        Me.daydiffLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label22, 0, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.dayMMLabel, 1, 10)
        Me.Label22.AutoSize = True
        Me.Label22.Text = "振幅"
        Me.dayMMLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label23, 0, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.transLabel, 1, 11)
        Me.Label23.AutoSize = True
        Me.Label23.Text = "已成交口數"
        Me.transLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label28, 0, 12)
        Me.TableLayoutPanel2.Controls.Add(Me.gain1Label, 1, 12)
        Me.Label28.AutoSize = True
        Me.Label28.Text = "已實現損益"
        Me.gain1Label.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label56, 0, 13)
        Me.TableLayoutPanel2.Controls.Add(Me.unclosedtransLabel, 1, 13)
        Me.Label56.AutoSize = True
        Me.Label56.Text = "未平倉口數"
        Me.unclosedtransLabel.AutoSize = True
        Me.TableLayoutPanel2.Controls.Add(Me.Label66, 0, 14)
        Me.TableLayoutPanel2.Controls.Add(Me.gain2Label, 1, 14)
        Me.Label66.AutoSize = True
        Me.Label66.Text = "未實現損益"
        Me.gain2Label.AutoSize = True
        Me.daymidLabel.Name = "daymidLabel"
        '
        'PanelTran: 買賣按鈕, 市價 / 限價
        '
        Me.PanelTran.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelTran.Controls.Add(Me.Buy)
        Me.Buy.Location = New System.Drawing.Point(6, 6)
        Me.Buy.Size = New System.Drawing.Size(100, 40)
        Me.Buy.Text = "買進"
        Me.PanelTran.Controls.Add(Me.Sell)
        Me.Sell.Location = New System.Drawing.Point(112, 6)
        Me.Sell.Size = New System.Drawing.Size(100, 40)
        Me.Sell.Text = "賣出"
        Me.PanelTran.Controls.Add(Me.CheckBox2)
        Me.CheckBox2.Location = New System.Drawing.Point(6, 54)
        Me.CheckBox2.Size = New System.Drawing.Size(60, 22)
        Me.CheckBox2.Text = "市價"
        Me.CheckBox2.Checked = True
        Me.PanelTran.Controls.Add(Me.TextBox2)
        Me.TextBox2.Location = New System.Drawing.Point(70, 54)
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        '
        'PanelChart
        '
        Me.PanelChart.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'productCM: items in combo1items order
        '
        Me.productCM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.台指期TSMI, Me.加權指數TSMI, Me.價差圖TSMI, Me.小台指TSMI, Me.電子期TSMI, Me.金融期TSMI})
        Me.台指期TSMI.Name = "台指期TSMI"
        Me.台指期TSMI.Text = "台指期"
        Me.加權指數TSMI.Name = "加權指數TSMI"
        Me.加權指數TSMI.Text = "加權指數"
        Me.價差圖TSMI.Name = "價差圖TSMI"
        Me.價差圖TSMI.Text = "價差圖"
        Me.小台指TSMI.Name = "小台指TSMI"
        Me.小台指TSMI.Text = "小台指"
        Me.電子期TSMI.Name = "電子期TSMI"
        Me.電子期TSMI.Text = "電子期"
        Me.金融期TSMI.Name = "金融期TSMI"
        Me.金融期TSMI.Text = "金融期"
        Me.productCM.Items.Add(New System.Windows.Forms.ToolStripMenuItem("量價走勢", Nothing, AddressOf 台指期TSMI_Click, "量價走勢TSMI"))
        '
        'periodCM: items 6, 10 and 11 take their value from their first sub-item (TSMI_1_Click)
        '
        Me.periodCM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_1, Me.TSMI_5, Me.TSMI_10, Me.TSMI_15, Me.TSMI_30, Me.TSMI_60, Me.TSMI_自訂分Ｋ, Me.TSMI_日, Me.TSMI_週, Me.TSMI_月, Me.TSMI_自訂Tick數, Me.TSMI_自訂秒數})
        Me.TSMI_1.Name = "TSMI_1"
        Me.TSMI_1.Text = "1"
        Me.TSMI_5.Name = "TSMI_5"
        Me.TSMI_5.Text = "5"
        Me.TSMI_10.Name = "TSMI_10"
        Me.TSMI_10.Text = "10"
        Me.TSMI_15.Name = "TSMI_15"
        Me.TSMI_15.Text = "15"
        Me.TSMI_30.Name = "TSMI_30"
        Me.TSMI_30.Text = "30"
        Me.TSMI_60.Name = "TSMI_60"
        Me.TSMI_60.Text = "60"
        Me.TSMI_自訂分Ｋ.Name = "TSMI_自訂分Ｋ"
        Me.TSMI_自訂分Ｋ.Text = "自訂分Ｋ"
        Me.TSMI_自訂分Ｋ.DropDownItems.Add(Me.ToolStripMenuItem7)
        Me.TSMI_日.Name = "TSMI_日"
        Me.TSMI_日.Text = "日"
        Me.TSMI_週.Name = "TSMI_週"
        Me.TSMI_週.Text = "週"
        Me.TSMI_月.Name = "TSMI_月"
        Me.TSMI_月.Text = "月"
        Me.TSMI_自訂Tick數.Name = "TSMI_自訂Tick數"
        Me.TSMI_自訂Tick數.Text = "自訂Tick數"
        Me.TSMI_自訂Tick數.DropDownItems.Add(Me.ToolStripTextBox1)
        Me.TSMI_自訂秒數.Name = "TSMI_自訂秒數"
        Me.TSMI_自訂秒數.Text = "自訂秒數"
        Me.TSMI_自訂秒數.DropDownItems.Add(Me.ToolStripTextBox2)
        '
        'JalnoTro
        '
        Me.ClientSize = New System.Drawing.Size(1264, 760)
        Me.Controls.Add(Me.PanelChart)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.PanelInfo)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.PanelMenu)
        Me.Text = "JalnoTro"
        Me.PanelMenu.ResumeLayout(False)
        Me.PanelInfo.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.productCM.ResumeLayout(False)
        Me.periodCM.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub


    Friend WithEvents Sell As System.Windows.Forms.Button
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents daycloseLabel As System.Windows.Forms.Label
    Friend WithEvents timeLabel As System.Windows.Forms.Label
    Friend WithEvents dayopenLabel As System.Windows.Forms.Label
    Friend WithEvents dayhighLabel As System.Windows.Forms.Label
    Friend WithEvents daylowLabel As System.Windows.Forms.Label
    Friend WithEvents dayvolumeLabel As System.Windows.Forms.Label
    Friend WithEvents daydiffLabel As System.Windows.Forms.Label
    Friend WithEvents dayMMLabel As System.Windows.Forms.Label
    Friend WithEvents dateLabel As System.Windows.Forms.Label
    Friend WithEvents unclosedtransLabel As System.Windows.Forms.Label
    Friend WithEvents gain2Label As System.Windows.Forms.Label
    Friend WithEvents gain1Label As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents transLabel As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dTLabel As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents PanelInfo As System.Windows.Forms.SplitContainer
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PanelTran As System.Windows.Forms.Panel
    Friend WithEvents Splitter4 As System.Windows.Forms.Splitter
    Friend WithEvents DTP1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_DT_Eras As System.Windows.Forms.Button
    Friend WithEvents Button_DT_ErasAll As System.Windows.Forms.Button
    Public WithEvents Button_DT_Select As System.Windows.Forms.Button
    Friend WithEvents Button_DT_Copy As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button_DT_DArrow As System.Windows.Forms.Button
    Friend WithEvents Button_DT_HLine As System.Windows.Forms.Button
    Friend WithEvents Button_DT_UArrow As System.Windows.Forms.Button
    Friend WithEvents Button_DT_VLine As System.Windows.Forms.Button
    Friend WithEvents Button_DT_Ecli As System.Windows.Forms.Button
    Friend WithEvents Button_DT_RLine As System.Windows.Forms.Button
    Public WithEvents Button_DT_Rect As System.Windows.Forms.Button
    Public WithEvents Button_DT_LinePart As System.Windows.Forms.Button
End Class
