Imports System.IO
Imports System.Reflection
Imports System.Text
Imports TCPCliDLL
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs

' The start: the main form's Load and the login dialog's answers to the server's Aut replies.
Public Class StartTests
    Implements IClassFixture(Of ServerStubFixture)
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    Private ReadOnly fx As ServerStubFixture

    Public Sub New(f As ServerStubFixture)
        fx = f
    End Sub

    Private Shared Function ctl(f As Object, name As String) As Control
        Return CType(f.GetType().GetProperty(name, NP).GetValue(f), Control)
    End Function

    ' Runs act in a temp folder (the program reads CurDir and keeps its markers under fgRootDir)
    ' while closing the message boxes it raises and OK-ing the version picker; returns the texts.
    ' FLLog keeps the folder of its first call (CurDir\tmp\), so it starts anew in tmp too.
    Private Shared Function run(act As Action) As String
        Dim seen As String = "", old As String = CurDir(), oldRoot As String = fgRootDir, oldLog As String = miscDLL.miscFuncs.FLlogDir
        Dim tmp As String = Path.Combine(Path.GetTempPath(), "start" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(tmp) : ChDir(tmp)
        fgRootDir = tmp & "\" : miscDLL.miscFuncs.FLlogDir = ""
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each mb In Application.OpenForms.Cast(Of Form).ToArray()
                                       If mb.GetType.Name = "MessageBoxForm" Then
                                           seen &= CStr(mb.GetType.GetField("msgbox_text", NP).GetValue(mb)) : mb.Close()
                                       ElseIf mb.Controls.ContainsKey("VerSelPanel") Then
                                           seen &= "[版本]" : mb.Controls("VerSelPanel").Controls.OfType(Of Button).First().PerformClick()
                                       End If
                                   Next
                               End Sub
            t.Start()
            Try
                act()
            Finally
                ChDir(old) : fgRootDir = oldRoot : miscDLL.miscFuncs.FLlogDir = oldLog
                Try : Directory.Delete(tmp, True) : Catch : End Try
            End Try
        End Using
        Return seen
    End Function

    ' LoginForm1 as showLoginForm builds it, its OK pressed with id and password.
    Private Shared Sub login(id As String, pw As String)
        Dim l As New JalnoTro.LoginForm1(New TCPCli(-1))
        JalnoTro.LoginForm1.lf.UsernameTextBox.Text = id
        JalnoTro.LoginForm1.lf.PasswordTextBox.Text = pw
        l.GetType().GetMethod("OK_Click", NP).Invoke(l, {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Function NewAccount(c As TCPCli) As String
        Dim uid As String = "start" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Assert.Equal("ok", c.tcpDoCreateAccount({uid, "4321", "", "", "", "", uid & "@example.org"}))
        Return uid
    End Function

    ' The server's own Admin request ("Admin: key,set,uid,field,value"), read as TCPCli reads its replies.
    Private Function Admin(c As TCPCli, args As String) As String
        Dim s As String = "Admin: " & File.ReadAllText(Path.Combine(fx.DataDir, "admin.key")).Trim() & "," & args
        c.writeToServer(s)
        GetType(TCPCli).GetMethod("waitTillreadDone", NP).Invoke(c, {10000, s})
        Return Encoding.ASCII.GetString(c.getDataFromReadBuffer())
    End Function

    <Fact>
    Public Sub LoadLeavesEachGroupInPlace()
        run(Sub()
                isMeCreated = False
                Using f As New JalnoTro.JalnoTro()          ' My.Forms.JalnoTro, the application's MainForm
                    f.GetType().GetMethod("FuturePractice_Load", NP).Invoke(f, {f, EventArgs.Empty})
                    Dim menu As Control = ctl(f, "PanelMenu")
                    Assert.Equal({"選擇類別", "選擇形態", "控制選項", "其他功能", "繪圖工具"},
                                 {1, 2, 3, 4, 5}.Select(Function(i) ctl(f, "GroupBox" & i)).Where(Function(g) g.Parent Is menu).Select(Function(g) g.Text))
                    Assert.Same(ctl(f, "GroupBox1"), ctl(f, "ComboBox3").Parent)
                    Assert.Equal(11, ctl(f, "GroupBox2").Controls.OfType(Of RadioButton).Count)
                    ' changeOtherControls' notChangeArr and the speed buttons sit in 控制選項.
                    For Each b In {1, 2, 11, 20, 8, 26, 6, 7, 3, 4, 28, 9, 15}
                        Assert.Same(ctl(f, "GroupBox3"), ctl(f, "Button" & b).Parent)
                    Next
                    For Each b In {21, 10, 19, 18, 22, 17, 23, 24, 12, 29}
                        Assert.Same(ctl(f, "GroupBox4"), ctl(f, "Button" & b).Parent)
                    Next
                    Assert.Equal(20, ctl(f, "GroupBox5").Controls.Cast(Of Control).Count(Function(c) c.Name.StartsWith("Button_DT_")))
                    For Each n In {"Buy", "Sell", "CheckBox2", "TextBox2"}
                        Assert.Same(ctl(f, "PanelTran"), ctl(f, n).Parent)
                    Next
                    ' doLayout put the five charts in PanelChart; Load disposed Button5, 14 and 27.
                    Assert.All(f.tpanel, Sub(p) Assert.True(ctl(f, "PanelChart").Contains(p) AndAlso p.Controls.Count > 0))
                    Assert.True(ctl(f, "Button27").IsDisposed)
                    ' With the default image buttons, Load keeps each caption for the text mode.
                    Assert.Equal("", ctl(f, "Button2").Text)
                    Assert.Equal("載入資料", CType(f.GetType().GetField("panel1ButtonTexts", NP).GetValue(f), Hashtable)("Button2"))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub EachAutReplyIsAnsweredAsTheLoginDialogMeans()
        Using c As New TCPCli(-1)
            Dim a As String = NewAccount(c), b As String = NewAccount(c), u As String = NewAccount(c)
            Assert.Equal("ok", Admin(c, "set," & u & ",regtime,2000/01/01@00:00:00"))
            ' b is already logged in from another machine.
            TCPCli.macAddr = "10.9.9.9"
            Assert.Equal(1, c.tcpDoAuth(b, "4321", ""))
            TCPCli.macAddr = ""
            Dim seen As String = run(Sub()
                                         mainForm = New JalnoTro.JalnoTro()
                                         ' The trial marker 申請試用 leaves, new.
                                         My.Computer.FileSystem.WriteAllText(getfgfiledn() & FgSysFn, "", False)
                                         login(a, "1234")                              ' no
                                         Assert.Equal(-1, isAuthenticated)
                                         login(b, "4321")                              ' overmax
                                         login(u, "4321")                              ' unreg
                                         Assert.Equal(-1, isAuthenticated)
                                         login(a, "4321")                              ' correct
                                     End Sub)
            Assert.Equal("帳號或密碼不正確。" &
                         "帳號 " & b & " 登入人數已達最高限制 1 人，無法再登入。" & vbCrLf & vbCrLf & "如因沒有正常登出導致無法登入，請過 1 分鐘後即可登入。" &
                         "此帳號 " & u & " 已過試用期限。" & vbCrLf & vbCrLf & "請參考登入視窗右側的購買須知升級為付費帳號。" &
                         "[版本]", seen)
            ' A trial (version 0) picked 完整版: swVerType 1, which enables the drawing tools (showLoginForm).
            Assert.Equal(1, isAuthenticated)
            Assert.Equal({a, "4321"}, userData.Take(2))
            Assert.Equal(1, swVerType)
            Assert.True(JalnoTro.LoginForm1.lf.IsDisposed)
            isAuthenticated = -1
        End Using
    End Sub

    <Fact>
    Public Sub ATrialMarkerOlderThanTheTrialRefusesTheLogin()
        Using c As New TCPCli(-1)
            Dim a As String = NewAccount(c)
            Dim seen As String = run(Sub()
                                         Dim fn As String = getfgfiledn() & FgSysFn
                                         My.Computer.FileSystem.WriteAllText(fn, "", False)
                                         File.SetCreationTime(fn, Now.AddDays(-tryDayCnt))
                                         File.SetLastWriteTime(fn, Now.AddDays(-tryDayCnt))   ' Mono's creation time is the earlier of the write and change times
                                         login(a, "4321")
                                     End Sub)
            ' The server said correct; the client logs out again and closes the dialog without logging in.
            Assert.Equal("", seen)
            Assert.Equal(-1, isAuthenticated)
            Assert.NotEqual(a, userData(0))
            Assert.True(JalnoTro.LoginForm1.lf.IsDisposed)
        End Using
    End Sub
End Class
