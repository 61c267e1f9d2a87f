Imports miscfuncsDLL

''' <summary>
''' The problem-report window (問題回報): the text the user types goes to the server with
''' TCPCli.tcpSendIssueReport, which answers "ok".
''' </summary>
Public Class issueReporter : Inherits baseSimpleFormClass
    Private uID As String
    Private rt As New RichTextBox

    Public Sub New(ByVal userId As String)
        MyBase.New(420, 320, "問題回報")
        uID = userId
        rt.Location = New Point(10, 10)
        rt.Size = New Size(Width - 36, Height - 110)
        Controls.Add(rt)
        AddHandler createOKCancelButton(30, 30).Click, AddressOf send_Click
    End Sub

    Private Sub send_Click(sender As Object, e As EventArgs)
        Dim res As Object
        Using tcpc As New TCPCliDLL.TCPCli(-1)
            res = tcpc.tcpSendIssueReport(uID, rt.Text, New Byte() {})
            tcpc.disconnectToServer()
        End Using
        If CStr(res) = "ok" Then
            showMsgBox("問題已送出，謝謝您的回報。")
            Close()
        Else
            showMsgBox(sockErrStr & ": " & CStr(res))
        End If
    End Sub
End Class
