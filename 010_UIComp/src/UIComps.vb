''' <summary>
''' Holds several context menus and checks numbers typed into text boxes inside them, exposing each
''' menu through a public field so other objects can show it. The constructor must call
''' InitializeComponent first, since it builds the designer menus that are then copied into the
''' public fields and given a hand cursor. Horizontal-line values go through setHLineByValue, which
''' runs either when hlvsCM closes or when Enter is pressed in hlvsTxt.
''' </summary>
Public Class UIComps
    '這裡用來宣告一些與選單相關的 ToolStripMenuItem 物件
    '以方便直接操作
    '使用 public，讓這些物件可以在其他物件中呼叫到
    '自動計算覆蓋率 pgcm = priceGapCM
    Public pgcm As ContextMenuStrip
    '線圖、指標顯示區
    Public kpcm As ContextMenuStrip
    '速度模式選項
    Public spcm As ContextMenuStrip
    '工具列選項
    Public tbcm As ContextMenuStrip
    '設定橫線數值選項
    Public hlvs As ContextMenuStrip

    Public kcind As Integer

    Public Sub New()
        InitializeComponent()
        pgcm = priceGapCM
        pgcm.Cursor = Cursors.Hand
        kpcm = KPanelCM
        kpcm.Cursor = Cursors.Hand
        spcm = speedCM
        spcm.Cursor = Cursors.Hand
        tbcm = toolbarCM
        tbcm.Cursor = Cursors.Hand
        hlvs = hlvsCM
        hlvs.Cursor = Cursors.Hand
    End Sub

    Private Sub TSTB1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TSTB1.KeyUp, TSTB2.KeyUp, TSTB9.KeyUp, TSTB3.KeyUp, TSTB4.KeyUp, TSTB5.KeyUp, TSTB6.KeyUp, TSTB7.KeyUp, TSTB8.KeyUp
        Dim controlObj As ToolStripTextBox = sender
        Dim controlValue As String = controlObj.Text.Trim '取得控制項目的文字
        '測試數值合法性
        If Not IsNumeric(controlValue) OrElse Math.Round(CDbl(controlValue)) < 1 OrElse Math.Round(CDbl(controlValue)) > 86400 Then
            MsgBox("數值必須大於 1, 小於 86400")
        Else '數值合法，將文字寫入選項中
            Dim menuItem As ToolStripMenuItem
            ' The text box must sit in a ToolStripMenuItem's drop-down, because its OwnerItem is
            ' assigned to a ToolStripMenuItem variable.
            menuItem = controlObj.OwnerItem
            menuItem.Text = controlObj.Text.Trim & " 倍"
        End If

    End Sub

    '步進鍵 'G' 的功能
    Private Sub 步進鍵GToolStripMenuItem_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TSTB_SK.KeyUp
        Dim controlObj As ToolStripTextBox = sender
        ' The whole text is replaced on every key-up, so pressing G leaves "步進鍵：G" rather than
        ' adding to what was typed.
        controlObj.Text = "步進鍵：" & e.KeyCode.ToString()
    End Sub

    Private Sub TSTB_1m_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TSTB_1m.KeyUp, TSTB_2m.KeyUp, TSTB_3m.KeyUp, TSTB_4m.KeyUp, TSTB_5m.KeyUp, TSTB_10m.KeyUp, TSTB_15m.KeyUp, TSTB_20m.KeyUp, TSTB_25m.KeyUp, TSTB_30m.KeyUp, ToolStripMenuItem12.KeyUp, TSTB_日.KeyUp, ToolStripMenuItem14.KeyUp, ToolStripMenuItem15.KeyUp
        Dim controlObj As ToolStripTextBox = sender
        Dim controlValue As String = controlObj.Text.Trim
        '測試數值合法性
        If Not IsNumeric(controlValue) OrElse Math.Round(CDbl(controlValue)) < 2 Then
            MsgBox("數值至少為 2 ")
        End If
    End Sub

    '使用同一個共用function來處理set橫線數值的方式
    Public Sub setHLineByValue()
        Dim vl As String = hlvsTxt.Text '取出其值
        If Not IsNumeric(vl) Then
            MsgBox("橫線設定數值不可為非數字")
            Exit Sub
        End If

        Dim v As Single = vl
        If v = Nothing Then Exit Sub '若數值為 0 則不處理

        System.Console.WriteLine("hlvs = " & v)
    End Sub

    Private Sub hlvsCM_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles hlvsCM.Closed
        ' Closing the menu applies the value as well, so a value that was typed and then dismissed
        ' is still handled. Pressing Enter and then closing runs the handler twice.
        setHLineByValue()

    End Sub
    '在輸入方塊中按下 Enter 鍵時，設定橫線數值
    Private Sub hlvsTxt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles hlvsTxt.KeyDown
        If e.KeyCode = 13 Then '13 是 enter
            setHLineByValue()
        End If
    End Sub

End Class
