Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs
Imports Tests.ChartTests

' Notes on charts of longer periods, on a laid-out main form.
Public Class ChartNoteAndLayoutTests
    <Fact>
    Public Sub ANoteOnA15MinuteChartStaysWithThatPeriod()
        Using f = newForm({10, 11, 12, 13}, "15", 1500)
            Dim kc = tkchart(0)
            kc.forceDraw = 1
            kc.DrawAll(False)
            uic.kcind = 1
            JalnoTro.KChart_funcs.showCM(kc)
            CType(uic.kpcm.Items(2), ToolStripMenuItem).DropDownItems(0).PerformClick()   ' 註解相關 → 加註解
            Dim nt = kc.KVPanel.Controls.OfType(Of JalnoTro.Note)().Single()
            nt.rt1.AppendText("十五分")                                                   ' typed under its heading
            Dim typed As String = nt.rt1.Text
            click(nt.lb(0))                                                                ' 確認
            ' The chart's notes are rebuilt from its notes text on each layout apply and period switch.
            applyToKchart(kcLayout(1), 0, kc, 1)
            Assert.Equal({"0845"}, kc.notes.Select(Function(n) n.tagTime))
            kc.setdTcTprevdT("1", kc.dTind, kc.dTind)
            kc.clrNsetNotes()
            Assert.Empty(kc.notes)
            kc.setdTcTprevdT("15", kc.dTind, kc.dTind)
            kc.clrNsetNotes()
            Assert.Equal({typed}, kc.notes.Select(Function(n) n.rt1.Text))
        End Using
    End Sub

    <Fact>
    Public Sub AChartsNotesSortByDayThenTime()
        Dim notes() As JalnoTro.Note = {"20091203@0900", "20091201@0900", "20091202@0900", "20091201@0830"}.Select(Function(s) New JalnoTro.Note(s, 100, 50, 0, Color.Black, Color.White, "Arial", 10)).ToArray()
        sortNotes(notes)
        Assert.Equal({"20091201@0830", "20091201@0900", "20091202@0900", "20091203@0900"}, notes.Select(Function(n) n.tagTime))
    End Sub

    <Fact>
    Public Sub LayoutOkDrawsTheChartOnceItsDialogHasClosed()
        Using f = newForm({10, 11, 12, 13}, "15", 1500)
            Dim kc = tkchart(0)
            kc.forceDraw = 1
            kc.DrawAll(False)
            ' Mono holds the owner of a modal dialog disabled (pbx(0) with it) until the dialog has closed.
            msgs(Sub() JalnoTro.KChart_funcs.cMItem8Clicked(kc), onForm:=Sub(d)
                                                                   f.Enabled = False
                                                                   AddHandler d.FormClosed, Sub() f.Enabled = True
                                                                   CType(d.Controls.Find("Button_ok", True)(0), Button).PerformClick()  ' 確定
                                                               End Sub)
            Assert.NotEmpty(kc.priceLab(0).Where(Function(l) l.Text <> ""))               ' the price axis
            Assert.NotEmpty(kc.tInfoLabel(0).Where(Function(l) l.Text <> ""))             ' the info labels
        End Using
    End Sub
End Class
