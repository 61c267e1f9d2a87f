''' <summary>
''' Shows the login form, presses the ＋ zoom button once and runs highlightText. It then checks that
''' a character inside the 【】 heading is bold at 11 points while the text before it stays regular.
''' </summary>
Public Class LoginFormTests
    <Fact>
    Public Sub HighlightTextBoldsBracketedHeadingsAtTheZoomedSize()
        Using f As New introDLL.LoginForm
            f.Show()
            f.RichTextBox3.Text = "見 【FAQ 3】 說明"
            CType(f.Controls("＋"), Button).PerformClick()
            f.highlightText(2)
            f.RichTextBox3.Select(3, 1)
            Assert.True(f.RichTextBox3.SelectionFont.Bold)
            Assert.Equal(11.0F, f.RichTextBox3.SelectionFont.Size)
            f.RichTextBox3.Select(0, 1)
            Assert.False(f.RichTextBox3.SelectionFont.Bold)
        End Using
    End Sub
End Class
