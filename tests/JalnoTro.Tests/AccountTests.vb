Imports System.IO
Imports System.Reflection
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs
Imports TCPCliDLL

' Account, messages, personal functions, problem and error reports, through the
' program's own code against the server stand-in. Needs MONO_IOMAP=all: paths are joined with "\".
Public Class AccountTests
    Implements IClassFixture(Of ServerStubFixture)
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    Private ReadOnly fx As ServerStubFixture, dir As String

    Public Sub New(f As ServerStubFixture)
        fx = f
        ' Each test gets its own directory under the fixture's DataDir, named "c" plus a
        ' 32-hex-digit GUID, so files one test writes are never seen by another.
        dir = Path.Combine(f.DataDir, "c" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
    End Sub

    ''' <summary>
    ''' The expected strings in the asserts end with "|", so each captured message-box text comes
    ''' back followed by that separator.
    ''' </summary>
    Private Shared Function boxes(act As Action) As String
        Return msgs(act, "|")
    End Function

    Private Shared Function newAccount() As String
        ' The "m" prefix plus eight GUID hex digits gives a nine-character name that clears the
        ' four-character minimum and is unlikely to exist already.
        Dim uid As String = "m" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using c As New TCPCli(-1)
            ' The seven fields include the password "4321" and an e-mail built from the name. Any
            ' reply but "ok" fails the test before a name is returned.
            Assert.Equal("ok", c.tcpDoCreateAccount({uid, "4321", "", "", "", "", uid & "@example.org"}))
        End Using
        Return uid
    End Function

    ' 申請試用 (008 createAccount, 確定): the name and e-mail checks, then Cre:, then "exist".
    <Fact>
    Public Sub TrialApplicationChecksNameAndMailThenCreatesTheAccountOnce()
        Dim uid As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim apply = Function(name As String, mail As String) As String
                        Using ca As New miscfuncsDLL.createAccount
                            ca.Controls("使用者名稱").Text = name : ca.Controls("電子信箱").Text = mail
                            ' NP covers both public and non-public instance members, so the click
                            ' handler is found and invoked whatever its access.
                            Return boxes(Sub() ca.GetType().GetMethod("CA_OK_Button_Click", NP).Invoke(ca, {Nothing, EventArgs.Empty}))
                        End Using
                    End Function
        ' "ab1" has only three characters, so the name check rejects it.
        Assert.Equal("帳號至少四個字元|", apply("ab1", "a@b.org"))
        ' The name is valid here, so the e-mail format check is the one that answers.
        Assert.Equal("電子信箱的格式不正確！|", apply(uid, "nomail"))
        ' The password goes out by mail (to the catcher on 127.0.0.1:8025 when it runs).
        Assert.Contains("帳密已寄至您的郵件信箱", apply(uid, uid & "@example.org"))
        ' A different e-mail with the same name is still refused, which shows the name alone is
        ' enough to trigger the duplicate check.
        Assert.Equal("此帳號名稱或電子信箱已經申請過了。|", apply(uid, "other" & uid & "@example.org"))
    End Sub

    ' 寄送 in one user's 收發訊息, then the receiver's Button22 path: getMsg: once, <uid>.enc, the list.
    <Fact>
    Public Sub AMessageIsSentFetchedOnceStoredAndListed()
        ' The current directory is saved and restored in Finally because ChDir changes it for the
        ' whole process.
        Dim a As String = newAccount(), b As String = newAccount(), od As String = CurDir()
        Directory.CreateDirectory(Path.Combine(dir, "data", b))
        ChDir(dir)
        Try
            Using w As New JalnoTro.showMsgList(a)
                ' The recipient field holds one real user and one unknown name. The refusal quotes
                ' the whole recipient string.
                w.Controls("rt1").Text = "寄件人: " & a & vbLf & "收件人: " & b & ",nobody" & a & vbLf & "標題: hello" & vbLf & "內文: see you"
                ' The send button has no lookup key here, so it is found by its caption inside the
                ' showmsgtlp container.
                Dim send As Control = w.Controls("showmsgtlp").Controls.Cast(Of Control).First(Function(c) c.Text = "寄送")
                Assert.Equal("收件人 '" & b & ",nobody" & a & "' 尚未建立帳戶。|",
                             boxes(Sub() w.GetType().GetMethod("msgbutton_click", NP).Invoke(w, {send, EventArgs.Empty})))
            End Using
            ' decDir and userData(0) are shared globals. They point the storage code at b's
            ' folder, and the trailing "\" matches how the code joins paths.
            decDir = Path.Combine(dir, "data", b) & "\" : userData(0) = b
            Using c As New TCPCli(-1)
                writeNewMsg(b, c.tcpGetMsg(b, False))
                ' A second fetch returns "nodata", so each message is handed out only once.
                Assert.Equal("nodata", c.tcpGetMsg(b, False))
            End Using
            Assert.True(File.Exists(Path.Combine(dir, "data", b, b & ".enc")))
            Using w As New JalnoTro.showMsgList(b)
                Dim g As DataGridView = w.Controls("dgv")
                Assert.Equal(1, g.Rows.Count)
                ' Columns 1 to 3 hold the sender, the title and the body.
                Assert.Equal({a, "hello", "see you"}, {g(1, 0).Value, g(2, 0).Value, g(3, 0).Value})
                Assert.True(g(0, 0).Style.Font.Bold) ' unread
            End Using
        Finally
            ChDir(od)
        End Try
    End Sub

    ' Button24: UserFuncM.iniUserFuncForm fills the profile, the request list (GUF:) and the board (GBT:).
    <Fact>
    Public Sub PersonalFunctionsShowTheTrialProfileTheOwnRequestAndTheBoard()
        ' saved keeps the global array so the Finally block can put it back.
        Dim uid As String = newAccount(), saved() As String = userData
        Using c As New TCPCli(-1)
            ' Request fields are separated by "△▲".
            Assert.Equal("ok", c.tcpSubmitUserFunc("tick bars△▲" & uid & "△▲bars of N ticks△▲2011/05/05@10:00:00△▲是△▲F"))
            Assert.Equal("ok", c.tcpSubmitBBTopic("hi " & uid & "△▲" & uid & "△▲2011/05/06@10:00:00△▲chat"))
        End Using
        ' Twenty-one entries make indices 0 to 20 valid for the profile code.
        decDir = dir & "\" : userData = Enumerable.Repeat("", 21).ToArray()
        userData(0) = uid : userData(7) = "2011/05/05@10:00" : userData(10) = "0"
        Try
            JalnoTro.UserFuncM.iniUserFuncForm(790, 700, uid)
            With user_functions
                Assert.Equal("試用帳號", .userLevel.Text)
                ' The expected due date is 30 days after the start date set in userData(7).
                Assert.Equal("2011/06/04", .dueDate.Text)
                Assert.Contains(.DGV.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells(0).Value) = "tick bars" AndAlso CStr(r.Cells(1).Value) = uid)
                Assert.Contains(.DGV2.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells(0).Value) = "hi " & uid)
                ' user_functions is a global form created by iniUserFuncForm, so the test disposes
                ' it itself.
                .Dispose()
            End With
        Finally
            userData = saved
        End Try
    End Sub

    ' Button23 問題回報 (IR:, seen in getIR) and sendLogStrToServer's Exception: line in the server log.
    <Fact>
    Public Sub AProblemReportAndAnErrorReportReachTheServer()
        Dim uid As String = newAccount(), note As String = "chart freezes " & uid
        Using f As New JalnoTro.issueReporter(uid)
            f.Controls.OfType(Of RichTextBox).First().Text = note
            Assert.Equal("問題已送出，謝謝您的回報。|", boxes(Sub() f.GetType().GetMethod("send_Click", NP).Invoke(f, {Nothing, EventArgs.Empty})))
        End Using
        Using c As New TCPCli(-1)
            ' In the report text, the submitter's name is followed by "○○" and the note is
            ' followed by "●●●".
            Assert.Contains(uid & "○○", CStr(c.tcpGetIssueReport()))
            Assert.Contains("○○" & note & "●●●", CStr(c.tcpGetIssueReport()))
        End Using
        ' The log is sent at most once in 5 s: start from a quiet period.
        GetType(JalnoTro.globalVarsNFuncs).GetField("sendTime", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, 0)
        ' userData(0) supplies the user name that appears in the logged line.
        userData(0) = uid
        sendLogStrToServer("Err@AccountTests: " & note)
        ' The server log line holds a space, the user name, a comma, and then the sent text.
        Assert.Contains(" " & uid & ",Err@AccountTests: " & note, File.ReadAllText(Path.Combine(fx.DataDir, "exceptions.log")))
    End Sub
End Class
