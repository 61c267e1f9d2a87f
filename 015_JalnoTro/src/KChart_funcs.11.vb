' Rebuilds a chart's panel tree, shows and hides a progress overlay, and reloads the chart's data
' buffers. new_KCLayout recreates the base panel when it has been disposed, nests split containers
' for up to three indicator panes, sizes the label arrays and then rebinds handlers. Each stage
' has its own Try and logs through sendLogStrToServer, so later stages still run after a failure.
' startProgressBar and stopProgressBar pair the "tempPB" overlay with setEssCtrl, and the
' overlay's button cancels bw. bw_setdata2 claims isUseFillData, sets isLoading and skipDraw,
' fills tFVArray from loaded dFVArray data or by a fresh fetch, and releases all three at endLoad.
Imports System.ComponentModel
Imports Microsoft.VisualBasic.FileIO
Imports TCPCliDLL.SocketStreamState
Imports miscDLL.miscFuncs
Imports miscDLL.KCart3
Imports miscDLL
Imports System.Drawing.Drawing2D
Imports introDLL
Imports sDIndicDLL
Imports indicCal.mvWeight
Imports System.Threading
Partial Public Class KChart

    'Public priceLab()() As Label


    'Public dFVArray()() As Object
    'Public tFVArray()() As Object
    'Public dFVArray2()() As Object
    'Public tFVArray2()() As Object


    Sub new_KCLayout(ByRef tkc_layout As KC_LAYOUT, Optional ByVal enHandler As Integer = 1)
        ' enHandler is used as a flag, so any nonzero value reattaches handlers at the end. Array
        ' i will hold at most three IndicatorInd positions, and jR the upper bound of the per-pane
        ' arrays.
        Dim i(), cnt1, jR As Integer, s As String
        Try
            Try
                resetPanels(Me)
                ' Handlers stay detached for the whole rebuild and are attached again only at the
                ' end, when enHandler is nonzero.
                Me.removeAllHandler()
                ' A disposed base panel is replaced by a new one stored in mainForm.tpanel at
                ' kcInd - 2. The chart at kcInd 6 (slot 4) goes into its splitter's Panel1, and
                ' every other chart into Panel2.
                If Me.basePanel.IsDisposed Then
                    cnt1 = Me.kcInd - 2
                    jR = Me.kcInd - 2
                    With mainForm
                        .tpanel(cnt1) = New Panel
                        .tpanel(cnt1).Name = "bPanel_" & Me.kcInd
                        If jR = 4 Then
                            .tsplitter(cnt1).Panel1.Controls.Add(.tpanel(cnt1))
                        Else
                            .tsplitter(cnt1).Panel2.Controls.Add(.tpanel(cnt1))
                        End If
                        .tpanel(cnt1).Dock = DockStyle.Fill
                        Me.basePanel = .tpanel(cnt1)
                    End With
                End If

                ' Font and back colour come from this chart's kcLayout entry, and tlabelPanel
                ' copies them.
                Me.basePanel.Font = kcLayout(kcInd).tfont
                Me.basePanel.BackColor = kcLayout(kcInd).bc

                Me.tlabelPanel.Font = kcLayout(kcInd).tfont
                Me.tlabelPanel.BackColor = kcLayout(kcInd).bc

                Me.basePanel.Controls.Add(Me.tlabelPanel)
                tlabelPanel.Dock = DockStyle.Fill

                'vPanel
                Me.basePanel.Controls.Add(Me.KVPanel)
                Me.KVPanel.Dock = DockStyle.Top

                'Hscroll
                Me.hScroll.Name = "hscroll"
                Me.basePanel.Controls.Add(Me.hScroll)
                Me.hScroll.Dock = DockStyle.Bottom

                Me.tlabelPanel.Cursor = Cursors.Default
                Me.hScroll.Cursor = Cursors.Default

                Me.hScroll.Height = 15

                Me.KVPanel.Height = Me.basePanel.Height * hratioUpPn1

                ' Stores the scroll bar's share of the base height. Example: 15 / 600 = 0.025 for
                ' a 600-pixel base panel.
                Me.hratiohscroll = Me.hScroll.Height / Me.basePanel.Height

                ' Example: with tlabelPanelHeight 30 and tlabelPanel only 20 high, KVPanel loses
                ' the 10-pixel deficit.
                If Me.tlabelPanel.Height < tlabelPanelHeight Then
                    Me.KVPanel.Height -= tlabelPanelHeight - Me.tlabelPanel.Height
                End If

                'scKV
                Me.KVPanel.Controls.Add(Me.scKV)
                Me.scKV.Orientation = Orientation.Horizontal
                ' SplitterDistance is set only while the main form is not minimized. hratioK is
                ' the fraction of scKV's parent height that Panel1 gets.
                If mainForm.WindowState <> FormWindowState.Minimized Then
                    Me.scKV.Dock = DockStyle.Fill
                    Me.scKV.SplitterDistance = Me.scKV.Parent.Height * hratioK
                End If
                Me.scKV.BorderStyle = BorderStyle.FixedSingle

            Catch ex As Exception
                ' The log line carries the sizes and ratios used above, so a bad splitter value
                ' can be traced.
                s = "new_KCLayout0:   " & ex.ToString & ",sckv.parent.h=" & Me.scKV.Parent.Height & ",hratiok=" & hratioK &
                    ",bP.h=" & Me.basePanel.Height & ",hrupn1=" & hratioUpPn1 & ",kcind=" & kcInd & ",kcShowStatus=" & kcLayout(kcInd).showStatus
                sendLogStrToServer(s, False, False)
            End Try


            'indicator
            ReDim i(-1)
            jR = 1
            Dim iCnt As Integer
            Try
                Me.indicCnt = 0
                If Me.dTind <> 2 Then
                    ' Collects the positions of IndicatorInd entries that need their own pane.
                    ' indicCnt counts all of them, but i is cut to the first three, so at most
                    ' three scKI containers are built.
                    For cnt1 = 0 To UBound(kcLayout(kcInd).IndicatorInd)
                        If isPbxIndic(kcLayout(kcInd).IndicatorInd(cnt1)) _
                            OrElse isSdindicI(kcLayout(kcInd).IndicatorInd(cnt1)) Then
                            ReDim Preserve i(UBound(i) + 1)
                            i(UBound(i)) = cnt1
                            Me.indicCnt += 1
                        End If
                    Next
                    If UBound(i) >= 3 Then ReDim Preserve i(2)
                    If Me.indicCnt > 0 Then
                        jR += Me.indicCnt '多加一個pbx置入不同indic
                        Me.scKV.SplitterWidth = 2
                        ' iCnt becomes the height reserved for indicator panes. With one indicator
                        ' it is the current Panel2 height. With more, each pane gets parent /
                        ' (indicCnt + 2.5): a 700-pixel parent with 2 indicators gives 156 per
                        ' pane, a splitter at 544 and an iCnt of 312.
                        If Me.indicCnt = 1 Then
                            iCnt = Me.scKV.Height - Me.scKV.SplitterDistance
                        Else
                            iCnt = Me.scKV.Parent.Height / (Me.indicCnt + 2.5)
                            If mainForm.WindowState <> FormWindowState.Minimized Then
                                Me.scKV.SplitterDistance = Me.scKV.Parent.Height - iCnt
                            End If

                            iCnt = iCnt * Me.indicCnt
                        End If
                    End If
                End If

                ' The per-pane arrays grow to upper bound jR when they are too short and are never
                ' shrunk here, so entries beyond jR remain.
                If Me.tInfoLabel Is Nothing OrElse jR > UBound(tInfoLabel) Then
                    ReDim Preserve tInfoLabel(jR), indicLabel(jR), pbx(jR), MBoard(jR), CBoard(jR), DBoard(jR)
                    ReDim Preserve labelPanel(jR), infoPanel(jR), priceLab(jR), tspl(jR)
                End If
            Catch ex As Exception
                s = "new_KCLayout1: " & ex.ToString & ",tm=" & iCnt & ", scKV.SplitterDis=" & Me.scKV.SplitterDistance
                sendLogStrToServer(s, False, False)
            End Try


            Dim scCnt As Integer = 0
            Try
                If Me.dTind <> 2 Then
                    ' Builds a chain of split containers, reusing any that are not disposed.
                    ' scKI(0) fills scKV.Panel1 and leaves iCnt for its Panel2. Each later one
                    ' fills the previous Panel2, and its splitter is set to scKI(0).Panel2.Height
                    ' / indicCnt.
                    For cnt1 = 0 To UBound(i)
                        If Me.scKI(scCnt) Is Nothing OrElse Me.scKI(scCnt).IsDisposed Then
                            Me.scKI(scCnt) = New SplitContainer
                            Me.scKI(scCnt).Orientation = Orientation.Horizontal
                            Me.scKI(scCnt).BorderStyle = 1

                            Me.scKI(scCnt).BringToFront()
                            Me.scKI(scCnt).SplitterWidth = 2
                        End If

                        If scCnt = 0 Then
                            Me.scKV.Panel1.Controls.Add(Me.scKI(0))
                            Me.scKI(0).Dock = DockStyle.Fill
                            If mainForm.WindowState <> FormWindowState.Minimized Then _
                          Me.scKI(0).SplitterDistance = Me.scKI(0).Parent.Height - iCnt
                        Else
                            Me.scKI(scCnt - 1).Panel2.Controls.Add(Me.scKI(scCnt))
                            Me.scKI(scCnt).Dock = DockStyle.Fill
                            If mainForm.WindowState <> FormWindowState.Minimized Then
                                Me.scKI(scCnt).SplitterDistance = Me.scKI(0).Panel2.Height / Me.indicCnt
                            End If
                        End If

                        scCnt += 1
                    Next
                End If

                Dim xCnt As Integer = scCnt
                ' Containers beyond those just used are disposed. When dTind is 2 none are used,
                ' so all of them go.
                For cnt1 = xCnt To UBound(scKI)
                    If Me.scKI(cnt1) IsNot Nothing Then
                        Me.scKI(cnt1).Dispose()
                    End If
                Next

            Catch ex As Exception
                s = "new_KCLayout2: " & ex.ToString & ",sckiind=" & scCnt & ",scki.lens=" & scKI.Length & ",scki(ind).spltdis=" & Me.scKI(scCnt).SplitterDistance
                sendLogStrToServer(s, False, False)
            End Try


            Dim hrupn1, tHr As Single

            hrupn1 = 0.0625
            tHr = 0.125


            Try
                ' inipbx receives the fixed ratios 0.0625 and 0.125, the chosen indicator
                ' positions in i and the pane upper bound jR.
                Call Me.inipbx(hrupn1, tHr, i, jR)
                Call Me.adjustPriceLblGap()
            Catch ex As Exception
                s = "new_KCLayout3: " & ex.ToString
                sendLogStrToServer(s, False, False)
            End Try


            Dim tempCnt As Integer


            Try
                ' In the today trend mode each indicLabel row is padded to four labels, and
                ' creation starts at tempCnt. Example: a row of 2 grows to 4 and slots 2 and 3 are
                ' created, while a row of 4 or more is left alone. In other modes tempCnt is 0, so
                ' every label in an existing row is reset.
                For cnt1 = 0 To jR
                    If typeMode = trendType.today Then
                        If Me.indicLabel(cnt1) Is Nothing Then
                            tempCnt = 0
                            ReDim Me.indicLabel(cnt1)(3)
                        ElseIf Me.indicLabel(cnt1).Length < 4 Then
                            tempCnt = Me.indicLabel(cnt1).Length
                            ReDim Preserve Me.indicLabel(cnt1)(3)
                        Else
                            tempCnt = Me.indicLabel(cnt1).Length
                        End If
                    Else
                        tempCnt = 0
                    End If


                    If Me.indicLabel(cnt1) IsNot Nothing AndAlso Me.indicLabel(cnt1).Length > 0 Then
                        For cnt2 = tempCnt To Me.indicLabel(cnt1).Length - 1
                            ' Missing or disposed labels are recreated and parented to the
                            ' matching labelPanel. Every label in range is then blanked and given
                            ' infoPanel's background.
                            If Me.indicLabel(cnt1)(cnt2) Is Nothing OrElse Me.indicLabel(cnt1)(cnt2).IsDisposed Then
                                Me.indicLabel(cnt1)(cnt2) = New Label
                                Me.indicLabel(cnt1)(cnt2).Padding = New Padding(0)
                                Me.indicLabel(cnt1)(cnt2).AutoSize = True

                                Me.labelPanel(cnt1).Controls.Add(Me.indicLabel(cnt1)(cnt2))
                            End If
                            Me.indicLabel(cnt1)(cnt2).Text = ""
                            Me.indicLabel(cnt1)(cnt2).ForeColor = Color.Black
                            Me.indicLabel(cnt1)(cnt2).BackColor = Me.infoPanel(cnt1).BackColor
                        Next

                    End If
                Next
            Catch ex As Exception
                s = "new_KCLayout4: " & ex.ToString
                sendLogStrToServer(s, False, False)
            End Try

            Call setKGapRelated(Me, Me.KGap)

            ' Fixed scroll range; bw_setdata2 later sets the value to Maximum - 1 on the UI
            ' thread.
            Me.hScroll.Maximum = 50000

            ' InfoLabel is recreated only when disposed, and it starts hidden on the first picture
            ' box.
            If Me.InfoLabel.IsDisposed Then Me.InfoLabel = New Label
            Me.InfoLabel.AutoSize = True
            Me.InfoLabel.Visible = False
            Me.InfoLabel.Padding = New Padding(5)
            Me.pbx(0).Controls.Add(Me.InfoLabel)

            Me.inikvInfoLabel()
            ' hratioK and the width ratios are re-derived from the laid-out sizes. The height
            ' check avoids dividing by zero.
            If Me.scKV.Parent.Height > 0 Then hratioK = Me.scKV.SplitterDistance / Me.scKV.Parent.Height

            wratiolabelPanel = Me.labelPanel(0).Width / Me.pbx(0).Parent.Width
            wratioinfopanel = Me.infoPanel(0).Width / Me.infoPanel(0).Parent.Width

            Call newKBoard(Me)


            ' Row 0 of priceLab holds 21 labels and every other row 11. Each label is re-added to
            ' its labelPanel and takes that panel's font, so existing labels move onto rebuilt
            ' panels.
            For cnt1 = 0 To UBound(priceLab)
                If cnt1 = 0 Then ReDim Preserve priceLab(0)(20)
                If cnt1 = 1 Then ReDim Preserve priceLab(1)(10)
                If cnt1 >= 2 Then ReDim Preserve priceLab(cnt1)(10)

                For cnt2 = 0 To UBound(priceLab(cnt1))
                    If priceLab(cnt1)(cnt2) Is Nothing OrElse priceLab(cnt1)(cnt2).IsDisposed Then
                        priceLab(cnt1)(cnt2) = New Label
                        priceLab(cnt1)(cnt2).Visible = True
                        priceLab(cnt1)(cnt2).AutoSize = True
                    End If
                    Me.labelPanel(cnt1).Controls.Add(Me.priceLab(cnt1)(cnt2))
                    Me.priceLab(cnt1)(cnt2).Font = Me.priceLab(cnt1)(cnt2).Parent.Font
                    Me.priceLab(cnt1)(cnt2).Text = ""

                Next
            Next

            Call Me.inittLabel()

            If enHandler Then Me.addAllHandler()

            initCM3()

            clrNsetNotes()
        Catch ex As Exception
            s = "new_KCLayout5: " & ex.ToString
            sendLogStrToServer(s, False, False)
        End Try

    End Sub


    Sub startProgressBar(ByVal msg As String)

        Try
            ' Disables the chart's essential controls first. The overlay must already exist in
            ' basePanel under the name "tempPB"; otherwise the method returns without showing
            ' anything.
            setEssCtrl(Me, False)

            Dim tempPB As progressPanel = CType(Me.basePanel.Controls("tempPB"), progressPanel),
                tcc As Control
            If tempPB IsNot Nothing Then
                tempPB = CType(Me.basePanel.Controls("tempPB"), progressPanel)
                tempPB.isStopped = False
                tempPB.updateLblText(msg, 0, True, 1)

                tcc = tempPB
                setForeColorWhenBackColorTooDark(tcc, True)
                tempPB = CType(tcc, progressPanel)

                ' Centres the overlay horizontally and places it a little above the vertical
                ' centre. Example: a 600-pixel panel and a 90-pixel overlay give y = 300 - 60 =
                ' 240.
                tempPB.Location = New Point(Me.basePanel.Width / 2 - tempPB.Width / 2, Me.basePanel.Height / 2 - tempPB.Height * 2 / 3)
                ' Removing the handler before adding it keeps exactly one Click subscription,
                ' however often the bar is started.
                RemoveHandler tempPB.tbutton.Click, AddressOf Me.pb_tbutton_Click
                AddHandler tempPB.tbutton.Click, AddressOf Me.pb_tbutton_Click
            Else
                Exit Sub
            End If
            tempPB.BringToFront()
            tempPB.Visible = True
            Me.basePanel.Update()
        Catch ex As Exception
            Dim s As String = ex.ToString
            sendLogStrToServer(s, False, False)
        End Try

    End Sub

    Private Sub pb_tbutton_Click(sender As Object, e As EventArgs)

        ' Requests cancellation of bw, then pumps messages until bw stops, so stopProgressBar runs
        ' only after the worker has finished. The loop exits at once when bw was idle.
        If bw.IsBusy Then
            bw.CancelAsync()
            CType(Me.basePanel.Controls("tempPB"), progressPanel).updateLblText("背景工作完成中... 請稍候", 0, False, 3)
        End If
        Do While bw.IsBusy
            Application.DoEvents()
        Loop

        Me.stopProgressBar()
    End Sub

    Sub stopProgressBar()
        Dim tempPB As progressPanel = CType(Me.basePanel.Controls("tempPB"), progressPanel)
        If tempPB IsNot Nothing Then
            tempPB.stopProgressBar()
            tempPB.Visible = False
            tempPB.SendToBack()
        End If

        ' Controls are re-enabled even when no overlay is found.
        setEssCtrl(Me, True)

    End Sub

    Private Sub bw_setdata2()

        Try
            Dim cnt1 As Integer, tempin As Integer
            ' tempin is the previous dTind. When it matches the current one, the loaded dFVArray
            ' data are reused; otherwise data are fetched again.
            tempin = prevdtInd

            ' Waits until no draw or load is running and the fill counter is zero, then claims the
            ' counter; the claim holds only when Interlocked.CompareExchange finds 0 and sets 1. DoEvents keeps
            ' messages pumping so the running draw or load can finish.
            Do While Me.isDrawing OrElse Me.isLoading OrElse Me.isUseFillData > 0 OrElse 0 <> Interlocked.CompareExchange(Me.isUseFillData, 1, 0)
                Application.DoEvents()
            Loop
            ' isLoading makes other callers of the wait loop above keep waiting. Both flags are
            ' cleared at endLoad.
            Me.isLoading = True
            Me.skipDraw = True

            ' dTind 6 loads nothing but still passes through endLoad, which releases the claim
            ' taken above.
            If dTind = 6 Then GoTo endLoad

            ' The target buffer and its fill index are reset so that FillData4 starts from an
            ' empty tFVArray.
            ReDim tFVArray(-1)
            Me.tFVArealInd = -1

            ' Charts other than kcInd 0 rebuild from buffered or refetched series; kcInd 0 asks
            ' for the latest data instead.
            If Me.kcInd <> 0 Then
                Me.scrollToMax = True
                Me.hScroll.Invoke(New MethodInvoker(Sub() Me.hScroll.Value = Me.hScroll.Maximum - 1)) ' on the UI thread: under Mono a scroll bar moved from this worker hangs

                If tempin = Me.dTind Then
                    Dim blm As Object = kcLayout(kcInd).tickMode
                    If Me.dTind <> 2 Then
                        ' A nonzero kcharttfvarray_init entry for this chart aborts the fill. When
                        ' dTselectedInd equals this dTind, the source is mainForm's shared
                        ' dFVArray, and item 0 is skipped when is60UpMode is on and that item is
                        ' Nothing. Otherwise the source is the chart's own dFVArray.
                        If mainForm.kcharttfvarray_init(kcInd - 1) = 0 Then
                            If (globalVars.dTselectedInd = Me.dTind) Then
                                Dim startC As Integer
                                If mainForm.is60UpMode AndAlso mainForm.dFVArray(0) Is Nothing Then startC = 1
                                For cnt1 = startC To Me.tcbCnt - 1
                                    FillData4(mainForm.dFVArealInd, Me.tFVArealInd, _
                                    mainForm.dFVArray, Me.tFVArray, cnt1, Me.chartType, Me.dTind, txdatestr, blm,
                                    globalVars.kcLayout(kcInd).sMlastSec, "")
                                Next
                            Else
                                For cnt1 = 0 To Me.tcbCnt - 1
                                    FillData4(Me.dFVArealInd, Me.tFVArealInd, _
                                    Me.dFVArray, Me.tFVArray, cnt1, Me.chartType, Me.dTind, txdatestr, blm,
                                    globalVars.kcLayout(kcInd).sMlastSec, "")
                                Next

                            End If
                        Else
                            GoTo endLoad
                        End If
                    Else
                        ' dTind 2 fills two series. The first uses chart type "0" and mode 0,
                        ' taken from mainForm's data when dTselectedInd is 0. The second goes from
                        ' dFVArray2 into tFVArray2 with mode 1.
                        If (globalVars.dTselectedInd = 0) Then
                            Dim startC As Integer
                            If mainForm.is60UpMode AndAlso mainForm.dFVArray(0) Is Nothing Then startC = 1
                            For cnt1 = startC To Me.tcbCnt - 1
                                FillData4(mainForm.dFVArealInd, Me.tFVArealInd, _
                                    mainForm.dFVArray, Me.tFVArray, cnt1, "0", 0, txdatestr, blm,
                                    globalVars.kcLayout(kcInd).sMlastSec, "")
                            Next
                        Else
                            For cnt1 = 0 To Me.tcbCnt - 1
                                FillData4(Me.dFVArealInd, Me.tFVArealInd, _
                                    Me.dFVArray, Me.tFVArray, cnt1, "0", 0, txdatestr, blm,
                                    globalVars.kcLayout(kcInd).sMlastSec, "")
                            Next

                        End If

                        For cnt1 = 0 To Me.tcbCnt2 - 1
                            FillData4(Me.dFVA2realInd, Me.tFVA2realInd, _
                                Me.dFVArray2, Me.tFVArray2, cnt1, "0", 1, txdatestr, blm,
                                globalVars.kcLayout(kcInd).sMlastSec, "")
                        Next

                    End If
                Else
                    ' A changed dTind discards the source index. For dTind 2 the second series
                    ' indexes are reset as well, and the item list is narrowed to txdatestr alone
                    ' before fillDataByCT refetches.
                    Me.dFVArealInd = -1
                    If Me.dTind <> 2 Then
                        If mainForm.kcharttfvarray_init(kcInd - 1) <> 0 Then GoTo endLoad

                    Else
                        Me.dFVA2realInd = -1
                        Me.tFVA2realInd = -1
                        ReDim curDataItems(0)
                        ReDim curDataItemSize(0)
                        curDataItems(0) = txdatestr
                        kcbaseInd = 0
                    End If
                    mainForm.fillDataByCT(Me.dTind, Me.chartType, Me)

                    Call Me.setPrevDayClose(getDateByOffset(txdatestr, 1))
                End If

                Call setKGapRelated(Me, Me.KGap)
                ' doFillData is set only on this buffered path, not for kcInd 0.
                Me.doFillData = True
            Else

                ' Chart type "1" always uses a KGap of 2 here; other types keep the chart's own
                ' KGap.
                If chartType = "1" Then
                    setKGapRelated(Me, 2)
                Else
                    setKGapRelated(Me, Me.KGap)
                End If

                Me.dFVArealInd = -1

                If txdatestr = globalVars.getNowDayStr Then
                    ' For today's date before endTimeTX, the time is compared as HHMM (14:05 gives
                    ' 1405), and getLatestDataForTypeMode8 replaces the ordinary fetch.
                    If Now.Hour * 100 + Now.Minute <= globalVars.endTimeTX Then
                        getLatestDataForTypeMode8(Me, getMaxhScrollValue)
                        GoTo skipgetlatestdata
                    End If
                End If


                ' dTind 2 fetches by day for txdatestr; other modes use getLatestdata. Both calls
                ' pass -999.
                If dTind = 2 Then
                    getLatestdataFromDay(Me, txdatestr, Nothing, -999, True, False)
                Else
                    getLatestdata(Me, -999)
                End If
skipgetlatestdata:

                Call Me.setPrevDayClose(getDateByOffset(txdatestr, 1))
            End If

            Me.scrollToMax = True


            initHscrollNwindow(Me)


            ' Only the first tInfoLabel row is cleared.
            For cnt1 = 0 To UBound(tInfoLabel(0))
                Me.tInfoLabel(0)(cnt1).Text = ""
            Next

            ' Indicator state and every MBoard are reset only outside dTind 2.
            If Me.dTind <> 2 Then
                iniSdindicWhenLoad(kcInd - 1, True, False, Me)

                For cnt1 = 0 To UBound(MBoard)
                    Me.MBoard(cnt1).resetVoKGlobal()
                Next
            End If
        Catch ex As Exception
            Dim s As String = ex.ToString
            sendLogStrToServer(s, False, False)

        End Try
' Reached on normal completion, on every GoTo endLoad and after a caught exception. The decrement
' returns isUseFillData to 0 so that the next caller's CompareExchange can claim it.
endLoad:
        Me.isLoading = False
        Me.skipDraw = False
        Interlocked.Decrement(Me.isUseFillData)

    End Sub

End Class
