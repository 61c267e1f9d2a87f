Imports miscDLL.utl
Imports miscDLL.CLS
Imports miscDLL.msgLog_class
Imports indicCal.IndexClass
Imports System.Net.Sockets

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button28 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.PBX1 = New System.Windows.Forms.PictureBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem
        Me.刪除此物件ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button22 = New System.Windows.Forms.Button
        Me.Button18 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Button23 = New System.Windows.Forms.Button
        Me.Button21 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button19 = New System.Windows.Forms.Button
        Me.Button20 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.overbuy = New System.Windows.Forms.MenuStrip
        Me.obTSMI0 = New System.Windows.Forms.ToolStripMenuItem
        Me.obSoH = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI00 = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI000 = New System.Windows.Forms.ToolStripTextBox
        Me.obTSMI01 = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI02 = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI020 = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI021 = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI022 = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI023 = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI024 = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI025 = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI0250 = New System.Windows.Forms.ToolStripTextBox
        Me.obTSMI03 = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI030 = New System.Windows.Forms.ToolStripTextBox
        Me.obTSMI1 = New System.Windows.Forms.ToolStripMenuItem
        Me.obTSMI2 = New System.Windows.Forms.ToolStripMenuItem
        Me.oversell = New System.Windows.Forms.MenuStrip
        Me.osTSMI0 = New System.Windows.Forms.ToolStripMenuItem
        Me.osSoH = New System.Windows.Forms.ToolStripMenuItem
        Me.osTSMI00 = New System.Windows.Forms.ToolStripMenuItem
        Me.osTSMI000 = New System.Windows.Forms.ToolStripTextBox
        Me.osTSMI01 = New System.Windows.Forms.ToolStripMenuItem
        Me.osTSMI02 = New System.Windows.Forms.ToolStripMenuItem
        Me.osTSMI020 = New System.Windows.Forms.ToolStripMenuItem
        Me.osTSMI021 = New System.Windows.Forms.ToolStripMenuItem
        Me.osTSMI022 = New System.Windows.Forms.ToolStripMenuItem
        Me.osTSMI023 = New System.Windows.Forms.ToolStripMenuItem
        Me.osTSMI024 = New System.Windows.Forms.ToolStripMenuItem
        Me.osTSMI025 = New System.Windows.Forms.ToolStripMenuItem
        Me.osTSMI0250 = New System.Windows.Forms.ToolStripTextBox
        Me.osTSMI03 = New System.Windows.Forms.ToolStripMenuItem
        Me.osTSMI030 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem76 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem77 = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Button25 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.TLP7 = New System.Windows.Forms.TableLayoutPanel
        Me.TLP7MS1 = New System.Windows.Forms.MenuStrip
        Me.TLP7TSMI1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7TSMI1_0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7TSMI1_1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7MS0 = New System.Windows.Forms.MenuStrip
        Me.TLP7TSMI0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7TSMI0_0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7TSMI0_1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7TSMI0_1_0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7TSMI0_1_1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7MS2 = New System.Windows.Forms.MenuStrip
        Me.TLP7TSMI2 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7TSMI2_0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7TSMI2_1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7MS3 = New System.Windows.Forms.MenuStrip
        Me.TLP7TSMI３ = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7TSMI3_0 = New System.Windows.Forms.ToolStripTextBox
        Me.TLP7MS4 = New System.Windows.Forms.MenuStrip
        Me.TLP7TSMI4 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7TSMI4_0 = New System.Windows.Forms.ToolStripTextBox
        Me.TLP7TSMI4_1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP7TSMI4_2 = New System.Windows.Forms.ToolStripMenuItem
        Me.vNum = New System.Windows.Forms.TextBox
        Me.CLB3 = New System.Windows.Forms.CheckedListBox
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Button29 = New System.Windows.Forms.Button
        Me.TLP6 = New System.Windows.Forms.TableLayoutPanel
        Me.TLP6MS1 = New System.Windows.Forms.MenuStrip
        Me.TLP6TSMI1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP6TSMI1_0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP6TSMI1_1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP6TSMI1_2 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP6TSMI1_3 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP6TSMI1_4 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP6TSMI1_5 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP6TSMI1_5_0 = New System.Windows.Forms.ToolStripTextBox
        Me.TLP6MS0 = New System.Windows.Forms.MenuStrip
        Me.TLP6TSMI0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP6MS2 = New System.Windows.Forms.MenuStrip
        Me.TLP6TSMI2 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP6TSMI2_0 = New System.Windows.Forms.ToolStripTextBox
        Me.TLP6MS3 = New System.Windows.Forms.MenuStrip
        Me.TLP6TSMI3 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP6TSMI3_0 = New System.Windows.Forms.ToolStripTextBox
        Me.TLP6TSMI3_1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP6TSMI3_2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Button27 = New System.Windows.Forms.Button
        Me.TLP5 = New System.Windows.Forms.TableLayoutPanel
        Me.TLP5MS1 = New System.Windows.Forms.MenuStrip
        Me.TLP5TSMI1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI1_0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI1_1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI1_2 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI1_3 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI1_4 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI1_5 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI1_5_0 = New System.Windows.Forms.ToolStripTextBox
        Me.TLP5MS0 = New System.Windows.Forms.MenuStrip
        Me.TLP5TSMI0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5MS2 = New System.Windows.Forms.MenuStrip
        Me.TLP5TSMI2 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI2_0 = New System.Windows.Forms.ToolStripTextBox
        Me.TLP5MS3 = New System.Windows.Forms.MenuStrip
        Me.TLP5TSMI3 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI3_0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5MS4 = New System.Windows.Forms.MenuStrip
        Me.TLP5TSMI4 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI4_0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI5_0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP5TSMI5_0_0 = New System.Windows.Forms.ToolStripTextBox
        Me.CLB2 = New System.Windows.Forms.CheckedListBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.CLB1 = New System.Windows.Forms.CheckedListBox
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox
        Me.HelpLabel1 = New miscDLL.helpLabel
        Me.Button26 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Period = New System.Windows.Forms.ComboBox
        Me.Product = New System.Windows.Forms.ComboBox
        Me.LatestTxt = New System.Windows.Forms.TextBox
        Me.LatestType = New System.Windows.Forms.ComboBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.AllDate2 = New System.Windows.Forms.CheckBox
        Me.mBased = New System.Windows.Forms.CheckBox
        Me.dBased = New System.Windows.Forms.CheckBox
        Me.MMDiffTxt = New System.Windows.Forms.TextBox
        Me.Specific = New System.Windows.Forms.RadioButton
        Me.CloseDay = New System.Windows.Forms.RadioButton
        Me.KillShort = New System.Windows.Forms.RadioButton
        Me.KillLong = New System.Windows.Forms.RadioButton
        Me.Even = New System.Windows.Forms.RadioButton
        Me.Down = New System.Windows.Forms.RadioButton
        Me.AllDate = New System.Windows.Forms.RadioButton
        Me.Latest = New System.Windows.Forms.RadioButton
        Me.Interval = New System.Windows.Forms.RadioButton
        Me.Up = New System.Windows.Forms.RadioButton
        Me.MMDiff = New System.Windows.Forms.RadioButton
        Me.DTP_To = New System.Windows.Forms.DateTimePicker
        Me.DTP_From = New System.Windows.Forms.DateTimePicker
        Me.DTP_Specific = New System.Windows.Forms.DateTimePicker
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.MenuStrip3 = New System.Windows.Forms.MenuStrip
        Me.運算元1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.運算元1數值TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.運算元1輸入數值TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.運算元1數值TSTB = New System.Windows.Forms.ToolStripTextBox
        Me.運算元1開根號TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.運算元1開根號TSTB = New System.Windows.Forms.ToolStripTextBox
        Me.運算元1邏輯TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.運算元1NotTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.MenuStrip8 = New System.Windows.Forms.MenuStrip
        Me.運算元2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.運算元2數值TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.運算元2輸入數值TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.運算元2數值TSTB = New System.Windows.Forms.ToolStripTextBox
        Me.運算元2開根號TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.運算元2開根號TSTB = New System.Windows.Forms.ToolStripTextBox
        Me.運算元2邏輯TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.運算元2NotTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem37 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Equ = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Ueq = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Ucross = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Dcross = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.AndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OrToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.資料來源2GroupBox = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.MenuStrip9 = New System.Windows.Forms.MenuStrip
        Me.TLP9 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP9TSMI0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP9TSMI1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP9TSMI1_0 = New System.Windows.Forms.ToolStripTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.MenuStrip6 = New System.Windows.Forms.MenuStrip
        Me.k棒選擇2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型2tickTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型2分k1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型2分k5TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型2分k10TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型2分k15TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型2分k30TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型2分k60TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型2自訂分kTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.自訂分K2TSTB = New System.Windows.Forms.ToolStripTextBox
        Me.線型2日kTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型2週kTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型2月kTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.數值2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.Open2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.High2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.Low2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.Close2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.Volume2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.位移ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB23 = New System.Windows.Forms.ToolStripTextBox
        Me.MenuStrip7 = New System.Windows.Forms.MenuStrip
        Me.函式庫選擇2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.函數2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.函數2套用K棒設定TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.函數2套用元件選擇TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ACU2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.SUM2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem78 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox5 = New System.Windows.Forms.ToolStripTextBox
        Me.MAX2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem80 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox6 = New System.Windows.Forms.ToolStripTextBox
        Me.MIN2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem82 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox7 = New System.Windows.Forms.ToolStripTextBox
        Me.MEDIUM2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem84 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox8 = New System.Windows.Forms.ToolStripTextBox
        Me.STD2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem86 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox9 = New System.Windows.Forms.ToolStripTextBox
        Me.SMA2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem88 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox10 = New System.Windows.Forms.ToolStripTextBox
        Me.WMA2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem90 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox11 = New System.Windows.Forms.ToolStripTextBox
        Me.EMA2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem92 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox12 = New System.Windows.Forms.ToolStripTextBox
        Me.GV2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem75 = New System.Windows.Forms.ToolStripTextBox
        Me.指標2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.指標2套用K棒設定TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.BB2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem110 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox21 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem111 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox22 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem112 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem113 = New System.Windows.Forms.ToolStripMenuItem
        Me.KDJ2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem101 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox15 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem102 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox16 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem103 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox17 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem104 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox18 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripTextBox19 = New System.Windows.Forms.ToolStripTextBox
        Me.MACD2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem115 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox23 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem116 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox24 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem117 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox25 = New System.Windows.Forms.ToolStripTextBox
        Me.PC2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem95 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox13 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem96 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem97 = New System.Windows.Forms.ToolStripMenuItem
        Me.RSI2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem106 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox20 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem107 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem108 = New System.Windows.Forms.ToolStripMenuItem
        Me.RSV2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem99 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox14 = New System.Windows.Forms.ToolStripTextBox
        Me.SAR2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem119 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox26 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem120 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox27 = New System.Windows.Forms.ToolStripTextBox
        Me.WR2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem122 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox28 = New System.Windows.Forms.ToolStripTextBox
        Me.依條件取值2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem36 = New System.Windows.Forms.ToolStripMenuItem
        Me.條件式2TSTB = New System.Windows.Forms.ToolStripTextBox
        Me.取值2TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem39 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem40 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem42 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem43 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem44 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem45 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem46 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem47 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem48 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem50 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox29 = New System.Windows.Forms.ToolStripTextBox
        Me.資料來源1GroupBox = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP2TSMI0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP2TSMI0_0 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP2TSMI0_0_0 = New System.Windows.Forms.ToolStripTextBox
        Me.TLP2TSMI1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TLP2TSMI1_0 = New System.Windows.Forms.ToolStripTextBox
        Me.MenuStrip4 = New System.Windows.Forms.MenuStrip
        Me.k棒選擇1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型1tickTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型1分k1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型1分k5TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型1分k10TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型1分k15TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型1分k30TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型1分k60TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型1自訂分kTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.自訂分K1TSTB = New System.Windows.Forms.ToolStripTextBox
        Me.線型1日kTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型1週kTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.線型1月kTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.數值1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.Open1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.High1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.Low1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.Close1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.Volume1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.位移ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB22 = New System.Windows.Forms.ToolStripTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.MenuStrip5 = New System.Windows.Forms.MenuStrip
        Me.函式庫選擇1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.函數1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.函數1套用K棒設定TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.函數1套用元件選擇TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ACU1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.SUM1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem
        Me.Sum1nTSTB = New System.Windows.Forms.ToolStripTextBox
        Me.MAX1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.Max1nToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox
        Me.MIN1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem73 = New System.Windows.Forms.ToolStripTextBox
        Me.MEDIUM1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem60 = New System.Windows.Forms.ToolStripTextBox
        Me.STD1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem59 = New System.Windows.Forms.ToolStripTextBox
        Me.SMA1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.數值ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem61 = New System.Windows.Forms.ToolStripTextBox
        Me.WMA1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem148 = New System.Windows.Forms.ToolStripTextBox
        Me.EMA1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem57 = New System.Windows.Forms.ToolStripTextBox
        Me.GV1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem74 = New System.Windows.Forms.ToolStripTextBox
        Me.指標1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.指標1套用K棒設定TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.BB1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem49 = New System.Windows.Forms.ToolStripTextBox
        Me.AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem150 = New System.Windows.Forms.ToolStripTextBox
        Me.BBupper1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.BBlower1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.KDJ1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem149 = New System.Windows.Forms.ToolStripTextBox
        Me.K1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem56 = New System.Windows.Forms.ToolStripTextBox
        Me.D1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem64 = New System.Windows.Forms.ToolStripTextBox
        Me.J1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem65 = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripMenuItem66 = New System.Windows.Forms.ToolStripTextBox
        Me.MACD1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.N1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem55 = New System.Windows.Forms.ToolStripTextBox
        Me.N2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem62 = New System.Windows.Forms.ToolStripTextBox
        Me.Signal1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem67 = New System.Windows.Forms.ToolStripTextBox
        Me.PC1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem41 = New System.Windows.Forms.ToolStripTextBox
        Me.PCupperTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.PClowerTSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.RSI1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem63 = New System.Windows.Forms.ToolStripTextBox
        Me.MRSI1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.RSIP1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.RSV1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem58 = New System.Windows.Forms.ToolStripTextBox
        Me.SAR1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.AFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem68 = New System.Windows.Forms.ToolStripTextBox
        Me.AFMaxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem69 = New System.Windows.Forms.ToolStripTextBox
        Me.WR1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.NToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem70 = New System.Windows.Forms.ToolStripTextBox
        Me.依條件取值1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.條件式ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.條件式1TSTB = New System.Windows.Forms.ToolStripTextBox
        Me.取值1TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem29 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem30 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem31 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem32 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem33 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem34 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem35 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripTextBox2 = New System.Windows.Forms.ToolStripTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.GroupBox16 = New System.Windows.Forms.GroupBox
        Me.sellEvenTbx3 = New System.Windows.Forms.TextBox
        Me.sellEvenTbx2 = New System.Windows.Forms.TextBox
        Me.sellEvenTbx1 = New System.Windows.Forms.TextBox
        Me.sellEvenCbx3 = New System.Windows.Forms.CheckBox
        Me.sellEvenCbx2 = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.sellEvenCbx1 = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.buyEvenTbx3 = New System.Windows.Forms.TextBox
        Me.buyEvenTbx2 = New System.Windows.Forms.TextBox
        Me.buyEvenTbx1 = New System.Windows.Forms.TextBox
        Me.buyEvenCbx3 = New System.Windows.Forms.CheckBox
        Me.buyEvenCbx2 = New System.Windows.Forms.CheckBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.buyEvenCbx1 = New System.Windows.Forms.CheckBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.sellAddTimes = New System.Windows.Forms.TextBox
        Me.sellAddNum = New System.Windows.Forms.TextBox
        Me.sellAddTbx2 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.sellAddTbx1 = New System.Windows.Forms.TextBox
        Me.sellAddCbx2 = New System.Windows.Forms.CheckBox
        Me.sellAddCbx1 = New System.Windows.Forms.CheckBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.buyAddTimes = New System.Windows.Forms.TextBox
        Me.buyAddNum = New System.Windows.Forms.TextBox
        Me.buyAddTbx2 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.buyAddTbx1 = New System.Windows.Forms.TextBox
        Me.buyAddCbx2 = New System.Windows.Forms.CheckBox
        Me.buyAddCbx1 = New System.Windows.Forms.CheckBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.CLBsellExp = New System.Windows.Forms.TextBox
        Me.sellRevBuy = New System.Windows.Forms.CheckBox
        Me.sellNum = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.CLBsell = New System.Windows.Forms.CheckedListBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.CLBbuyExp = New System.Windows.Forms.TextBox
        Me.buyRevSell = New System.Windows.Forms.CheckBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.buyNum = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.CLBbuy = New System.Windows.Forms.CheckedListBox
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.PBX2 = New System.Windows.Forms.PictureBox
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.PBX3 = New System.Windows.Forms.PictureBox
        Me.GroupBox18 = New System.Windows.Forms.GroupBox
        Me.Button24 = New System.Windows.Forms.Button
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.MenuStrip10 = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip11 = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem26 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem27 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem28 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem52 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip12 = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem53 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem54 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem71 = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.PBX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.overbuy.SuspendLayout()
        Me.oversell.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TLP7.SuspendLayout()
        Me.TLP7MS1.SuspendLayout()
        Me.TLP7MS0.SuspendLayout()
        Me.TLP7MS2.SuspendLayout()
        Me.TLP7MS3.SuspendLayout()
        Me.TLP7MS4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TLP6.SuspendLayout()
        Me.TLP6MS1.SuspendLayout()
        Me.TLP6MS0.SuspendLayout()
        Me.TLP6MS2.SuspendLayout()
        Me.TLP6MS3.SuspendLayout()
        Me.TLP5.SuspendLayout()
        Me.TLP5MS1.SuspendLayout()
        Me.TLP5MS0.SuspendLayout()
        Me.TLP5MS2.SuspendLayout()
        Me.TLP5MS3.SuspendLayout()
        Me.TLP5MS4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.MenuStrip3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.MenuStrip8.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.資料來源2GroupBox.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.MenuStrip9.SuspendLayout()
        Me.MenuStrip6.SuspendLayout()
        Me.MenuStrip7.SuspendLayout()
        Me.資料來源1GroupBox.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.MenuStrip2.SuspendLayout()
        Me.MenuStrip4.SuspendLayout()
        Me.MenuStrip5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel8.SuspendLayout()
        CType(Me.PBX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox17.SuspendLayout()
        Me.Panel10.SuspendLayout()
        CType(Me.PBX3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox18.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.MenuStrip10.SuspendLayout()
        Me.MenuStrip11.SuspendLayout()
        Me.MenuStrip12.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button1.Location = New System.Drawing.Point(12, 11)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(69, 50)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "建立元件"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button2.Location = New System.Drawing.Point(12, 81)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(69, 50)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "建立指標"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button28.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button28.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button28.Location = New System.Drawing.Point(12, 455)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(69, 28)
        Me.Button28.TabIndex = 60
        Me.Button28.Text = "儲存"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button3.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button3.Location = New System.Drawing.Point(12, 151)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(69, 50)
        Me.Button3.TabIndex = 20
        Me.Button3.Text = "買賣訊號"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button4.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button4.Location = New System.Drawing.Point(12, 221)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(69, 50)
        Me.Button4.TabIndex = 30
        Me.Button4.Text = "策略回測"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button5.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button5.Location = New System.Drawing.Point(12, 291)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(69, 50)
        Me.Button5.TabIndex = 40
        Me.Button5.Text = "策略分享"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'Button7
        '
        Me.Button7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button7.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button7.Location = New System.Drawing.Point(12, 361)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(69, 50)
        Me.Button7.TabIndex = 50
        Me.Button7.Text = "策略商城"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'PBX1
        '
        Me.PBX1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBX1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.PBX1.Location = New System.Drawing.Point(0, 0)
        Me.PBX1.Margin = New System.Windows.Forms.Padding(0)
        Me.PBX1.Name = "PBX1"
        Me.PBX1.Size = New System.Drawing.Size(246, 238)
        Me.PBX1.TabIndex = 1
        Me.PBX1.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem14, Me.ToolStripMenuItem17, Me.ToolStripMenuItem20, Me.刪除此物件ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(205, 92)
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox1})
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(204, 22)
        Me.ToolStripMenuItem14.Text = "設定物件使用頻率"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"很常用", "比較常用", "一般", "不太常用", "不常用"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 24)
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(204, 22)
        Me.ToolStripMenuItem17.Text = "設定背景色"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(204, 22)
        Me.ToolStripMenuItem20.Text = "設定前景色"
        '
        '刪除此物件ToolStripMenuItem
        '
        Me.刪除此物件ToolStripMenuItem.Name = "刪除此物件ToolStripMenuItem"
        Me.刪除此物件ToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.刪除此物件ToolStripMenuItem.Text = "刪除此物件"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(89, 3)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.Size = New System.Drawing.Size(246, 254)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "元件列表"
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.Controls.Add(Me.PBX1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(246, 238)
        Me.Panel2.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.GroupBox5)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox6)
        Me.Panel1.Controls.Add(Me.RichTextBox3)
        Me.Panel1.Controls.Add(Me.HelpLabel1)
        Me.Panel1.Controls.Add(Me.Button26)
        Me.Panel1.Controls.Add(Me.Button11)
        Me.Panel1.Controls.Add(Me.Button9)
        Me.Panel1.Controls.Add(Me.Button8)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.Panel11)
        Me.Panel1.Controls.Add(Me.GroupBox10)
        Me.Panel1.Controls.Add(Me.Panel9)
        Me.Panel1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Panel1.Location = New System.Drawing.Point(341, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(538, 513)
        Me.Panel1.TabIndex = 4
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Panel7)
        Me.GroupBox6.Controls.Add(Me.Panel6)
        Me.GroupBox6.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(9, 360)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(510, 72)
        Me.GroupBox6.TabIndex = 8
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "運算式 (可手動編輯)"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.RichTextBox2)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(3, 19)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(354, 50)
        Me.Panel7.TabIndex = 3
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox2.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.Size = New System.Drawing.Size(354, 50)
        Me.RichTextBox2.TabIndex = 0
        Me.RichTextBox2.Text = ""
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Button13)
        Me.Panel6.Controls.Add(Me.Button22)
        Me.Panel6.Controls.Add(Me.Button18)
        Me.Panel6.Controls.Add(Me.Button17)
        Me.Panel6.Controls.Add(Me.Button23)
        Me.Panel6.Controls.Add(Me.Button21)
        Me.Panel6.Controls.Add(Me.Button14)
        Me.Panel6.Controls.Add(Me.Button16)
        Me.Panel6.Controls.Add(Me.Button19)
        Me.Panel6.Controls.Add(Me.Button20)
        Me.Panel6.Controls.Add(Me.Button15)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Panel6.Location = New System.Drawing.Point(357, 19)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.Panel6.Size = New System.Drawing.Size(150, 50)
        Me.Panel6.TabIndex = 2
        '
        'Button13
        '
        Me.Button13.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button13.Location = New System.Drawing.Point(0, 0)
        Me.Button13.Margin = New System.Windows.Forms.Padding(0)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(25, 25)
        Me.Button13.TabIndex = 1
        Me.Button13.Text = "＋"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button22.Location = New System.Drawing.Point(100, 25)
        Me.Button22.Margin = New System.Windows.Forms.Padding(0)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(25, 25)
        Me.Button22.TabIndex = 1
        Me.Button22.Text = "≠"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button18.Location = New System.Drawing.Point(0, 25)
        Me.Button18.Margin = New System.Windows.Forms.Padding(0)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(25, 25)
        Me.Button18.TabIndex = 1
        Me.Button18.Text = "＜"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button17.Location = New System.Drawing.Point(100, 0)
        Me.Button17.Margin = New System.Windows.Forms.Padding(0)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(25, 25)
        Me.Button17.TabIndex = 1
        Me.Button17.Text = "＝"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button23.Location = New System.Drawing.Point(125, 0)
        Me.Button23.Margin = New System.Windows.Forms.Padding(0)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(25, 25)
        Me.Button23.TabIndex = 1
        Me.Button23.Text = "√"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button21.Location = New System.Drawing.Point(75, 25)
        Me.Button21.Margin = New System.Windows.Forms.Padding(0)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(25, 25)
        Me.Button21.TabIndex = 1
        Me.Button21.Text = "＞"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button14.Location = New System.Drawing.Point(25, 0)
        Me.Button14.Margin = New System.Windows.Forms.Padding(0)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(25, 25)
        Me.Button14.TabIndex = 1
        Me.Button14.Text = "－"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button16.Location = New System.Drawing.Point(75, 0)
        Me.Button16.Margin = New System.Windows.Forms.Padding(0)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(25, 25)
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub
End Class
