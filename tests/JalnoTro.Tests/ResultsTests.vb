Imports System.IO
Imports System.Reflection
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs

' Results and learning history in a temp data folder, no server.
Public Class ResultsTests
    Implements IDisposable
    ''' <summary>
    ''' Public and non-public instance members, so ctl can reach a control's property whatever its
    ''' access level.
    ''' </summary>
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder under the temp
    ''' path, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "res" & Guid.NewGuid().ToString("N"))

    Private Shared Function ctl(f As Form, name As String) As Control
        Return CType(f.GetType().GetProperty(name, NP).GetValue(f), Control)
    End Function

    Public Sub New()
        Directory.CreateDirectory(dir & "/TX")
        ' decDir ends in a separator because file names such as tPracHisEnc_FN are appended to it
        ' directly. The practice history starts empty, so a test sees only its own records.
        decDir = dir & "\" : userData(0) = "res" : practiceMode = 0 : pracHis = {}
        DayInfo(0) = Nothing
        ' A header row and two days, newest first. DayInfo(0) was cleared just before, so no
        ' earlier test's days remain.
        LoadDayInfo2(0, "date,HL,CO,O,H,L,C,V,S" & vbCrLf & "20091231,60,10,8000,8040,7980,8010,1000,0" & vbCrLf &
                     "20091230,50,-5,8000,8030,7980,7995,1000,0")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' These globals are shared across tests, so they are reset here. A failed folder delete is
        ' swallowed so that it cannot fail the test.
        DayInfo(0) = Nothing : MonInfo(0) = Nothing : practiceHistory = Nothing
        Try
            Directory.Delete(dir, True)
        Catch ex As Exception
        End Try
    End Sub

    <Fact>
    Public Sub ASavedDayIsReadBackWithItsTradesAndGains()
        isMeCreated = False
        Using f As New JalnoTro.JalnoTro()
            mainForm = f : f.doLayout(1) : f.inittStatus() : f.ResetGlobal()
            dTselectedInd = 0 : capitalUB = 0 : contractUB = 0 : tranNotify = 0
            f.isPracticing = True : f.TXdataDate = "20091231"
            For Each kc In tkchart : kc.txdatestr = "20091231" : Next
            ' Fills land one point above daycloseLabel: 17999 buys at 18000 and 18051 sells at
            ' 18050. The 50 points at 200 each make 10000. Each side pays a fee of 80 and a tax of
            ' Round(price / 250) = 72, so the gain is 10000 - 160 - 144 = 9696.
            ctl(f, "timeLabel").Text = "09:30:00" : ctl(f, "dayvolumeLabel").Text = "0"
            ctl(f, "daycloseLabel").Text = "17999" : f.doBuyClick(0)          ' 18000
            ctl(f, "daycloseLabel").Text = "18051" : f.doSellClick(0)         ' 18050
            f.SaveTranNClear(False)                                          ' 儲存結果, answered 是
            Dim his() As String = getPracHis(decDir & tPracHisEnc_FN)
            Assert.Single(his)
            ' The header fields are practice mode 0, the traded day, 0, then the save date.
            Assert.StartsWith("0:20091231:0:" & getNowDayStr() & ":", his(0))
            Assert.Contains("transaction: " & vbCrLf & "20091231@093000,0,18000,", his(0))
            Assert.EndsWith("gain: 2,+9696,0 (均價: 0.0),0" & vbCrLf, his(0))
            Dim pl As New JalnoTro.損益記錄(400, 300, "", "損益記錄")
            ' PracHisTophData turns each history record into a point whose second field is its
            ' gain.
            pl.PracHisTophData(his)
            Assert.Equal(9696, pl.phdata(0)(1))
            Assert.Equal("", ctl(f, "RichTextBox1").Text)                     ' the log and the charts' trades are cleared
            Assert.Empty(tkchart(0).DayLongShortRecord)
        End Using
    End Sub

    <Fact>
    Public Sub TheMonthlyViewSumsEachMonthsPractices()
        ' Records are grouped by the fourth header field, the practice date, not by the traded
        ' day. So the trades of December 1 and 2 fall in November. The last gain field is added:
        ' 100 + (-60 + 20) = 60 for 2009/11, then 250 for 2009/12, 310 in all.
        writebackPracHis("[0:20091201:0:20091105:上漲盤]" & vbCrLf & "transaction: " & vbCrLf & "gain: 2,+100,0,0" & vbCrLf &
                         "[1:20091202:0:20091120:盤整盤]" & vbCrLf & "transaction: " & vbCrLf & "gain: 2,-60,0,+20" & vbCrLf &
                         "[0:20091203:3:20091203:下跌盤]" & vbCrLf & "transaction: " & vbCrLf & "gain: 2,+250,0,0" & vbCrLf)
        Dim h As New JalnoTro.學習歷程2(800, 600)
        ' Called directly, so the window fills without being shown.
        h.nf_FormLoad(h.nf, EventArgs.Empty)
        ' In this view each month's text is carried in its label's Name.
        h.cbbox(0).SelectedIndex = 1                                         ' 每月個別累計
        Assert.Equal({"練習年月: 2009/11" & vbCrLf & "當月練習次數: 2" & vbCrLf & "當月損益: 60" & vbCrLf & "累積損益: 60",
                      "練習年月: 2009/12" & vbCrLf & "當月練習次數: 1" & vbCrLf & "當月損益: 250" & vbCrLf & "累積損益: 310"},
                     h.hLab.Take(2).Select(Function(l) l.Name).ToArray())
        h.Dispose()
    End Sub

    <Fact>
    Public Sub AnOpenRealLongIsValuedAtTheDaysClose()
        ' The day's 60-minute bars as the server sends them (HHMM,O,H,L,C,V); the close is 8100.
        miscDLL.miscFuncs.zip(Text.Encoding.ASCII.GetBytes("0900,8000,8010,7990,8005,100" & vbCrLf & "1300,8050,8110,8040,8100,100"),
                              dir & "/TX/20091230_60.enc", 9, "res", 0)
        isMeCreated = False
        Using f As New JalnoTro.JalnoTro()
            mainForm = f
            ' The assertion reads the new record from practiceHistory.phstr, so the history window
            ' must exist before the click.
            practiceHistory = New JalnoTro.學習歷程2(800, 600)
            Dim a As New JalnoTro.addRealRecord                              ' 加入真實記錄
            a.Controls("交易日").Text = "20091230"
            a.Controls("交易記錄").Text = "0905,買,8000"
            ' The private click handler is invoked with no sender. The record's third header field
            ' is r0, where a practice save writes 0.
            a.GetType().GetMethod("AR_OK_Button_Click", NP).Invoke(a, {Nothing, EventArgs.Empty})
            ' Opening costs the fee 80 and the tax Round(8000 / 250) = 32; the open long is worth
            ' (8100 - 8000) × 200.
            Assert.Equal("0:20091230:r0:" & getNowDayStr() & ":" & getTypeFromDataArray(Nothing, 0, "20091230") & "]" & vbCrLf &
                         "transaction: " & vbCrLf & "20091230@0905,0,8000,0|" & vbCrLf & "gain: 1,-112,買 1(均價: 8000),+20000",
                         practiceHistory.phstr)
            practiceHistory.Dispose()
        End Using
    End Sub
End Class
