Public Class LoginForm

    ' Size of the news text; "＋" and "—" change it, and highlightText applies it.
    Private newsFontSize As Single = 10

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Redraws the text of tab tabIndex at newsFontSize and shows each 【...】 heading (e.g.
    ''' 【FAQ 3: 簡易除錯步驟】) in bold blue. Tab 4 holds RichTextBox6, tab i otherwise RichTextBox(i + 1).
    ''' </summary>
    Public Sub highlightText(ByVal tabIndex As Integer)
        Dim rtb As RichTextBox = RichTextBox6
        If tabIndex <> 4 Then rtb = TabControl1.TabPages(tabIndex).Controls("RichTextBox" & (tabIndex + 1))
        rtb.SelectAll()
        rtb.SelectionFont = New Font(rtb.Font.FontFamily, newsFontSize)
        rtb.SelectionColor = rtb.ForeColor
        Dim s As Integer = rtb.Text.IndexOf("【")
        Do While s >= 0
            Dim t As Integer = rtb.Text.IndexOf("】", s)
            If t < 0 Then Exit Do
            rtb.Select(s, t - s + 1)
            rtb.SelectionFont = New Font(rtb.Font.FontFamily, newsFontSize, FontStyle.Bold)
            rtb.SelectionColor = Color.Blue
            s = rtb.Text.IndexOf("【", t)
        Loop
        rtb.Select(0, 0)
    End Sub

    ' The caller highlights its first tab before showing the dialog; Mono drops that formatting
    ' when the box is first shown, so it is applied again here.
    Private Sub LoginForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        highlightText(TabControl1.SelectedIndex)
    End Sub

    ' These run before the caller's own Click handlers, which then call highlightText.
    Private Sub PlusButton_Click(sender As Object, e As EventArgs) Handles PlusButton.Click
        newsFontSize += 1
    End Sub

    Private Sub MinusButton_Click(sender As Object, e As EventArgs) Handles MinusButton.Click
        If newsFontSize > 6 Then newsFontSize -= 1
    End Sub

End Class
