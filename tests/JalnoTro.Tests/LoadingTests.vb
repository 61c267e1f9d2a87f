Imports System.Reflection
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs

' Loading: each 載入資料 of a session gives the 1-minute charts the loaded day.
Public Class LoadingTests
    Implements IClassFixture(Of ServerStubFixture)
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Function ctl(f As Object, name As String) As Object
        Return f.GetType().GetProperty(name, NP).GetValue(f)
    End Function
    Private Shared Sub run(f As Object, name As String)
        f.GetType().GetMethod(name, NP).Invoke(f, {f, EventArgs.Empty})
    End Sub

    ' 日期 on the day, then 載入資料 (Button2) until the load is done.
    Private Shared Sub load(f As JalnoTro.JalnoTro, day As String)
        CType(ctl(f, "DTP1"), DateTimePicker).Value = Date.ParseExact(day, "yyyyMMdd", Nothing)
        Dim bw As ComponentModel.BackgroundWorker = CType(f.GetType().GetField("bw", NP).GetValue(f), ComponentModel.BackgroundWorker)
        Dim t0 As Date = Now
        msgs(Sub()
                 run(f, "Button2_Click")
                 Do While (bw.IsBusy OrElse isLoading) AndAlso (Now - t0).TotalSeconds < 120
                     Application.DoEvents()
                 Loop
             End Sub)
    End Sub

    <Fact>
    Public Sub ASecondLoadGivesTheMinuteChartsTheNewDay()
        Dim od As String = CurDir()
        isMeCreated = False
        Using f As New JalnoTro.JalnoTro(), c As New TCPCliDLL.TCPCli(-1)
            mainForm = f
            ' Shown, as the loaders only read a visible progress panel; the login dialog is closed.
            msgs(Sub() f.Show(), onForm:=Sub(d) d.Close())
            f.GetType().GetMethod("abortNotifyThd", NP).Invoke(f, Nothing) ' its server pings, as a logout stops them
            Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "load" & Guid.NewGuid().ToString("N"))
            IO.Directory.CreateDirectory(IO.Path.Combine(dir, "TX"))
            userData(0) = "load" & Guid.NewGuid().ToString("N").Substring(0, 8)
            Assert.Equal("ok", c.tcpDoCreateAccount({userData(0), "4321", "", "", "", "", userData(0) & "@example.org"}))
            decDir = dir & IO.Path.DirectorySeparatorChar : JalnoTro.JalnoTro.tcpc1 = c : isAuthenticated = 1
            ChDir(dir)
            CType(ctl(f, "RadioButton3"), RadioButton).Checked = True ' 日期, 台指期 當沖
            checkDayInfoExist(0, c)
            Dim day As String = DayInfo(0)(30)(0)
            load(f, DayInfo(0)(0)(0))
            load(f, day)
            msgs(Sub() run(f, "Button9_Click")) ' 結束並顯示
            Dim kc As JalnoTro.KChart = tkchart(0)
            Dim ticks()() As Object = CType(f.GetType().GetField("dFVArray", NP).GetValue(f), Object()())
            Dim last() As Object = kc.tFVArray(kc.tFVArealInd)
            ' The 1-minute chart ends on the loaded day's last bar, closing at its last tick,
            ' and its readout (written as it redraws) names that day.
            Assert.Equal(day, kc.curDataItems(UBound(kc.curDataItems)))
            Assert.Equal("134500 " & CStr(ticks(CInt(f.GetType().GetField("dFVArealInd", NP).GetValue(f)))(1)), last(0) & " " & last(4))
            kc.DrawAll(False)
            Assert.Equal("日: " & Date.ParseExact(day, "yyyyMMdd", Nothing).ToString("yyyy/MM/dd"), kc.tInfoLabel(0)(0).Text)
            CType(ctl(f, "Timer2"), System.Windows.Forms.Timer).Stop()
            ChDir(od)
            IO.Directory.Delete(dir, True)
        End Using
    End Sub
End Class
