Imports System.Drawing
Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.MenuStrip4.Padding = New System.Windows.Forms.Padding(1)
        Me.MenuStrip4.Size = New System.Drawing.Size(76, 28)
        Me.MenuStrip4.TabIndex = 3
        Me.MenuStrip4.Text = "MenuStrip1"
        '
        'k棒選擇1TSMI
        '
        Me.k棒選擇1TSMI.AutoSize = False
        Me.k棒選擇1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.線型1TSMI, Me.數值1TSMI, Me.位移ToolStripMenuItem})
        Me.k棒選擇1TSMI.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.k棒選擇1TSMI.Name = "k棒選擇1TSMI"
        Me.k棒選擇1TSMI.Padding = New System.Windows.Forms.Padding(0)
        Me.k棒選擇1TSMI.Size = New System.Drawing.Size(74, 24)
        Me.k棒選擇1TSMI.Text = "選擇"
        Me.k棒選擇1TSMI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '線型1TSMI
        '
        Me.線型1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.線型1tickTSMI, Me.線型1分k1TSMI, Me.線型1分k5TSMI, Me.線型1分k10TSMI, Me.線型1分k15TSMI, Me.線型1分k30TSMI, Me.線型1分k60TSMI, Me.線型1自訂分kTSMI, Me.線型1日kTSMI, Me.線型1週kTSMI, Me.線型1月kTSMI})
        Me.線型1TSMI.Name = "線型1TSMI"
        Me.線型1TSMI.Size = New System.Drawing.Size(108, 22)
        Me.線型1TSMI.Text = "線型"
        '
        '線型1tickTSMI
        '
        Me.線型1tickTSMI.CheckOnClick = True
        Me.線型1tickTSMI.Name = "線型1tickTSMI"
        Me.線型1tickTSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型1tickTSMI.Text = "tick"
        '
        '線型1分k1TSMI
        '
        Me.線型1分k1TSMI.CheckOnClick = True
        Me.線型1分k1TSMI.Name = "線型1分k1TSMI"
        Me.線型1分k1TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型1分k1TSMI.Text = "1"
        '
        '線型1分k5TSMI
        '
        Me.線型1分k5TSMI.CheckOnClick = True
        Me.線型1分k5TSMI.Name = "線型1分k5TSMI"
        Me.線型1分k5TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型1分k5TSMI.Text = "5"
        '
        '線型1分k10TSMI
        '
        Me.線型1分k10TSMI.CheckOnClick = True
        Me.線型1分k10TSMI.Name = "線型1分k10TSMI"
        Me.線型1分k10TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型1分k10TSMI.Text = "10"
        '
        '線型1分k15TSMI
        '
        Me.線型1分k15TSMI.CheckOnClick = True
        Me.線型1分k15TSMI.Name = "線型1分k15TSMI"
        Me.線型1分k15TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型1分k15TSMI.Text = "15"
        '
        '線型1分k30TSMI
        '
        Me.線型1分k30TSMI.CheckOnClick = True
        Me.線型1分k30TSMI.Name = "線型1分k30TSMI"
        Me.線型1分k30TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型1分k30TSMI.Text = "30"
        '
        '線型1分k60TSMI
        '
        Me.線型1分k60TSMI.CheckOnClick = True
        Me.線型1分k60TSMI.Name = "線型1分k60TSMI"
        Me.線型1分k60TSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型1分k60TSMI.Text = "60"
        '
        '線型1自訂分kTSMI
        '
        Me.線型1自訂分kTSMI.CheckOnClick = True
        Me.線型1自訂分kTSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.自訂分K1TSTB})
        Me.線型1自訂分kTSMI.Name = "線型1自訂分kTSMI"
        Me.線型1自訂分kTSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型1自訂分kTSMI.Text = "自訂分K"
        '
        '自訂分K1TSTB
        '
        Me.自訂分K1TSTB.Name = "自訂分K1TSTB"
        Me.自訂分K1TSTB.Size = New System.Drawing.Size(100, 27)
        Me.自訂分K1TSTB.Text = "3"
        '
        '線型1日kTSMI
        '
        Me.線型1日kTSMI.CheckOnClick = True
        Me.線型1日kTSMI.Name = "線型1日kTSMI"
        Me.線型1日kTSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型1日kTSMI.Text = "日"
        '
        '線型1週kTSMI
        '
        Me.線型1週kTSMI.CheckOnClick = True
        Me.線型1週kTSMI.Name = "線型1週kTSMI"
        Me.線型1週kTSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型1週kTSMI.Text = "週"
        '
        '線型1月kTSMI
        '
        Me.線型1月kTSMI.CheckOnClick = True
        Me.線型1月kTSMI.Name = "線型1月kTSMI"
        Me.線型1月kTSMI.Size = New System.Drawing.Size(135, 22)
        Me.線型1月kTSMI.Text = "月"
        '
        '數值1TSMI
        '
        Me.數值1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Open1TSMI, Me.High1TSMI, Me.Low1TSMI, Me.Close1TSMI, Me.Volume1TSMI})
        Me.數值1TSMI.Name = "數值1TSMI"
        Me.數值1TSMI.Size = New System.Drawing.Size(108, 22)
        Me.數值1TSMI.Text = "數值"
        '
        'Open1TSMI
        '
        Me.Open1TSMI.CheckOnClick = True
        Me.Open1TSMI.Name = "Open1TSMI"
        Me.Open1TSMI.Size = New System.Drawing.Size(126, 22)
        Me.Open1TSMI.Text = "Open"
        '
        'High1TSMI
        '
        Me.High1TSMI.CheckOnClick = True
        Me.High1TSMI.Name = "High1TSMI"
        Me.High1TSMI.Size = New System.Drawing.Size(126, 22)
        Me.High1TSMI.Text = "High"
        '
        'Low1TSMI
        '
        Me.Low1TSMI.CheckOnClick = True
        Me.Low1TSMI.Name = "Low1TSMI"
        Me.Low1TSMI.Size = New System.Drawing.Size(126, 22)
        Me.Low1TSMI.Text = "Low"
        '
        'Close1TSMI
        '
        Me.Close1TSMI.Checked = True
        Me.Close1TSMI.CheckOnClick = True
        Me.Close1TSMI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Close1TSMI.Name = "Close1TSMI"
        Me.Close1TSMI.Size = New System.Drawing.Size(126, 22)
        Me.Close1TSMI.Text = "Close"
        '
        'Volume1TSMI
        '
        Me.Volume1TSMI.CheckOnClick = True
        Me.Volume1TSMI.Name = "Volume1TSMI"
        Me.Volume1TSMI.Size = New System.Drawing.Size(126, 22)
        Me.Volume1TSMI.Text = "Volume"
        '
        '位移ToolStripMenuItem
        '
        Me.位移ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB22})
        Me.位移ToolStripMenuItem.Name = "位移ToolStripMenuItem"
        Me.位移ToolStripMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.位移ToolStripMenuItem.Text = "位移"
        '
        'TSTB22
        '
        Me.TSTB22.Name = "TSTB22"
        Me.TSTB22.Size = New System.Drawing.Size(152, 27)
        Me.TSTB22.Text = "0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(4, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 30)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "K棒"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(4, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 30)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "元件"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MenuStrip5
        '
        Me.MenuStrip5.AutoSize = False
        Me.MenuStrip5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip5.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.MenuStrip5.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.函式庫選擇1TSMI})
        Me.MenuStrip5.Location = New System.Drawing.Point(77, 62)
        Me.MenuStrip5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.MenuStrip5.Name = "MenuStrip5"
        Me.MenuStrip5.Padding = New System.Windows.Forms.Padding(1)
        Me.MenuStrip5.Size = New System.Drawing.Size(76, 29)
        Me.MenuStrip5.TabIndex = 3
        Me.MenuStrip5.Text = "MenuStrip1"
        '
        '函式庫選擇1TSMI
        '
        Me.函式庫選擇1TSMI.AutoSize = False
        Me.函式庫選擇1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.函數1TSMI, Me.指標1TSMI, Me.依條件取值1TSMI})
        Me.函式庫選擇1TSMI.Name = "函式庫選擇1TSMI"
        Me.函式庫選擇1TSMI.Padding = New System.Windows.Forms.Padding(0)
        Me.函式庫選擇1TSMI.Size = New System.Drawing.Size(74, 24)
        Me.函式庫選擇1TSMI.Text = "選擇"
        Me.函式庫選擇1TSMI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '函數1TSMI
        '
        Me.函數1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.函數1套用K棒設定TSMI, Me.函數1套用元件選擇TSMI, Me.ToolStripSeparator2, Me.ACU1TSMI, Me.SUM1TSMI, Me.MAX1TSMI, Me.MIN1TSMI, Me.MEDIUM1TSMI, Me.STD1TSMI, Me.SMA1TSMI, Me.WMA1TSMI, Me.EMA1TSMI, Me.GV1TSMI})
        Me.函數1TSMI.Name = "函數1TSMI"
        Me.函數1TSMI.Size = New System.Drawing.Size(156, 22)
        Me.函數1TSMI.Text = "函數"
        '
        '函數1套用K棒設定TSMI
        '
        Me.函數1套用K棒設定TSMI.CheckOnClick = True
        Me.函數1套用K棒設定TSMI.Name = "函數1套用K棒設定TSMI"
        Me.函數1套用K棒設定TSMI.Size = New System.Drawing.Size(172, 22)
        Me.函數1套用K棒設定TSMI.Text = "套用K棒設定"
        '
        '函數1套用元件選擇TSMI
        '
        Me.函數1套用元件選擇TSMI.CheckOnClick = True
        Me.函數1套用元件選擇TSMI.Name = "函數1套用元件選擇TSMI"
        Me.函數1套用元件選擇TSMI.Size = New System.Drawing.Size(172, 22)
        Me.函數1套用元件選擇TSMI.Text = "套用元件選擇"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(169, 6)
        '
        'ACU1TSMI
        '
        Me.ACU1TSMI.CheckOnClick = True
        Me.ACU1TSMI.Name = "ACU1TSMI"
        Me.ACU1TSMI.Size = New System.Drawing.Size(172, 22)
        Me.ACU1TSMI.Text = "ACU"
        '
        'SUM1TSMI
        '
        Me.SUM1TSMI.BackColor = System.Drawing.SystemColors.Control
        Me.SUM1TSMI.CheckOnClick = True
        Me.SUM1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem11, Me.Sum1nTSTB})
        Me.SUM1TSMI.Name = "SUM1TSMI"
        Me.SUM1TSMI.Size = New System.Drawing.Size(172, 22)
        Me.SUM1TSMI.Text = "SUM"
        '
        'NToolStripMenuItem11
        '
        Me.NToolStripMenuItem11.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem11.Name = "NToolStripMenuItem11"
        Me.NToolStripMenuItem11.Size = New System.Drawing.Size(140, 22)
        Me.NToolStripMenuItem11.Text = "n"
        '
        'Sum1nTSTB
        '
        Me.Sum1nTSTB.Name = "Sum1nTSTB"
        Me.Sum1nTSTB.Size = New System.Drawing.Size(80, 27)
        Me.Sum1nTSTB.Text = "20"
        '
        'MAX1TSMI
        '
        Me.MAX1TSMI.CheckOnClick = True
        Me.MAX1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem3, Me.Max1nToolStripMenuItem})
        Me.MAX1TSMI.Name = "MAX1TSMI"
        Me.MAX1TSMI.Size = New System.Drawing.Size(172, 22)
        Me.MAX1TSMI.Text = "MAX"
        '
        'NToolStripMenuItem3
        '
        Me.NToolStripMenuItem3.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem3.Name = "NToolStripMenuItem3"
        Me.NToolStripMenuItem3.Size = New System.Drawing.Size(140, 22)
        Me.NToolStripMenuItem3.Text = "n"
        '
        'Max1nToolStripMenuItem
        '
        Me.Max1nToolStripMenuItem.Name = "Max1nToolStripMenuItem"
        Me.Max1nToolStripMenuItem.Size = New System.Drawing.Size(80, 27)
        Me.Max1nToolStripMenuItem.Text = "20"
        '
        'MIN1TSMI
        '
        Me.MIN1TSMI.CheckOnClick = True
        Me.MIN1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem4, Me.ToolStripMenuItem73})
        Me.MIN1TSMI.Name = "MIN1TSMI"
        Me.MIN1TSMI.Size = New System.Drawing.Size(172, 22)
        Me.MIN1TSMI.Text = "MIN"
        '
        'NToolStripMenuItem4
        '
        Me.NToolStripMenuItem4.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem4.Name = "NToolStripMenuItem4"
        Me.NToolStripMenuItem4.Size = New System.Drawing.Size(140, 22)
        Me.NToolStripMenuItem4.Text = "n"
        '
        'ToolStripMenuItem73
        '
        Me.ToolStripMenuItem73.Name = "ToolStripMenuItem73"
        Me.ToolStripMenuItem73.Size = New System.Drawing.Size(80, 27)
        Me.ToolStripMenuItem73.Text = "20"
        '
        'MEDIUM1TSMI
        '
        Me.MEDIUM1TSMI.CheckOnClick = True
        Me.MEDIUM1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem5, Me.ToolStripMenuItem60})
        Me.MEDIUM1TSMI.Name = "MEDIUM1TSMI"
        Me.MEDIUM1TSMI.Size = New System.Drawing.Size(172, 22)
        Me.MEDIUM1TSMI.Text = "MEDIUM"
        '
        'NToolStripMenuItem5
        '
        Me.NToolStripMenuItem5.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem5.Name = "NToolStripMenuItem5"
        Me.NToolStripMenuItem5.Size = New System.Drawing.Size(140, 22)
        Me.NToolStripMenuItem5.Text = "n"
        '
        'ToolStripMenuItem60
        '
        Me.ToolStripMenuItem60.Name = "ToolStripMenuItem60"
        Me.ToolStripMenuItem60.Size = New System.Drawing.Size(80, 27)
        Me.ToolStripMenuItem60.Text = "20"
        '
        'STD1TSMI
        '
        Me.STD1TSMI.CheckOnClick = True
        Me.STD1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem2, Me.ToolStripMenuItem59})
        Me.STD1TSMI.Name = "STD1TSMI"
        Me.STD1TSMI.Size = New System.Drawing.Size(172, 22)
        Me.STD1TSMI.Text = "STD"
        '
        'NToolStripMenuItem2
        '
        Me.NToolStripMenuItem2.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem2.Name = "NToolStripMenuItem2"
        Me.NToolStripMenuItem2.Size = New System.Drawing.Size(140, 22)
        Me.NToolStripMenuItem2.Text = "n"
        '
        'ToolStripMenuItem59
        '
        Me.ToolStripMenuItem59.Name = "ToolStripMenuItem59"
        Me.ToolStripMenuItem59.Size = New System.Drawing.Size(80, 27)
        Me.ToolStripMenuItem59.Text = "20"
        '
        'SMA1TSMI
        '
        Me.SMA1TSMI.CheckOnClick = True
        Me.SMA1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.數值ToolStripMenuItem, Me.ToolStripMenuItem61})
        Me.SMA1TSMI.Name = "SMA1TSMI"
        Me.SMA1TSMI.Size = New System.Drawing.Size(172, 22)
        Me.SMA1TSMI.Text = "SMA"
        '
        '數值ToolStripMenuItem
        '
        Me.數值ToolStripMenuItem.BackColor = System.Drawing.Color.OldLace
        Me.數值ToolStripMenuItem.Name = "數值ToolStripMenuItem"
        Me.數值ToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.數值ToolStripMenuItem.Text = "n"
        '
        'ToolStripMenuItem61
        '
        Me.ToolStripMenuItem61.Name = "ToolStripMenuItem61"
        Me.ToolStripMenuItem61.Size = New System.Drawing.Size(80, 27)
        Me.ToolStripMenuItem61.Text = "20"
        '
        'WMA1TSMI
        '
        Me.WMA1TSMI.CheckOnClick = True
        Me.WMA1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem, Me.ToolStripMenuItem148})
        Me.WMA1TSMI.Name = "WMA1TSMI"
        Me.WMA1TSMI.Size = New System.Drawing.Size(172, 22)
        Me.WMA1TSMI.Text = "WMA"
        '
        'NToolStripMenuItem
        '
        Me.NToolStripMenuItem.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem.Name = "NToolStripMenuItem"
        Me.NToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.NToolStripMenuItem.Text = "n"
        '
        'ToolStripMenuItem148
        '
        Me.ToolStripMenuItem148.AutoSize = False
        Me.ToolStripMenuItem148.MaxLength = 3
        Me.ToolStripMenuItem148.Name = "ToolStripMenuItem148"
        Me.ToolStripMenuItem148.Size = New System.Drawing.Size(50, 23)
        Me.ToolStripMenuItem148.Text = "20"
        '
        'EMA1TSMI
        '
        Me.EMA1TSMI.CheckOnClick = True
        Me.EMA1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem1, Me.ToolStripMenuItem57})
        Me.EMA1TSMI.Name = "EMA1TSMI"
        Me.EMA1TSMI.Size = New System.Drawing.Size(172, 22)
        Me.EMA1TSMI.Text = "EMA"
        '
        'NToolStripMenuItem1
        '
        Me.NToolStripMenuItem1.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem1.Name = "NToolStripMenuItem1"
        Me.NToolStripMenuItem1.Size = New System.Drawing.Size(140, 22)
        Me.NToolStripMenuItem1.Text = "n"
        '
        'ToolStripMenuItem57
        '
        Me.ToolStripMenuItem57.Name = "ToolStripMenuItem57"
        Me.ToolStripMenuItem57.Size = New System.Drawing.Size(80, 27)
        Me.ToolStripMenuItem57.Text = "20"
        '
        'GV1TSMI
        '
        Me.GV1TSMI.CheckOnClick = True
        Me.GV1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem13, Me.ToolStripMenuItem74})
        Me.GV1TSMI.Name = "GV1TSMI"
        Me.GV1TSMI.Size = New System.Drawing.Size(172, 22)
        Me.GV1TSMI.Text = "GV"
        '
        'NToolStripMenuItem13
        '
        Me.NToolStripMenuItem13.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem13.Name = "NToolStripMenuItem13"
        Me.NToolStripMenuItem13.Size = New System.Drawing.Size(140, 22)
        Me.NToolStripMenuItem13.Text = "n"
        '
        'ToolStripMenuItem74
        '
        Me.ToolStripMenuItem74.Name = "ToolStripMenuItem74"
        Me.ToolStripMenuItem74.Size = New System.Drawing.Size(80, 27)
        Me.ToolStripMenuItem74.Text = "0"
        '
        '指標1TSMI
        '
        Me.指標1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.指標1套用K棒設定TSMI, Me.ToolStripSeparator3, Me.BB1TSMI, Me.KDJ1TSMI, Me.MACD1TSMI, Me.PC1TSMI, Me.RSI1TSMI, Me.RSV1TSMI, Me.SAR1TSMI, Me.WR1TSMI})
        Me.指標1TSMI.Name = "指標1TSMI"
        Me.指標1TSMI.Size = New System.Drawing.Size(156, 22)
        Me.指標1TSMI.Text = "指標"
        '
        '指標1套用K棒設定TSMI
        '
        Me.指標1套用K棒設定TSMI.Checked = True
        Me.指標1套用K棒設定TSMI.CheckOnClick = True
        Me.指標1套用K棒設定TSMI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.指標1套用K棒設定TSMI.Name = "指標1套用K棒設定TSMI"
        Me.指標1套用K棒設定TSMI.Size = New System.Drawing.Size(167, 22)
        Me.指標1套用K棒設定TSMI.Text = "套用K棒設定"
        Me.指標1套用K棒設定TSMI.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(164, 6)
        '
        'BB1TSMI
        '
        Me.BB1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem9, Me.ToolStripMenuItem49, Me.AToolStripMenuItem, Me.ToolStripMenuItem150, Me.BBupper1TSMI, Me.BBlower1TSMI})
        Me.BB1TSMI.Name = "BB1TSMI"
        Me.BB1TSMI.Size = New System.Drawing.Size(167, 22)
        Me.BB1TSMI.Text = "BB"
        '
        'NToolStripMenuItem9
        '
        Me.NToolStripMenuItem9.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem9.Name = "NToolStripMenuItem9"
        Me.NToolStripMenuItem9.Size = New System.Drawing.Size(272, 22)
        Me.NToolStripMenuItem9.Text = "n"
        '
        'ToolStripMenuItem49
        '
        Me.ToolStripMenuItem49.Name = "ToolStripMenuItem49"
        Me.ToolStripMenuItem49.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripMenuItem49.Text = "20"
        '
        'AToolStripMenuItem
        '
        Me.AToolStripMenuItem.BackColor = System.Drawing.Color.OldLace
        Me.AToolStripMenuItem.Name = "AToolStripMenuItem"
        Me.AToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.AToolStripMenuItem.Text = "a"
        '
        'ToolStripMenuItem150
        '
        Me.ToolStripMenuItem150.Name = "ToolStripMenuItem150"
        Me.ToolStripMenuItem150.Size = New System.Drawing.Size(212, 27)
        Me.ToolStripMenuItem150.Text = "1"
        '
        'BBupper1TSMI
        '
        Me.BBupper1TSMI.BackColor = System.Drawing.Color.OldLace
        Me.BBupper1TSMI.CheckOnClick = True
        Me.BBupper1TSMI.Name = "BBupper1TSMI"
        Me.BBupper1TSMI.Size = New System.Drawing.Size(272, 22)
        Me.BBupper1TSMI.Text = "UBB"
        '
        'BBlower1TSMI
        '
        Me.BBlower1TSMI.BackColor = System.Drawing.Color.OldLace
        Me.BBlower1TSMI.CheckOnClick = True
        Me.BBlower1TSMI.Name = "BBlower1TSMI"
        Me.BBlower1TSMI.Size = New System.Drawing.Size(272, 22)
        Me.BBlower1TSMI.Text = "LBB"
        '
        'KDJ1TSMI
        '
        Me.KDJ1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem7, Me.ToolStripMenuItem149, Me.K1TSMI, Me.ToolStripMenuItem56, Me.D1TSMI, Me.ToolStripMenuItem64, Me.J1TSMI, Me.ToolStripMenuItem65, Me.ToolStripMenuItem66})
        Me.KDJ1TSMI.Name = "KDJ1TSMI"
        Me.KDJ1TSMI.Size = New System.Drawing.Size(167, 22)
        Me.KDJ1TSMI.Text = "KDJ"
        '
        'NToolStripMenuItem7
        '
        Me.NToolStripMenuItem7.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem7.Name = "NToolStripMenuItem7"
        Me.NToolStripMenuItem7.Size = New System.Drawing.Size(452, 22)
        Me.NToolStripMenuItem7.Text = "n"
        '
        'ToolStripMenuItem149
        '
        Me.ToolStripMenuItem149.Name = "ToolStripMenuItem149"
        Me.ToolStripMenuItem149.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripMenuItem149.Text = "9"
        '
        'K1TSMI
        '
        Me.K1TSMI.BackColor = System.Drawing.Color.OldLace
        Me.K1TSMI.CheckOnClick = True
        Me.K1TSMI.Name = "K1TSMI"
        Me.K1TSMI.Size = New System.Drawing.Size(452, 22)
        Me.K1TSMI.Text = "K"
        '
        'ToolStripMenuItem56
        '
        Me.ToolStripMenuItem56.Name = "ToolStripMenuItem56"
        Me.ToolStripMenuItem56.Size = New System.Drawing.Size(212, 27)
        Me.ToolStripMenuItem56.Text = "3"
        '
        'D1TSMI
        '
        Me.D1TSMI.BackColor = System.Drawing.Color.OldLace
        Me.D1TSMI.CheckOnClick = True
        Me.D1TSMI.Name = "D1TSMI"
        Me.D1TSMI.Size = New System.Drawing.Size(452, 22)
        Me.D1TSMI.Text = "D"
        '
        'ToolStripMenuItem64
        '
        Me.ToolStripMenuItem64.Name = "ToolStripMenuItem64"
        Me.ToolStripMenuItem64.Size = New System.Drawing.Size(272, 27)
        Me.ToolStripMenuItem64.Text = "3"
        '
        'J1TSMI
        '
        Me.J1TSMI.BackColor = System.Drawing.Color.OldLace
        Me.J1TSMI.CheckOnClick = True
        Me.J1TSMI.Name = "J1TSMI"
        Me.J1TSMI.Size = New System.Drawing.Size(452, 22)
        Me.J1TSMI.Text = "J"
        '
        'ToolStripMenuItem65
        '
        Me.ToolStripMenuItem65.Name = "ToolStripMenuItem65"
        Me.ToolStripMenuItem65.Size = New System.Drawing.Size(332, 27)
        Me.ToolStripMenuItem65.Text = "3"
        '
        'ToolStripMenuItem66
        '
        Me.ToolStripMenuItem66.Name = "ToolStripMenuItem66"
        Me.ToolStripMenuItem66.Size = New System.Drawing.Size(392, 27)
        Me.ToolStripMenuItem66.Text = "2"
        '
        'MACD1TSMI
        '
        Me.MACD1TSMI.CheckOnClick = True
        Me.MACD1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.N1ToolStripMenuItem, Me.ToolStripMenuItem55, Me.N2ToolStripMenuItem, Me.ToolStripMenuItem62, Me.Signal1TSMI, Me.ToolStripMenuItem67})
        Me.MACD1TSMI.Name = "MACD1TSMI"
        Me.MACD1TSMI.Size = New System.Drawing.Size(167, 22)
        Me.MACD1TSMI.Text = "MACD"
        '
        'N1ToolStripMenuItem
        '
        Me.N1ToolStripMenuItem.BackColor = System.Drawing.Color.OldLace
        Me.N1ToolStripMenuItem.Name = "N1ToolStripMenuItem"
        Me.N1ToolStripMenuItem.Size = New System.Drawing.Size(332, 22)
        Me.N1ToolStripMenuItem.Text = "n1"
        '
        'ToolStripMenuItem55
        '
        Me.ToolStripMenuItem55.Name = "ToolStripMenuItem55"
        Me.ToolStripMenuItem55.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripMenuItem55.Text = "12"
        '
        'N2ToolStripMenuItem
        '
        Me.N2ToolStripMenuItem.BackColor = System.Drawing.Color.OldLace
        Me.N2ToolStripMenuItem.Name = "N2ToolStripMenuItem"
        Me.N2ToolStripMenuItem.Size = New System.Drawing.Size(332, 22)
        Me.N2ToolStripMenuItem.Text = "n2"
        '
        'ToolStripMenuItem62
        '
        Me.ToolStripMenuItem62.Name = "ToolStripMenuItem62"
        Me.ToolStripMenuItem62.Size = New System.Drawing.Size(212, 27)
        Me.ToolStripMenuItem62.Text = "26"
        '
        'Signal1TSMI
        '
        Me.Signal1TSMI.BackColor = System.Drawing.Color.OldLace
        Me.Signal1TSMI.CheckOnClick = True
        Me.Signal1TSMI.Name = "Signal1TSMI"
        Me.Signal1TSMI.Size = New System.Drawing.Size(332, 22)
        Me.Signal1TSMI.Text = "Signal"
        '
        'ToolStripMenuItem67
        '
        Me.ToolStripMenuItem67.Name = "ToolStripMenuItem67"
        Me.ToolStripMenuItem67.Size = New System.Drawing.Size(272, 27)
        Me.ToolStripMenuItem67.Text = "9"
        '
        'PC1TSMI
        '
        Me.PC1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem12, Me.ToolStripMenuItem41, Me.PCupperTSMI, Me.PClowerTSMI})
        Me.PC1TSMI.Name = "PC1TSMI"
        Me.PC1TSMI.Size = New System.Drawing.Size(167, 22)
        Me.PC1TSMI.Text = "PC"
        '
        'NToolStripMenuItem12
        '
        Me.NToolStripMenuItem12.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem12.Name = "NToolStripMenuItem12"
        Me.NToolStripMenuItem12.Size = New System.Drawing.Size(212, 22)
        Me.NToolStripMenuItem12.Text = "n"
        '
        'ToolStripMenuItem41
        '
        Me.ToolStripMenuItem41.Name = "ToolStripMenuItem41"
        Me.ToolStripMenuItem41.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripMenuItem41.Text = "20"
        '
        'PCupperTSMI
        '
        Me.PCupperTSMI.BackColor = System.Drawing.Color.OldLace
        Me.PCupperTSMI.CheckOnClick = True
        Me.PCupperTSMI.Name = "PCupperTSMI"
        Me.PCupperTSMI.Size = New System.Drawing.Size(212, 22)
        Me.PCupperTSMI.Text = "UPC"
        '
        'PClowerTSMI
        '
        Me.PClowerTSMI.BackColor = System.Drawing.Color.OldLace
        Me.PClowerTSMI.CheckOnClick = True
        Me.PClowerTSMI.Name = "PClowerTSMI"
        Me.PClowerTSMI.Size = New System.Drawing.Size(212, 22)
        Me.PClowerTSMI.Text = "LPC"
        '
        'RSI1TSMI
        '
        Me.RSI1TSMI.CheckOnClick = True
        Me.RSI1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem8, Me.ToolStripMenuItem63, Me.MRSI1TSMI, Me.RSIP1TSMI})
        Me.RSI1TSMI.Name = "RSI1TSMI"
        Me.RSI1TSMI.Size = New System.Drawing.Size(167, 22)
        Me.RSI1TSMI.Text = "RSI"
        '
        'NToolStripMenuItem8
        '
        Me.NToolStripMenuItem8.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem8.Name = "NToolStripMenuItem8"
        Me.NToolStripMenuItem8.Size = New System.Drawing.Size(212, 22)
        Me.NToolStripMenuItem8.Text = "n"
        '
        'ToolStripMenuItem63
        '
        Me.ToolStripMenuItem63.Name = "ToolStripMenuItem63"
        Me.ToolStripMenuItem63.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripMenuItem63.Text = "20"
        '
        'MRSI1TSMI
        '
        Me.MRSI1TSMI.BackColor = System.Drawing.Color.OldLace
        Me.MRSI1TSMI.CheckOnClick = True
        Me.MRSI1TSMI.Name = "MRSI1TSMI"
        Me.MRSI1TSMI.Size = New System.Drawing.Size(212, 22)
        Me.MRSI1TSMI.Text = "MRSI"
        '
        'RSIP1TSMI
        '
        Me.RSIP1TSMI.BackColor = System.Drawing.Color.OldLace
        Me.RSIP1TSMI.CheckOnClick = True
        Me.RSIP1TSMI.Name = "RSIP1TSMI"
        Me.RSIP1TSMI.Size = New System.Drawing.Size(212, 22)
        Me.RSIP1TSMI.Text = "PRSI"
        '
        'RSV1TSMI
        '
        Me.RSV1TSMI.CheckOnClick = True
        Me.RSV1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem6, Me.ToolStripMenuItem58})
        Me.RSV1TSMI.Name = "RSV1TSMI"
        Me.RSV1TSMI.Size = New System.Drawing.Size(167, 22)
        Me.RSV1TSMI.Text = "RSV"
        '
        'NToolStripMenuItem6
        '
        Me.NToolStripMenuItem6.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem6.Name = "NToolStripMenuItem6"
        Me.NToolStripMenuItem6.Size = New System.Drawing.Size(212, 22)
        Me.NToolStripMenuItem6.Text = "n"
        '
        'ToolStripMenuItem58
        '
        Me.ToolStripMenuItem58.Name = "ToolStripMenuItem58"
        Me.ToolStripMenuItem58.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripMenuItem58.Text = "9"
        '
        'SAR1TSMI
        '
        Me.SAR1TSMI.CheckOnClick = True
        Me.SAR1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AFToolStripMenuItem, Me.ToolStripMenuItem68, Me.AFMaxToolStripMenuItem, Me.ToolStripMenuItem69})
        Me.SAR1TSMI.Name = "SAR1TSMI"
        Me.SAR1TSMI.Size = New System.Drawing.Size(167, 22)
        Me.SAR1TSMI.Text = "SAR"
        '
        'AFToolStripMenuItem
        '
        Me.AFToolStripMenuItem.BackColor = System.Drawing.Color.OldLace
        Me.AFToolStripMenuItem.Name = "AFToolStripMenuItem"
        Me.AFToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.AFToolStripMenuItem.Text = "AF"
        '
        'ToolStripMenuItem68
        '
        Me.ToolStripMenuItem68.Name = "ToolStripMenuItem68"
        Me.ToolStripMenuItem68.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripMenuItem68.Text = "0.02"
        '
        'AFMaxToolStripMenuItem
        '
        Me.AFMaxToolStripMenuItem.BackColor = System.Drawing.Color.OldLace
        Me.AFMaxToolStripMenuItem.Name = "AFMaxToolStripMenuItem"
        Me.AFMaxToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.AFMaxToolStripMenuItem.Text = "AFMax"
        '
        'ToolStripMenuItem69
        '
        Me.ToolStripMenuItem69.Name = "ToolStripMenuItem69"
        Me.ToolStripMenuItem69.Size = New System.Drawing.Size(212, 27)
        Me.ToolStripMenuItem69.Text = "0.2"
        '
        'WR1TSMI
        '
        Me.WR1TSMI.CheckOnClick = True
        Me.WR1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem10, Me.ToolStripMenuItem70})
        Me.WR1TSMI.Name = "WR1TSMI"
        Me.WR1TSMI.Size = New System.Drawing.Size(167, 22)
        Me.WR1TSMI.Text = "W%R"
        '
        'NToolStripMenuItem10
        '
        Me.NToolStripMenuItem10.BackColor = System.Drawing.Color.OldLace
        Me.NToolStripMenuItem10.Name = "NToolStripMenuItem10"
        Me.NToolStripMenuItem10.Size = New System.Drawing.Size(212, 22)
        Me.NToolStripMenuItem10.Text = "n"
        '
        'ToolStripMenuItem70
        '
        Me.ToolStripMenuItem70.Name = "ToolStripMenuItem70"
        Me.ToolStripMenuItem70.Size = New System.Drawing.Size(152, 27)
        Me.ToolStripMenuItem70.Text = "14"
        '
        '依條件取值1TSMI
        '
        Me.依條件取值1TSMI.CheckOnClick = True
        Me.依條件取值1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.條件式ToolStripMenuItem1, Me.條件式1TSTB, Me.取值1TSMI})
        Me.依條件取值1TSMI.Name = "依條件取值1TSMI"
        Me.依條件取值1TSMI.Size = New System.Drawing.Size(156, 22)
        Me.依條件取值1TSMI.Text = "依條件取值"
        '
        '條件式ToolStripMenuItem1
        '
        Me.條件式ToolStripMenuItem1.BackColor = System.Drawing.Color.OldLace
        Me.條件式ToolStripMenuItem1.Name = "條件式ToolStripMenuItem1"
        Me.條件式ToolStripMenuItem1.Size = New System.Drawing.Size(214, 22)
        Me.條件式ToolStripMenuItem1.Text = "條件式"
        '
        '條件式1TSTB
        '
        Me.條件式1TSTB.Name = "條件式1TSTB"
        Me.條件式1TSTB.Size = New System.Drawing.Size(154, 27)
        Me.條件式1TSTB.Text = "Close > Open"
        '
        '取值1TSMI
        '
        Me.取值1TSMI.BackColor = System.Drawing.Color.OldLace
        Me.取值1TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem21, Me.ToolStripMenuItem24, Me.ToolStripMenuItem25, Me.ToolStripMenuItem29, Me.ToolStripMenuItem30, Me.ToolStripMenuItem31, Me.ToolStripMenuItem32, Me.ToolStripMenuItem33, Me.ToolStripMenuItem34, Me.ToolStripSeparator1, Me.ToolStripMenuItem35})
        Me.取值1TSMI.Name = "取值1TSMI"
        Me.取值1TSMI.Size = New System.Drawing.Size(214, 22)
        Me.取值1TSMI.Text = "取值"
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.CheckOnClick = True
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem21.Text = "Open"
        '
        'ToolStripMenuItem24
        '
        Me.ToolStripMenuItem24.CheckOnClick = True
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        Me.ToolStripMenuItem24.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem24.Text = "High"
        '
        'ToolStripMenuItem25
        '
        Me.ToolStripMenuItem25.CheckOnClick = True
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        Me.ToolStripMenuItem25.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem25.Text = "Low"
        '
        'ToolStripMenuItem29
        '
        Me.ToolStripMenuItem29.Checked = True
        Me.ToolStripMenuItem29.CheckOnClick = True
        Me.ToolStripMenuItem29.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem29.Text = "Close"
        '
        'ToolStripMenuItem30
        '
        Me.ToolStripMenuItem30.CheckOnClick = True
        Me.ToolStripMenuItem30.Name = "ToolStripMenuItem30"
        Me.ToolStripMenuItem30.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem30.Text = "Volume"
        '
        'ToolStripMenuItem31
        '
        Me.ToolStripMenuItem31.CheckOnClick = True
        Me.ToolStripMenuItem31.Name = "ToolStripMenuItem31"
        Me.ToolStripMenuItem31.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem31.Text = "左減右差值"
        '
        'ToolStripMenuItem32
        '
        Me.ToolStripMenuItem32.CheckOnClick = True
        Me.ToolStripMenuItem32.Name = "ToolStripMenuItem32"
        Me.ToolStripMenuItem32.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem32.Text = "右減左差值"
        '
        'ToolStripMenuItem33
        '
        Me.ToolStripMenuItem33.CheckOnClick = True
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        Me.ToolStripMenuItem33.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem33.Text = "相減絕對值"
        '
        'ToolStripMenuItem34
        '
        Me.ToolStripMenuItem34.CheckOnClick = True
        Me.ToolStripMenuItem34.Name = "ToolStripMenuItem34"
        Me.ToolStripMenuItem34.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem34.Text = "邏輯值"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(153, 6)
        '
        'ToolStripMenuItem35
        '
        Me.ToolStripMenuItem35.CheckOnClick = True
        Me.ToolStripMenuItem35.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox2})
        Me.ToolStripMenuItem35.Name = "ToolStripMenuItem35"
        Me.ToolStripMenuItem35.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem35.Text = "自訂"
        '
        'ToolStripTextBox2
        '
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        Me.ToolStripTextBox2.Size = New System.Drawing.Size(100, 27)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(4, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 31)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "函式庫"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(9, 287)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(510, 67)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "建立結果"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.LemonChiffon
        Me.Label11.Location = New System.Drawing.Point(348, 16)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(158, 45)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Label11"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label10.Location = New System.Drawing.Point(292, 16)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 45)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Label10"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Label9.Location = New System.Drawing.Point(217, 16)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 45)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Label9"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.PaleGreen
        Me.Label8.Location = New System.Drawing.Point(57, 16)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(158, 45)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Label8"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.MistyRose
        Me.Label7.Location = New System.Drawing.Point(5, 16)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 45)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Label7"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.GroupBox16)
        Me.GroupBox10.Controls.Add(Me.GroupBox14)
        Me.GroupBox10.Controls.Add(Me.GroupBox15)
        Me.GroupBox10.Controls.Add(Me.GroupBox13)
        Me.GroupBox10.Controls.Add(Me.GroupBox12)
        Me.GroupBox10.Controls.Add(Me.GroupBox11)
        Me.GroupBox10.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox10.Location = New System.Drawing.Point(9, 138)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(510, 283)
        Me.GroupBox10.TabIndex = 7
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "買賣條件"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.sellEvenTbx3)
        Me.GroupBox16.Controls.Add(Me.sellEvenTbx2)
        Me.GroupBox16.Controls.Add(Me.sellEvenTbx1)
        Me.GroupBox16.Controls.Add(Me.sellEvenCbx3)
        Me.GroupBox16.Controls.Add(Me.sellEvenCbx2)
        Me.GroupBox16.Controls.Add(Me.Label19)
        Me.GroupBox16.Controls.Add(Me.sellEvenCbx1)
        Me.GroupBox16.Controls.Add(Me.Label20)
        Me.GroupBox16.Controls.Add(Me.Label21)
        Me.GroupBox16.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox16.Location = New System.Drawing.Point(350, 151)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(153, 130)
        Me.GroupBox16.TabIndex = 0
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "空單平倉條件"
        '
        'sellEvenTbx3
        '
        Me.sellEvenTbx3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellEvenTbx3.Location = New System.Drawing.Point(92, 71)
        Me.sellEvenTbx3.MaxLength = 4
        Me.sellEvenTbx3.Name = "sellEvenTbx3"
        Me.sellEvenTbx3.Size = New System.Drawing.Size(35, 23)
        Me.sellEvenTbx3.TabIndex = 8
        Me.sellEvenTbx3.Text = "200"
        '
        'sellEvenTbx2
        '
        Me.sellEvenTbx2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellEvenTbx2.Location = New System.Drawing.Point(92, 47)
        Me.sellEvenTbx2.MaxLength = 4
        Me.sellEvenTbx2.Name = "sellEvenTbx2"
        Me.sellEvenTbx2.Size = New System.Drawing.Size(35, 23)
        Me.sellEvenTbx2.TabIndex = 8
        Me.sellEvenTbx2.Text = "200"
        '
        'sellEvenTbx1
        '
        Me.sellEvenTbx1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellEvenTbx1.Location = New System.Drawing.Point(92, 22)
        Me.sellEvenTbx1.MaxLength = 4
        Me.sellEvenTbx1.Name = "sellEvenTbx1"
        Me.sellEvenTbx1.Size = New System.Drawing.Size(35, 23)
        Me.sellEvenTbx1.TabIndex = 8
        Me.sellEvenTbx1.Text = "200"
        '
        'sellEvenCbx3
        '
        Me.sellEvenCbx3.AutoSize = True
        Me.sellEvenCbx3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellEvenCbx3.Location = New System.Drawing.Point(5, 74)
        Me.sellEvenCbx3.Name = "sellEvenCbx3"
        Me.sellEvenCbx3.Size = New System.Drawing.Size(63, 20)
        Me.sellEvenCbx3.TabIndex = 7
        Me.sellEvenCbx3.Text = "虧損達"
        Me.sellEvenCbx3.UseVisualStyleBackColor = True
        '
        'sellEvenCbx2
        '
        Me.sellEvenCbx2.AutoSize = True
        Me.sellEvenCbx2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellEvenCbx2.Location = New System.Drawing.Point(5, 50)
        Me.sellEvenCbx2.Name = "sellEvenCbx2"
        Me.sellEvenCbx2.Size = New System.Drawing.Size(87, 20)
        Me.sellEvenCbx2.TabIndex = 7
        Me.sellEvenCbx2.Text = "低點往上達"
        Me.sellEvenCbx2.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label19.Location = New System.Drawing.Point(129, 75)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(20, 16)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "點"
        '
        'sellEvenCbx1
        '
        Me.sellEvenCbx1.AutoSize = True
        Me.sellEvenCbx1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellEvenCbx1.Location = New System.Drawing.Point(5, 25)
        Me.sellEvenCbx1.Name = "sellEvenCbx1"
        Me.sellEvenCbx1.Size = New System.Drawing.Size(87, 20)
        Me.sellEvenCbx1.TabIndex = 7
        Me.sellEvenCbx1.Text = "平均獲利達"
        Me.sellEvenCbx1.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label20.Location = New System.Drawing.Point(129, 51)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(20, 16)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "點"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label21.Location = New System.Drawing.Point(129, 26)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(20, 16)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "點"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.buyEvenTbx3)
        Me.GroupBox14.Controls.Add(Me.buyEvenTbx2)
        Me.GroupBox14.Controls.Add(Me.buyEvenTbx1)
        Me.GroupBox14.Controls.Add(Me.buyEvenCbx3)
        Me.GroupBox14.Controls.Add(Me.buyEvenCbx2)
        Me.GroupBox14.Controls.Add(Me.Label36)
        Me.GroupBox14.Controls.Add(Me.buyEvenCbx1)
        Me.GroupBox14.Controls.Add(Me.Label38)
        Me.GroupBox14.Controls.Add(Me.Label41)
        Me.GroupBox14.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox14.Location = New System.Drawing.Point(350, 17)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(153, 130)
        Me.GroupBox14.TabIndex = 0
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "多單平倉條件"
        '
        'buyEvenTbx3
        '
        Me.buyEvenTbx3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyEvenTbx3.Location = New System.Drawing.Point(92, 71)
        Me.buyEvenTbx3.MaxLength = 4
        Me.buyEvenTbx3.Name = "buyEvenTbx3"
        Me.buyEvenTbx3.Size = New System.Drawing.Size(35, 23)
        Me.buyEvenTbx3.TabIndex = 8
        Me.buyEvenTbx3.Text = "200"
        '
        'buyEvenTbx2
        '
        Me.buyEvenTbx2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyEvenTbx2.Location = New System.Drawing.Point(92, 47)
        Me.buyEvenTbx2.MaxLength = 4
        Me.buyEvenTbx2.Name = "buyEvenTbx2"
        Me.buyEvenTbx2.Size = New System.Drawing.Size(35, 23)
        Me.buyEvenTbx2.TabIndex = 8
        Me.buyEvenTbx2.Text = "200"
        '
        'buyEvenTbx1
        '
        Me.buyEvenTbx1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyEvenTbx1.Location = New System.Drawing.Point(92, 22)
        Me.buyEvenTbx1.MaxLength = 4
        Me.buyEvenTbx1.Name = "buyEvenTbx1"
        Me.buyEvenTbx1.Size = New System.Drawing.Size(35, 23)
        Me.buyEvenTbx1.TabIndex = 8
        Me.buyEvenTbx1.Text = "200"
        '
        'buyEvenCbx3
        '
        Me.buyEvenCbx3.AutoSize = True
        Me.buyEvenCbx3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyEvenCbx3.Location = New System.Drawing.Point(5, 74)
        Me.buyEvenCbx3.Name = "buyEvenCbx3"
        Me.buyEvenCbx3.Size = New System.Drawing.Size(63, 20)
        Me.buyEvenCbx3.TabIndex = 7
        Me.buyEvenCbx3.Text = "虧損達"
        Me.buyEvenCbx3.UseVisualStyleBackColor = True
        '
        'buyEvenCbx2
        '
        Me.buyEvenCbx2.AutoSize = True
        Me.buyEvenCbx2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyEvenCbx2.Location = New System.Drawing.Point(5, 50)
        Me.buyEvenCbx2.Name = "buyEvenCbx2"
        Me.buyEvenCbx2.Size = New System.Drawing.Size(87, 20)
        Me.buyEvenCbx2.TabIndex = 7
        Me.buyEvenCbx2.Text = "高點往下達"
        Me.buyEvenCbx2.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label36.Location = New System.Drawing.Point(129, 75)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(20, 16)
        Me.Label36.TabIndex = 6
        Me.Label36.Text = "點"
        '
        'buyEvenCbx1
        '
        Me.buyEvenCbx1.AutoSize = True
        Me.buyEvenCbx1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyEvenCbx1.Location = New System.Drawing.Point(5, 25)
        Me.buyEvenCbx1.Name = "buyEvenCbx1"
        Me.buyEvenCbx1.Size = New System.Drawing.Size(87, 20)
        Me.buyEvenCbx1.TabIndex = 7
        Me.buyEvenCbx1.Text = "平均獲利達"
        Me.buyEvenCbx1.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label38.Location = New System.Drawing.Point(129, 51)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(20, 16)
        Me.Label38.TabIndex = 6
        Me.Label38.Text = "點"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label41.Location = New System.Drawing.Point(129, 26)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(20, 16)
        Me.Label41.TabIndex = 6
        Me.Label41.Text = "點"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.sellAddTimes)
        Me.GroupBox15.Controls.Add(Me.sellAddNum)
        Me.GroupBox15.Controls.Add(Me.sellAddTbx2)
        Me.GroupBox15.Controls.Add(Me.Label16)
        Me.GroupBox15.Controls.Add(Me.Label23)
        Me.GroupBox15.Controls.Add(Me.sellAddTbx1)
        Me.GroupBox15.Controls.Add(Me.sellAddCbx2)
        Me.GroupBox15.Controls.Add(Me.sellAddCbx1)
        Me.GroupBox15.Controls.Add(Me.Label17)
        Me.GroupBox15.Controls.Add(Me.Label18)
        Me.GroupBox15.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox15.Location = New System.Drawing.Point(194, 151)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(150, 130)
        Me.GroupBox15.TabIndex = 0
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "空單加碼條件"
        '
        'sellAddTimes
        '
        Me.sellAddTimes.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellAddTimes.Location = New System.Drawing.Point(59, 102)
        Me.sellAddTimes.MaxLength = 2
        Me.sellAddTimes.Name = "sellAddTimes"
        Me.sellAddTimes.Size = New System.Drawing.Size(40, 23)
        Me.sellAddTimes.TabIndex = 8
        Me.sellAddTimes.Text = "1"
        '
        'sellAddNum
        '
        Me.sellAddNum.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellAddNum.Location = New System.Drawing.Point(59, 77)
        Me.sellAddNum.MaxLength = 2
        Me.sellAddNum.Name = "sellAddNum"
        Me.sellAddNum.Size = New System.Drawing.Size(40, 23)
        Me.sellAddNum.TabIndex = 8
        Me.sellAddNum.Text = "1"
        '
        'sellAddTbx2
        '
        Me.sellAddTbx2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellAddTbx2.Location = New System.Drawing.Point(92, 48)
        Me.sellAddTbx2.MaxLength = 4
        Me.sellAddTbx2.Name = "sellAddTbx2"
        Me.sellAddTbx2.Size = New System.Drawing.Size(35, 23)
        Me.sellAddTbx2.TabIndex = 8
        Me.sellAddTbx2.Text = "200"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label16.Location = New System.Drawing.Point(3, 81)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 16)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "加碼口數"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label23.Location = New System.Drawing.Point(3, 106)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(56, 16)
        Me.Label23.TabIndex = 6
        Me.Label23.Text = "加碼次數"
        '
        'sellAddTbx1
        '
        Me.sellAddTbx1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellAddTbx1.Location = New System.Drawing.Point(92, 23)
        Me.sellAddTbx1.MaxLength = 4
        Me.sellAddTbx1.Name = "sellAddTbx1"
        Me.sellAddTbx1.Size = New System.Drawing.Size(35, 23)
        Me.sellAddTbx1.TabIndex = 8
        Me.sellAddTbx1.Text = "200"
        '
        'sellAddCbx2
        '
        Me.sellAddCbx2.AutoSize = True
        Me.sellAddCbx2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellAddCbx2.Location = New System.Drawing.Point(6, 51)
        Me.sellAddCbx2.Name = "sellAddCbx2"
        Me.sellAddCbx2.Size = New System.Drawing.Size(87, 20)
        Me.sellAddCbx2.TabIndex = 7
        Me.sellAddCbx2.Text = "低點往上達"
        Me.sellAddCbx2.UseVisualStyleBackColor = True
        '
        'sellAddCbx1
        '
        Me.sellAddCbx1.AutoSize = True
        Me.sellAddCbx1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellAddCbx1.Location = New System.Drawing.Point(6, 26)
        Me.sellAddCbx1.Name = "sellAddCbx1"
        Me.sellAddCbx1.Size = New System.Drawing.Size(87, 20)
        Me.sellAddCbx1.TabIndex = 7
        Me.sellAddCbx1.Text = "平均獲利達"
        Me.sellAddCbx1.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label17.Location = New System.Drawing.Point(128, 52)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(20, 16)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "點"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label18.Location = New System.Drawing.Point(128, 27)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(20, 16)
        Me.Label18.TabIndex = 6
        Me.Label18.Text = "點"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.buyAddTimes)
        Me.GroupBox13.Controls.Add(Me.buyAddNum)
        Me.GroupBox13.Controls.Add(Me.buyAddTbx2)
        Me.GroupBox13.Controls.Add(Me.Label22)
        Me.GroupBox13.Controls.Add(Me.Label14)
        Me.GroupBox13.Controls.Add(Me.buyAddTbx1)
        Me.GroupBox13.Controls.Add(Me.buyAddCbx2)
        Me.GroupBox13.Controls.Add(Me.buyAddCbx1)
        Me.GroupBox13.Controls.Add(Me.Label30)
        Me.GroupBox13.Controls.Add(Me.Label32)
        Me.GroupBox13.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox13.Location = New System.Drawing.Point(193, 17)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(150, 130)
        Me.GroupBox13.TabIndex = 0
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "多單加碼條件"
        '
        'buyAddTimes
        '
        Me.buyAddTimes.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyAddTimes.Location = New System.Drawing.Point(59, 100)
        Me.buyAddTimes.MaxLength = 2
        Me.buyAddTimes.Name = "buyAddTimes"
        Me.buyAddTimes.Size = New System.Drawing.Size(40, 23)
        Me.buyAddTimes.TabIndex = 8
        Me.buyAddTimes.Text = "1"
        '
        'buyAddNum
        '
        Me.buyAddNum.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyAddNum.Location = New System.Drawing.Point(59, 75)
        Me.buyAddNum.MaxLength = 2
        Me.buyAddNum.Name = "buyAddNum"
        Me.buyAddNum.Size = New System.Drawing.Size(40, 23)
        Me.buyAddNum.TabIndex = 8
        Me.buyAddNum.Text = "1"
        '
        'buyAddTbx2
        '
        Me.buyAddTbx2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyAddTbx2.Location = New System.Drawing.Point(92, 48)
        Me.buyAddTbx2.MaxLength = 4
        Me.buyAddTbx2.Name = "buyAddTbx2"
        Me.buyAddTbx2.Size = New System.Drawing.Size(35, 23)
        Me.buyAddTbx2.TabIndex = 8
        Me.buyAddTbx2.Text = "200"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label22.Location = New System.Drawing.Point(3, 104)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 16)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "加碼次數"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label14.Location = New System.Drawing.Point(3, 79)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 16)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "加碼口數"
        '
        'buyAddTbx1
        '
        Me.buyAddTbx1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyAddTbx1.Location = New System.Drawing.Point(92, 23)
        Me.buyAddTbx1.MaxLength = 4
        Me.buyAddTbx1.Name = "buyAddTbx1"
        Me.buyAddTbx1.Size = New System.Drawing.Size(35, 23)
        Me.buyAddTbx1.TabIndex = 8
        Me.buyAddTbx1.Text = "200"
        '
        'buyAddCbx2
        '
        Me.buyAddCbx2.AutoSize = True
        Me.buyAddCbx2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyAddCbx2.Location = New System.Drawing.Point(5, 51)
        Me.buyAddCbx2.Name = "buyAddCbx2"
        Me.buyAddCbx2.Size = New System.Drawing.Size(87, 20)
        Me.buyAddCbx2.TabIndex = 7
        Me.buyAddCbx2.Text = "高點往下達"
        Me.buyAddCbx2.UseVisualStyleBackColor = True
        '
        'buyAddCbx1
        '
        Me.buyAddCbx1.AutoSize = True
        Me.buyAddCbx1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyAddCbx1.Location = New System.Drawing.Point(5, 26)
        Me.buyAddCbx1.Name = "buyAddCbx1"
        Me.buyAddCbx1.Size = New System.Drawing.Size(87, 20)
        Me.buyAddCbx1.TabIndex = 7
        Me.buyAddCbx1.Text = "平均獲利達"
        Me.buyAddCbx1.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label30.Location = New System.Drawing.Point(127, 52)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(20, 16)
        Me.Label30.TabIndex = 6
        Me.Label30.Text = "點"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label32.Location = New System.Drawing.Point(127, 27)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(20, 16)
        Me.Label32.TabIndex = 6
        Me.Label32.Text = "點"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.CLBsellExp)
        Me.GroupBox12.Controls.Add(Me.sellRevBuy)
        Me.GroupBox12.Controls.Add(Me.sellNum)
        Me.GroupBox12.Controls.Add(Me.Label25)
        Me.GroupBox12.Controls.Add(Me.Label15)
        Me.GroupBox12.Controls.Add(Me.CLBsell)
        Me.GroupBox12.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox12.Location = New System.Drawing.Point(14, 151)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(176, 130)
        Me.GroupBox12.TabIndex = 0
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "賣出條件"
        '
        'CLBsellExp
        '
        Me.CLBsellExp.Location = New System.Drawing.Point(43, 78)
        Me.CLBsellExp.Name = "CLBsellExp"
        Me.CLBsellExp.Size = New System.Drawing.Size(127, 23)
        Me.CLBsellExp.TabIndex = 10
        '
        'sellRevBuy
        '
        Me.sellRevBuy.AutoSize = True

    End Sub

End Class
