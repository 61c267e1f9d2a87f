Imports System.Reflection

Public Class Lib008Tests
    ''' <summary>
    ''' Reaches private instance methods by name through reflection; a wrong name makes GetMethod
    ''' return Nothing and the call fail.
    ''' </summary>
    Private Shared Function callPrivate(o As Object, name As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, args)
    End Function

    <Fact>
    Public Sub AccountNameMustBeAsciiLettersOrDigitsAndDataCheckFindsTheBoxes()
        Using ca As New miscfuncsDLL.createAccount
            Assert.True(callPrivate(ca, "isEngNum", "abc123"))
            Assert.False(callPrivate(ca, "isEngNum", "ab c1"))
            Assert.False(callPrivate(ca, "isEngNum", "用戶1"))
            ' A space, non-ASCII letters and an empty name are all refused.
            Assert.False(callPrivate(ca, "isEngNum", ""))
            ' checkData finds these boxes by their control names.
            ca.Controls("使用者名稱").Text = "user01"
            ca.Controls("電子信箱").Text = "a@b.com"
            Assert.True(callPrivate(ca, "checkData"))
        End Using
    End Sub
End Class
