Public Class Lib012Tests
    <Fact>
    Public Sub NoteWithoutTextGetsHeadingAndButtonsFillTheRest()
        Dim txt As String = ""
        Using n As New NoteDLL.baseNote("0930", 200, 100, 0, Color.Black, Color.White, "Arial", 10, txt, 0, "TX")
            Assert.StartsWith("【註解@0930】", n.rt1.Text)
            ' The text box takes 4/5 of the height, the five buttons share the rest and the width.
            Assert.Equal(20, n.lb(0).Height)
            Assert.Equal(160, n.lb(4).Left)
            n.Width = 300
            Assert.Equal(60, n.lb(0).Width)
        End Using
    End Sub
End Class
