' Validates and submits a trial-account request from a form of named text boxes. The OK handler
' first runs checkData, which finds the user-name and e-mail boxes by control name and tests them
' with isEngNum and checkeMail. It then finds the controls again under its own name list, builds
' the request array, adds a random numeric password and sends the request over a new TCPCli
' connection. On a success reply the account and password are e-mailed to the entered address and
' the dialog closes with OK; any other reply leaves the form open with a message.
Partial Public Class createAccount
    Inherits baseSimpleFormClass

    Private Sub CA_OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If checkData() = False Then Return

        Const ncon As Integer = 6
        Dim cname() As String = {"使用者名稱", "電子信箱", "性別", "年齡", "住址", "電話"}
        Dim cL(ncon + 3) As Control
        Dim i, j As Integer
        ' Each form control whose Name matches an entry in cname is stored in cL at that entry's
        ' index, so cL(0) is the user-name box and cL(1) the e-mail box. The form must hold
        ' TextBoxes with these names, or reading their Text below throws.
        With Me.Controls
            For i = 0 To .Count - 1
                For j = 0 To UBound(cname)
                    If .Item(i).Name = cname(j) Then
                        cL(j) = .Item(i)
                        Exit For
                    End If
                Next
            Next
        End With

        ' Slot 0 holds the trimmed user name, slot 1 is filled with the password next, and slot 6
        ' holds the trimmed e-mail; slots 2 to 5 are sent empty.
        Dim data() As String = {Trim(CType(cL(0), TextBox).Text), "", "", "", "", "", Trim(CType(cL(1), TextBox).Text)}

        Dim pwd As String
        Dim rndBytes(3) As Byte
        Using rng As System.Security.Cryptography.RandomNumberGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
            rng.GetBytes(rndBytes)
        End Using
        ' Four random bytes are read as an unsigned 32-bit number and reduced mod 100000, giving a
        ' password from 0 to 99999 written without leading zeros, e.g. 123456789 becomes "56789"
        ' and 4000000000 becomes "0".
        pwd = CStr(BitConverter.ToUInt32(rndBytes, 0) Mod 100000UI)
        data(1) = pwd

        Dim cli As New TCPCliDLL.TCPCli(-1)
        Dim result As String

        result = cli.tcpDoCreateAccount(data, False)
        ' The connection is closed right after the single request, before the reply is examined.
        cli.disconnectToServer()

        ' A reply of "999" is treated as a connection failure and shows the shared sockErrStr.
        If result = "999" Then
            MsgBox(miscfuncs.sockErrStr)
            Return
        End If

        If result = "exist" Then
            MsgBox("此帳號名稱或電子信箱已經申請過了。")
            Return
        End If

        ' A reply containing forCreUpd, a blank reply, or exactly "ok" all count as success; any
        ' other reply is shown raw after the error prefix.
        If result.IndexOf("forCreUpd") <> -1 OrElse result.Trim = "" OrElse result = "ok" Then
            Dim fromA As String = data(6)
            Dim title As String = "JalnoTro 試用帳號申請"
            Dim content As String = "Account: " & data(0) & vbCrLf & vbCrLf & "Passwd: " & pwd
            Dim bcc As String = "support@trial-service.example"
            Dim priority As String = ""
            Dim cc As String = "seed.net.tw"
            miscDLL.miscFuncs.doSendEmail(bcc, fromA, title, content, priority, cc)

            MsgBox("帳密已寄至您的郵件信箱，請使用新帳號登入。" & vbCrLf & vbCrLf & _
                   "另外，可至 ""個人功能區"" 修改密碼等個人資料。", , "申請成功")
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("Err@CreatAccount: " & result)
        End If
    End Sub

    Private Function checkeMail(ByVal input As String)
        If input.Length = 0 Then
            MsgBox("電子信箱不能為空白！")
            Return False
        End If

        If (input(0) = ".") OrElse (input(0) = "@") OrElse InStr(input, "@") = 0 OrElse InStr(input, ".") = 0 OrElse input(input.Length - 1) = "@" OrElse input(input.Length - 1) = "." Then
            MsgBox("電子信箱的格式不正確！")
            Return False
        End If

        Return True
    End Function

    Private Function isEngNum(ByVal str As String)
        Dim i As Integer
        Dim a As Integer

        If str.Length = 0 Then Return False

        ' Only ASCII letters A-Z, a-z and digits 0-9 pass; an empty string has already returned
        ' False.
        For i = 0 To str.Length - 1
            a = Asc(str(i))
            If (a >= Asc("A") AndAlso a <= Asc("Z")) OrElse (a >= Asc("a") AndAlso a <= Asc("z")) OrElse (a >= Asc("0") AndAlso a <= Asc("9")) Then
                'ok
            Else
                Return False
            End If
        Next

        Return True
    End Function

    Private Function checkData()
        Const ncon As Integer = 8
        Dim cname() As String = {"使用者名稱", "密碼", "電子信箱", "性別", "年齡", "住址", "電話"}
        Dim cL(ncon) As Control
        Dim i, j As Integer

        With Me.Controls
            For i = 0 To .Count - 1
                For j = 0 To UBound(cname)
                    If .Item(i).Name = cname(j) Then
                        cL(j) = .Item(i)
                        Exit For
                    End If
                Next
            Next
        End With

        ' The name is trimmed before testing, so surrounding spaces are allowed. The
        ' letters-and-digits test runs first, so an empty name gets that message rather than the
        ' length one.
        Dim unm As String = Trim(CType(cL(0), TextBox).Text)
        If isEngNum(unm) = False Then
            MsgBox("帳號只能使用英文與數字且不得為空白")
            CType(cL(0), TextBox).Focus()
            Return False
        End If
        If unm.Length < 4 Then
            MsgBox("帳號至少四個字元")
            CType(cL(0), TextBox).Focus()
            Return False
        End If

        ' The e-mail box is at index 2 here because this name list includes the password box at
        ' index 1, unlike the list in the OK handler.
        If checkeMail(CType(cL(2), TextBox).Text) = False Then
            CType(cL(2), TextBox).Focus()
            Return False
        End If

        Return True
    End Function

End Class
