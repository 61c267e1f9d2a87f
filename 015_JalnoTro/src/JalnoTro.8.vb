' Copies the main form's settings into the settings dialog and controls which of the five K-line
' charts are shown. loadIntoParasetting creates the 參數設定 dialog when it is missing or disposed,
' then fills its controls from the form's fields. For each chart it builds control names from
' gkcname. doRemoveKC and doAddKC switch a chart's kcLayout showStatus between 0 (shown) and 1
' (removed), then rebuild the layout through adjustKChartByCnt2 and doresizeKCs. kcLayout uses
' indexes 1 to 5 for the charts, while tkchart and tpanel use 0 to 4. Splitter and chart handlers
' are detached before any layout change and reattached afterwards.
Imports miscDLL
Imports userFuncDLL
Imports introDLL
Imports indicCal
Imports selfDefinedK_DLL
Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the settings dialog's controls from the current field values. Every list box is
    ''' cleared before it is refilled, so calling this again does not duplicate items.
    ''' </summary>
    Public Sub loadIntoParasetting()
        Dim ikc As Integer
        Dim rbss(0), rbss2(0)

        ' getRBs replaces both arrays through ByRef. rbss(0) and rbss(1) supply the date and
        ' practice-mode item lists, and rbss2 supplies the trade-unit captions.
        getRBs(rbss, rbss2)

        ' Reuses the existing dialog unless it was never made or its pSet form has been closed and
        ' disposed.
        If parasetting Is Nothing OrElse parasetting.pSet.IsDisposed Then
            parasetting = New 參數設定
        End If

        ' Detaches the dialog's change handlers before any SelectedIndex, Checked or Text value is
        ' set below.
        removeAllParasetHandling()

        With parasetting.pSet
            'loading parameters
            '從Database load dates
            .ComboBoxDT.Items.Clear()
            For i As Integer = 0 To rbss(0).items.count - 1
                .ComboBoxDT.Items.Add(rbss(0).items(i).ToString)
            Next i
            ' Zero maps to the first date. Any other value N selects list position N - 2, so
            ' dTselectedInd must be at least 2 in that case.
            If dTselectedInd = 0 Then
                .ComboBoxDT.SelectedIndex = 0
            Else
                .ComboBoxDT.SelectedIndex = dTselectedInd - 2
            End If
            '練習模式
            .ComboBoxPM.Items.Clear()
            'loading parameters
            For i As Integer = 0 To rbss(1).items.count - 1
                .ComboBoxPM.Items.Add(rbss(1).items(i).ToString)
            Next i
            .ComboBoxPM.SelectedIndex = practiceMode
            'loading parameters

            '交易單位
            .ComboBoxTM.Items.Clear()
            For i As Integer = 0 To UBound(rbss2)
                ' In practice mode 1, item 7 is left out, so every later item moves up one
                ' position in the combo box.
                If i = 7 And practiceMode = 1 Then
                    '實戰模式下, 不list今日
                    Continue For
                End If
                .ComboBoxTM.Items.Add(rbss2(i).Text)
            Next i
            Dim tyear As String
            Dim tMonth As String
            Dim tday As String
            ' TXdataDate is read as yyyyMMdd: four year digits, then two for the month, then two
            ' for the day.
            tyear = Mid(TXdataDate, 1, 4)
            tMonth = Mid(TXdataDate, 5, 2)
            tday = Mid(TXdataDate, 7, 2)
            ' Undoes the shift caused by skipping item 7: in practice mode 1, typeMode 8 selects
            ' list position 7, typeMode 9 selects position 8, and so on.
            If practiceMode = 1 And typeMode >= 8 Then
                .ComboBoxTM.SelectedIndex = typeMode - 1
            Else
                .ComboBoxTM.SelectedIndex = typeMode
            End If
            ' When the year part is not numeric (for example, TXdataDate is too short), the picker
            ' shows yesterday instead of trying to parse the date.
            If Not IsNumeric(tyear) Then
                .DateTimePicker1.Value = Now.AddDays(-1)
            Else
                .DateTimePicker1.Value = Date.Parse(tyear & "/" & tMonth & "/" & tday)
            End If
            ' Index 0 shows the date picker and index 1 shows TextBox1. For any other index, both
            ' controls keep their previous visibility.
            If .ComboBoxTM.SelectedIndex = 0 Then
                .DateTimePicker1.Visible = True
                .TextBox1.Visible = False
            End If
            If .ComboBoxTM.SelectedIndex = 1 Then
                .DateTimePicker1.Visible = False
                .TextBox1.Visible = True
            End If
            .TextBox1.Text = typeMode1Condition
            .TextBox2.Text = practiceSpeed
            ' kcLayout(0) holds the global volume and crosshair flags. The per-chart entries start
            ' at index 1.
            .CheckBox2.Checked = kcLayout(0).isShowV
            .CheckBox1.Checked = kcLayout(0).isShowC
            .ComboBoxLO.SelectedIndex = layoutMode
        End With
        Dim tstrPCa() As String
        tstrPCa = gkcname
        ' Eight slots, indexes 0 to 7, for each outer array and for each inner row allocated
        ' below.
        Dim ubound7 As Integer = 7

        With parasetting
            ' Allocated only on the first load, so any values already stored in these arrays
            ' survive later reloads.
            If .aLBs Is Nothing Then
                ReDim .aLBs(ubound7)
                ReDim .aLSs(ubound7)
                ReDim .aLCs(ubound7)
                ReDim .aLMs(ubound7)
                ReDim .aLvBs(ubound7)
                ReDim .aLvSs(ubound7)
                ReDim .aLvCs(ubound7)
            End If

            ' The loop runs to 5, but index 5 does nothing because of the ikc < 5 test, so only
            ' charts 0 to 4 are filled.
            For ikc = 0 To 5
                If ikc < 5 Then
                    ' Control names are built as prefix + gkcname entry + "KC" + suffix. The
                    ' dialog must contain a control with each such name, or getCtrl's result
                    ' cannot be used.
                    Dim tstr As String = tstrPCa(ikc) & "KC"
                    miscFuncs.getCtrl(parasetting.pSet, "Button" & tstr & "_font").Font = kcLayout(ikc + 1).tfont
                    miscFuncs.getCtrl(parasetting.pSet, "Button" & tstr & "_bc").BackColor = kcLayout(ikc + 1).bc
                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "CheckBox" & tstr & "_showvol"), CheckBox).Checked = kcLayout(ikc + 1).isShowV
                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "CheckBox" & tstr & "_showcross"), CheckBox).Checked = kcLayout(ikc + 1).isShowC

                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "ComboBox" & tstr & "_defDT"), ComboBox).Items.Clear()
                    For j As Integer = 0 To combo1items.Length - 1
                        DirectCast(miscFuncs.getCtrl(parasetting.pSet, "ComboBox" & tstr & "_defDT"), ComboBox).Items.Add(combo1items(j).ToString)
                    Next j
                    ' dti must be a valid position in combo1items, which were just added.
                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "ComboBox" & tstr & "_defDT"), ComboBox).SelectedIndex = kcLayout(ikc + 1).dti
                    'loading parameters
                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "ComboBox" & tstr & "_defCT"), ComboBox).Items.Clear()
                    Dim ti2 As Integer = UBound(combo2items)
                    For j As Integer = 0 To ti2
                        DirectCast(miscFuncs.getCtrl(parasetting.pSet, "ComboBox" & tstr & "_defCT"), ComboBox).Items.Add(combo2items(j).ToString)
                    Next j
                    ' Text is set rather than SelectedIndex, so the ct value is matched against
                    ' the combo2items entries by string.
                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "ComboBox" & tstr & "_defCT"), ComboBox).Text = kcLayout(ikc + 1).ct


                    ' sm1 and sm2 are set to opposite values of kbarWithLastDay, so exactly one of
                    ' the pair ends up checked.
                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "RadioButton" & tstr & "_sm1"), RadioButton).Checked = Not tkchart(ikc).kbarWithLastDay
                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "RadioButton" & tstr & "_sm1"), RadioButton).Checked = Not tkchart(ikc).kbarWithLastDay
                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "RadioButton" & tstr & "_sm1"), RadioButton).Checked = Not tkchart(ikc).kbarWithLastDay


                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "RadioButton" & tstr & "_sm2"), RadioButton).Checked = tkchart(ikc).kbarWithLastDay
                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "RadioButton" & tstr & "_sm2"), RadioButton).Checked = tkchart(ikc).kbarWithLastDay
                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "RadioButton" & tstr & "_sm2"), RadioButton).Checked = tkchart(ikc).kbarWithLastDay

                    ' A chart counts as displayed for any showStatus except 1, the removed state.
                    DirectCast(miscFuncs.getCtrl(parasetting.pSet, "CheckBox" & tstr & "_display"), CheckBox).Checked = kcLayout(ikc + 1).showStatus <> 1

                End If


            Next ikc

            '初始化
            '---------------------------
            '---------------------KC-------
            For iinfo As Integer = 0 To ubound7
                ' Inner rows are created only when empty, so the 8-by-8 jagged arrays keep their
                ' existing contents.
                If .aLBs(iinfo) Is Nothing Then ReDim .aLBs(iinfo)(ubound7)
                If .aLSs(iinfo) Is Nothing Then ReDim .aLSs(iinfo)(ubound7)
                If .aLCs(iinfo) Is Nothing Then ReDim .aLCs(iinfo)(ubound7)
                If .aLMs(iinfo) Is Nothing Then ReDim .aLMs(iinfo)(ubound7)
                If .aLvBs(iinfo) Is Nothing Then ReDim .aLvBs(iinfo)(ubound7)
                If .aLvSs(iinfo) Is Nothing Then ReDim .aLvSs(iinfo)(ubound7)
                If .aLvCs(iinfo) Is Nothing Then ReDim .aLvCs(iinfo)(ubound7)
            Next iinfo
            '--------------------------------
        End With

        With parasetting.pSet
            ' Runs after the chart loop, so each group box follows the display checkbox that the
            ' loop just set.
            .GroupBox4.Enabled = .CheckBoxBKC_display.Checked
            .GroupBox17.Enabled = .CheckBoxDKC_display.Checked
            .GroupBox5.Enabled = .CheckBoxMKC_display.Checked
            .GroupBox16.Enabled = .CheckBoxUKC_display.Checked
            .GroupBox10.Enabled = .CheckBoxTKC_display.Checked

            '-------------Color------
            .ButtonprachisFont.Font = prachisFont
            .ButtonprachisBC.BackColor = prachisBackColor
            .ButtonsdprFont.Font = sdprFont
            .ButtonsdprKCBC.BackColor = sdprKCBackColor
            .ButtonsdprIPanelBC.BackColor = sdprIpanelBackColor

            .Button6.Font = panelInfoFont
            .Button5.BackColor = panelInfoBackColor


            .RadioButton9.Checked = showTWTXforDIF
            .RadioButton10.Checked = Not showTWTXforDIF

            .TextBox3.Text = transFee(0)
            .TextBox9.Text = transFee(3)
            .TextBox10.Text = transFee(4)
            .TextBox11.Text = transFee(5)
            .CheckBox8.Checked = isShowTip
            Dim nowKey As Keys = buyKey
            Dim nowKey2 As Keys = sellKey
            Dim nowKey4 As Keys = evenKey  '反手平倉

            parasetting.buyKeyCode = buyKey
            ' Keys.ToString shows the key's enum name inside the quotes, and the raw key code is
            ' stored on the dialog beside it.
            .TextBox6.Text = "買鍵為 """ & nowKey.ToString & """"
            parasetting.sellKeyCode = sellKey
            .TextBox5.Text = "賣鍵為 """ & nowKey2.ToString & """"
            '---------------------------------------------

            parasetting.evenKeyCode = evenKey
            .TextBox14.Text = "反手平倉鍵為 """ & nowKey4.ToString & """"

            '***************************************************************************
            Dim nowKey3 As Keys = zoomInKey
            Dim nowKey5 As Keys = zoomOutKey

            parasetting.ziKeyCode = zoomInKey
            .TextBox7.Text = "放大為 """ & nowKey3.ToString & """"
            parasetting.zoKeyCode = zoomOutKey
            .TextBox8.Text = "縮小為 """ & nowKey5.ToString & """"

            .RadioButton3.Checked = (interfaceMode = 0)
            .RadioButton4.Checked = (interfaceMode = 1)

            .Button18.Font = srFont
            .TextBox4.Text = numContPerTran
            .RadioButton5.Checked = isTextButton
            .RadioButton6.Checked = Not isTextButton
            .TextBoxStopLoss.Text = numStopLoss
            .TextBoxStopGain.Text = numStopGain
            .ButtonDAFont.Font = DataAnalysisFont
            .ButtonDABackColor.BackColor = DataAnalysisBackColor
            .ComboBoxDefTheme.Items.Clear()
            For i As Integer = 0 To UBound(defTheme)
                .ComboBoxDefTheme.Items.Add(defTheme(i))
            Next i
            .ComboBoxDefTheme.SelectedIndex = 0

            .TextBox_increament.Text = speedIncrement
            .Button_crosscolor.BackColor = CrossColor

            .TextBox_CapitalUB.Text = capitalUB
            .TextBox_ContractUB.Text = contractUB

            .CheckBox3.Checked = seqPM0
            .CheckBox4.Checked = newCmtInform

            .台指期ToolStripTextBox.Text = closingdayPattern(0)
            .摩台期ToolStripTextBox.Text = closingdayPattern(1)

            .台指期ToolStripMenuItem.Checked = clsdayPtnShow(0)
            .摩台期ToolStripMenuItem.Checked = clsdayPtnShow(1)

            .notifySndIndex = tranNotify
            .notifySndFile = tranNotifySndFile
            .sdNotifySnd.Text = tranNotifySndFile

            .CheckBox6.Checked = hideTranDate
            .CheckBox10.Checked = manipulatedK

            .TextBox13.Text = taxRate

            .RadioButton1.Checked = Not fastTranLong
            .RadioButton2.Checked = fastTranLong

            .Button_9linecolor.BackColor = NineLineColor

            ' Only the second pattern button is set here. When NineLinePat is Bytouch, the radio
            ' buttons are left as they already are.
            If NineLinePat <> nineLine.Bytouch Then
                .RadioButton_9line_pat2.Checked = True
            End If

            .ComboBoxLO.SelectedIndex = layoutMode

            .RBT_ShowGrid.Checked = showKCgrid
            .RBT_NotShowGrid.Checked = Not showKCgrid
            ' Shows the unusable share as a whole percent: for example, usableRatio 0.85 gives (1
            ' - 0.85) * 100 = 15.
            .unUsedRatio.Text = Math.Round((1 - usableRatio) * 100)
        End With


        ' Runs last, so it sees every back color set above.
        Call miscFuncs.setForeColorWhenBackColorTooDark(parasetting.pSet, False)


    End Sub

    ''' <summary>
    ''' Resizes every visible chart. hinfo is zeroed first so that each pass starts from zeros. tRow
    ''' counts only charts with showStatus 0, so hidden charts do not leave gaps in the row
    ''' numbering.
    ''' </summary>
    Public Sub doresizeKCs()
        Dim i As Integer, j As Integer, tRow As Integer
        For i = 0 To hinfo.Length - 1
            For j = 0 To hinfo(i).Length - 1
                hinfo(i)(j) = 0
            Next j
        Next i
        For i = 0 To UBound(tkchart)
            If tkchart(i) Is Nothing Then
            Else
                If kcLayout(i + 1).showStatus = 0 Then
                    If layoutMode = 0 Then
                        tkchart(i).resize()
                    Else
                        ' Two charts to a row: visible charts 0 to 4 read hinfo rows 0, 0, 1, 1, 2.
                        tkchart(i).resize(hinfo(tRow \ 2))
                    End If
                    tRow += 1
                End If

            End If
        Next i

    End Sub

    '=================================
    Private Sub setTsplitterCollapsedStatus(kci As Integer)
        Dim result As Boolean
        If kcLayout(kci).showStatus <> 0 Then
            result = True
        Else
            result = False
        End If
        If kci = 5 Then
            tsplitter(kci - 2).Panel1Collapsed = result
        Else
            tsplitter(kci - 1).Panel2Collapsed = result
        End If
    End Sub


    ''' <summary>
    ''' Runs over a fixed five charts with no null check, so all five tkchart entries must exist.
    ''' </summary>
    Public Sub removeAllKCHandler()
        For i As Integer = 0 To 4
            tkchart(i).removeAllHandler()
        Next i
    End Sub

    Public Sub addAllKCHandler()
        For i As Integer = 0 To 4
            tkchart(i).addAllHandler()
        Next i
    End Sub


    ''' <summary>
    ''' Removes one chart from view without destroying it, so doAddKC can show it again later.
    ''' </summary>
    Public Sub doRemoveKC(ByRef kc As KChart)
        Dim TS As Integer
        ' Counts every layout whose showStatus is not 1. If fewer than two remain, the removal is
        ' refused so that at least one chart stays visible.
        For i As Integer = 1 To UBound(kcLayout)
            If kcLayout(i).showStatus <> 1 Then
                TS += 1
            End If
        Next i
        kchartCnt = TS
        If kchartCnt < 2 Then
            showMsgBox("至少要有一個Ｋ線圖。", MsgBoxStyle.OkOnly, Nothing)
            Exit Sub
        End If
        Dim needQuitPractice As Boolean
        ' If a practice run is active and not loading, Button6 is pressed before the change and
        ' Button7 after it.
        If Button6.Enabled Then
            If isPracticing Then
                If Not isLoading Then
                    needQuitPractice = True
                    Button6.PerformClick()
                End If
            End If
        End If

        '-----------------
        removeSplitterHandler()

        removeAllKCHandler()
        '設定欲消滅的panel
        kcLayout(kc.kcInd).showStatus = 1

        ' kcInd is 1-based, while tpanel is 0-based.
        tpanel(kc.kcInd - 1).Hide()

        kchartCnt -= 1


        ' Layout is adjusted for the new count first, and the charts are resized after it.
        adjustKChartByCnt2()
        doresizeKCs()

        addAllKCHandler()
        addSplitterHandler()

        If needQuitPractice Then
            Button7.PerformClick()
        End If
        ' While practicing, no redraw is done here. Otherwise all charts are redrawn once the
        ' layout is final.
        If isPracticing Then
        Else
            DrawAll(False, -1)
        End If
    End Sub

    ''' <summary>
    ''' Shows again the first chart whose showStatus is 1 and then exits, so each call adds at most
    ''' one chart. If no chart is hidden, nothing happens. With addonly set, relayout, resize and
    ''' handler reattachment are skipped, and the handlers stay detached until the caller restores
    ''' them.
    ''' </summary>
    Public Sub doAddKC(Optional ByVal addonly As Boolean = False)


        ' The limit is checked against 5, while the message displays maxKCharti + 1.
        If kchartCnt = 5 Then
            showMsgBox("至多 " & maxKCharti + 1 & " 個Ｋ線圖", MsgBoxStyle.OkOnly, Nothing)
            Exit Sub
        End If

        For i As Integer = 0 To UBound(tkchart)
            If kcLayout(i + 1).showStatus = 1 Then
                Dim needQuitPractice As Boolean
                If Button6.Enabled Then
                    If isPracticing Then
                        If Not isLoading Then
                            needQuitPractice = True
                            Button6.PerformClick()
                        End If
                    End If
                End If
                removeSplitterHandler()
                removeAllKCHandler()
                kcLayout(i + 1).showStatus = 0

                tpanel(i).Show()
                kchartCnt += 1

                With tkchart(i)
                    ' The chart is rebuilt from scratch if it has no data date, its date differs
                    ' from TXdataDate, or tFVArealInd is -1. Otherwise the layout is reapplied
                    ' only when its base panel has been disposed.
                    If .txdatestr = Nothing OrElse .txdatestr <> TXdataDate OrElse .tFVArealInd = -1 Then
                        createKCfromScratch(i, -1, 0)
                    Else
                        If .basePanel.IsDisposed Then
                            applyToKchart(kcLayout(i + 1), i, Nothing, 0)
                        End If
                    End If
                End With
                If Not addonly Then
                    adjustKChartByCnt2()
                    doresizeKCs()
                    addAllKCHandler()
                    addSplitterHandler()
                End If

                If needQuitPractice Then
                    Button7.PerformClick()
                End If

                If isPracticing Then
                Else
                    DrawAll(False, -1)
                End If
                Exit Sub


            End If
        Next i
    End Sub

    ''' <summary>
    ''' Detaches the SplitterMoved handler from every splitter, if the splitter array exists.
    ''' </summary>
    Public Sub removeSplitterHandler()
        If tsplitter IsNot Nothing Then
            For i As Integer = 0 To UBound(tsplitter)
                RemoveHandler tsplitter(i).SplitterMoved, AddressOf Splitter5_SplitterMoved
            Next i
        End If
    End Sub

    Public Sub addSplitterHandler()
        If tsplitter IsNot Nothing Then
            For i As Integer = 0 To UBound(tsplitter)
                ' The handler is removed before it is added, so repeated calls leave exactly one
                ' copy attached. Removing a handler that is not attached does nothing.
                RemoveHandler tsplitter(i).SplitterMoved, AddressOf Splitter5_SplitterMoved
                AddHandler tsplitter(i).SplitterMoved, AddressOf Splitter5_SplitterMoved
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Detaches all child controls from both panels of every splitter. Controls.Clear does not
    ''' dispose them. There is no null check, so tsplitter must already exist.
    ''' </summary>
    Public Sub clearAllRelations()
        For i As Integer = 0 To UBound(tsplitter)
            tsplitter(i).Panel1.Controls.Clear()
            tsplitter(i).Panel2.Controls.Clear()

        Next i
    End Sub


End Class
