' Arranges the chart panels (tpanel) in a chain of SplitContainers (tsplitter) inside PanelChart,
' in one column (layoutMode 0) or two (layoutMode 1), based on which kcLayout entries are shown.
' Applies saved layout and interface settings to the charts and controls, reloads chart data where
' needed, then clicks Button2 or Button15 to start loading. Also walks the open records of tStatus
' to total quantity, average price and floating gain for the info labels, and sends closing orders
' through doTranClickWSnd when stop-loss or stop-gain distances are reached. kcLayout is indexed
' from 1 while tkchart and tpanel start at 0, so chart i always reads kcLayout(i + 1).
Option Explicit On
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Threading
Imports tranRelatedDLL

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the splitter tree built by adjustKChartByCnt2; its height also sets the height given
    ''' to each chart.
    ''' </summary>
    Public WithEvents PanelChart As System.Windows.Forms.Panel

    ''' <summary>
    ''' Rebuilds the splitter tree on every call: PanelChart is cleared and the chart panels are
    ''' re-parented into nested splitters whose SplitterDistance leaves one chart height for each
    ''' chart still to be placed. Only kcLayout entries with showStatus 0 count as shown. Exceptions
    ''' are sent to sendLogStrToServer and not rethrown, so a failure can leave a partial layout.
    ''' </summary>
    Public Sub adjustKChartByCnt2()
        Dim idx, kcInd, i, restCnt, chartHeight, showCnt, dist, spInd As Integer
        Dim halfWidth As Single
        Dim layoutInd As Integer
        Try
            For i = 0 To UBound(globalVarsNFuncs.tkchart, 1)
                If globalVars.kcLayout(i + 1).showStatus = 0 Then
                    showCnt += 1
                End If
            Next
            ' With nothing shown, the first chart is forced visible, so there is at least one row
            ' and the divisions below never divide by zero.
            If showCnt = 0 Then
                showCnt = 1
                globalVars.kcLayout(1).showStatus = 0
                tsplitter(0).Panel2Collapsed = False
            End If
            ' In two-column mode the count becomes a row count: 5 shown charts give Ceiling(2.5) =
            ' 3 rows.
            If globalVars.layoutMode = 1 Then
                showCnt = CInt(Math.Ceiling(showCnt / 2))
            End If
            ' A panel shorter than 100 pixels is first grown to 600; 3 rows then get 200 pixels
            ' each.
            If PanelChart.Height < 100 Then
                PanelChart.Height = 600
                chartHeight = CInt(600 / showCnt)
            Else
                chartHeight = CInt(PanelChart.Height / showCnt)
            End If
            ' Single column: splitter 0 sits in PanelChart and each later splitter sits in the
            ' previous one's Panel1, so each Panel2 holds one chart and Panel1 holds every chart
            ' after it.
            If globalVars.layoutMode = 0 Then
                PanelChart.Controls.Clear()
                ' The last chart is left out of this loop and is placed afterwards into the last
                ' used splitter's Panel1.
                For kcInd = 0 To UBound(globalVarsNFuncs.tkchart, 1) - 1
                    If globalVars.kcLayout(kcInd + 1).showStatus <> 1 AndAlso globalVars.kcLayout(kcInd + 1).showStatus <> 2 Then
                        restCnt = 0
                        For i = kcInd + 1 To UBound(globalVarsNFuncs.tkchart, 1)
                            If globalVars.kcLayout(i + 1).showStatus = 0 Then
                                restCnt += 1
                            End If
                        Next
                        ' Detaching and clearing first lets the same splitter be re-parented
                        ' without keeping panels from an earlier layout.
                        tsplitter(spInd).Parent = Nothing
                        tsplitter(spInd).Panel1.Controls.Clear()
                        tsplitter(spInd).Panel2.Controls.Clear()
                        tsplitter(spInd).Panel1MinSize = 0
                        tsplitter(spInd).Panel2MinSize = 0
                        tsplitter(spInd).Panel1Collapsed = False
                        tsplitter(spInd).Panel2Collapsed = False
                        If spInd = 0 Then
                            PanelChart.Controls.Add(tsplitter(spInd))
                        Else
                            tsplitter(spInd - 1).Panel1.Controls.Add(tsplitter(spInd))
                        End If
                        tsplitter(spInd).Orientation = Orientation.Horizontal
                        tsplitter(spInd).Dock = DockStyle.Fill
                        ' Example: charts 0, 2 and 4 shown with chartHeight 200: chart 0 gets dist
                        ' 400 (two shown after it), chart 2 gets 200, and chart 4 later fills
                        ' Panel1 of the second splitter.
                        dist = chartHeight * restCnt
                        ' With nothing after this chart, Panel1 collapses so the chart fills the
                        ' whole splitter.
                        If dist = 0 Then
                            tsplitter(spInd).Panel1Collapsed = True
                        Else
                            tsplitter(spInd).SplitterDistance = dist
                        End If
                        tsplitter(spInd).Panel2.Controls.Add(tpanel(kcInd))
                        tpanel(kcInd).Dock = DockStyle.Fill
                        tpanel(kcInd).Show()
                        spInd += 1
                        ' Once every shown chart has a splitter, the unused splitters are
                        ' detached.
                        If spInd = showCnt Then
                            For idx = spInd To tsplitter.Length - 1
                                tsplitter(idx).Parent = Nothing
                            Next
                            Exit For
                        End If
                    End If
                Next
                ' Reached when the last chart is shown. It goes into Panel1 of the last splitter
                ' used, or, if it is the only chart shown, into Panel2 of splitter 0 with Panel1
                ' collapsed.
                If spInd < showCnt Then
                    If spInd > 0 Then
                        spInd -= 1
                        tsplitter(spInd).Panel1.Controls.Add(tpanel(UBound(tpanel, 1)))
                    Else
                        tsplitter(0).Parent = Nothing
                        tsplitter(0).Panel1.Controls.Clear()
                        tsplitter(0).Panel2.Controls.Clear()
                        tsplitter(0).Panel1MinSize = 0
                        tsplitter(0).Panel2MinSize = 0
                        tsplitter(0).Panel1Collapsed = True
                        tsplitter(0).Panel2Collapsed = False
                        PanelChart.Controls.Add(tsplitter(0))
                        tsplitter(0).Orientation = Orientation.Horizontal
                        tsplitter(0).Dock = DockStyle.Fill
                        tsplitter(0).Panel2.Controls.Add(tpanel(UBound(tpanel, 1)))
                    End If
                    tpanel(UBound(tpanel, 1)).Dock = DockStyle.Fill
                    tpanel(UBound(tpanel, 1)).Show()
                End If
            ElseIf globalVars.layoutMode = 1 Then
                ' Two columns: even splitters are horizontal rows chained through Panel1. Each odd
                ' splitter is vertical, sits in its row's Panel2 and holds a left and a right
                ' chart.
                halfWidth = CSng(PanelChart.Width / 2)
                PanelChart.Controls.Clear()
                For kcInd = 0 To tsplitter.Length - 1 Step 2
                    tsplitter(kcInd).Orientation = Orientation.Horizontal
                    tsplitter(kcInd).Panel1.Controls.Clear()
                    tsplitter(kcInd).Panel2.Controls.Clear()
                    If kcInd = 0 Then
                        PanelChart.Controls.Add(tsplitter(kcInd))
                    Else
                        tsplitter(kcInd - 2).Panel1.Controls.Add(tsplitter(kcInd))
                    End If
                    ' Counts the rows still above this one: with 3 rows of 200 pixels, splitters
                    ' 0, 2 and 4 get 400, 200 and 0, and 0 collapses Panel1.
                    dist = CInt(chartHeight * (showCnt - kcInd / 2 - 1))
                    tsplitter(kcInd).Panel1Collapsed = dist <= 0
                    If dist <= 0 Then
                        tsplitter(kcInd).Panel1MinSize = 0
                    Else
                        tsplitter(kcInd).SplitterDistance = dist
                    End If
                    tsplitter(kcInd + 1).Orientation = Orientation.Vertical
                    tsplitter(kcInd + 1).Panel1.Controls.Clear()
                    tsplitter(kcInd + 1).Panel2.Controls.Clear()
                    tsplitter(kcInd).Panel2.Controls.Add(tsplitter(kcInd + 1))
                    tsplitter(kcInd + 1).Dock = DockStyle.Fill
                    For i = 0 To 1
                        ' layoutInd keeps its value across rows and slots, so each search resumes
                        ' after the last chart placed. When no shown entry remains, the loop ends
                        ' with layoutInd equal to kcLayout.Length.
                        For layoutInd = layoutInd + 1 To globalVars.kcLayout.Length - 1
                            If globalVars.kcLayout(layoutInd).showStatus = 0 Then
                                Exit For
                            End If
                        Next
                        ' kcLayout is 1-based, so idx is the 0-based tpanel index.
                        idx = layoutInd - 1
                        If i = 0 Then
                            ' If no chart is left for the left slot, the row ends here.
                            If layoutInd = globalVars.kcLayout.Length Then
                                Exit For
                            End If
                            tsplitter(kcInd + 1).Panel1Collapsed = False
                            tsplitter(kcInd + 1).Panel1.Controls.Clear()
                            tsplitter(kcInd + 1).Panel1.Controls.Add(tpanel(idx))
                        Else
                            ' A missing right chart collapses Panel2, so the left chart takes the
                            ' full width.
                            tsplitter(kcInd + 1).Panel2Collapsed = layoutInd = globalVars.kcLayout.Length
                            If layoutInd = globalVars.kcLayout.Length Then
                                tsplitter(kcInd + 1).Panel2MinSize = 0
                                Exit For
                            End If
                            tsplitter(kcInd + 1).Panel2Collapsed = False
                            ' Both minimum sizes are set to halfWidth - 2, which keeps each column
                            ' near half the width.
                            tsplitter(kcInd + 1).SplitterDistance = CInt(halfWidth)
                            tsplitter(kcInd + 1).Panel1MinSize = CInt(halfWidth - 2)
                            tsplitter(kcInd + 1).Panel2.Controls.Clear()
                            tsplitter(kcInd + 1).Panel2.Controls.Add(tpanel(idx))
                            tsplitter(kcInd + 1).Panel2MinSize = CInt(halfWidth - 2)
                        End If
                        tpanel(idx).Dock = DockStyle.Fill
                        tpanel(idx).Show()
                    Next
                    ' All shown charts are placed; kcInd stays at the current row for the cleanup
                    ' below.
                    If layoutInd = globalVars.kcLayout.Length Then
                        Exit For
                    End If
                Next
                For idx = kcInd + 2 To tsplitter.Length - 1
                    tsplitter(idx).Parent = Nothing
                Next
                ' With three rows, the last tpanel is put into Panel1 of the row splitter two
                ' before kcInd, and that Panel1 is un-collapsed.
                If showCnt = 3 Then
                    tsplitter(kcInd - 2).Panel1Collapsed = False
                    tsplitter(kcInd - 2).Panel1.Controls.Clear()
                    tsplitter(kcInd - 2).Panel1.Controls.Add(tpanel(tpanel.Length - 1))
                    tpanel(tpanel.Length - 1).Dock = DockStyle.Fill
                    tpanel(tpanel.Length - 1).Show()
                End If
            End If
        Catch ex As Exception
            globalVarsNFuncs.sendLogStrToServer(ex.ToString(), False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the saved kcLayout(i + 1) settings into tkchart(i), reloads its data when asked or
    ''' when it has no date string, then applies the layout through applyToKchart with enHandler. A
    ''' nonzero dokctfvarray_init forces the reload; setInterfaceParameters passes CInt of a
    ''' Boolean, so True arrives as -1.
    ''' </summary>
    Private Sub createKCfromScratch(i As Integer, dokctfvarray_init As Integer, Optional enHandler As Integer = 1)
        globalVarsNFuncs.tkchart(i).kbarWithLastDay = globalVars.kcLayout(i + 1).kcWLD
        globalVarsNFuncs.tkchart(i).rmTsBtnHandler(0)
        globalVarsNFuncs.tkchart(i).typeSelectBtn(0).Text = miscDLL.miscFuncs.combo1items(globalVars.kcLayout(i + 1).dti)
        globalVarsNFuncs.tkchart(i).setdTcTprevdT(globalVars.kcLayout(i + 1).ct, globalVarsNFuncs.tkchart(i).dTind, globalVars.kcLayout(i + 1).dti)
        globalVarsNFuncs.tkchart(i).typeSelectBtn(1).Text = globalVars.kcLayout(i + 1).ct
        globalVarsNFuncs.tkchart(i).rmTsBtnHandler(1)
        ' When dTind is 2, the scroll bar and the second type button are disabled.
        If globalVarsNFuncs.tkchart(i).dTind = 2 Then
            globalVarsNFuncs.tkchart(i).hScroll.Enabled = False
            globalVarsNFuncs.tkchart(i).typeSelectBtn(1).Enabled = False
        Else
            globalVarsNFuncs.tkchart(i).hScroll.Enabled = True
            globalVarsNFuncs.tkchart(i).typeSelectBtn(1).Enabled = True
        End If
        ' Panel2 of scKV is collapsed when isShowV is False.
        globalVarsNFuncs.tkchart(i).scKV.Panel2Collapsed = Not globalVars.kcLayout(i + 1).isShowV
        If globalVarsNFuncs.tkchart(i).txdatestr Is Nothing OrElse globalVarsNFuncs.tkchart(i).txdatestr = "" OrElse dokctfvarray_init <> 0 Then
            ' Data is reloaded only when tFVArray exists and tFVArealInd is not -1; otherwise the
            ' chart keeps its current data.
            If tFVArray IsNot Nothing AndAlso tFVArealInd > -1 Then
                kctfvarray_init_byKcind(i, True)
                If globalVars.typeMode = globalVars.trendType.today Then
                    typemode8loaddata(globalVarsNFuncs.tkchart(i).dTind, globalVarsNFuncs.tkchart(i))
                Else
                    fillDataByCT(globalVarsNFuncs.tkchart(i).dTind, globalVarsNFuncs.tkchart(i).chartType, globalVarsNFuncs.tkchart(i))
                End If
                globalVarsNFuncs.tkchart(i).setPrevDayClose(InputData.getDateByOffset(TXdataDate, 1))
            End If
        End If
        globalVars.applyToKchart(globalVars.kcLayout(i + 1), (i), Nothing, enHandler)
        ' forceDraw is set only while Timer2 is stopped.
        If Not Timer2.Enabled Then
            globalVarsNFuncs.tkchart(i).forceDraw = 1
        End If
    End Sub

    ''' <summary>
    ''' Splitter handlers stay detached while the tree is rebuilt and resized, so the
    ''' SplitterDistance changes made there run without them.
    ''' </summary>
    Public Sub adjustKCharts()
        removeSplitterHandler()
        adjustKChartByCnt2()
        doresizeKCs()
        addSplitterHandler()
    End Sub

    ''' <summary>
    ''' Applies the global settings to the controls and charts, rebuilds the chart layout, then
    ''' starts loading. A mustLoad of 0 also sets ComboBox3 and is then treated as 2; 1 clicks
    ''' Button2 and 2 clicks Button15. Only a negative value reaches DrawAll. Failures are logged
    ''' together with mustLoad and are not rethrown.
    ''' </summary>
    Public Sub setInterfaceParameters(mustLoad As Integer)
        Dim ind As Integer
        Dim dtRBs As Object() = New Object() {}
        Dim typeRBs As Object() = New Object() {}
        Dim reloadKC, rewriteInfo As Boolean
        Dim rec As Object()
        Dim textColor As String
        Dim parts As String()
        Dim pattern As String
        Try
            getRBs(dtRBs, typeRBs)
            setinterface0Panel1Buttons()
            If mustLoad = 0 Then
                ' The ComboBox3 index is dTselectedInd - 2 except when dTselectedInd is 0, so
                ' dTselectedInd 3 selects item 1.
                If globalVars.dTselectedInd = 0 Then
                    ComboBox3.SelectedIndex = 0
                Else
                    ComboBox3.SelectedIndex = globalVars.dTselectedInd - 2
                End If
            End If
            ' Moving the caret to 100 and then to 0 leaves the text shown from its start.
            ComboBox3.SelectionStart = 100
            ComboBox3.SelectionStart = 0
            ComboBox1.SelectedIndex = globalVars.practiceMode
            ComboBox1.SelectionStart = 100
            ComboBox1.SelectionStart = 0
            typeRBs(globalVars.typeMode).checked = True
            TextBox6.Text = globalVars.typeMode1Condition
            Button28.Text = globalVarsNFuncs.getPSstr()
            For ind = 0 To UBound(tpanel, 1)
                setControlFont(tpanel(ind), globalVars.kcLayout(ind + 1).tfont)
                tpanel(ind).BackColor = globalVars.kcLayout(ind + 1).bc
                setControlcolor(tpanel(ind), globalVars.kcLayout(ind + 1).bc)
            Next
            PanelChart.BackColor = tpanel(1).BackColor
            removeSplitterHandler()
            adjustKChartByCnt2()
            ' The loop is fixed at five charts; only those with showStatus other than 1 are
            ' reapplied.
            For ind = 0 To 4
                If globalVars.kcLayout(ind + 1).showStatus <> 1 Then
                    reloadKC = False
                    ' A reload is forced only when kcWLD is being turned on. A chart that already
                    ' has kbarWithLastDay, or one turning it off, is not forced to reload here.
                    If globalVarsNFuncs.tkchart(ind).kbarWithLastDay <> globalVars.kcLayout(ind + 1).kcWLD AndAlso globalVars.kcLayout(ind + 1).kcWLD Then
                        reloadKC = True
                    End If
                    createKCfromScratch(ind, CInt(reloadKC), 0)
                End If
            Next
            rewriteInfo = False
            ' The info text is rebuilt only if the font changed and there is text to rebuild.
            If Not isSameFont(PanelInfo.Font, globalVars.panelInfoFont) AndAlso RichTextBox1.Text <> "" Then
                rewriteInfo = True
            End If
            setControlFont(PanelInfo, globalVars.panelInfoFont)
            setControlFont(PanelInfo.Panel1, globalVars.panelInfoFont)
            setControlFont(PanelInfo.Panel2, globalVars.panelInfoFont)
            PanelInfo.BackColor = globalVars.panelInfoBackColor
            PanelInfo.Panel1.BackColor = globalVars.panelInfoBackColor
            PanelInfo.Panel2.BackColor = globalVars.panelInfoBackColor
            SplitContainer1.Panel1.BackColor = globalVars.panelInfoBackColor
            SplitContainer1.Panel2.BackColor = globalVars.panelInfoBackColor
            PanelTran.BackColor = globalVars.panelInfoBackColor
            miscDLL.miscFuncs.setForeColorWhenBackColorTooDark(Me, True)
            If rewriteInfo Then
                RichTextBox1.Text = ""
                pattern = ""
                ' Each DayLongShortRecord of chart 0 is written again: rec(1) 0 gives red,
                ' anything else green, and rec(3) of 1 or 2 appends the first buy or sell pattern.
                ' rec(0) must contain "@", because parts(1) is read.
                For ind = 0 To UBound(globalVarsNFuncs.tkchart(0).DayLongShortRecord, 1)
                    rec = globalVarsNFuncs.tkchart(0).DayLongShortRecord(ind)
                    parts = Split(CStr(rec(0)), "@")
                    If rec(1) = 0 Then
                        textColor = "red"
                    Else
                        textColor = "green"
                    End If
                    pattern = ""
                    If rec(3) = 1 OrElse rec(3) = 2 Then
                        If rec(1) = 0 Then
                            pattern = globalVars.buyPattern(1)
                        ElseIf rec(1) = 1 Then
                            pattern = globalVars.sellPattern(1)
                        End If
                    End If
                    WriteRTBox(1, rec(2) & "@" & parts(1) & pattern & vbCrLf, 1, textColor, 1)
                Next
            End If
            ' Essential controls of every chart are turned off for the load and turned back on
            ' after it.
            If mustLoad > 0 Then
                For ind = 0 To UBound(globalVarsNFuncs.tkchart, 1)
                    KChart_funcs.setEssCtrl(globalVarsNFuncs.tkchart(ind), False)
                Next
            End If
            doresizeKCs()
            addAllKCHandler()
            addSplitterHandler()
            globalVars.setAllKCharts(0, False)
            dateLabel.Text = KChart_funcs.getDateLabel(TXdataDate)
            fastTranDLL.fastTran.setLong(globalVars.fastTranLong <> 0)
            If globalVarsNFuncs.ltForm IsNot Nothing Then
                globalVarsNFuncs.ltForm.Dispose()
            End If
            ' Turning 0 into 2 means any mustLoad of 0 or more takes the load branch.
            If mustLoad = 0 Then
                mustLoad = 2
            End If
            If mustLoad > 0 Then
                StopTimer(2)
                If mustLoad = 1 Then
                    Button2.PerformClick()
                ElseIf mustLoad = 2 Then
                    Dim doClick As Boolean = True
                    ' The default start time is the time label without colons, e.g. "09:15:00"
                    ' becomes "091500".
                    TextBox8.Text = timeLabel.Text.Replace(":", "")
                    If globalVars.typeMode = globalVars.trendType.today Then
                        ' In today mode the time comes from the current dFVArray record,
                        ' zero-padded to six digits (93000 becomes "093000"). Without a selected
                        ' date or that data, no click is made.
                        If isTXDateSelected() AndAlso dFVArray IsNot Nothing AndAlso dFVArealInd > -1 Then
                            ' Button15 is enabled first because PerformClick raises Click only on
                            ' a button that can be selected; in today mode it is disabled again
                            ' afterwards.
                            Button15.Enabled = True
                            TextBox8.Text = Format(dFVArray(dFVArealInd)(0), "000000")
                        Else
                            doClick = False
                        End If
                    End If
                    ' The click also needs tFVArealInd to be 0 or more.
                    If doClick And tFVArealInd >= 0 Then
                        Button15.PerformClick()
                    End If
                    If globalVars.typeMode = globalVars.trendType.today Then
                        Button15.Enabled = False
                    End If
                End If
                If mustLoad > 0 Then
                    For ind = 0 To UBound(globalVarsNFuncs.tkchart, 1)
                        KChart_funcs.setEssCtrl(globalVarsNFuncs.tkchart(ind), True)
                    Next
                End If
            Else
                DrawAll(False, -1)
            End If
        Catch ex As Exception
            globalVarsNFuncs.sendLogStrToServer("setInterfaceParameters: " & ex.ToString() & "=>mustLoad:" & mustLoad, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Closes open positions whose distance from the entry price reaches the stop-loss or stop-gain
    ''' setting. Loss is tested before gain, so at most one order fires per record per call.
    ''' Example: a record with rec(1) 0 entered at 100 with numStopLoss 5 fires at a close of 95 or
    ''' below, sending dayclose + minTick for its open quantity. Other records are mirrored, and a
    ''' setting of 0 turns that side off.
    ''' </summary>
    Private Sub checkStopLossNGain(dayclose As Single)
        If Not (globalVars.numStopLoss = 0 And globalVars.numStopGain = 0) Then
            Dim ind As Integer
            Dim rec As Object()
            Dim minTick As Single = miscDLL.miscFuncs.MinTick(globalVars.dTselectedInd)
            If tStatus IsNot Nothing AndAlso tStatus.tArray.Length > 0 Then
                Dim openCnt As Integer
                For ind = 0 To UBound(tStatus.tArray, 1)
                    rec = tStatus.tArray(ind)
                    ' Open quantity is rec(5) minus rec(6); fully closed records are skipped.
                    openCnt = rec(5) - rec(6)
                    If openCnt > 0 Then
                        If rec(1) = 0 Then
                            If globalVars.numStopLoss <> 0 AndAlso dayclose <= rec(3) - globalVars.numStopLoss Then
                                ' Each order call is made while holding the form's lock.
                                SyncLock Me
                                    doTranClickWSnd(False, 3, Nothing, Nothing, dayclose + minTick, openCnt)
                                End SyncLock
                            ElseIf globalVars.numStopGain <> 0 AndAlso dayclose >= rec(3) + globalVars.numStopGain Then
                                SyncLock Me
                                    doTranClickWSnd(False, 4, Nothing, Nothing, dayclose - minTick, openCnt)
                                End SyncLock
                            End If
                        Else
                            If globalVars.numStopLoss <> 0 AndAlso dayclose >= rec(3) + globalVars.numStopLoss Then
                                SyncLock Me
                                    doTranClickWSnd(True, 1, Nothing, Nothing, dayclose - minTick, openCnt)
                                End SyncLock
                            ElseIf globalVars.numStopGain <> 0 AndAlso dayclose <= rec(3) - globalVars.numStopGain Then
                                SyncLock Me
                                    doTranClickWSnd(True, 2, Nothing, Nothing, dayclose + minTick, openCnt)
                                End SyncLock
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds each open tStatus record into the ByRef totals without resetting them, so callers must
    ''' pass zeroed variables. Floating gain is the price difference times pricePerMinTick times the
    ''' open quantity: 2 bought at 100 with tv 103 and a tick price of 50 add 300. The Single result
    ''' is narrowed into the Integer tgain.
    ''' </summary>
    Public Sub getTranInfoBytStatusArray(tv As Single, ByRef buycnt As Integer, ByRef sellcnt As Integer, ByRef totbuy As Single, ByRef totsell As Single, ByRef tgain As Integer)
        If tStatus IsNot Nothing AndAlso tStatus.tArray.Length > 0 Then
            Dim rec As Object()
            Dim openCnt, ind As Integer
            Dim tickPrice As Integer = miscDLL.miscFuncs.pricePerMinTick(globalVars.dTselectedInd)
            For ind = 0 To UBound(tStatus.tArray, 1)
                rec = tStatus.tArray(ind)
                openCnt = rec(5) - rec(6)
                If openCnt > 0 Then
                    If rec(1) = 0 Then
                        tgain = tgain + (tv - rec(3)) * tickPrice * openCnt
                        buycnt = buycnt + openCnt
                        totbuy = totbuy + rec(3) * openCnt
                    Else
                        tgain = tgain + (rec(3) - tv) * tickPrice * openCnt
                        sellcnt = sellcnt + openCnt
                        totsell = totsell + rec(3) * openCnt
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the position, floating gain, total gain and trade count labels from tStatus, using
    ''' tclose when it is nonzero and the day close label otherwise. Positive values get "+" and
    ''' red, negative values green; on a dark panel the text is white and the red and green are
    ''' brighter.
    ''' </summary>
    Public Sub UpdateContractGain(Optional tclose As Single = 0)
        Dim posSign As String = ""
        Dim gainSign As String = ""
        Dim totSign As String = ""
        Dim tgain As Integer = 0
        Dim closePrice As Single = CSng(daycloseLabel.Text)
        Dim avgPrice As Double = 0
        Dim posColor As Object = Color.Black
        Dim gainColor As Object = Color.Black
        Dim totColor As Object = Color.Black
        Dim upColor As Color = Color.Red
        Dim downColor As Color = Color.Green
        Dim buycnt, sellcnt As Integer
        Dim totbuy, totsell As Single
        Dim ga As TranStatus.GA_STRUCT
        Dim totGain As Single
        If Not miscDLL.miscFuncs.BrightEnough(PanelInfo.Panel2) Then
            posColor = Color.White
            gainColor = posColor
            totColor = posColor
            upColor = Color.FromArgb(240, 240, 0, 0)
            downColor = Color.FromArgb(240, 0, 240, 0)
        End If
        If tclose <> 0 Then
            closePrice = tclose
        End If
        getTranInfoBytStatusArray(closePrice, buycnt, sellcnt, totbuy, totsell, tgain)
        ' When both buys and sells are open, only the buy side is shown. Average example: 2 bought
        ' at 100 and 1 at 103 give 303 / 3 = 101.0.
        If buycnt > 0 Then
            posSign = "+"
            avgPrice = totbuy / buycnt
            posColor = upColor
        ElseIf sellcnt > 0 Then
            avgPrice = totsell / sellcnt
            posColor = downColor
        End If
        If tgain > 0 Then
            gainSign = "+"
            gainColor = upColor
        ElseIf tgain < 0 Then
            gainColor = downColor
        End If
        ga = TranStatus.tGA
        totGain = ga.totGain + ga.totLoss
        If totGain > 0 Then
            totSign = "+"
            totColor = upColor
        ElseIf totGain < 0 Then
            totColor = downColor
        End If
        ' The count shown is ga.contractCnt, not buycnt or sellcnt.
        unclosedtransLabel.Text = posSign & ga.contractCnt & " (均價: " & Format(avgPrice, "0.0") & ")"
        unclosedtransLabel.ForeColor = posColor
        gain2Label.Text = gainSign & tgain
        gain2Label.ForeColor = gainColor
        gain1Label.Text = totSign & totGain
        gain1Label.ForeColor = totColor
        transLabel.Text = CStr(ga.doneCnt)
        ' Gain analysis runs only while the contractStatus window is open and not minimized. It
        ' reads the values back from the labels just set and scales capitalUB by 10000.
        If contractStatus IsNot Nothing AndAlso Not contractStatus.IsDisposed AndAlso contractStatus.WindowState <> FormWindowState.Minimized Then
            tStatus.doGainAnalysis(New Single() {globalVars.capitalUB * 10000, CSng(globalVarsNFuncs.mainForm.gain1Label.Text), CSng(globalVarsNFuncs.mainForm.gain2Label.Text)})
        End If
    End Sub

    ''' <summary>
    ''' An ind of 2 stops Timer2; any other value indexes timers at ind - 2, so 4 selects Timer4.
    ''' </summary>
    Private Sub StopTimer(Optional ind As Integer = 2)
        Dim timers As Object() = {Nothing, Nothing, Timer4}
        If ind = 2 Then
            Timer2.Stop()
        Else
            CType(timers(ind - 2), System.Windows.Forms.Timer).Stop()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same index mapping as StopTimer, but starts the timer instead of stopping it.
    ''' </summary>
    Private Sub TriggerTimer(Optional ind As Integer = 2)
        Dim timers As Object() = {Nothing, Nothing, Timer4}
        If ind = 2 Then
            Timer2.Start()
        Else
            CType(timers(ind - 2), System.Windows.Forms.Timer).Start()
        End If
    End Sub
End Class
