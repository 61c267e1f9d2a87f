Imports indicCal

Public Class IndicCalTests
    ' Bar rows for chart type "5" (minutes): getKValue reads field 1 high from column 2, 2 low
    ' from column 3 and 3 close from column 4.
    Private Shared Function Bar(h As Single, l As Single, c As Single) As Object()
        Return New Object() {0, c, h, l, c, 0}
    End Function

    Private Shared Function Closes(ParamArray c() As Single) As Object()
        Return c.Select(Function(v) CObj(Bar(v, v, v))).ToArray()
    End Function

    Private Shared Function Paras(dt() As Object, ind As Integer, tstarti As Integer, rows As Integer, ParamArray pObj() As Object) As para_struct
        Dim p As New para_struct With {.dt = dt, .ind = ind, .tstarti = tstarti, .ct = "5", .mode = 3, .pObj = pObj, .tFVArealInd = UBound(dt)}
        ReDim p.indic(rows - 1)
        Return p
    End Function

    <Fact>
    Public Sub KDMovesEachLineAThirdAndHalfWayAndWeighsJ()
        ' RSV of close 106 in 90..110 is 80; K 50 -> 60 (s1 3), D 50 -> 55 (s2 2), J = 3*60 - 2*55.
        Dim p = Paras({Bar(100, 100, 100), Bar(110, 90, 106)}, 1, 0, 2, 1, 3, 2, 0, 0, 0, 0, 0, 0, 0, 0, 0, "3,2")
        p.indic(0) = {50, 50, 50}
        calSingleKD(p)
        Assert.Equal(New Single() {60, 55, 70}, p.indic(1))
    End Sub

    <Fact>
    Public Sub RSIFromUpAndDownMovesOverTwoLengths()
        ' Closes 100, 103, 101, 105: last 2 moves up 4 / down 2 -> 66.7; last 3 up 7 / down 2 -> 77.8.
        Dim p = Paras(Closes(100, 103, 101, 105), 3, 0, 4, 0, 2, 3, 0, 0, 0, 0, 0, 0, 0, 3, 3)
        Dim up() As Single = {0, 0}, dn() As Single = {0, 0}
        calSingleRSI(3, p, up, dn)
        calRSI(3, 3, p, up, dn)
        Assert.Equal(66.667, p.indic(3)(0), 3)
        Assert.Equal(77.778, p.indic(3)(1), 3)
        ' A row past the end of indic is added to the caller's array (ReDim without Preserve).
        p.indic = New Single(-1)() {}
        calRSI(3, 0, p, up, dn)
        Assert.Equal(66.667, p.indic(0)(0), 3)
        ' The smoothed lines (pObj(0) 1) are the same with the longer length first, and over a
        ' source indicator whose rows start at bar tstarti.
        Dim c = Closes(100, 103, 101, 105, 104, 107), src()() As Single = c.Select(Function(b) New Single() {CSng(CType(b, Object())(4))}).ToArray()
        Dim a = Paras(c, 5, 0, 6, 1, 2, 3, 0, 0, 0, 0, 0, 0, 0, 3, 3), r = Paras(c, 5, 0, 6, 1, 3, 2, 0, 0, 0, 0, 0, 0, 0, 3, 3)
        Dim s = Paras(c, 7, 2, 6, 1, 2, 3, 0, 0, 0, 0, 0, 0, 0, 3, 3) : s.indicSrc = src : s.indicSrcVI = 0
        calRSI(5, 5, a, up, dn) : calRSI(5, 5, r, up, dn) : calRSI(7, 5, s, up, dn)
        Assert.Equal(a.indic(5), r.indic(5))
        Assert.Equal(a.indic(5), s.indic(5))
    End Sub

    <Fact>
    Public Sub MACDIsShortMinusLongEMAAndDEAAveragesDIF()
        ' EMA(1) of 104 is 104; EMA(3) weighs 104 by 1/2 and the earlier 100s by 1/4, 1/8 ... (14 bars).
        Dim p = Paras(Closes(100, 100, 100, 100, 100, 100, 104), 6, 5, 2, 1, 3, 3, 0, 0, 0, 0, 0, 3, 3)
        p.indic(0) = {0, 0}
        calSingleMACD(6, p)
        Assert.Equal(2.0061, p.indic(1)(0), 3)
        Assert.Equal(1.0031, p.indic(1)(1), 3)
    End Sub

    <Fact>
    Public Sub BBIsMeanPlusMinusKPopulationSD()
        Dim p = Paras(Closes(98, 102, 98, 102), 3, 0, 4, 4, 2)
        calSingleBB(p, 3)
        Assert.Equal(New Single() {104, 100, 96}, p.indic(3))
        ' %B on a new row: close 102 sits 0.75 of the way from 96 to 104.
        p.indic(3) = Nothing
        calSinglePB(p, 3)
        Assert.Equal(0.75F, p.indic(3)(3))
    End Sub

    <Fact>
    Public Sub ACUSUMAndMEDIUMOverCloses()
        Dim a = Paras(Closes(4, 7, 5, 8), 0, 0, 4), s = Paras(a.dt, 0, 0, 4), m = Paras(a.dt, 2, 0, 4)
        For i = 0 To 3
            a.ind = i : calACU(a)
            s.ind = i : calSUM(s, 3)
        Next
        ' ACU left row 0 out of row 1; SUM read row -1 at row 0.
        Assert.Equal({4.0F, 11, 16, 24}, a.indic.Select(Function(r) r(0)))
        Assert.Equal({4.0F, 11, 16, 20}, s.indic.Select(Function(r) r(0)))
        ' MEDIUM of 4, 7, 5 is the middle value once sorted.
        calMEDIUM(m, 3)
        Assert.Equal(5.0F, m.indic(2)(0))
    End Sub

    <Fact>
    Public Sub SARFlipsToTheExtremeAndRestartsTheStep()
        ' Closes 100..105 seed row 5 long at 105; bar 6 (110/90) raises the step to 0.04, the stop
        ' 105.2 is above the low, so it flips short at 110 and the step starts again at 0.02.
        Dim p = Paras(Closes(100, 101, 102, 103, 104, 105).Concat({Bar(110, 90, 100)}).ToArray(), 6, 0, 7, 0.02F, 0.2F)
        For i = 0 To 6 : calSingleSAR(i, p) : Next
        Assert.Equal(New Single() {0.02, 110, 110, 1}, p.indic(6))
        calSingleSAR(6, p)                                   ' the same bar again, as each tick of it does
        Assert.Equal(New Single() {0.02, 110, 110, 1}, p.indic(6))
    End Sub
End Class
