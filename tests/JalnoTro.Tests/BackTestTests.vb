Imports JalnoTro.globalVars
Imports Tests.SelfDefinedIndicatorTests

' 策略回測 on one day of one-minute bars: buy at ma5 ucross ma10, sell at ma5 dcross ma10.
Public Class BackTestTests
    Implements IClassFixture(Of ServerStubFixture)

    ' Runs the back-test over 2009/12/30 as a user sets it up, with the reverse boxes as given.
    ' Returns the fills, one per contract, and the day's crosses {time, side} counted from the
    ' result chart's bars (the day before and the day).
    Private Shared Function backTest(reverse As Boolean, ByRef crosses As List(Of Object())) As Object()
        isMeCreated = False
        Using mf As New JalnoTro.JalnoTro()
            Dim res = backTestOn(mf, "1", New Date(2009, 12, 30), New Date(2009, 12, 30), reverse,
                                 "ma5 = sma(ksrc(1, close, 0), 5)", "ma10 = sma(ksrc(1, close, 0), 10)", "x = ma5 ucross ma10", "y = ma5 dcross ma10")
            Dim kc = res.kc, c() As Single = kc.tFVArray.Take(kc.tFVArealInd + 1).Select(Function(b) CSng(b(4))).ToArray()
            Dim d = Function(i As Integer) c.Skip(i - 4).Take(5).Average() - c.Skip(i - 9).Take(10).Average()
            crosses = New List(Of Object())
            For i = kc.tFVArealInd + 1 - kc.curDataItemSize.Last() To kc.tFVArealInd - 1
                If d(i - 1) < 0 AndAlso d(i) > 0 OrElse d(i - 1) > 0 AndAlso d(i) < 0 Then crosses.Add({"20091230@" & Format(kc.tFVArray(i)(0), "0000"), If(d(i) > 0, 0, 1)})
            Next
            backTest = kc.DayLongShortRecord
            res.glrc.nf.Close() : res.Close() : sdform(1).Close()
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
