Imports System.Reflection
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs

' The K-line charts' jobs on a laid-out main form, driven through the charts' and the
' main form's own handlers.
Public Class ChartTests
    ''' <summary>
    ''' Static is included so that run can reach shared methods when it is handed a Type.
    ''' </summary>
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>
    ''' A Type argument means a shared method invoked with no target; anything else is searched on
    ''' its own runtime type. The name is looked up without parameter types, so an overloaded name
    ''' throws AmbiguousMatchException.
    ''' </summary>
    Private Shared Function run(o As Object, name As String, ParamArray args() As Object) As Object
        Dim t As Type = If(TypeOf o Is Type, CType(o, Type), o.GetType())
        Return t.GetMethod(name, NP).Invoke(If(TypeOf o Is Type, Nothing, o), args)
    End Function
    ' A designer control or menu item of the main form (Friend, so found by name).
    Private Shared Function item(f As Form, name As String) As Object
        ' Visual Basic exposes WithEvents designer fields as properties, so GetProperty reaches
        ' controls, menu items and timers alike.
        Return f.GetType().GetProperty(name, NP).GetValue(f)
    End Function
    ''' <summary>
    ''' Asking for OnClick by its (EventArgs) signature picks that overload on controls and
    ''' ToolStrip items alike, and invoking it raises Click without the form being shown.
    ''' </summary>
    Friend Shared Sub click(c As Object)
        c.GetType().GetMethod("OnClick", NP, Nothing, {GetType(EventArgs)}, Nothing).Invoke(c, {EventArgs.Empty})
    End Sub

    ' A laid-out main form whose five charts hold bars of period ct (gap apart) closing at the given prices.
    Friend Shared Function newForm(closes() As Single, Optional ct As String = "1", Optional gap As Integer = 100) As JalnoTro.JalnoTro
        isMeCreated = False
        ' New Object(3) {} gives one empty parameter entry per indicator slot, so a pane, a hidden
        ' volume or a separated chart set by an earlier test does not reach this one.
        For Each l In kcLayout                                     ' the layouts are shared: fresh slots
            l.IndicatorInd = {indicInd.undefined, indicInd.undefined, indicInd.undefined, indicInd.undefined}
            l.IndiPara = New Object(3) {} : l.isShowV = True : l.showStatus = 0
        Next
        ' kchartCnt is a shared count that the add and remove tests change, so it is set to five
        ' before the form is built.
        kchartCnt = 5
        Dim f As New JalnoTro.JalnoTro()
        mainForm = f
        f.doLayout(1)
        For Each kc In tkchart
            kc.chartType = ct
            ' Bar i holds time 84500 + i * gap, open c, high c + 1, low c - 1, close c, volume 10
            ' and a trailing 0; with the default gap the first two times are 84500 and 84600, and
            ' a note on the first bar is tagged 0845.
            kc.tFVArray = closes.Select(Function(c, i) New Object() {84500 + i * gap, c, c + 1, c - 1, c, 10, 0}).ToArray()
            ' All bars belong to the single day 20091231, and tFVArealInd marks the last of them
            ' as real.
            kc.tFVArealInd = UBound(closes) : kc.curDataItems = {"20091231"} : kc.curDataItemSize = {closes.Length}
            kc.txdatestr = "20091231"
        Next
        Return f
    End Function

    ' Clicks the button on a modal form (an IndicPara dialog) after filling the named boxes.
    Private Shared Function pressOK(boxes As Dictionary(Of String, String)) As Action(Of Form)
        ' Controls.Find searches nested containers; an absent name leaves Find empty and the (0)
        ' index throws, so each key must name a real box on that dialog.
        Return Sub(d)
                   For Each kv In boxes
                       d.Controls.Find(kv.Key, True)(0).Text = kv.Value
                   Next
                   CType(d.Controls.Find("ButtonOK", True)(0), Button).PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub TypeButtonsOpenTheProductMenuAndSetTheChartsPeriod()
        Using f = newForm({10, 11, 12})
            Dim kc = tkchart(0)
            kc.tFVArealInd = -1                                   ' no day loaded: no files are fetched
            Dim pcm = CType(item(f, "productCM"), ContextMenuStrip)
            ' The product button of a 台指期 chart opens the product menu on that product (not the
            ' 量價走勢 preset, which is the menu's last item).
            run(kc, "tsBtn_Clicked", kc.typeSelectBtn(0), EventArgs.Empty)
            Assert.True(pcm.Visible)
            Assert.True(CType(pcm.Items(0), ToolStripMenuItem).Checked)
            pcm.Close()
            ' layoutMode stays 0 until the 量價走勢 preset sets it to 1; because it is shared, the
            ' test puts it back to 0 once the form is disposed.
            Assert.Equal(0, layoutMode)
            CType(item(f, "小台指TSMI"), ToolStripMenuItem).PerformClick()
            Assert.Equal("小台指", kc.typeSelectBtn(0).Text)
            Assert.Equal(3, kcLayout(1).dti)
            ' Period: 5 分, then a custom minute count, checked against 1 ~ 30.
            f.typeSelKC = kc
            CType(item(f, "TSMI_5"), ToolStripMenuItem).PerformClick()
            Assert.Equal("5", kcLayout(1).ct)
            CType(item(f, "ToolStripMenuItem7"), ToolStripTextBox).Text = "40"
            ' 40 is outside 1 ~ 30, so the warning comes back and the period stays 5; 3 then
            ' passes and replaces it.
            Assert.Equal("自訂分Ｋ必須是 1 ~ 30 間的數字", msgs(Sub() CType(item(f, "TSMI_自訂分Ｋ"), ToolStripMenuItem).PerformClick()))
            Assert.Equal("5", kcLayout(1).ct)
            CType(item(f, "ToolStripMenuItem7"), ToolStripTextBox).Text = "3"
            CType(item(f, "TSMI_自訂分Ｋ"), ToolStripMenuItem).PerformClick()
            Assert.Equal("3", kcLayout(1).ct)
            ' 量價走勢 lays out the five charts preset.
            pcm.Items(6).PerformClick()
            Assert.Equal(1, layoutMode)
            Assert.Equal({"台指期", "金融期", "加權指數", "電子期", "台指期"}, tkchart.Select(Function(c) c.typeSelectBtn(0).Text))
        End Using
        layoutMode = 0
    End Sub

    <Fact>
    Public Sub ChartsAreClosedDownToOneAndAddedUpToFive()
        Using f = newForm({10, 11, 12})
            For i = 1 To 4
                f.doRemoveKC(tkchart(i))
            Next
            Assert.Equal(1, kchartCnt)
            Assert.Equal("至少要有一個Ｋ線圖。", msgs(Sub() f.doRemoveKC(tkchart(0))))
            For i = 1 To 4
                ' The cell at column 0, row 1 of the chart's icon table adds a chart; four clicks
                ' take the count from 1 to 5.
                click(tkchart(0).icTLP.GetControlFromPosition(0, 1))       ' 增加一個Ｋ線圖
            Next
            Assert.Equal(5, kchartCnt)
            ' kcLayout is indexed one past tkchart, so the five charts' layouts are kcLayout(1) to
            ' kcLayout(5), each back at showStatus 0.
            Assert.All(kcLayout.Skip(1).Take(5), Sub(l) Assert.Equal(0, l.showStatus))
            Assert.Equal("至多 5 個Ｋ線圖", msgs(Sub() f.doAddKC(False)))
        End Using
    End Sub

    <Fact>
    Public Sub APoppedOutChartClosesIntoItsPlaceAndKeepsTheCount()
        Using f = newForm({10, 11, 12})
            ' Dropping chart 2's base panel on tpanel(1) separates the chart into its own window,
            ' and its layout, kcLayout(2), records isSeparated.
            JalnoTro.KChart_funcs.performBPanelDragDrop(tkchart(1), f.tpanel(1))
            Assert.Equal(kcShowStatus.isSeparated, CType(kcLayout(2).showStatus, kcShowStatus))
            Dim pop As Form = f.tpanel(1).FindForm()
            Assert.Equal("Ｋ線圖 2", pop.Text)
            ' Its 關閉此Ｋ線圖 (KChart.3.vb:91) closes the window instead of closing the chart.
            click(tkchart(1).icTLP.GetControlFromPosition(0, 0))
            ' The window may be disposed or only hidden; either way the panel's form is the main
            ' form again and the chart count stays 5.
            Assert.True(pop.IsDisposed OrElse Not pop.Visible)
            Assert.Equal(0, kcLayout(2).showStatus)
            Assert.Same(f, f.tpanel(1).FindForm())
            Assert.Equal(5, kchartCnt)
        End Using
    End Sub

    <Fact>
    Public Sub SelfDefinedLayoutAddsAnIndicatorThroughItsParameterDialog()
        Using f = newForm({10, 11, 12, 13, 12, 11})
            Dim kc = tkchart(0)
            ' 自訂版面 exposes its dialog and its working layout through the shared sDKC and tkclo;
            ' the picked indicator lands in tkclo and reaches kcLayout(1) on 確定.
            Using sd As New JalnoTro.自訂版面(kcLayout(1), New Point(0, 0), kc)
                Dim dlg = JalnoTro.自訂版面.sDKC
                dlg.Show()
                dlg.ComboBox_indic.SelectedIndex = indicInd.KDJ
                ' The add button opens the KDJ parameter dialog, whose OK is pressed at once; the
                ' empty string from msgs shows that no message came up.
                Dim seen = msgs(Sub() click(dlg.Button_add), onForm:=Sub(d) CType(d.Controls.Find("ButtonOK", True)(0), Button).PerformClick())
                Assert.Equal("", seen)
                Assert.Equal("KDJ", dlg.CheckBox_indic1.Text)
                Assert.Equal(indicInd.KDJ, JalnoTro.自訂版面.tkclo.IndicatorInd(0))
                ' 確定 applies it: a KDJ pane under the K lines, its values worked out by indicCal.
                dlg.Button_ok.PerformClick()
                Assert.Equal(indicInd.KDJ, kcLayout(1).IndicatorInd(0))
                Assert.Equal(1, kc.indicCnt)
                Assert.NotEmpty(kc.indic(indicInd.KDJ))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TheBasicEditionRefusesSelfDefinedIndicators()
        Using f = newForm({10, 11, 12})
            ' swVerType is shared; 0 makes both the 自訂 indicator and the self-defined indicator
            ' module refuse with their messages.
            swVerType = 0
            Using sd As New JalnoTro.自訂版面(kcLayout(1), New Point(0, 0), tkchart(0))
                Dim dlg = JalnoTro.自訂版面.sDKC
                dlg.ComboBox_indic.SelectedIndex = UBound(indicStr)              ' 自訂
                Assert.Equal("基本版不支援自訂指標。", msgs(Sub() click(dlg.Button_add)))
            End Using
            ' Cell (0, 3) of the chart's icon table opens the self-defined indicator module.
            Assert.Equal("基本版不支援自訂指標模組", msgs(Sub() click(tkchart(0).icTLP.GetControlFromPosition(0, 3))))
        End Using
    End Sub

    <Fact>
    Public Sub AverageLinesAndVolumeAreSetFromTheKLineMenu()
        Using f = newForm({10, 11, 12, 13, 14, 15, 16, 17})
            Dim kc = tkchart(0)
            uic.kcind = 1
            JalnoTro.KChart_funcs.showCM(kc)
            Dim kMenu = CType(uic.kpcm.Items(0), ToolStripMenuItem).DropDownItems      ' K 線相關
            ' 設定均線: MA1 over 3 bars instead of 5.
            msgs(Sub() kMenu(1).PerformClick(), onForm:=pressOK(New Dictionary(Of String, String) From {{"b0", "3"}}))
            Assert.Equal(3, CInt(kcLayout(1).kavgLB(0)))
            ' 隱藏均線資訊 / 隱藏"量"資訊
            kMenu(2).PerformClick()
            Assert.False(kc.showAvgLine)
            kMenu(3).PerformClick()
            Assert.False(kcLayout(1).isShowV)
            ' Hiding the volume both clears isShowV in the layout and collapses the split
            ' container's second panel.
            Assert.True(kc.scKV.Panel2Collapsed)
        End Using
    End Sub

    <Fact>
    Public Sub AnIndicatorPaneIsDrawnSetAndDeleted()
        Using f = newForm({10, 12, 11, 13, 12, 14, 13, 15, 14, 16})
            Dim kc = tkchart(0)
            kcLayout(1).IndicatorInd(0) = indicInd.RSI
            ' Slot 0 of kcLayout(1) gets RSI with its default parameters; applyToKchart builds the
            ' pane before the forced draw.
            kcLayout(1).IndiPara(0) = indicDefValues(indicInd.RSI).Clone()
            applyToKchart(kcLayout(1), 0, kc, 1)
            kc.forceDraw = 1
            kc.DrawAll(False)
            Assert.Equal(1, kc.indicCnt)
            ' Entries left Nothing are skipped; each computed RSI value must lie between 0 and
            ' 100.
            Assert.All(kc.indic(indicInd.RSI).Where(Function(r) r IsNot Nothing), Sub(r) Assert.InRange(r(0), 0, 100))
            ' The pane's 設定參數 (IndicPara with the RSI rows), then 刪除.
            uic.kcind = 1
            Dim cm = kc.pbx(2).ContextMenuStrip                  ' pbx(1) is the volume pane
            ' p0 is the first parameter box; the 4 typed there lands in IndiPara(0)(0).
            msgs(Sub() cm.Items(0).PerformClick(), onForm:=pressOK(New Dictionary(Of String, String) From {{"p0", "4"}}))
            Assert.Equal(4, CInt(kcLayout(1).IndiPara(0)(0)))
            cm.Items(1).PerformClick()
            Assert.Equal(indicInd.undefined, kcLayout(1).IndicatorInd(0))
            Assert.Equal(0, kc.indicCnt)
        End Using
    End Sub

    <Fact>
    Public Sub ANoteIsTaggedWithItsBarsTimeKeptAndRemoved()
        Using f = newForm({10, 11, 12, 13})
            Dim kc = tkchart(0)
            kc.forceDraw = 1
            kc.DrawAll(False)
            uic.kcind = 1
            JalnoTro.KChart_funcs.showCM(kc)
            Dim noteMenu = CType(uic.kpcm.Items(2), ToolStripMenuItem).DropDownItems     ' 註解相關
            ' While the replay runs notes are refused.
            CType(item(f, "Timer2"), Timer).Enabled = True
            Assert.Contains("才可加入註解", msgs(Sub() noteMenu(0).PerformClick()))
            CType(item(f, "Timer2"), Timer).Enabled = False
            ' 加註解 on the bar under the cursor (the first, 08:45), 確認.
            noteMenu(0).PerformClick()
            Dim nt = kc.KVPanel.Controls.OfType(Of JalnoTro.Note)().Single()
            Assert.Equal("0845", nt.tagTime)
            nt.rt1.Text = "開盤" & vbCrLf & "跳空 notes"                                             ' a text line is no record's header
            ' lb(0) is the note's confirm label; clicking it stores the note in kc.notes.
            click(nt.lb(0))
            Assert.Equal({"0845"}, kc.notes.Select(Function(n) n.tagTime))
            ' The saved text holds the note's record on its own line, starting with its tag time
            ' 0845.
            Assert.Contains(vbCrLf & "0845,150,100,", JalnoTro.KChart_funcs.getNoteStr(kc))          ' as saved with the result
            kc.clrNsetNotes()                                                                           ' rebuilt from that text
            Assert.Equal("開盤" & vbCrLf & "跳空 notes", kc.notes.Single().rt1.Text)
            Assert.DoesNotContain("跳空", kc.notestr)
            ' A second note on the same bar is refused.
            Assert.Contains("已經有註解了", msgs(Sub() noteMenu(0).PerformClick()))
            ' 移除註解
            noteMenu(2).PerformClick()
            Assert.Empty(kc.notes)
        End Using
    End Sub

    <Fact>
    Public Sub TheWheelZoomsAndThePriceLabelMenuSetsTheGap()
        Using f = newForm({10, 11, 12, 13, 14, 15})
            Dim kc = tkchart(0)
            kc.forceDraw = 1
            kc.DrawAll(False)
            Dim gap As Single = kc.KGap
            kc.panel_mousewheel(kc.basePanel, New MouseEventArgs(MouseButtons.None, 0, 10, 10, 120))
            ' One wheel notch (delta 120) widens the bar gap by one.
            Assert.Equal(gap + 1, kc.KGap)
            ' 手動設定間距 for 1 分K: 30, read when the menu closes.
            Dim manual = CType(uic.pgcm.Items(1), ToolStripMenuItem)
            manual.Checked = True
            CType(manual.DropDownItems(0), ToolStripMenuItem).DropDownItems(0).Text = "30"
            uic.pgcm.Show(0, 0) : uic.pgcm.Close()
            Assert.False(autoPG)
            Assert.Equal(30, manuPGV(0))
        End Using
        ' autoPG and manuPGV are shared, so the test restores automatic gaps and sets the first
        ' manual gap back to 10.
        autoPG = True : manuPGV(0) = 10
    End Sub

    ' Clicks the button while a timer fills the file dialog it opens with path and saves.
    Private Shared Sub saveThrough(b As Action, path As String)
        msgs(b, onForm:=Sub(d)
                       ' onForm sees every modal form; only the file dialog, whose type name is
                       ' DialogForm, gets filled.
                       If d.GetType.Name <> "DialogForm" Then Exit Sub
                       Dim lb As Label = d.Controls.OfType(Of Label).First(Function(x) x.Text = "File name:")
                       ' The file-name box is taken to be the combo box whose top is nearest the
                       ' top of the "File name:" label.
                       d.Controls.OfType(Of ComboBox).OrderBy(Function(x) Math.Abs(x.Top - lb.Top)).First().Text = path
                       d.Controls.OfType(Of Button).First(Function(x) x.Text = "Save").PerformClick()
                   End Sub)
    End Sub

    <Fact>
    Public Sub ChartAndChartAreaAreSavedAsJpeg()
        Dim one As String = IO.Path.GetTempFileName() & ".jpg", area As String = IO.Path.GetTempFileName() & ".jpg"
        Using f = newForm({10, 11, 12})
            saveThrough(Sub() click(tkchart(0).icTLP.GetControlFromPosition(0, 4)), one)    ' 另存Ｋ線圖
            saveThrough(Sub() click(item(f, "Button12")), area)                            ' 另存圖檔 (CaptureScreen)
            Using a = Image.FromFile(one), b = Image.FromFile(area)
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, a.RawFormat.Guid)
                ' The single-chart save has the size of the chart's base panel, and the area save
                ' has the size of PanelChart.
                Assert.Equal(tkchart(0).basePanel.Size, a.Size)
                Assert.Equal(f.PanelChart.Size, b.Size)
            End Using
        End Using
        ' The files are deleted only after the Using block has disposed both images, because
        ' Image.FromFile keeps its file open while the image lives.
        IO.File.Delete(one) : IO.File.Delete(area)
    End Sub

    <Fact>
    Public Sub TheToolbarHidesAndTheGuideShowsIntroTexts()
        Using f = newForm({10, 11, 12})
            Dim pm = CType(item(f, "PanelMenu"), Panel)
            Dim h As Integer = pm.Height
            uic.TSMI_hideToolBar.PerformClick()                              ' 隱藏工具列
            ' Hiding the toolbar shrinks PanelMenu to 5 pixels; a double-click (clicks 2) passed
            ' to GroupBox2_Move brings its height back.
            Assert.Equal(5, pm.Height)
            run(f, "GroupBox2_Move", pm, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0))
            Assert.Equal(h, pm.Height)
            ' 其他功能 → 啟動"簡介模式", then hovering 選擇形態.
            uic.kcind = 1
            JalnoTro.KChart_funcs.showCM(tkchart(0))
            CType(uic.kpcm.Items(3), ToolStripMenuItem).DropDownItems(0).PerformClick()
            Assert.True(f.isFirstTimeLogin)
            run(f, "GroupBox2_MouseMove", item(f, "GroupBox2"), New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0))
            ' Intro mode sets isFirstTimeLogin; a mouse move over GroupBox2 then puts introDLL's
            ' tsa(1) into the intro panel's first label.
            Assert.Equal(introDLL.introDLL.tsa(1), f.introPanel.Controls("tlabel0").Text)
        End Using
    End Sub
End Class
