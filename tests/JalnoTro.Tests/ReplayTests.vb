Imports System.Reflection
Imports System.Threading
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs

' Replay practice: the day or month a pattern picks, the replay clock, the speed cap,
' the jump, the settlement-day close and today's file, through the main form's own code.
Public Class ReplayTests
    Implements IClassFixture(Of ServerStubFixture), IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each test. This captures the showStatus of layouts 1 to 5
    ''' before newForm sets them all to 1, and Dispose puts them back.
    ''' </summary>
    Private ReadOnly layoutShown As Integer() = Enumerable.Range(1, 5).Select(Function(k) kcLayout(k).showStatus).ToArray()
    Public Sub Dispose() Implements IDisposable.Dispose
        For k As Integer = 1 To 5 : kcLayout(k).showStatus = layoutShown(k - 1) : Next
    End Sub
    ''' <summary>
    ''' Static is included so member, setf and run also reach shared fields and methods.
    ''' </summary>
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>
    ''' Designer controls are properties and the rest are fields, so a property is tried first. A
    ''' name that is neither makes GetField return Nothing and the call throw.
    ''' </summary>
    Private Shared Function member(f As Object, name As String) As Object
        Dim p = f.GetType().GetProperty(name, NP)
        If p IsNot Nothing Then Return p.GetValue(f)
        Return f.GetType().GetField(name, NP).GetValue(f)
    End Function
    Private Shared Sub setf(f As Object, name As String, v As Object)
        f.GetType().GetField(name, NP).SetValue(f, v)
    End Sub
    ''' <summary>
    ''' Invoke writes ByRef results back into args, which ticks and the tm8loaddataBydTind test read
    ''' afterwards.
    ''' </summary>
    Private Shared Function run(f As Object, name As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, NP).Invoke(f, args)
    End Function
    Private Shared Function ctl(f As Form, name As String) As Control
        Return CType(member(f, name), Control)
    End Function

    ' A logged-in main form on 台指期 (dti 0) with the charts hidden.
    Private Shared Function newForm() As JalnoTro.JalnoTro
        isMeCreated = False
        Dim f As New JalnoTro.JalnoTro()
        mainForm = f
        f.doLayout(1)
        f.inittStatus()
        f.ResetGlobal()
        ' These shared values persist between tests, so each new form sets them afresh.
        dTselectedInd = 0 : isAuthenticated = 1 : interfaceMode = 0
        For k As Integer = 1 To 5 : kcLayout(k).showStatus = 1 : Next
        ' The table is created only when missing, so entries a test adds stay until that test
        ' removes them.
        If DayClosing Is Nothing Then DayClosing = New Hashtable
        Return f
    End Function

    ' DayInfoSortByMM rows (date,H-L,C-O,O,H,L,C,V,settlement) as LoadDayInfo2 keeps them.
    Private Shared Function rows(ParamArray r() As String) As Object()
        ' Each comma-separated line becomes one String array row.
        Return r.Select(Function(x) CObj(Split(x, ","))).ToArray()
    End Function

    ' Ticks HHMMSS,price,volume as the server's _0 file, read by GetFutureValues2_2 into the form.
    Private Shared Sub ticks(f As Object, ParamArray t() As String)
        Dim arr()() As Object = {}, n As Integer
        ' The ticks are joined with carriage returns into ASCII bytes. Slots 0 and 2 are ByRef and
        ' come back holding the last tick index and the parsed rows, which then replace the form's
        ' dFVArealInd and dFVArray.
        Dim args() As Object = {n, Text.Encoding.ASCII.GetBytes(String.Join(vbCr, t)), arr}
        GetType(JalnoTro.JalnoTro).Assembly.GetType("JalnoTro.InputData").GetMethod("GetFutureValues2_2").Invoke(Nothing, args)
        setf(f, "dFVArray", args(2)) : setf(f, "dFVArealInd", args(0))
    End Sub

    <Fact>
    Public Sub HighLowPatternPicksTheDayAboveTheCondition()
        Using f = newForm()
            ' Rows are newest first; only 20260106's range of 200 passes > 150, so the random pick
            ' has one candidate.
            DayInfo(0) = rows("20260107,120,0,0,0,0,0,0,0", "20260106,200,0,0,0,0,0,0,0", "20260105,100,0,0,0,0,0,0,0")
            typeMode = trendType.mmDiff
            ctl(f, "TextBox6").Text = "> 150"
            ' The method takes one argument, passed as Nothing.
            Assert.True(CBool(run(f, "getRandomDateByTMforPM0", New Object() {Nothing})))
            Assert.Equal("20260106", f.TXdataDate)
        End Using
    End Sub

    <Fact>
    Public Sub ARefusedConditionGetsTheProgramsMessage()
        Using f = newForm()
            typeMode = trendType.mmDiff
            ' checkFilter refuses a number before the operator, so the call returns False after a
            ' message box, which msgs closes and records.
            ctl(f, "TextBox6").Text = "150 >"
            Dim ok As Boolean = True
            Assert.Contains("[高低差] 格式錯誤。", msgs(Sub() ok = CBool(run(f, "getRandomDateByTMforPM0", New Object() {Nothing}))))
            Assert.False(ok)
        End Using
    End Sub

    <Fact>
    Public Sub UpPatternPicksTheDayThatRose()
        Using f = newForm()
            ' 上漲: the change (C-O) above 1% of the open and the close above open + 0.5%.
            DayInfo(0) = rows("20260106,300,-200,10000,10050,9750,9800,5000,0", "20260105,300,200,10000,10250,9950,10200,5000,0")
            typeMode = trendType.up
            Assert.True(CBool(run(f, "getRandomDateByTMforPM0", New Object() {Nothing})))
            Assert.Equal("20260105", f.TXdataDate)
        End Using
    End Sub

    <Fact>
    Public Sub SwingModeLoadsTheSettlementMonthOfTheDate()
        Using f = newForm()
            ' The months run from the day after one settlement (flag 1) to the next.
            DayInfo(0) = Nothing : MonInfo(0) = Nothing
            ' Rows are newest first, and the flag 1 on 20261118 ends a month. The latest month
            ' therefore runs from 20261119 to 20261214 and is written as start~end.
            LoadDayInfo2(0, "h" & vbCrLf & String.Join(vbCrLf, {"20261214,9,1,100,105,96,101,10,0", "20261120,9,1,100,105,96,101,10,0",
                "20261119,9,1,100,105,96,101,10,0", "20261118,9,1,100,105,96,101,10,1", "20261023,9,1,100,105,96,101,10,0",
                "20261022,9,1,100,105,96,101,10,0", "20261021,9,1,100,105,96,101,10,1", "20261020,9,1,100,105,96,101,10,0"}))
            Assert.Equal("20261119~20261214", MonInfo(0)(0)(0))
            typeMode = trendType.specificDate
            ' 1 December falls inside 20261119~20261214, so that month's first day becomes the
            ' data date.
            CType(ctl(f, "DTP1"), DateTimePicker).Value = New Date(2026, 12, 1)
            Assert.True(CBool(run(f, "getRandomDateByTMforPM1", New Object() {Nothing})))
            Assert.Equal("20261119", f.TXdataDate)
        End Using
    End Sub

    <Fact>
    Public Sub TicksMakeOneMinuteBars()
        Using f = newForm()
            f.TXdataDate = "20260105"
            ticks(f, "84500,100,2", "84530,103,4", "84559,99,2", "84601,101,6")
            ' Each tick is folded into the bars in order, by index.
            For i As Integer = 0 To 3 : run(f, "dFVA2tFVA_mainform", i, "") : Next
            ' Bars are labelled by their end minute (as the server's _1 file): 08:46 holds 08:45:xx,
            ' open 100 high 103 low 99 close 99, the stored volumes halved (8 / 2); the bar still
            ' building carries its last tick's time.
            Dim bars()() As Object = CType(member(f, "tFVArray"), Object()())
            Assert.Equal("84600,100,103,99,99,4", String.Join(",", bars(0).Take(6).Select(Function(x) CStr(x))))
            ' The 08:46:01 tick opens the second bar; its volume of 6, halved, gives 3.
            Assert.Equal("84601,101,101,101,101,3", String.Join(",", bars(1).Take(6).Select(Function(x) CStr(x))))
            Assert.Equal(1, CInt(member(f, "tFVArealInd")))
        End Using
    End Sub

    <Fact>
    Public Sub ReplayShowsEachTickAtItsOwnSecond()
        Using f = newForm()
            f.TXdataDate = "20260105" : practiceSpeed = 1
            ' Two ticks share 08:45:00, and the next comes three seconds later.
            ticks(f, "84500,100,2", "84500,101,2", "84503,105,2", "84510,104,2", "84520,103,2")
            ' The first bar is built from tick 0, and tcbCnt 1 makes tick 1 the next one to show.
            run(f, "dFVA2tFVA", 0) : setf(f, "tcbCnt", 1)
            Dim shown As New List(Of String)
            For i As Integer = 1 To 4
                ' At speed 1, each call moves the replay clock on one second, as the four labels
                ' show.
                setf(f, "lStart", 0L) ' each tick as if on time
                run(f, "Timer2_Tick", f, EventArgs.Empty)
                shown.Add(ctl(f, "timeLabel").Text & " " & ctl(f, "daycloseLabel").Text)
            Next
            ' 08:45:00 shows the second tick at once; 105 comes when the clock reaches 08:45:03.
            Assert.Equal({"08:45:00 101", "08:45:01 101", "08:45:02 101", "08:45:03 105"}, shown.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub PlusStopsAtTheSpeedMenusTopSpeed()
        Using f = newForm()
            practiceSpeed = 300
            run(f, "Button3_Click", f, EventArgs.Empty)
            ' From 300, the menu's top speed, a press leaves the value at 300.
            Assert.Equal(300, practiceSpeed)
            ' A speed typed too large for an Integer is kept out when the menu opens.
            Dim box = CType(uic.spcm.Items(0), ToolStripMenuItem).DropDownItems(0)
            Dim was As String = box.Text
            box.Text = "99999999999"
            ' The test passes if opening the menu with that text does not throw through Invoke.
            run(f, "SPCM_Opend", uic.spcm, EventArgs.Empty)
            box.Text = was
        End Using
    End Sub

    <Fact>
    Public Sub StepModeWithNoKeyInItsBoxKeepsTheKey()
        Using f = newForm()
            Dim was As Integer = psSMKey, text As String = uic.TSTB_SK.Text
            ' Only the label prefix, with no key after it.
            uic.TSTB_SK.Text = "步進鍵："
            uic.TSMI_SM.Checked = True
            run(f, "TSMI_Clicked", uic.TSMI_SM, EventArgs.Empty)
            ' Step mode stays on after the menu closes, and the key saved before is unchanged.
            run(f, "SPCM_Closed", uic.spcm, Nothing)          ' the menu closes
            Assert.True(psStepMode)
            Assert.Equal(was, psSMKey)
            ' The shared menu state and step mode are reset for other tests.
            uic.TSTB_SK.Text = text : uic.TSMI_SM.Checked = False : psStepMode = False
        End Using
    End Sub

    <Fact>
    Public Sub JumpGoesToTheFirstTickAtTheTime()
        ' kbarWithLastDay is shared, so its value is saved and restored once the form is gone.
        Dim wld As Boolean = kbarWithLastDay
        Using f = newForm()
            kbarWithLastDay = False ' the previous close then comes from the first tick, not the server
            f.TXdataDate = "20260105"
            ticks(f, "84500,100,2", "84503,101,2", "90000,105,4", "90002,104,2", "90010,106,2")
            ' 09:00:00 matches tick index 2, the first tick at or after that time.
            ctl(f, "TextBox8").Text = "090000"
            msgs(Sub() run(f, "Button15_Click", f, EventArgs.Empty))
            ' tcbCnt 3 points at the tick after the one jumped to.
            Assert.Equal(3, CInt(member(f, "tcbCnt")))
            Assert.Equal("09:00:00", ctl(f, "timeLabel").Text)
            Assert.Equal("105", ctl(f, "daycloseLabel").Text)
            ' Timer2 is stopped before the form is disposed.
            CType(member(f, "Timer2"), System.Windows.Forms.Timer).Stop()
        End Using
        kbarWithLastDay = wld
    End Sub

    <Fact>
    Public Sub TodaysFileComesFromTheServer()
        Dim od As String = CurDir(), dir As String
        Using f = newForm(), c As New TCPCliDLL.TCPCli(-1)
            dir = account(c)
            f.TXdataDate = "20260105"
            ' Get: of <date>.tmp (type -1): HHMMSS,price,cumulative volume, kept as volume steps.
            Dim args() As Object = {0, Nothing, Nothing, False}
            ' Zero is the success result; the data comes from the fixture's server through the
            ' tcpc1 that account sets.
            Assert.Equal(0, run(f, "tm8loaddataBydTind", args))
            Dim d()() As Object = CType(args(1), Object()())
            Assert.Equal(84500, d(0)(0))
            Assert.True(CInt(member(f, "dFVArealInd")) > 1000)
            ' Loading must leave the current directory where it was.
            Assert.Equal(od, CurDir())
        End Using
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub TodaysFeedGoesOnAfterAnHourWithNoTick()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "feed" & Guid.NewGuid().ToString("N"))
        Using f = newForm()
            decDir = dir & IO.Path.DirectorySeparatorChar
            f.TXdataDate = "20260105"
            ' The futures page (layout 1): 台指期's row holds the time, price and cumulative volume.
            Dim page = Function(t As String, p As Integer, v As Integer) "前日結算</tr><tr><td>台指期</td><td>" & t & "</td><td></td><td></td><td>" & p & "</td><td></td><td></td><td></td><td>" & v & "</td></tr>"
            ' 09:00:00 at 18000, then 10:30:00 after ninety minutes with no tick, then 10:30:05
            ' five seconds later.
            For Each tick In {page("09:00:00", 18000, 100), page("10:30:00", 18010, 900), page("10:30:05", 18020, 905)}
                ' Each call parses one page and appends an accepted tick to today's .tmp file
                ' under decDir's TX folder.
                run(f, "getprice_20230619", tick, 0, 1)
            Next
            ' The tick an hour and a half on is dropped as a jump, and the next one is recorded.
            Assert.Equal({"90000,18000,100", "103005,18020,905"}, IO.File.ReadAllLines(IO.Path.Combine(dir, "TX", getNowDayStr() & ".tmp")))
        End Using
        IO.Directory.Delete(dir, True)
    End Sub

    ' A trial account on the fixture's server, a data folder and tcpc1 for the form.
    Private Shared Function account(c As TCPCliDLL.TCPCli) As String
        ' Each call gets a new folder with a TX subfolder and a new user name built from eight hex
        ' digits of a GUID.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "play" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "TX"))
        userData(0) = "play" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The server must answer ok, or the test stops here.
        Assert.Equal("ok", c.tcpDoCreateAccount({userData(0), "4321", "", "", "", "", userData(0) & "@example.org"}))
        ' decDir carries the trailing separator, and tcpc1 is shared, so the form uses this
        ' client.
        decDir = dir & IO.Path.DirectorySeparatorChar : JalnoTro.JalnoTro.tcpc1 = c
        Return dir
    End Function

    <Fact>
    Public Sub ReloadLoadsTheSameDayAgainFromTheServer()
        Dim od As String = CurDir()
        Using f = newForm(), c As New TCPCliDLL.TCPCli(-1)
            Dim dir As String = account(c)
            ChDir(dir)
            ' One tick and the date give the form a loaded day to reload.
            f.TXdataDate = "20260105" : ticks(f, "84500,1,2")
            CType(ctl(f, "ComboBox3"), ComboBox).SelectedIndex = 0 : CType(ctl(f, "ComboBox1"), ComboBox).SelectedIndex = 0 ' 台指期, 當沖
            DayInfo(0) = rows("20260106,1,0,0,0,0,0,0,0", "20260105,1,0,0,0,0,0,0,0")
            Dim bw As ComponentModel.BackgroundWorker = CType(member(f, "bw"), ComponentModel.BackgroundWorker)
            Dim t0 As Date = Now
            Dim said As String = msgs(Sub()
                                          run(f, "Button11_Click", f, EventArgs.Empty)
                                          ' Button11 sets isLoadSameDay before the load starts.
                                          Assert.True(CBool(member(f, "isLoadSameDay")))
                                          run(f, "Button2_Click", f, EventArgs.Empty) ' its Button2.PerformClick, which a form not shown ignores
                                          ' Events are pumped until both the background load and
                                          ' isLoading are done, or until 120 seconds pass.
                                          Do While (bw.IsBusy OrElse isLoading) AndAlso (Now - t0).TotalSeconds < 120
                                              Application.DoEvents()
                                          Loop
                                      End Sub)
            ' The day's ticks (_0) and 1-minute bars (_1) came from the server for the same date.
            Assert.Contains("完成載入資料", said)
            Assert.Equal("20260105", f.TXdataDate)
            Assert.True(CInt(member(f, "dFVArealInd")) > 1000)
            Assert.Equal(84500, CType(member(f, "dFVArray"), Object()())(0)(0))
            ' More than 250 one-minute bars were built from the same day.
            Assert.True(CInt(member(f, "tFVA2TotInd")) > 250)
            ChDir(od)
        End Using
    End Sub

    <Fact>
    Public Sub TodayInSwingModeResumesTheOpenPosition()
        Using f = newForm()
            Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "play" & Guid.NewGuid().ToString("N"))
            IO.Directory.CreateDirectory(dir)
            decDir = dir & IO.Path.DirectorySeparatorChar : PracticeHis_FN = decDir & "PracticeHis.txt"
            ' A saved 波段 (pm 1) record of 台指期 after the last settlement day, with one buy open.
            IO.File.WriteAllText(PracticeHis_FN, "[1:20261119:0:20261119:上漲]" & vbCrLf & "transaction: " & vbCrLf & "20261119@084506,0,21910,0,1|" & vbCrLf & "gain: 1,-168,1,600")
            ' Both values must give the same result: one open buy at 21910.
            For Each settled In {"1", "0"}                    ' with and without a settlement day before it
                DayInfo(0) = Nothing : MonInfo(0) = Nothing
                LoadDayInfo2(0, "h" & vbCrLf & String.Join(vbCrLf, {"20261214,9,1,100,105,96,101,10,0", "20261120,9,1,100,105,96,101,10,0",
                    "20261119,9,1,100,105,96,101,10,0", "20261118,9,1,100,105,96,101,10,1", "20261117,9,1,100,105,96,101,10,0"}))
                ' DayClosing marks 20261118 either as a settlement day or not.
                DayClosing("20261118") = settled
                ' futureTXCloseDay lies after the last loaded row, and practice is off.
                futureTXCloseDay = "20261216" : f.isPracticing = False
                ctl(f, "timeLabel").Text = "10:00:00" : ctl(f, "daycloseLabel").Text = "22000"
                run(f, "loadUnclosedContracts")
                ' The saved open buy becomes exactly one record on the first chart.
                Assert.Single(tkchart(0).DayLongShortRecord)
                Assert.Equal("+1 (均價: 21910.0)", ctl(f, "unclosedtransLabel").Text)
            Next
            IO.Directory.Delete(dir, True)
        End Using
    End Sub

    <Fact>
    Public Sub EndShowsTheWholeDay()
        Using f = newForm()
            f.TXdataDate = "20260105"
            ticks(f, "84500,100,2", "84503,101,2", "90000,105,4", "134500,98,2")
            run(f, "dFVA2tFVA", 0) : setf(f, "tcbCnt", 1)
            ' Button9 ends the replay and shows the rest of the day; msgs closes its message box.
            msgs(Sub() run(f, "Button9_Click", f, EventArgs.Empty))
            Assert.True(f.isDataComplete)
            Dim bars()() As Object = CType(member(f, "tFVArray"), Object()())
            Dim last() As Object = bars(CInt(member(f, "tFVArealInd")))
            Assert.Equal("134500 98", last(0) & " " & last(4)) ' the last bar closes at the day's last tick
            ' Timer2 is stopped before the form is disposed.
            CType(member(f, "Timer2"), System.Windows.Forms.Timer).Stop()
        End Using
    End Sub

    <Fact>
    Public Sub SettlementDayClosesTheSwingPosition()
        Using f = newForm()
            ' Flag 1 in DayClosing marks the date as a settlement day.
            f.TXdataDate = "20261118" : DayClosing(f.TXdataDate) = "1"
            Dim ended As Boolean
            Assert.Contains("本日 (20261118) 為結算日，波段單將自動平倉並計算損益。", msgs(Sub() ended = f.checkOneDayEndPM1()))
            ' checkOneDayEndPM1 returns True on a settlement day.
            Assert.True(ended)
            DayClosing.Remove(f.TXdataDate)
        End Using
    End Sub

    <Fact>
    Public Sub MonthChartMatchesARecordOfJanuaryToSeptember()
        Using f = newForm()
            Dim kc As JalnoTro.KChart = tkchart(0)
            ' The chart's data item supplies the year 2026.
            kc.curDataItems = {"2026"} : kc.curDataItemSize = {12}
            ' A month-file row parsed by GetFutureValues4: its month 3 is an Integer.
            Dim tag As Object = GetType(JalnoTro.globalVarsNFuncs).GetMethod("checkdayabove", NP).Invoke(Nothing, {"月", New Object()() {}, 2, kc, New Object() {3, 1.0F}, "20260315"})
            Assert.Equal("202603", tag)
        End Using
    End Sub
End Class
