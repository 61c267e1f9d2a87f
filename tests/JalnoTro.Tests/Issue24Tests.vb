Imports System.Reflection
Imports sDIndicDLL
Imports JalnoTro.globalVars
Imports Tests.Issue12Tests

' 策略回測 on one day of one-minute bars: buy at ma5 ucross ma10, sell at ma5 dcross ma10.
Public Class Issue24Tests
    Implements IClassFixture(Of ServerStubFixture)

    ' Runs the back-test over 2009/12/30 as a user sets it up, with the reverse boxes as given.
    ' Returns the fills, one per contract, and the day's crosses {time, side} counted from the
    ' result chart's bars (the day before and the day).
    Private Shared Function backTest(reverse As Boolean, ByRef crosses As List(Of Object())) As Object()
        isMeCreated = False
        Using mf As New JalnoTro.JalnoTro()
            JalnoTro.globalVarsNFuncs.mainForm = mf
            kcLayout(1).IndicatorInd = {indicInd.undefined, indicInd.undefined, indicInd.undefined, indicInd.undefined}
            kcLayout(1).IndiPara = New Object(3) {}
            mf.doLayout(1)
            dTselectedInd = 0 : tryoutDate = "2009/12/31" : userData = Enumerable.Repeat("test123", 21).ToArray()
            decDir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName & IO.Path.DirectorySeparatorChar
            JalnoTro.KChart_funcs.createSDIndic(1, -1)
            Dim f As sDIndicForm = sdform(1)
            click(f.Button1)
            For Each fm In {"ma5 = sma(ksrc(1, close, 0), 5)", "ma10 = sma(ksrc(1, close, 0), 10)", "x = ma5 ucross ma10", "y = ma5 dcross ma10"}
                ctl(Of RichTextBox)(f, "RichTextBox2").Text = fm
                click(ctl(Of Button)(f, "Button9"))
            Next
            click(f.Button3)
            ctl(Of CheckedListBox)(f, "CLBbuy").SetItemChecked(0, True)
            ctl(Of CheckedListBox)(f, "CLBsell").SetItemChecked(1, True)
            ctl(Of CheckBox)(f, "buyRevSell").Checked = reverse : ctl(Of CheckBox)(f, "sellRevBuy").Checked = reverse
            click(ctl(Of Button)(f, "Button9"))
            GetType(sDIndicForm).GetField("isOverPbx", NP).SetValue(f, 2)
            f.GetType().GetMethod("doMouseClick", NP).Invoke(f, {0})
            click(f.Button4)
            ctl(Of ComboBox)(f, "Product").SelectedIndex = 0 : ctl(Of ComboBox)(f, "Period").Text = "1"
            ctl(Of CheckBox)(f, "dBased").Checked = True : ctl(Of RadioButton)(f, "Interval").Checked = True
            ctl(Of DateTimePicker)(f, "DTP_From").Value = New Date(2009, 12, 30) : ctl(Of DateTimePicker)(f, "DTP_To").Value = New Date(2009, 12, 30)
            Assert.Equal("", msgs(Sub() click(f.Button26), "|"))
            Dim res = Application.OpenForms.OfType(Of JalnoTro.單次練習成果2).Single(Function(w) w.Text = "回測結果")
            Dim kc = res.kc, c() As Single = kc.tFVArray.Take(kc.tFVArealInd + 1).Select(Function(b) CSng(b(4))).ToArray()
            Dim d = Function(i As Integer) c.Skip(i - 4).Take(5).Average() - c.Skip(i - 9).Take(10).Average()
            crosses = New List(Of Object())
            For i = kc.tFVArealInd + 1 - kc.curDataItemSize.Last() To kc.tFVArealInd - 1
                If d(i - 1) < 0 AndAlso d(i) > 0 OrElse d(i - 1) > 0 AndAlso d(i) < 0 Then crosses.Add({"20091230@" & Format(kc.tFVArray(i)(0), "0000"), If(d(i) > 0, 0, 1)})
            Next
            backTest = kc.DayLongShortRecord
            res.glrc.nf.Close() : res.Close() : f.Close()
        End Using
    End Function

    <Fact>
    Public Sub WithoutReverseABackTestBooksOneContractAtEachCrossOfTheDay()
        Dim crosses As List(Of Object()) = Nothing
        Dim recs = backTest(False, crosses)
        Assert.True(crosses.Count > 10)
        Assert.Equal(crosses.Select(Function(x) x(0) & x(1)), recs.Select(Function(r) r(0) & r(1)))
    End Sub

    <Fact>
    Public Sub WithReverseEachOppositeCrossClosesTheBackTestsPositionAndOpensOne()
        Dim crosses As List(Of Object()) = Nothing
        Dim recs = backTest(True, crosses), pos As Integer = 0
        Assert.Equal(crosses.Select(Function(x) CStr(x(0))), recs.Select(Function(r) CStr(r(0))).Distinct())
        ' A cross against the position takes it all back and one more; one with it adds one.
        For Each x In crosses
            Dim sd As Integer = If(x(1) = 0, 1, -1), lots = recs.Count(Function(r) r(0) = x(0))
            Assert.Equal(If(pos * sd < 0, Math.Abs(pos) + 1, 1), lots)
            pos += sd * lots
        Next
    End Sub
End Class
