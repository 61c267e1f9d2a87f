Imports userFuncDLL

Public Class UserFuncTests
    <Fact>
    Public Sub ProfileShowsTrialEndOrPaidDueDate()
        Dim ud() As String = Enumerable.Repeat("", 16).ToArray()
        ud(0) = "u1" : ud(7) = "2011/05/05@10:00" : ud(10) = "0"
        Using f As New userFuncForm("", ud)
            f.fillPersonalData()
            Assert.Equal("試用帳號", f.userLevel.Text)
            ' The trial end shown is 30 days after the ud(7) date: 2011/05/05 plus 30 days gives
            ' 2011/06/04.
            Assert.Equal("2011/06/04", f.dueDate.Text)
            ud(10) = "3" : ud(12) = "20120131"
            f.fillPersonalData()
            Assert.Equal("付費帳號 (基本版)", f.userLevel.Text)
            ' The eight-digit ud(12) date "20120131" is shown split into year, month and day with
            ' full-width slashes.
            Assert.Equal("2012／01／31", f.dueDate.Text)
            ud(10) = "2 5"                                   ' level 2 with its login limit
            f.fillPersonalData()
            Assert.Equal("可重複登入帳號 (上限：5 人)", f.userLevel.Text)
        End Using
    End Sub
End Class
