<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UIComps
    Inherits System.Windows.Forms.UserControl

    'UserControl 覆寫 Dispose 以清除元件清單。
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
        Me.components = New System.ComponentModel.Container
        Me.priceGapCM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TSMI_自動調整 = New System.Windows.Forms.ToolStripMenuItem
        Me.最小間距ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.autoMin = New System.Windows.Forms.ToolStripTextBox
        Me.最大間距ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.autoMax = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI_手動設定 = New System.Windows.Forms.ToolStripMenuItem
        Me.分ＫToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_1m = New System.Windows.Forms.ToolStripTextBox
        Me.分ＫToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_2m = New System.Windows.Forms.ToolStripTextBox
        Me.分ＫToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_3m = New System.Windows.Forms.ToolStripTextBox
        Me.分ＫToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_4m = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI_5m = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_5m = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI_10m = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_10m = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI_15m = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_15m = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI_20m = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_20m = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI_25m = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_25m = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI_30m = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_30m = New System.Windows.Forms.ToolStripTextBox
        Me.TSTB_60m = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI_日 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_日 = New System.Windows.Forms.ToolStripTextBox
        Me.TSTB_週 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripTextBox
        Me.TSTB_月 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripTextBox
        Me.KPanelCM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.K線相關TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.自訂版面ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.設定均線ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.顯示均線資訊ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.顯示量資訊ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.自訂指標ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.指標相關ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.註解相關ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.加註解ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.編輯註解ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.移除註解ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.顯示註解工具列ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.其他功能ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.啟動簡介模式ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.speedCM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TSMI1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB1 = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI2 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB2 = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI3 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB3 = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI4 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB4 = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI5 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB5 = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI6 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB6 = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI7 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB7 = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI8 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB8 = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI9 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB9 = New System.Windows.Forms.ToolStripTextBox
        Me.TSMI_以分 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_以時 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_以日 = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_SM = New System.Windows.Forms.ToolStripMenuItem
        Me.TSTB_SK = New System.Windows.Forms.ToolStripTextBox
        Me.toolbarCM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TSMI_hideToolBar = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_autoHTB = New System.Windows.Forms.ToolStripMenuItem
        Me.gotoCM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.hlvsCM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.hlvsTxt = New System.Windows.Forms.ToolStripTextBox
        Me.priceGapCM.SuspendLayout()
        Me.KPanelCM.SuspendLayout()
        Me.speedCM.SuspendLayout()
        Me.toolbarCM.SuspendLayout()
        Me.hlvsCM.SuspendLayout()
        Me.SuspendLayout()
        '
        'priceGapCM
        '
        Me.priceGapCM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_自動調整, Me.TSMI_手動設定})
        Me.priceGapCM.Name = "priceGapCM"
        Me.priceGapCM.Size = New System.Drawing.Size(147, 48)
        '
        'TSMI_自動調整
        '
        Me.TSMI_自動調整.CheckOnClick = True
        Me.TSMI_自動調整.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.最小間距ToolStripMenuItem, Me.最大間距ToolStripMenuItem})
        Me.TSMI_自動調整.Name = "TSMI_自動調整"
        Me.TSMI_自動調整.Size = New System.Drawing.Size(146, 22)
        Me.TSMI_自動調整.Text = "自動調整間距"
        '
        '最小間距ToolStripMenuItem
        '
        Me.最小間距ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.autoMin})
        Me.最小間距ToolStripMenuItem.Name = "最小間距ToolStripMenuItem"
        Me.最小間距ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.最小間距ToolStripMenuItem.Text = "最小間距"
        '
        'autoMin
        '
        Me.autoMin.Name = "autoMin"
        Me.autoMin.Size = New System.Drawing.Size(50, 23)
        Me.autoMin.Text = "2"
        '
        '最大間距ToolStripMenuItem
        '
        Me.最大間距ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.autoMax})
        Me.最大間距ToolStripMenuItem.Name = "最大間距ToolStripMenuItem"
        Me.最大間距ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.最大間距ToolStripMenuItem.Text = "最大間距"
        '
        'autoMax
        '
        Me.autoMax.Name = "autoMax"
        Me.autoMax.Size = New System.Drawing.Size(50, 23)
        Me.autoMax.Text = "200"
        '
        'TSMI_手動設定
        '
        Me.TSMI_手動設定.CheckOnClick = True
        Me.TSMI_手動設定.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.分ＫToolStripMenuItem, Me.分ＫToolStripMenuItem1, Me.分ＫToolStripMenuItem2, Me.分ＫToolStripMenuItem3, Me.TSMI_5m, Me.TSMI_10m, Me.TSMI_15m, Me.TSMI_20m, Me.TSMI_25m, Me.TSMI_30m, Me.TSTB_60m, Me.TSMI_日, Me.TSTB_週, Me.TSTB_月})
        Me.TSMI_手動設定.Name = "TSMI_手動設定"
        Me.TSMI_手動設定.Size = New System.Drawing.Size(146, 22)
        Me.TSMI_手動設定.Text = "手動設定間距"
        '
        '分ＫToolStripMenuItem
        '
        Me.分ＫToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_1m})
        Me.分ＫToolStripMenuItem.Name = "分ＫToolStripMenuItem"
        Me.分ＫToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.分ＫToolStripMenuItem.Text = "1 分Ｋ"
        '
        'TSTB_1m
        '
        Me.TSTB_1m.Name = "TSTB_1m"
        Me.TSTB_1m.Size = New System.Drawing.Size(50, 23)
        Me.TSTB_1m.Text = "10"
        '
        '分ＫToolStripMenuItem1
        '
        Me.分ＫToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_2m})
        Me.分ＫToolStripMenuItem1.Name = "分ＫToolStripMenuItem1"
        Me.分ＫToolStripMenuItem1.Size = New System.Drawing.Size(144, 22)
        Me.分ＫToolStripMenuItem1.Text = "2 分Ｋ"
        '
        'TSTB_2m
        '
        Me.TSTB_2m.Name = "TSTB_2m"
        Me.TSTB_2m.Size = New System.Drawing.Size(50, 23)
        Me.TSTB_2m.Text = "10"
        '
        '分ＫToolStripMenuItem2
        '
        Me.分ＫToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_3m})
        Me.分ＫToolStripMenuItem2.Name = "分ＫToolStripMenuItem2"
        Me.分ＫToolStripMenuItem2.Size = New System.Drawing.Size(144, 22)
        Me.分ＫToolStripMenuItem2.Text = "3 分Ｋ"
        '
        'TSTB_3m
        '
        Me.TSTB_3m.Name = "TSTB_3m"
        Me.TSTB_3m.Size = New System.Drawing.Size(52, 23)
        Me.TSTB_3m.Text = "10"
        '
        '分ＫToolStripMenuItem3
        '
        Me.分ＫToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_4m})
        Me.分ＫToolStripMenuItem3.Name = "分ＫToolStripMenuItem3"
        Me.分ＫToolStripMenuItem3.Size = New System.Drawing.Size(144, 22)
        Me.分ＫToolStripMenuItem3.Text = "4 分Ｋ"
        '
        'TSTB_4m
        '
        Me.TSTB_4m.Name = "TSTB_4m"
        Me.TSTB_4m.Size = New System.Drawing.Size(50, 23)
        Me.TSTB_4m.Text = "10"
        '
        'TSMI_5m
        '
        Me.TSMI_5m.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_5m})
        Me.TSMI_5m.Name = "TSMI_5m"
        Me.TSMI_5m.Size = New System.Drawing.Size(144, 22)
        Me.TSMI_5m.Text = "5 分Ｋ"
        '
        'TSTB_5m
        '
        Me.TSTB_5m.Name = "TSTB_5m"
        Me.TSTB_5m.Size = New System.Drawing.Size(50, 23)
        Me.TSTB_5m.Text = "10"
        '
        'TSMI_10m
        '
        Me.TSMI_10m.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_10m})
        Me.TSMI_10m.Name = "TSMI_10m"
        Me.TSMI_10m.Size = New System.Drawing.Size(144, 22)
        Me.TSMI_10m.Text = "6 ~ 10 分Ｋ"
        '
        'TSTB_10m
        '
        Me.TSTB_10m.Name = "TSTB_10m"
        Me.TSTB_10m.Size = New System.Drawing.Size(50, 23)
        Me.TSTB_10m.Text = "20"
        '
        'TSMI_15m
        '
        Me.TSMI_15m.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_15m})
        Me.TSMI_15m.Name = "TSMI_15m"
        Me.TSMI_15m.Size = New System.Drawing.Size(144, 22)
        Me.TSMI_15m.Text = "11 ~ 15 分Ｋ"
        '
        'TSTB_15m
        '
        Me.TSTB_15m.Name = "TSTB_15m"
        Me.TSTB_15m.Size = New System.Drawing.Size(50, 23)
        Me.TSTB_15m.Text = "20"
        '
        'TSMI_20m
        '
        Me.TSMI_20m.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_20m})
        Me.TSMI_20m.Name = "TSMI_20m"
        Me.TSMI_20m.Size = New System.Drawing.Size(144, 22)
        Me.TSMI_20m.Text = "16 ~ 20 分Ｋ"
        '
        'TSTB_20m
        '
        Me.TSTB_20m.Name = "TSTB_20m"
        Me.TSTB_20m.Size = New System.Drawing.Size(50, 23)
        Me.TSTB_20m.Text = "30"
        '
        'TSMI_25m
        '
        Me.TSMI_25m.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_25m})
        Me.TSMI_25m.Name = "TSMI_25m"
        Me.TSMI_25m.Size = New System.Drawing.Size(144, 22)
        Me.TSMI_25m.Text = "21 ~ 25 分Ｋ"
        '
        'TSTB_25m
        '
        Me.TSTB_25m.Name = "TSTB_25m"
        Me.TSTB_25m.Size = New System.Drawing.Size(50, 23)
        Me.TSTB_25m.Text = "30"
        '
        'TSMI_30m
        '
        Me.TSMI_30m.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_30m})
        Me.TSMI_30m.Name = "TSMI_30m"
        Me.TSMI_30m.Size = New System.Drawing.Size(144, 22)
        Me.TSMI_30m.Text = "26 ~ 30 分Ｋ"
        '
        'TSTB_30m
        '
        Me.TSTB_30m.Name = "TSTB_30m"
        Me.TSTB_30m.Size = New System.Drawing.Size(50, 23)
        Me.TSTB_30m.Text = "50"
        '
        'TSTB_60m
        '
        Me.TSTB_60m.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem12})
        Me.TSTB_60m.Name = "TSTB_60m"
        Me.TSTB_60m.Size = New System.Drawing.Size(144, 22)
        Me.TSTB_60m.Text = "60 分Ｋ"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(50, 23)
        Me.ToolStripMenuItem12.Text = "50"
        '
        'TSMI_日
        '
        Me.TSMI_日.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_日})
        Me.TSMI_日.Name = "TSMI_日"
        Me.TSMI_日.Size = New System.Drawing.Size(144, 22)
        Me.TSMI_日.Text = "日Ｋ"
        '
        'TSTB_日
        '
        Me.TSTB_日.Name = "TSTB_日"
        Me.TSTB_日.Size = New System.Drawing.Size(50, 23)
        Me.TSTB_日.Text = "100"
        '
        'TSTB_週
        '
        Me.TSTB_週.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem14})
        Me.TSTB_週.Name = "TSTB_週"
        Me.TSTB_週.Size = New System.Drawing.Size(144, 22)
        Me.TSTB_週.Text = "週Ｋ"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(50, 23)
        Me.ToolStripMenuItem14.Text = "100"
        '
        'TSTB_月
        '
        Me.TSTB_月.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem15})
        Me.TSTB_月.Name = "TSTB_月"
        Me.TSTB_月.Size = New System.Drawing.Size(144, 22)
        Me.TSTB_月.Text = "月Ｋ"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(50, 23)
        Me.ToolStripMenuItem15.Text = "200"
        '
        'KPanelCM
        '
        Me.KPanelCM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.K線相關TSMI, Me.指標相關ToolStripMenuItem, Me.註解相關ToolStripMenuItem, Me.其他功能ToolStripMenuItem})
        Me.KPanelCM.Name = "KPanelCM"
        Me.KPanelCM.Size = New System.Drawing.Size(123, 92)
        '
        'K線相關TSMI
        '
        Me.K線相關TSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.自訂版面ToolStripMenuItem, Me.設定均線ToolStripMenuItem, Me.顯示均線資訊ToolStripMenuItem, Me.顯示量資訊ToolStripMenuItem, Me.自訂指標ToolStripMenuItem})
        Me.K線相關TSMI.Name = "K線相關TSMI"
        Me.K線相關TSMI.Size = New System.Drawing.Size(122, 22)
        Me.K線相關TSMI.Text = "K 線相關"
        '
        '自訂版面ToolStripMenuItem
        '
        Me.自訂版面ToolStripMenuItem.Name = "自訂版面ToolStripMenuItem"
        Me.自訂版面ToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.自訂版面ToolStripMenuItem.Text = "自訂版面"
        '
        '設定均線ToolStripMenuItem
        '
        Me.設定均線ToolStripMenuItem.Name = "設定均線ToolStripMenuItem"
        Me.設定均線ToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.設定均線ToolStripMenuItem.Text = "設定均線"
        '
        '顯示均線資訊ToolStripMenuItem
        '
        Me.顯示均線資訊ToolStripMenuItem.Name = "顯示均線資訊ToolStripMenuItem"
        Me.顯示均線資訊ToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.顯示均線資訊ToolStripMenuItem.Text = "顯示均線資訊"
        '
        '顯示量資訊ToolStripMenuItem
        '
        Me.顯示量資訊ToolStripMenuItem.Name = "顯示量資訊ToolStripMenuItem"
        Me.顯示量資訊ToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.顯示量資訊ToolStripMenuItem.Text = "顯示 ""量"" 資訊"
        '
        '自訂指標ToolStripMenuItem
        '
        Me.自訂指標ToolStripMenuItem.Name = "自訂指標ToolStripMenuItem"
        Me.自訂指標ToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.自訂指標ToolStripMenuItem.Text = "自訂指標"
        '
        '指標相關ToolStripMenuItem
        '
        Me.指標相關ToolStripMenuItem.Name = "指標相關ToolStripMenuItem"
        Me.指標相關ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.指標相關ToolStripMenuItem.Text = "指標相關"
        '
        '註解相關ToolStripMenuItem
        '
        Me.註解相關ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.加註解ToolStripMenuItem, Me.編輯註解ToolStripMenuItem, Me.移除註解ToolStripMenuItem, Me.顯示註解工具列ToolStripMenuItem})
        Me.註解相關ToolStripMenuItem.Name = "註解相關ToolStripMenuItem"
        Me.註解相關ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.註解相關ToolStripMenuItem.Text = "註解相關"
        '
        '加註解ToolStripMenuItem
        '
        Me.加註解ToolStripMenuItem.Name = "加註解ToolStripMenuItem"
        Me.加註解ToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.加註解ToolStripMenuItem.Text = "加註解"
        '
        '編輯註解ToolStripMenuItem
        '
        Me.編輯註解ToolStripMenuItem.Name = "編輯註解ToolStripMenuItem"
        Me.編輯註解ToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.編輯註解ToolStripMenuItem.Text = "編輯註解"
        '
        '移除註解ToolStripMenuItem
        '
        Me.移除註解ToolStripMenuItem.Name = "移除註解ToolStripMenuItem"
        Me.移除註解ToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.移除註解ToolStripMenuItem.Text = "移除註解"
        '
        '顯示註解工具列ToolStripMenuItem
        '
        Me.顯示註解工具列ToolStripMenuItem.Name = "顯示註解工具列ToolStripMenuItem"
        Me.顯示註解工具列ToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.顯示註解工具列ToolStripMenuItem.Text = "顯示註解工具列"
        '
        '其他功能ToolStripMenuItem
        '
        Me.其他功能ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.啟動簡介模式ToolStripMenuItem})
        Me.其他功能ToolStripMenuItem.Name = "其他功能ToolStripMenuItem"
        Me.其他功能ToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.其他功能ToolStripMenuItem.Text = "其他功能"
        '
        '啟動簡介模式ToolStripMenuItem
        '
        Me.啟動簡介模式ToolStripMenuItem.Name = "啟動簡介模式ToolStripMenuItem"
        Me.啟動簡介模式ToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.啟動簡介模式ToolStripMenuItem.Text = "啟動""""簡介模式"
        '
        'speedCM
        '
        Me.speedCM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI1, Me.TSMI2, Me.TSMI3, Me.TSMI4, Me.TSMI5, Me.TSMI6, Me.TSMI7, Me.TSMI8, Me.TSMI9, Me.TSMI_以分, Me.TSMI_以時, Me.TSMI_以日, Me.TSMI_SM})
        Me.speedCM.Name = "speedCM"
        Me.speedCM.Size = New System.Drawing.Size(135, 290)
        '
        'TSMI1
        '
        Me.TSMI1.CheckOnClick = True
        Me.TSMI1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB1})
        Me.TSMI1.Name = "TSMI1"
        Me.TSMI1.Size = New System.Drawing.Size(134, 22)
        Me.TSMI1.Text = "1 倍"
        '
        'TSTB1
        '
        Me.TSTB1.MaxLength = 5
        Me.TSTB1.Name = "TSTB1"
        Me.TSTB1.Size = New System.Drawing.Size(52, 23)
        Me.TSTB1.Text = "1"
        '
        'TSMI2
        '
        Me.TSMI2.CheckOnClick = True
        Me.TSMI2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB2})
        Me.TSMI2.Name = "TSMI2"
        Me.TSMI2.Size = New System.Drawing.Size(134, 22)
        Me.TSMI2.Text = "5 倍"
        '
        'TSTB2
        '
        Me.TSTB2.MaxLength = 5
        Me.TSTB2.Name = "TSTB2"
        Me.TSTB2.Size = New System.Drawing.Size(52, 23)
        Me.TSTB2.Text = "5"
        '
        'TSMI3
        '
        Me.TSMI3.CheckOnClick = True
        Me.TSMI3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB3})
        Me.TSMI3.Name = "TSMI3"
        Me.TSMI3.Size = New System.Drawing.Size(134, 22)
        Me.TSMI3.Text = "10 倍"
        '
        'TSTB3
        '
        Me.TSTB3.MaxLength = 5
        Me.TSTB3.Name = "TSTB3"
        Me.TSTB3.Size = New System.Drawing.Size(52, 23)
        Me.TSTB3.Text = "10"
        '
        'TSMI4
        '
        Me.TSMI4.CheckOnClick = True
        Me.TSMI4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB4})
        Me.TSMI4.Name = "TSMI4"
        Me.TSMI4.Size = New System.Drawing.Size(134, 22)
        Me.TSMI4.Text = "20 倍"
        '
        'TSTB4
        '
        Me.TSTB4.MaxLength = 5
        Me.TSTB4.Name = "TSTB4"
        Me.TSTB4.Size = New System.Drawing.Size(52, 23)
        Me.TSTB4.Text = "20"
        '
        'TSMI5
        '
        Me.TSMI5.CheckOnClick = True
        Me.TSMI5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB5})
        Me.TSMI5.Name = "TSMI5"
        Me.TSMI5.Size = New System.Drawing.Size(134, 22)
        Me.TSMI5.Text = "30 倍"
        '
        'TSTB5
        '
        Me.TSTB5.MaxLength = 5
        Me.TSTB5.Name = "TSTB5"
        Me.TSTB5.Size = New System.Drawing.Size(52, 23)
        Me.TSTB5.Text = "30"
        '
        'TSMI6
        '
        Me.TSMI6.CheckOnClick = True
        Me.TSMI6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB6})
        Me.TSMI6.Name = "TSMI6"
        Me.TSMI6.Size = New System.Drawing.Size(134, 22)
        Me.TSMI6.Text = "60 倍"
        '
        'TSTB6
        '
        Me.TSTB6.MaxLength = 5
        Me.TSTB6.Name = "TSTB6"
        Me.TSTB6.Size = New System.Drawing.Size(52, 23)
        Me.TSTB6.Text = "60"
        '
        'TSMI7
        '
        Me.TSMI7.CheckOnClick = True
        Me.TSMI7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB7})
        Me.TSMI7.Name = "TSMI7"
        Me.TSMI7.Size = New System.Drawing.Size(134, 22)
        Me.TSMI7.Text = "120 倍"
        '
        'TSTB7
        '
        Me.TSTB7.MaxLength = 5
        Me.TSTB7.Name = "TSTB7"
        Me.TSTB7.Size = New System.Drawing.Size(52, 23)
        Me.TSTB7.Text = "120"
        '
        'TSMI8
        '
        Me.TSMI8.CheckOnClick = True
        Me.TSMI8.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB8})
        Me.TSMI8.Name = "TSMI8"
        Me.TSMI8.Size = New System.Drawing.Size(134, 22)
        Me.TSMI8.Text = "200 倍"
        '
        'TSTB8
        '
        Me.TSTB8.MaxLength = 5
        Me.TSTB8.Name = "TSTB8"
        Me.TSTB8.Size = New System.Drawing.Size(52, 23)
        Me.TSTB8.Text = "200"
        '
        'TSMI9
        '
        Me.TSMI9.CheckOnClick = True
        Me.TSMI9.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB9})
        Me.TSMI9.Name = "TSMI9"
        Me.TSMI9.Size = New System.Drawing.Size(134, 22)
        Me.TSMI9.Text = "300 倍"
        '
        'TSTB9
        '
        Me.TSTB9.MaxLength = 5
        Me.TSTB9.Name = "TSTB9"
        Me.TSTB9.Size = New System.Drawing.Size(52, 23)
        Me.TSTB9.Text = "300"
        '
        'TSMI_以分
        '
        Me.TSMI_以分.CheckOnClick = True
        Me.TSMI_以分.Name = "TSMI_以分"
        Me.TSMI_以分.Size = New System.Drawing.Size(134, 22)
        Me.TSMI_以分.Text = "以分鐘跳動"
        '
        'TSMI_以時
        '
        Me.TSMI_以時.CheckOnClick = True
        Me.TSMI_以時.Name = "TSMI_以時"
        Me.TSMI_以時.Size = New System.Drawing.Size(134, 22)
        Me.TSMI_以時.Text = "以小時跳動"
        '
        'TSMI_以日
        '
        Me.TSMI_以日.CheckOnClick = True
        Me.TSMI_以日.Name = "TSMI_以日"
        Me.TSMI_以日.Size = New System.Drawing.Size(134, 22)
        Me.TSMI_以日.Text = "以日跳動"
        '
        'TSMI_SM
        '
        Me.TSMI_SM.CheckOnClick = True
        Me.TSMI_SM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSTB_SK})
        Me.TSMI_SM.Name = "TSMI_SM"
        Me.TSMI_SM.Size = New System.Drawing.Size(134, 22)
        Me.TSMI_SM.Text = "步進模式"
        Me.TSMI_SM.ToolTipText = "可設定右方步進鍵或用滑鼠點選 ""開始"" 鈕"
        '
        'TSTB_SK
        '
        Me.TSTB_SK.Name = "TSTB_SK"
        Me.TSTB_SK.Size = New System.Drawing.Size(100, 23)
        Me.TSTB_SK.Text = "步進鍵：G"
        '
        'toolbarCM
        '
        Me.toolbarCM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_hideToolBar, Me.TSMI_autoHTB})
        Me.toolbarCM.Name = "toolbarCM"
        Me.toolbarCM.Size = New System.Drawing.Size(135, 48)
        '
        'TSMI_hideToolBar
        '
        Me.TSMI_hideToolBar.CheckOnClick = True
        Me.TSMI_hideToolBar.Name = "TSMI_hideToolBar"
        Me.TSMI_hideToolBar.Size = New System.Drawing.Size(134, 22)
        Me.TSMI_hideToolBar.Text = "隱藏工具列"
        '
        'TSMI_autoHTB
        '
        Me.TSMI_autoHTB.CheckOnClick = True
        Me.TSMI_autoHTB.Name = "TSMI_autoHTB"
        Me.TSMI_autoHTB.Size = New System.Drawing.Size(134, 22)
        Me.TSMI_autoHTB.Text = "自動隱藏"
        '
        'gotoCM
        '
        Me.gotoCM.Name = "gotoCM"
        Me.gotoCM.Size = New System.Drawing.Size(61, 4)
        '
        'hlvsCM
        '
        Me.hlvsCM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.hlvsTxt})
        Me.hlvsCM.Name = "gotoCM"
        Me.hlvsCM.Size = New System.Drawing.Size(161, 73)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(160, 22)
        Me.ToolStripMenuItem1.Text = "設定橫線數值"
        '
        'hlvsTxt
        '
        Me.hlvsTxt.Name = "hlvsTxt"
        Me.hlvsTxt.Size = New System.Drawing.Size(100, 23)
        Me.hlvsTxt.Text = "0"
        '
        'UIComps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "UIComps"
        Me.Size = New System.Drawing.Size(304, 289)
        Me.priceGapCM.ResumeLayout(False)
        Me.KPanelCM.ResumeLayout(False)
        Me.speedCM.ResumeLayout(False)
        Me.toolbarCM.ResumeLayout(False)
        Me.hlvsCM.ResumeLayout(False)
        Me.hlvsCM.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents 最小間距ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 最大間距ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 分ＫToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents K線相關TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 自訂版面ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 設定均線ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 顯示均線資訊ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 顯示量資訊ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 自訂指標ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 指標相關ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 註解相關ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 加註解ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 編輯註解ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 移除註解ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 顯示註解工具列ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 其他功能ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 啟動簡介模式ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSTB1 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB2 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB9 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB3 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB4 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB5 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB6 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB7 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB8 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSMI1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI4 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSTB_SK As System.Windows.Forms.ToolStripTextBox
    Public WithEvents autoMin As System.Windows.Forms.ToolStripTextBox
    Public WithEvents autoMax As System.Windows.Forms.ToolStripTextBox
    Public WithEvents 分ＫToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 分ＫToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 分ＫToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_5m As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_10m As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_15m As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_20m As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_25m As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_30m As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSTB_60m As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_日 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSTB_週 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSTB_月 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSTB_1m As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB_2m As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB_3m As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB_4m As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB_5m As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB_10m As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB_15m As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB_20m As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB_25m As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB_30m As System.Windows.Forms.ToolStripTextBox
    Public WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSTB_日 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripTextBox
    Public WithEvents TSMI_以分 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_以時 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_以日 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_SM As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_手動設定 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI6 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI7 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI8 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI9 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI5 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_hideToolBar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_autoHTB As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_自動調整 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents priceGapCM As System.Windows.Forms.ContextMenuStrip
    Public WithEvents KPanelCM As System.Windows.Forms.ContextMenuStrip
    Public WithEvents speedCM As System.Windows.Forms.ContextMenuStrip
    Public WithEvents toolbarCM As System.Windows.Forms.ContextMenuStrip
    Public WithEvents gotoCM As System.Windows.Forms.ContextMenuStrip
    Public WithEvents hlvsCM As System.Windows.Forms.ContextMenuStrip
    Public WithEvents hlvsTxt As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem

End Class
