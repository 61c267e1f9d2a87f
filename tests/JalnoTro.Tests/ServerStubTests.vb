' The program's own client (TCPCliDLL.TCPCli) against the stand-in server of stubs/server, which
' the fixture starts with mono on a fresh data folder and stops afterwards.
Imports System.IO
Imports System.Text
Imports TCPCliDLL

''' <summary>
''' Class fixture: xUnit builds one instance for all tests of a class that takes it. It starts the
''' server under mono on a fresh data folder and points TCPCli's shared address and port at it. On
''' Dispose it stops the process and removes the folder.
''' </summary>
Public Class ServerStubFixture
    Implements IDisposable
    ''' <summary>
    ''' Proc is the running server, read for its ready lines and killed in Dispose; DataDir is
    ''' passed to the server as its first argument and also holds each test's client files.
    ''' </summary>
    Public ReadOnly Proc As Process, DataDir As String

    Public Sub New()
        ' Walk up from the test binaries' folder, one parent at a time, until a folder with
        ' bin/server/JalnoServer.exe is found; past the root d becomes Nothing.
        Dim d As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until d Is Nothing OrElse File.Exists(Path.Combine(d.FullName, "bin", "server", "JalnoServer.exe"))
            d = d.Parent
        Loop
        If d Is Nothing Then Throw New FileNotFoundException("bin/server/JalnoServer.exe: build stubs/server/JalnoServer.vbproj first")
        ' GUID format "N" gives 32 hex digits with no hyphens, so each fixture gets its own empty
        ' folder and no accounts carry over between runs.
        DataDir = Path.Combine(Path.GetTempPath(), "jalnosrv" & Guid.NewGuid().ToString("N"))
        Dim exe As String = Path.Combine(d.FullName, "bin", "server", "JalnoServer.exe")
        ' Next(20000, 40000) returns 20000 to 39999, so the second port, port + 1, is at most
        ' 40000.
        Dim port As Integer = New Random().Next(20000, 40000)
        ' Each path is wrapped in quotes so a space cannot split it into two arguments;
        ' redirecting standard output requires UseShellExecute to be False.
        Proc = Process.Start(New ProcessStartInfo("mono", """" & exe & """ """ & DataDir & """ " & port & " " & (port + 1)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        ' ReadLine blocks until the server prints a line; Nothing means the output closed before
        ' any line was printed.
        Dim line As String = Proc.StandardOutput.ReadLine()
        If line Is Nothing OrElse Not line.StartsWith("JalnoServer ready") Then Throw New InvalidOperationException("stand-in server did not start: " & line)
        ' The second line is read and discarded, so the constructor returns only once it has been
        ' printed.
        Proc.StandardOutput.ReadLine() ' "JalnoServer warm": the day bars of every product are computed
        ' These are Shared fields, so every TCPCli created after this point, in any test, talks to
        ' this server.
        TCPCli.ipAddrServ = "127.0.0.1"
        TCPCli.portServ = port + 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' WaitForExit(5000) caps the wait at five seconds; a failed folder delete is swallowed so
        ' Dispose does not throw.
        If Not Proc.HasExited Then Proc.Kill()
        Proc.WaitForExit(5000)
        Try
            Directory.Delete(DataDir, True)
        Catch ex As Exception
        End Try
    End Sub
End Class

Public Class ServerStubTests
    Implements IClassFixture(Of ServerStubFixture)
    Private ReadOnly dir As String

    Public Sub New(fx As ServerStubFixture)
        ' xUnit creates a new instance for each test, so each test writes its downloads to its own
        ' client folder.
        dir = Path.Combine(fx.DataDir, "client" & Guid.NewGuid().ToString("N"))
    End Sub

    Private Shared Function NewAccount(c As TCPCli, prefix As String) As String
        ' Eight hex digits of a GUID after the prefix keep users from different tests apart on the
        ' shared server; all share password "4321".
        Dim uid As String = prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
        Assert.Equal("ok", c.tcpDoCreateAccount({uid, "4321", "", "", "", "", uid & "@example.org"}))
        Return uid
    End Function

    Private Shared Function Lines(b As Byte()) As String()
        ' RemoveEmptyEntries drops the empty piece that a trailing CRLF would otherwise leave at
        ' the end.
        Return Encoding.ASCII.GetString(b).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    <Fact>
    Public Sub NewAccountLogsInAsTrialWithItsFields()
        Using c As New TCPCli(-1)
            Dim uid As String = NewAccount(c, "u"), rets As String = ""
            ' A second create with the same id answers "exist" even though its password and mail
            ' differ.
            Assert.Equal("exist", c.tcpDoCreateAccount({uid, "1", "", "", "", "", "other@example.org"}))
            ' tcpDoAuth answers 0 for a wrong password and 1 for the right one; rets receives the
            ' reply text for the split below.
            Assert.Equal(0, c.tcpDoAuth(uid, "9999", rets))
            Assert.Equal(1, c.tcpDoAuth(uid, "4321", rets))
            ' LoginForm1: the fields after the first ":" split on "☆★" land in userData(2..).
            Dim f As String() = Split(Mid(rets, InStr(rets, ":") + 1).Trim, "☆★")
            Assert.Equal(14, f.Length)
            Assert.Equal(uid & "@example.org", f(4))
            ' The quoted '/' is a literal slash, so the expected prefix does not depend on the
            ' culture's date separator.
            Assert.StartsWith(Now.ToString("yyyy'/'MM'/'dd@"), f(5))
            Assert.Equal("0", f(8))
            Assert.Equal(1, c.tcpDoLogout(uid, "4321"))
        End Using
    End Sub

    <Fact>
    Public Sub MessageReachesItsReceiverOnce()
        Using c As New TCPCli(-1)
            Dim a As String = NewAccount(c, "a"), b As String = NewAccount(c, "b")
            Assert.Equal("ok", c.tcpSendMsg(a, a & "＃" & b & "＃hello＃see you＃"))
            ' showMsgList.handleMsg: records start with "﹩", then time＃sender＃receivers＃title＃body＃attachment.
            Dim got As String = c.tcpGetMsg(b)
            Assert.StartsWith("﹩", got)
            Assert.EndsWith("＃" & a & "＃" & b & "＃hello＃see you＃", got)
            ' A second fetch gets "nodata", so reading a message removes it from the receiver's
            ' queue.
            Assert.Equal("nodata", c.tcpGetMsg(b))
            Assert.Contains("unknown", c.tcpSendMsg(a, a & "＃nosuchuser＃x＃y＃"))
        End Using
    End Sub

    <Fact>
    Public Sub TicksOfADayMakeTheOneMinuteBarsOfThe1File()
        Using c As New TCPCli(-1)
            Dim uid As String = NewAccount(c, "t"), ticks As Byte() = Nothing, bars As Byte() = Nothing
            ' The last argument chooses the file: "0" gives ticks and "1" gives one-minute bars.
            ' Each call returns 0 and fills its ByRef buffer.
            Assert.Equal(0, c.tcpGetFileByDate(ticks, uid, "20091201", Path.Combine(dir, "t.enc"), "TX", "0"))
            Assert.Equal(0, c.tcpGetFileByDate(bars, uid, "20091201", Path.Combine(dir, "b.enc"), "TX", "1"))
            ' A bar is labelled by its end minute (08:45:xx -> 0846; 13:45:00 closes 1345); ticks carry twice the contracts.
            Dim mine As New List(Of String), lab As Integer = -1, o, h, l, cl As Double, v As Integer
            For Each ln As String In Lines(ticks)
                Dim f As String() = ln.Split(","c), t As Integer = CInt(f(0)), p As Double = CDbl(f(1))
                ' t is HHMMSS. For 084512: 8×60 + 45 − 525 + 1 = 1, so m = 526 and the label is
                ' 0846. For 134500: 301, capped at 300, so m = 825 and the label is 1345.
                Dim m As Integer = 525 + Math.Min(300, (t \ 10000) * 60 + (t \ 100) Mod 100 - 525 + 1)
                ' A new label closes the previous bar. The first tick only opens a bar, because
                ' lab starts at −1.
                If (m \ 60) * 100 + m Mod 60 <> lab Then
                    If lab >= 0 Then mine.Add(String.Join(",", lab.ToString("0000"), o, h, l, cl, v \ 2))
                    lab = (m \ 60) * 100 + m Mod 60 : o = p : h = p : l = p : v = 0
                End If
                h = Math.Max(h, p) : l = Math.Min(l, p) : cl = p : v += CInt(f(2))
            Next
            ' The loop writes a bar only when the label changes, so the last bar is added here.
            mine.Add(String.Join(",", lab.ToString("0000"), o, h, l, cl, v \ 2))
            ' 300 bars, one for each end minute from 0846 through 1345.
            Assert.Equal(300, mine.Count)
            Assert.Equal(mine, Lines(bars))
            ' No file for a Saturday; the demo user stays inside its 2009/11-12 window.
            Assert.Equal(997, c.tcpGetFileByDate(ticks, uid, "20091205", Path.Combine(dir, "s.enc"), "TX", "0"))
            Assert.Equal(995, c.tcpGetFileByDate(ticks, "test123", "20100104", Path.Combine(dir, "x.enc"), "TX", "1"))
        End Using
    End Sub

    <Fact>
    Public Sub DayInfoRowsAgreeWithTheDayFile()
        Using c As New TCPCli(-1)
            Dim uid As String = NewAccount(c, "d"), days As Byte() = Nothing
            Dim zipped As Byte() = c.tcpGetDayInfoFile(dir & Path.DirectorySeparatorChar, "TX", {"DayInfoSortByMM"}, 0)
            ' YYYYMMDD,H-L,C-O,O,H,L,C,V,settlement flag, after one header line.
            Dim info = Encoding.GetEncoding(950).GetString(miscDLL.miscFuncs.Unzip3(zipped, "")).
                Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Skip(1).ToDictionary(Function(r) r.Split(","c)(0), Function(r) r.Split(","c))
            Assert.Equal(0, c.tcpGetFileByDate(days, uid, "2009", Path.Combine(dir, "d.enc"), "TX", "day"))
            Dim rows As String() = Lines(days)
            Assert.True(rows.Length > 250)
            For Each ln As String In rows ' YYYYMMDD,,O,H,L,C,V
                ' A date in the day file with no info row throws KeyNotFoundException here.
                Dim d As String() = ln.Split(","c), r As String() = info(d(0))
                ' Day-file fields 2 to 6 (O,H,L,C,V) must equal info fields 3 to 7; the empty
                ' field 1 is skipped.
                Assert.Equal(d.Skip(2), r.Skip(3).Take(5))
                Assert.Equal(CDbl(d(3)) - CDbl(d(4)), CDbl(r(1)))
                Assert.Equal(CDbl(d(5)) - CDbl(d(2)), CDbl(r(2)))
                Dim dt As Date = Date.ParseExact(d(0), "yyyyMMdd", Nothing)
                ' (Day − 1) \ 7 = 2 holds for days 15 to 21. On a Wednesday that is the third
                ' Wednesday: 2009/12/16 gives 15 \ 7 = 2, so its flag is "1".
                Assert.Equal(If(dt.DayOfWeek = DayOfWeek.Wednesday AndAlso (dt.Day - 1) \ 7 = 2, "1", "0"), r(8))
            Next
        End Using
    End Sub
End Class
