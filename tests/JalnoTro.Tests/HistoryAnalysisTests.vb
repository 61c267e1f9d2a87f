Imports System.IO
Imports System.Reflection
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs

' 歷史資料分析: the statistics and the pattern search on made-up 台指期 data, no server.
Public Class HistoryAnalysisTests
    Implements IDisposable
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "hist" & Guid.NewGuid().ToString("N"))

    Private Shared Function fld(o As Object, name As String) As Object
        Return o.GetType().GetField(name, NP).GetValue(o)
    End Function
    Private Shared Sub run(o As Object, name As String, ParamArray args() As Object)
        o.GetType().GetMethod(name, NP).Invoke(o, args)
    End Sub

    ' DayInfo rows (date, H-L, C-O, O, H, L, C, V, settlement) read by the program's own loader.
    Public Sub New()
        Directory.CreateDirectory(dir)
        decDir = dir & "\" : userData(0) = "hist"
        DayInfo(0) = Nothing
        LoadDayInfo2(0, "date,HL,CO,O,H,L,C,V,S" & vbCrLf & "20091230,160,10,7900,8000,7840,7910,1000,0" & vbCrLf &
                     "20090410,70,5,8000,8040,7970,8005,1000,0" & vbCrLf & "20090302,60,-5,8000,8030,7970,7995,1000,0" & vbCrLf &
                     "20090105,30,2,8000,8015,7985,8002,1000,0")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DayInfo(0) = Nothing : MonInfo(0) = Nothing : swVerType = 0
        Try
            Directory.Delete(dir, True)
        Catch ex As Exception
        End Try
    End Sub

    <Fact>
    Public Sub TheAmplitudeSplitsIntoIndependentBucketsOf50()
        Dim da As New JalnoTro.DataAnalysis(800, 600)
        Dim cbox() As ComboBox = fld(da, "cbox")
        cbox(2).SelectedIndex = 0 : cbox(0).SelectedIndex = 0 : cbox(1).SelectedIndex = 0   ' 台指期, 日, 震幅
        run(da, "tb1_Click", Nothing, EventArgs.Empty)                                       ' 執行
        ' 30 | 60, 70 | 160: the empty 100~149 gets no bar; each share is of all four days.
        Assert.Equal({25.0F, 50.0F, 25.0F}, CType(fld(da, "mArray"), Single()))
        Assert.Equal({"區間 0: 0~49, 機率: 1/4 = 25.00%", "區間 1: 50~99, 機率: 2/4 = 50.00%", "區間 2: 150~199, 機率: 1/4 = 25.00%"},
                     da.hLab.Select(Function(l) l.Name))
        da.DisposeAll()
    End Sub

    ' The pattern-search tab of Button18 searched for W over 2009 (bars 2009 and 2010 cached).
    Private Function searchW(f As JalnoTro.JalnoTro, Optional b As Integer = 100) As dataAnalysisDLL.PatternSearch
        ' Day bars from 2009/03/02: a W over the first 30 weekdays (114, down to 100, up, down, up
        ' to 114), then one point higher a day; three more in 2010.
        Dim d As Date = #3/2/2009#, i As Integer, y2009 As String = "", c As Integer
        Do While d <= #4/30/2009#
            If d.DayOfWeek <> DayOfWeek.Saturday AndAlso d.DayOfWeek <> DayOfWeek.Sunday Then
                c = If(i < 30, b + Math.Abs((i Mod 15) - 7) * 2, b + 14 + i - 29)
                y2009 &= d.ToString("yyyyMMdd") & ",," & c & "," & (c + 1) & "," & (c - 1) & "," & c & ",1000" & vbCrLf
                i += 1
            End If
            d = d.AddDays(1)
        Loop
        Directory.CreateDirectory(dir & "/TX") : Directory.CreateDirectory(dir & "/PS/W")
        miscDLL.miscFuncs.zip(Text.Encoding.ASCII.GetBytes(y2009), dir & "/TX/2009_day.enc", 9, "hist", 0)
        miscDLL.miscFuncs.zip(Text.Encoding.ASCII.GetBytes("20100104,,129,130,128,129,1000" & vbCrLf & "20100105,,130,131,129,130,1000" & vbCrLf &
                              "20100106,,131,132,130,131,1000"), dir & "/TX/2010_day.enc", 9, "hist", 0)
        ' The server's W list: FROM~TO:high:low:bars; the 2010 one lies outside the range.
        miscDLL.miscFuncs.zip(Text.Encoding.ASCII.GetBytes("20090302~20090410:115:99:30" & vbCrLf & "20100104~20100106:132:128:3"),
                              dir & "/PS/W/TX_day.enc", 9, "hist", 0)
        swVerType = 1 : dataAnalysisForm = Nothing
        f.GetType().GetField("maxdays", NP).SetValue(f, 2)                                   ' just the two cached years
        run(f, "Button18_Click", f, EventArgs.Empty)
        CType(dataAnalysisForm.Controls("tc"), TabControl).SelectedIndex = 1               ' the 形態搜尋分析 tab
        Dim ps = pattern_search
        ps.ComboBox3.SelectedIndex = ps.ComboBox3.Items.Count - 1                            ' 自訂範圍
        ps.TextBox1.Text = "2009/01/01" : ps.TextBox2.Text = "2009/12/31"
        run(f, "ps_exec", ps.Button2, EventArgs.Empty)                                       ' 開始搜尋
        Return ps
    End Function

    <Fact>
    Public Sub ASearchListsTheWInsideTheRangeAndChartsTheBars()
        isMeCreated = False
        Using f As New JalnoTro.JalnoTro()
            mainForm = f : f.doLayout(1)
            Dim ps = searchW(f)
            Assert.Equal("20090302", ps.RichTextBox1.Text.Trim())
            Assert.Equal(2, ps.psa.Length)
            Assert.Equal(47, CType(fld(f, "pskc"), JalnoTro.KChart).tFVArray.Count(Function(r) r IsNot Nothing))
            dataAnalysisForm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheFollowUpIsEachLaterCloseLessTheWsMean()
        isMeCreated = False
        Using f As New JalnoTro.JalnoTro()
            mainForm = f : f.doLayout(1)
            Dim ps = searchW(f)
            ps.RichTextBox1.SelectionStart = 0                                                               ' a click on the W's line
            run(f, "ps_rt_mouseclick", ps.RichTextBox1, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            run(f, "ps_Button7_Click", ps.Button7, EventArgs.Empty)                                          ' 執行分析
            ' 均值 (115 + 99) / 2 = 107: the W's last close 114, then 115, 116, ... up to 2010's 131.
            Assert.Equal(Enumerable.Range(7, 18).Select(Function(v) CSng(v)), ps.diff)
            dataAnalysisForm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TwoClicksOnTheChartAddTheirRangeAsAnROIWithItsHighAndLow()
        isMeCreated = False
        Using f As New JalnoTro.JalnoTro()
            mainForm = f : f.doLayout(1)
            Dim ps = searchW(f, 20000), kc As JalnoTro.KChart = fld(f, "pskc")
            run(f, "pskcMouseClick", kc.pbx(0), New MouseEventArgs(MouseButtons.Left, 1, 0, 5, 0))               ' 自選 ROI: left end
            run(f, "pskcMouseClick", kc.pbx(0), New MouseEventArgs(MouseButtons.Left, 1, kc.KGap * 10, 5, 0))   ' and right end
            Dim roi = ps.psa(UBound(ps.psa)), bars = Enumerable.Range(ps.startind, ps.endind - ps.startind + 1).Select(Function(k) kc.tFVArray(k))
            ' Bars above 9999: the low is the lowest bar's, not the start value.
            Assert.Equal({bars.Max(Function(r) CSng(r(3))), bars.Min(Function(r) CSng(r(4)))}, {CSng(roi(1)), CSng(roi(2))})
            dataAnalysisForm.Close()
        End Using
    End Sub
End Class
