Imports System.Reflection
Imports sDIndicDLL
Imports JalnoTro.globalVars

' The self-defined indicator editor (007 sDIndicForm) opened from chart 1 of a laid-out main form,
' and what its 套用 hands back to the chart.
Public Class SelfDefinedIndicatorTests
    Implements IClassFixture(Of ServerStubFixture)
    ''' <summary>
    ''' Friend, so other test classes can use it along with ctl and click.
    ''' </summary>
    Friend Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Invokes a non-public instance method by name, with args as its parameters.
    ''' </summary>
    Private Shared Function run(f As Object, name As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, NP).Invoke(f, args)
    End Function
    Friend Shared Sub click(c As Control)
        ' OnClick is raised directly, so the handlers run without the form being shown or a mouse
        ' being used.
        GetType(Control).GetMethod("OnClick", NP).Invoke(c, {EventArgs.Empty})
    End Sub
    Friend Shared Function ctl(Of T As Control)(f As Form, name As String) As T
        ' Searches nested containers as well and takes the first match. A name with no match
        ' throws.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ' Components typed into the formula box and added (新增), as a user does.
    Private Shared Function newObjs(f As sDIndicForm, ParamArray formulas() As String) As dataObj()
        ' Button1 is clicked first. Then each formula is typed into RichTextBox2 and added with
        ' Button9. objArray keeps them in the order added, so objs(i) is the i-th formula.
        click(f.Button1)
        For Each fm In formulas
            ctl(Of RichTextBox)(f, "RichTextBox2").Text = fm
            click(ctl(Of Button)(f, "Button9"))
        Next
        Return CType(GetType(sDIndicForm).GetField("objArray", NP).GetValue(f), dataObj())
    End Function

    ' Chart 1 of a laid-out main form with one-minute bars closing at the given prices.
    Private Shared Function chart(mf As JalnoTro.JalnoTro, closes() As Single) As JalnoTro.KChart
        JalnoTro.globalVarsNFuncs.mainForm = mf
        ' All four indicator slots are cleared before doLayout, so chart 1 starts with nothing
        ' applied.
        kcLayout(1).IndicatorInd = {indicInd.undefined, indicInd.undefined, indicInd.undefined, indicInd.undefined}
        kcLayout(1).IndiPara = New Object(3) {}
        mf.doLayout(1)
        Dim kc As JalnoTro.KChart = JalnoTro.globalVarsNFuncs.tkchart(0)
        kc.chartType = "1"
        ' Each close becomes one bar with open, high, low and close all equal, volume 10 and a
        ' last field of 0. Bars are one minute apart: i = 2 gives 84700.
        kc.tFVArray = closes.Select(Function(c, i) New Object() {84500 + i * 100, c, c, c, c, 10, 0}).ToArray()
        ' tFVArealInd is the last filled index, and all the bars belong to one data item of that
        ' many bars.
        kc.tFVArealInd = UBound(closes) : kc.curDataItems = {"20091231"} : kc.curDataItemSize = {closes.Length}
        Return kc
    End Function

    <Fact>
    Public Sub AFormulaIsLoweredIntoResolvantsAndABuySignalTakesWhatItBuildsOn()
        isMeCreated = False
        Using mf As New JalnoTro.JalnoTro(), f As New sDIndicForm({"u1"}, 1, Nothing, -1)
            Dim kc = chart(mf, {10, 9, 8})
            Dim objs = newObjs(f, "ma5 = SMA(KSrc(5, close, 0), 5)", "ma2 = SMA(KSrc(1, close, 0), 2)", "ma3 = SMA(KSrc(1, close, 0), 3)", "x = ma2 ucross ma3")
            ' objs(1) is ma2. KSrc takes 3 parameters and SMA takes 2, and SMA's first argument,
            ' rslvt0, points at the KSrc result.
            Assert.Equal({"KSrc,3p", "SMA,2p"}, objs(1).resolvant_tree.Select(Function(r) r.equation))
            Assert.Equal({"1", "close", "0"}, objs(1).resolvant_tree(0).ksrc)
            Assert.Equal({"SMA", "rslvt0", "2"}, objs(1).resolvant_tree(1).func)
            ' x names ma2 and ma3 directly, combines them as rslvt2 and ends on it.
            Assert.Equal({"ma2", "ma3", "rslvt0 ucross rslvt1", "rslvt2"}, objs(3).resolvant_tree.Select(Function(r) r.equation))
            ' inheritFrom holds the indices of ma2 and ma3, and x's level is one above theirs.
            Assert.Equal({1, 2}, objs(3).inheritFrom)
            Assert.Equal(1, objs(3).level)
            ' A buy condition on x, as its page lowers it, laid out on the chart: x and the two
            ' averages it refers to, lower levels first; ma5 is not used.
            click(f.Button3)
            ctl(Of CheckedListBox)(f, "CLBbuy").SetItemChecked(0, True)
            ' Checking the first yes/no item builds the condition (x).
            Assert.Equal("(x)", ctl(Of TextBox)(f, "CLBbuyExp").Text)
            Assert.Equal(0, run(f, "chkCondExp", ctl(Of TextBox)(f, "CLBbuyExp")))
            Dim bs = CType(GetType(sDIndicForm).GetField("tbsObj", NP).GetValue(f), bsObj)
            kcLayout(1).IndicatorInd(0) = indicInd.sDIndicBs
            ' Only the buy/sell object is passed here, with no indicator object.
            JalnoTro.KChart_funcs.doPrepareData(1, 0, objs, Nothing, bs, kc)
            Dim po() As Object = kcLayout(1).IndiPara(0)
            ' Indices 1, 2 and 3 are ma2, ma3 and x. ma5, at index 0, is left out.
            Assert.Equal({1, 2, 3}, CType(po(4), Integer()))
            Assert.Equal({1, 2, 3}, CType(po(6), Integer()))
            Dim src() As Object = CType(po(3), Object())(0)
            Assert.Single(CType(po(3), Object()))
            ' There is one source, with period 1. Its last filled index is 2 for the three bars,
            ' and bar 2 closes at 8.
            Assert.Equal({"1", 2, 8.0F}, {CType(src(0), String())(0), src(3), CType(src(1), Object())(2)(4)})
            ' The source holds its own bar arrays, not the chart's, so a change to a chart bar
            ' does not reach it.
            Assert.NotSame(kc.tFVArray(2), CType(src(1), Object())(2))
        End Using
    End Sub

    <Fact>
    Public Sub ApplyingAnIndicatorWorksOutItsLineAndItsUcrossOnTheBars()
        isMeCreated = False
        Using mf As New JalnoTro.JalnoTro()
            Dim kc = chart(mf, {10, 9, 8, 9, 11, 13})
            ' createSDIndic opens the editor for chart 1 and stores it in sdform(1).
            JalnoTro.KChart_funcs.createSDIndic(1, -1)
            Dim f As sDIndicForm = sdform(1)
            Dim objs = newObjs(f, "ma2 = SMA(KSrc(1, close, 0), 2)", "ma3 = SMA(KSrc(1, close, 0), 3)", "x = ma2 ucross ma3")
            ' 建立指標: the line ma2 in the K chart with the signal x marked on it.
            click(f.Button2)
            ' Component 0, ma2, is picked as the line, and the signal is picked from CLB2.
            ' RadioButton1 is both set and clicked, so its click handler runs too.
            ctl(Of CheckedListBox)(f, "CLB1").SetItemChecked(0, True)
            ctl(Of CheckedListBox)(f, "CLB2").SetItemChecked(0, True)
            ctl(Of RadioButton)(f, "RadioButton1").Checked = True
            click(ctl(Of RadioButton)(f, "RadioButton1"))
            click(ctl(Of Button)(f, "Button9"))
            ' doMouseClick acts on the area that isOverPbx names. backTestOn sets 2 here for its
            ' page.
            GetType(sDIndicForm).GetField("isOverPbx", NP).SetValue(f, 1)
            run(f, "doMouseClick", 0)
            ' Button26 applies the editor's result to the chart.
            click(f.Button26)

            Assert.Equal(indicInd.sDIndicK1, kcLayout(1).IndicatorInd(0))
            Dim po() As Object = kcLayout(1).IndiPara(0)
            ' ma2 and ma3 are at level 0 and x at level 1. OrderBy is stable, so this expects {0,
            ' 1, 2}.
            Assert.Equal({0, 2, 1}.OrderBy(Function(i) objs(i).level), CType(po(4), Integer()))
            Dim res() As Object = po(5)
            Dim ma2 As indicCal.indicCal.para_struct = res(0)(UBound(res(0)))
            ' These are two-bar averages of 10, 9, 8, 9, 11, 13. The first bar alone gives 10,
            ' then 9.5, 8.5, 8.5, 10 and 12.
            Assert.Equal({10, 9.5F, 8.5F, 8.5F, 10, 12}, ma2.indic.Take(6).Select(Function(a) a(0)))
            ' ma3 over full windows is 26/3 ≈ 8.67 at bar 3 and 28/3 ≈ 9.33 at bar 4. ma2 moves
            ' from 8.5 below it to 10 above it, so only bar 4 is a ucross. At bar 5, ma2 is
            ' already above.
            Assert.Equal({False, False, False, False, True, False}, CType(res(2)(UBound(res(2))), Boolean()).Take(6))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnAppliedSourceHoldsTheDayAndFollowsTheReplayBarByBar()
        isMeCreated = False
        Using mf As New JalnoTro.JalnoTro(), f As New sDIndicForm({"u1"}, 1, Nothing, -1)
            ' Loaded: three bars of the day before; the day's two ticks, 08:45:30 and 08:46:10, not
            ' replayed yet.
            Dim kc = chart(mf, {10, 9, 8})
            ' The chart shows the previous day's three bars while the replay date is the next day.
            kc.curDataItems = {"20091230"} : kc.curDataItemSize = {3} : kc.txdatestr = "20091231" : kc.dTind = 1
            ' Two ticks, each given as time, price and volume. dFVArealInd is the last tick's
            ' index, and no tick has been replayed yet.
            kc.dFVArray = {New Object() {84530, 12, 5}, New Object() {84610, 13, 2}} : kc.dFVArealInd = 1 : kc.tcbCnt = 0
            Dim objs = newObjs(f, "ma2 = SMA(KSrc(1, close, 0), 2)")
            Dim io As New indicObj With {.showInK = True}
            ' An indicator that shows component 0, ma2, in the K chart.
            io.nObjParas.Add(New nObjPara With {.nObjID = 0})
            JalnoTro.KChart_funcs.doPrepareData(1, 0, objs, io, Nothing, kc)
            Dim srcs() As Object = kcLayout(1).IndiPara(0)(3)
            Dim src() As Object = srcs(0), bars() As Object = src(1)
            ' src(3) is 2, the last filled bar. src(2) is 4, two further on for the day's two
            ' ticks. src(5) counts bars per day: 3, then 2.
            Assert.Equal({4, 2}, {CInt(src(2)), CInt(src(3))})
            Assert.Equal({3, 2}, CType(src(5), Integer()))
            ' Replaying minutes 845 to 846 with ticks 0 and 1 makes each tick its own one-minute
            ' bar. Bar 3 is 12 throughout with volume 5, and bar 4 is 13 with volume 2.
            mf.updateCurBarForSdindic2(kc, kc.dFVArray, srcs, 845, 846, {0, 1})
            Assert.Equal(4, src(3))
            Assert.Equal({12.0F, 12, 12, 12, 5}, Enumerable.Range(1, 5).Select(Function(i) CSng(CType(bars(3), Object())(i))))
            Assert.Equal({13.0F, 13, 13, 13, 2}, Enumerable.Range(1, 5).Select(Function(i) CSng(CType(bars(4), Object())(i))))
        End Using
    End Sub

    ' Clicks the button while a timer fills the file dialog it opens with path and accepts it.
    Private Shared Sub clickThroughDialog(b As Control, path As String)
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each d In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "DialogForm").ToArray()
                                       ' The timer is stopped first so that a dialog is filled
                                       ' only once.
                                       t.Stop()
                                       Dim lb As Label = d.Controls.OfType(Of Label).First(Function(x) x.Text = "File name:")
                                       ' The file name box is taken to be the combo box nearest
                                       ' the label's height.
                                       d.Controls.OfType(Of ComboBox).OrderBy(Function(x) Math.Abs(x.Top - lb.Top)).First().Text = path
                                       d.Controls.OfType(Of Button).First(Function(x) x.Text = "Save" OrElse x.Text = "Open").PerformClick()
                                   Next
                               End Sub
            t.Start()
            ' This blocks while the modal dialog is open, and the timer's Save or Open click ends
            ' it.
            click(b)
        End Using
    End Sub

    <Fact>
    Public Sub SavedDefinitionsLoadBackIntoANewEditor()
        Dim ud() As String = Enumerable.Repeat("u1", 16).ToArray(), path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".sdi")
        Using f As New sDIndicForm(ud, 1, Nothing, -1), g As New sDIndicForm(ud, 1, Nothing, -1)
            Dim objs = newObjs(f, "ma2 = SMA(KSrc(1, close, 0), 2)", "ma3 = SMA(KSrc(1, close, 0), 3)", "x = ma2 ucross ma3")
            click(f.Button2)
            ' Item 1, ma3, becomes the indicator with RadioButton3's choice, which comes back
            ' after loading as showInI.
            ctl(Of CheckedListBox)(f, "CLB1").SetItemChecked(1, True)
            ctl(Of RadioButton)(f, "RadioButton3").Checked = True
            click(ctl(Of RadioButton)(f, "RadioButton3"))
            click(ctl(Of Button)(f, "Button9"))
            click(f.Button3)
            ctl(Of CheckedListBox)(f, "CLBbuy").SetItemChecked(0, True)
            click(ctl(Of Button)(f, "Button9"))
            ' Button28 saves to path, and Button10 of the second editor loads that file.
            clickThroughDialog(f.Button28, path)
            clickThroughDialog(ctl(Of Button)(g, "Button10"), path)

            Dim objs2 = CType(GetType(sDIndicForm).GetField("objArray", NP).GetValue(g), dataObj())
            ' Components must match field by field and in the same order.
            Assert.Equal(objs.Select(Function(o) o.ID & o.name & o.equation & o.level & String.Join(",", o.inheritFrom)),
                         objs2.Select(Function(o) o.ID & o.name & o.equation & o.level & String.Join(",", o.inheritFrom)))
            Assert.Equal(objs(2).resolvant_tree.Select(Function(r) r.equation), objs2(2).resolvant_tree.Select(Function(r) r.equation))
            Dim ind = CType(GetType(sDIndicForm).GetField("indicArray", NP).GetValue(g), indicObj())
            Assert.Equal(1, CType(ind(0).nObjParas(0), nObjPara).nObjID)
            Assert.True(ind(0).showInI)
            Dim bs = CType(GetType(sDIndicForm).GetField("bsArray", NP).GetValue(g), bsObj())
            ' A loaded condition comes back with spaces around x, so it is trimmed.
            Assert.Equal("( x )", bs(0).bsCondExp(0).Trim)
            Assert.Equal("x", bs(0).bsCondRslvt(0)(0).equation.Trim)
        End Using
        ' Deleted only after both editors are disposed.
        System.IO.File.Delete(path)
    End Sub

    ' 策略回測 from chart 1's 自訂指標 as the demo user, whose days the server serves (2009/11-12): the formulas
    ' entered, a buy at the first yes/no one and a sell at the second (reverse boxes as given), run on 台指期
    ' bars of the period over the days. Returns the result window; the editor is sdform(1).
    Friend Shared Function backTestOn(mf As JalnoTro.JalnoTro, period As String, fromD As Date, toD As Date, reverse As Boolean, ParamArray formulas() As String) As JalnoTro.單次練習成果2
        chart(mf, {10, 9, 8})
        ' decDir is a new empty folder, so files written during the run land nowhere shared.
        dTselectedInd = 0 : tryoutDate = "2009/12/31" : userData = Enumerable.Repeat("test123", 21).ToArray()
        decDir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName & IO.Path.DirectorySeparatorChar
        JalnoTro.KChart_funcs.createSDIndic(1, -1)
        Dim f As sDIndicForm = sdform(1)
        newObjs(f, formulas)
        click(f.Button3)
        ctl(Of CheckedListBox)(f, "CLBbuy").SetItemChecked(0, True)
        ' Buy on the first yes/no item and sell on the second.
        ctl(Of CheckedListBox)(f, "CLBsell").SetItemChecked(1, True)
        ctl(Of CheckBox)(f, "buyRevSell").Checked = reverse : ctl(Of CheckBox)(f, "sellRevBuy").Checked = reverse
        click(ctl(Of Button)(f, "Button9"))
        GetType(sDIndicForm).GetField("isOverPbx", NP).SetValue(f, 2)
        run(f, "doMouseClick", 0)
        click(f.Button4)
        ' Product 0, with the period typed in as text. The day-based and interval options limit
        ' the run to fromD through toD.
        ctl(Of ComboBox)(f, "Product").SelectedIndex = 0 : ctl(Of ComboBox)(f, "Period").Text = period
        ctl(Of CheckBox)(f, "dBased").Checked = True : ctl(Of RadioButton)(f, "Interval").Checked = True
        ctl(Of DateTimePicker)(f, "DTP_From").Value = fromD : ctl(Of DateTimePicker)(f, "DTP_To").Value = toD
        ' An empty result means that applying raised no message.
        Assert.Equal("", msgs(Sub() click(f.Button26), "|"))
        ' Single also asserts that exactly one result window is open.
        Return Application.OpenForms.OfType(Of JalnoTro.單次練習成果2).Single(Function(w) w.Text = "回測結果")
    End Function

    <Fact>
    Public Sub ABackTestRunsTheBuySignalOverThePickedDayIntoItsResult()
        isMeCreated = False
        Using mf As New JalnoTro.JalnoTro()
            ' Five-minute bars (the formulas' one-minute sources run on them), 2009/12/29-30.
            Dim res = backTestOn(mf, "5", New Date(2009, 12, 29), New Date(2009, 12, 30), False,
                                 "ma2 = SMA(KSrc(1, close, 0), 2)", "ma3 = SMA(KSrc(1, close, 0), 3)", "x = ma2 ucross ma3", "y = ma2 dcross ma3")
            Dim recs() As Object = res.kc.DayLongShortRecord
            Assert.NotEmpty(recs)
            ' Each day's fills once, in order, though a day's chart shows the day before too.
            Assert.Equal({"20091229", "20091230"}, recs.Select(Function(r) Split(r(0), "@")(0)).Distinct())
            ' The list must equal its own distinct, sorted form, so no fill time repeats and times
            ' ascend.
            Assert.Equal(recs.Select(Function(r) CStr(r(0))).Distinct().OrderBy(Function(t) t), recs.Select(Function(r) CStr(r(0))))
            ' 損益記錄 has a point per two trade lines (an open and its close), adding up to the realized gain.
            Assert.Equal((recs.Length + 1) \ 2, res.glrc.phdata.Length)
            ' The points' gains add up to the figure shown in gain1Label.
            Assert.Equal(CSng(res.Controls.Find("gain1Label", True)(0).Text), res.glrc.phdata.Sum(Function(p) CSng(p(1))))
            Assert.NotEqual(0, res.glrc.phdata.Sum(Function(p) Math.Abs(CSng(p(1)))))
            Assert.Equal(res.glrc.phdata.Length, res.glrc.mrPos.Length) ' every point drawn, the last one too
            ' The result shows the first day; a click on the other day's last trade loads that day.
            Dim rt As RichTextBox = res.Controls.Find("RichTextBox1", True)(0)
            ' The caret goes to the start of line recs.Length - 1, the last trade's line.
            rt.Select(rt.GetFirstCharIndexFromLine(recs.Length - 1), 0)
            click(rt)
            ' Both the replay date and the last data item switch to that day.
            Assert.Equal({"20091230", "20091230"}, {res.kc.txdatestr, res.kc.curDataItems.Last()})
            res.glrc.nf.Close() : res.Close() : sdform(1).Close()
        End Using
    End Sub
End Class
