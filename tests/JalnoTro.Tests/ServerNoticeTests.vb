Imports System.Reflection
Imports System.Threading
Imports TCPCliDLL
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs

' Notices from the keep-alive: NotifyAlive's own loop against the server stand-in.
Public Class ServerNoticeTests
    Implements IClassFixture(Of ServerStubFixture)
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Public Sub New(f As ServerStubFixture)
    End Sub

    ' Two logins of one account before either pings: the older one's NotifyAlive is told 重複登入 and ends
    ' (its Button21 click, the logout, needs the form on screen).
    <Fact>
    Public Sub TheOlderOfTwoLoginsIsToldMultiple()
        Dim uid As String = "n" & Guid.NewGuid().ToString("N").Substring(0, 8)
        isMeCreated = False
        Using f As New JalnoTro.JalnoTro(), newer As New TCPCli(-1)
            mainForm = f : f.doLayout(1) : f.inittStatus() : f.ResetGlobal()
            JalnoTro.JalnoTro.tcpc1 = New TCPCli(-1)
            Assert.Equal("ok", newer.tcpDoCreateAccount({uid, "4321", "", "", "", "", uid & "@example.org"}))
            Assert.Equal(1, JalnoTro.JalnoTro.tcpc1.tcpDoAuth(uid, "4321", ""))
            Assert.Equal(1, newer.tcpDoAuth(uid, "4321", ""))
            userData(0) = uid : futureTXCloseDay = "skip"                   ' no settlement-day lookup first
            Dim seen As String = msgs(Sub()
                                          f.GetType().GetMethod("iniNotifyThds", NP).Invoke(f, Nothing)
                                          Dim t As Thread = CType(f.GetType().GetField("notifyThds", NP).GetValue(f), Thread)
                                          Dim until As Date = Now.AddSeconds(30)
                                          Do While t.IsAlive AndAlso Now < until : Application.DoEvents() : Thread.Sleep(50) : Loop
                                      End Sub, "|")
            Assert.Equal("帳號：" & uid & " 重複登入，本次使用將自動登出。|", seen)
        End Using
    End Sub
End Class
