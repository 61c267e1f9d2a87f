' Converts the raw tick rows in dFVArray into the per-chart series that the small charts and their
' sdindic indicators draw. It also manages the progress panel and the two background "today"
' threads that feed live data. The dFVA2tFVA routines clamp the requested row to dFVArealInd and
' pass it to each visible small chart, after which dfva2tFva_bykcind_forSdi extends every sdindic
' series through updateCurBarForSdindic2. dotoday drives that conversion row by row during
' self-practice and then redraws. startProgressBar, the cancel-button handler and stopProgressBar
' share one panel, found by the name "tempPB"; cancelling either stops the worker threads or
' signals them to wind down.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports ds = System.Drawing
Imports System.Drawing.Point
Imports fs = System.IO
Imports de = System.Diagnostics.Debug
Imports System.ComponentModel
Imports System.Security
Imports System.ValueType
Imports System.Math
Imports System.Runtime.InteropServices.Marshal
Imports miscDLL
Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    'Public dFVArray()() '最原始的資料來源
    'Public tFVArray()() '小線圖會用到的資料來源, 含 sdIndic2

    Private WithEvents ie As SHDocVw.InternetExplorer

    ''' <summary>
    ''' Runs for one chart after its tick rows are converted. For every indicator in the chart's
    ''' layout flagged as sdindic, it first refills each sub-series from the chart's own data in
    ''' today mode, then folds rows oritcnt..ctcnt into each sub-series' current bar. The Try wraps
    ''' the whole loop, so an exception is logged and the indicators after the failing one are not
    ''' processed in this call.
    ''' </summary>
    Public Sub dfva2tFva_bykcind_forSdi(ByRef kc As KChart, ByRef dfva()() As Object, ByRef curTime As Integer, ByRef oritcnt As Integer, ByRef ctcnt As Integer)
        '轉換 tfva by kcind再進行各sdindic的 update cur bar for indic
        '這 sub 必須在sub dFVA2tFVA最後呼叫後再呼叫。
        Dim kcind As Integer = kc.kcInd
        Try
            If dfva Is Nothing Then Exit Sub
            If kc.dTind = 2 Then Exit Sub
            Dim i As Integer
            Dim j As Integer
            Dim indicInds() As globalVars.indicInd = globalVars.kcLayout(kcind).IndicatorInd
            Dim indiPara() = globalVars.kcLayout(kcind).IndiPara
            Dim fvars()
            Dim paras() As Object
            ' Packed as {first, last} because updateCurBarForSdindic2 folds rows tcnt(0) through
            ' tcnt(1) and stores tcnt(1) for "tick"-mode items.
            Dim tickArr() As Integer = {oritcnt, ctcnt}
            Dim openhhmm As Integer
            ' Opening hhmm is the first row's time divided by 100 and floored, so a time of 84500
            ' gives 845. In 60-minute-and-up mode row 0 may be empty, and row 1 supplies it
            ' instead.
            If dfva(0) Is Nothing AndAlso is60UpMode Then
                openhhmm = System.Math.Floor(dfva(1)(0) / 100)
            Else
                openhhmm = System.Math.Floor(dfva(0)(0) / 100)  '"0845"
            End If
            For i = 0 To indicInds.Length - 1
                If globalVars.isSdindic(indicInds(i)) Then
                    ' Element 3 of the indicator's parameters is its list of sub-series, each one
                    ' an item in the form updateCurBarForSdindic2 walks.
                    Dim indiInf() As Object = indiPara(i)(3)
                    ' Only in today mode is each sub-series rebuilt from the chart's data, with
                    ' fvars(1) as its parameters and fvars(2) as its target.
                    If globalVars.typeMode = globalVars.trendType.today Then
                        For j = 0 To UBound(indiInf)
                            fvars = indiInf(j)
                            paras = fvars(1)
                            fillKCDataFromSelf(fvars(2), kc, dfva, paras, oritcnt, curTime, kc.chartType, kc.dTind)
                        Next
                    End If
                    updateCurBarForSdindic2(kc, dfva, indiInf, openhhmm, curTime, tickArr)
                End If
            Next
        Catch ex As Exception
            Dim msg As String = "dfva2tFva_bykcind_forSdi: " & ex.ToString()
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Folds tick rows tcnt(0)..tcnt(1) of dfva into each item of tobj. An item is read as follows:
    ''' item(0)(0) is the mode code, item(1) the bar array, item(2) the highest bar index the item
    ''' may reach, item(3) the index of the bar being built, and item(5) the tick counts of earlier
    ''' segments in numeric modes. Bar values go through getKValue/setKValue as field 1 high, 2 low,
    ''' 3 last price and 4 volume. An exception on one item is logged and the loop continues with
    ''' the next item.
    ''' </summary>
    Public Sub updateCurBarForSdindic2(ByRef kc As KChart, ByRef dfva() As Object, ByRef tobj As Object, ByVal openhhmm As Integer, ByVal curTime As Integer, ByVal tcnt() As Integer)
        Dim itemN, j, k As Integer
        Dim jstr As String
        Dim sdFv() As Object
        Dim curKVal, minKval, maxKval As Single
        Dim totvol As Integer
        Dim kcind As Integer = kc.kcInd
        'tObj: 選擇要傳入 tobj(i)(0) 時,來決定是 tFVA 或 sFVA. tFVA: 直接傳 ref tFVA(), sFVA: ref tFVA(sdind)
        For itemN = 0 To UBound(tobj)
            Try
                Dim item As Object = tobj(itemN) '單項要更新 sdindic 內容
                ' Lower-cased so mode codes match regardless of case. "tick" items only record the
                ' last row index and skip all bar work.
                jstr = LCase(item(0)(0)) 'mode的代號, 如b10m01 or 01 (for tick)
                If jstr = "tick" Then
                    '代表是tick的數量
                    item(3) = tcnt(1)
                    GoTo exitForLoop
                End If
                '******** 取 sdind 最後一個bar的值 *******
                sdFv = item(1)(item(3))
                ' The sentinels let the first folded price become both the high and the low. If
                ' they survive until a new bar is created, they are replaced by the last price.
                maxKval = -99999
                minKval = 99999
                totvol = 0
                If sdFv IsNot Nothing Then
                    maxKval = globalVars.getKValue(sdFv, 1, jstr)
                    minKval = globalVars.getKValue(sdFv, 2, jstr)
                    curKVal = globalVars.getKValue(sdFv, 3, jstr)
                    totvol = globalVars.getKValue(sdFv, 4, jstr)
                End If
                '*******************

                If VB.IsNumeric(jstr) Then
                    'For Tick:
                    Dim mstep As Integer = jstr '代表tick 分析支距
                    ' Numeric mode codes are tick-based: mstep is the bar size handed to
                    ' getbarcnt, and tks holds the tick counts of previous segments.
                    Dim tks() As Integer = item(5)
                    Dim cumtk As Integer = 0, tksum As Integer
                    ' The last element of tks is left out of the sum. With tks = {3, 2, 5}, cumtk
                    ' is 5 and tksum is 4, the offset added to every bar count in the current
                    ' segment.
                    For k = 0 To UBound(tks) - 1
                        cumtk = cumtk + tks(k)
                    Next
                    tksum = cumtk - 1
                    For k = tcnt(0) To tcnt(1)
                        Dim h As Integer = System.Math.Floor(dfva(k)(0) / 100)
                        ' The bar index a row falls in is tksum plus the count getbarcnt gives for
                        ' the open, mstep and the row's hhmm. With tksum 4 and a count of 2, that
                        ' is 6.
                        Dim ctcnt As Integer = tksum + getbarcnt(openhhmm, mstep, h)
                        ' When a row lands in a later bar, the running values are first flushed
                        ' into the current bar. A row beyond item(2) jumps straight to the next
                        ' item, skipping the growth and new-bar steps below.
                        If ctcnt > item(3) Then
                            globalVars.setKValue(sdFv, 1, jstr, maxKval)
                            globalVars.setKValue(sdFv, 2, jstr, minKval)
                            globalVars.setKValue(sdFv, 3, jstr, curKVal)
                            globalVars.setKValue(sdFv, 4, jstr, totvol)
                            If ctcnt > item(2) Then
                                GoTo exitForLoop
                            End If
                            ' Switches to the new bar and restarts the accumulators from the
                            ' sentinels.
                            item(3) = ctcnt
                            sdFv = item(1)(item(3))
                            totvol = 0
                            maxKval = -99999
                            minKval = 99999
                        End If
                        curKVal = dfva(k)(1)
                        If curKVal > maxKval Then maxKval = curKVal
                        If curKVal < minKval Then minKval = curKVal
                        totvol = totvol + dfva(k)(2)
                    Next
                    ' If the bar index has passed item(2), today mode resizes the bar array to end
                    ' at that bar and moves item(2) up to it. Other modes pull item(3) back to
                    ' item(2).
                    If item(3) > item(2) Then
                        If globalVars.typeMode = globalVars.trendType.today Then
                            '表示 curbar有tick數. 可能為 存入歷史值; 或顯示 today(即前一bar 已close)
                            'Update CurTime, 即前一bar 已close. 寫入歷史值
                            ReDim Preserve item(1)(item(3))
                            item(2) = item(3)
                        Else
                            item(3) = item(2)
                        End If
                    End If


                Else
                    ' ******** indicators based on Volume:
                    For k = tcnt(0) To tcnt(1)
                        ' Volume-based (non-numeric) modes never switch bars here; every row is
                        ' folded into the bar at item(3).
                        curKVal = dfva(k)(1)
                        If curKVal > maxKval Then maxKval = curKVal
                        If curKVal < minKval Then minKval = curKVal
                        totvol = totvol + dfva(k)(2)
                    Next
                End If
                ' Grows the bar array 100 spare slots at a time, so per-tick updates rarely
                ' reallocate.
                If item(3) > UBound(item(1)) Then
                    ReDim Preserve item(1)(item(3) + 100)
                End If

                sdFv = item(1)(item(3))
                ' An empty slot means this bar has not been created yet. It is built from the
                ' accumulated values, and in today mode item(2) advances by one to include it.
                If sdFv Is Nothing Then
                    If maxKval = -99999 Then maxKval = curKVal
                    If minKval = 99999 Then minKval = curKVal

                    sdFv = {curTime, curKVal, maxKval, minKval, curKVal, totvol, 0}
                    item(1)(item(3)) = sdFv
                    If globalVars.typeMode = globalVars.trendType.today Then
                        item(2) += 1
                    End If
                Else
                    '這是為了小線圖中有無此sdindic分別 setKValue. 因小線圖都自 tfvA() 傳過來而已.  ie. drawkchart() 中 ref tFVA(), 
                    '不是每個傳入 drawkchart() 的 ref tfva() 都是 ref tfvA(sdind)
                    globalVars.setKValue(sdFv, 1, jstr, maxKval)
                    globalVars.setKValue(sdFv, 2, jstr, minKval)
                    globalVars.setKValue(sdFv, 3, jstr, curKVal)
                    ' Volume is written only when positive, so a zero total never overwrites the
                    ' stored volume.
                    If totvol > 0 Then globalVars.setKValue(sdFv, 4, jstr, totvol)
                End If

            Catch ex As Exception
                Dim msg As String = "updateCurBarForSdindic2: " & ex.ToString()
                sendLogStrToServer(msg, False, False)
            End Try
' "tick" items and rows beyond an item's limit jump here to continue with the next item.
exitForLoop:
        Next
    End Sub

    ''' <summary>
    ''' Converts row ind for every small chart. ind is clamped to dFVArealInd, and each of the five
    ''' tkchart slots is updated unless its layout entry, at index slot+1, has showStatus 1. Nothing
    ''' happens while dFVArealInd is -1.
    ''' </summary>
    Public Sub dFVA2tFVA_tkchart(ByVal ind As Integer, ByVal checkLoading As Boolean)
        If dFVArray Is Nothing Then Exit Sub
        If dFVArealInd = -1 Then Exit Sub
        Dim i, j, k As Integer
        If (ind <= dFVArealInd) Then
            i = ind
        Else
            i = dFVArealInd
        End If
        '**************Important: this operator updates both dFVA, tFVA and kchart !!!!
        j = dFVArray(i)(0) '複制出來, 避免出現 by ref 的情形.
        For k = 0 To 4
            If globalVars.kcLayout(k + 1).showStatus <> 1 Then
                dFVA2tFVA_tkchart_bykcind(i, j, tkchart(k).kcInd, checkLoading)
            End If
        Next


    End Sub
    ''' <summary>
    ''' Applies the same clamp as dFVA2tFVA_tkchart, but for the single chart given by kcind, and
    ''' logs exceptions instead of throwing them.
    ''' </summary>
    Public Sub dFVA2tFVA_Singletkchart(ByVal ind As Integer, ByVal kcind As Integer, ByVal checkLoading As Boolean)

        Try
            If dFVArray Is Nothing Then Exit Sub
            If dFVArealInd = -1 Then Exit Sub
            Dim i, j As Integer
            If (ind <= dFVArealInd) Then
                i = ind
                j = dFVArray(i)(0)
            Else
                i = dFVArealInd
                j = dFVArray(i)(0)
            End If
            dFVA2tFVA_tkchart_bykcind(i, j, kcind, checkLoading)

        Catch ex As Exception
            Dim cmtStr As String = ex.ToString()
            sendLogStrToServer(cmtStr, False, False)
        End Try

    End Sub
    ''' <summary>
    ''' The main form converts only rows that exist. The small charts always run because
    ''' dFVA2tFVA_tkchart clamps ind itself.
    ''' </summary>
    Private Sub dFVA2tFVA(ByVal ind As Integer)
        If ind <= dFVArealInd Then
            dFVA2tFVA_mainform(ind, "")
        End If
        dFVA2tFVA_tkchart(ind, True) '**************
    End Sub

    Private Sub dotoday()
        '只有selfsimulation 時才 call dotoday
        If Not isPracticing Then Exit Sub
        ' The small charts are brought to tcbCnt first, then every row from tcbCnt through
        ' dFVArealInd is converted. tcbCnt ends one past dFVArealInd, so the next call starts at
        ' the first new row.
        dFVA2tFVA_tkchart(tcbCnt, True)
        Do While tcbCnt <= dFVArealInd

            If tcbCnt = dFVArealInd Then
                tcbCnt = tcbCnt
            End If
            dFVA2tFVA(tcbCnt)
            tcbCnt += 1
        Loop
        updateFastForm(True)

        ' The daily label, contract gain and stop-loss/gain check need at least one converted row,
        ' so they are skipped while tFVArealInd is -1.
        If tFVArealInd > -1 Then
            UpdateDailyLabel(tFVArray(tFVArealInd)(0), False, False)
            UpdateContractGain(0)
            checkStopLossNGain(daycloseLabel.Text)
        End If


        updatecnt += 1 'updatecnt 代表目前幾分鐘
        ' Wraps the minute counter back to 0 well before it can overflow Integer.
        If updatecnt > Integer.MaxValue - 1000 Then updatecnt = 0
        DrawAll(False, -1)


    End Sub
    ''' <summary>
    ''' The name "tempPB" is how startProgressBar, stopProgressBar and the cancel handler find the
    ''' panel again. Removing the click handler before adding it keeps a single subscription. The
    ''' panel is centred horizontally; its top is half the chart height minus two-thirds of the
    ''' panel height, so a 600-high chart and 250-high panel give about 133.
    ''' </summary>
    Private Sub newProgressPanel(ByRef pb As progressPanel, ByRef msg As String)
        pb = New progressPanel(280, 250, msg)
        pb.Name = "tempPB"
        pb.Font = New Font("Arial", 12)
        pb.Location = New Point(PanelChart.Width / 2 - pb.Width / 2, _
                        PanelChart.Height / 2 - pb.Height * 2 / 3)
        RemoveHandler pb.tbutton.Click, AddressOf pb_tbutton_Click
        AddHandler pb.tbutton.Click, AddressOf pb_tbutton_Click
    End Sub
    ''' <summary>
    ''' Creates the shared panel on first use and otherwise reuses it with new text. pb is held as
    ''' Object, so isStopped, updateLblText and controls are resolved late-bound at run time. The
    ''' cancel and help buttons are shown or hidden according to the flags on every call.
    ''' </summary>
    Private Sub startProgressBar(ByVal msg As String, ByVal sv As Integer, ByVal ss As Integer, ByVal enableCancel As Boolean, ByVal enableHelp As Boolean)

        Dim pb As Object = PanelChart.Controls("tempPB")
        If (pb Is Nothing) Then
            newProgressPanel(pb, msg & "...")
            PanelChart.Controls.Add(pb)
        Else
            ' The last load's stopProgressBar left it stopped, which the loaders read as a cancel.
            pb.isStopped = False
            pb.updateLblText(msg, sv, True, ss)
        End If
        pb.controls("cancel").visible = enableCancel
        pb.controls("hl").visible = enableHelp
        miscFuncs.setForeColorWhenBackColorTooDark(pb, True)
        pb.BringToFront()
        pb.Visible = True

        PanelChart.Update() '有這行讓系統重畫 , 否則要等系統 idle時才對畫面更新. (如系統忙於drawkchart(), background work 就不會馬上在畫面顯示)
    End Sub

    ''' <summary>
    ''' In today mode with tm8mode 4, the worker is asked once to cancel and a wait message is
    ''' shown, leaving the cleanup to the worker. Other today modes stop at once and clear the
    ''' practice and loading flags. Outside today mode, a running countdown thread is signalled and
    ''' the worker cancelled, or the panel is closed with mode 3 when no worker is busy.
    ''' </summary>
    Private Sub pb_tbutton_Click(sender As Object, e As EventArgs)
        Try
            If globalVars.typeMode = globalVars.trendType.today Then
                If tm8mode = 4 Then
                    If bw.IsBusy AndAlso Not bw.CancellationPending Then
                        bw.CancelAsync()
                        CType(PanelChart.Controls("tempPB"), progressPanel).updateLblText("背景工作完成中... 請稍候", 0, False, 3)
                    End If
                Else
                    CType(PanelChart.Controls("tempPB"), progressPanel).stopProgressBar()
                    stopProgressBar(0)
                    isPracticing = False
                    globalVars.isLoading = False
                End If
            Else
                ' The countdown thread is signalled by naming it "cancel". An unnamed thread's
                ' Name is Nothing, which VB compares equal to "", and a thread name can be set
                ' only once, hence the check.
                If countingDownThd IsNot Nothing AndAlso countingDownThd.IsAlive AndAlso countingDownThd.Name = "" Then
                    countingDownThd.Name = "cancel"
                    CType(PanelChart.Controls("tempPB"), progressPanel).updateLblText("背景工作完成中... 請稍候", 0, False, 3)
                End If
                If bw.IsBusy Then
                    If Not bw.CancellationPending Then bw.CancelAsync()
                Else
                    stopProgressBar(3)
                End If
            End If


        Catch ex As Exception
            Dim msg As String = ex.ToString()
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Hides the shared panel and clears isLoading for every mode, then does that mode's cleanup.
    ''' Mode 0 suspends both today threads and cancels the background workers; mode 3 does nothing
    ''' more.
    ''' </summary>
    Private Sub stopProgressBar(ByVal mode As Integer)
        Dim pb As progressPanel = PanelChart.Controls("tempPB")
        If pb IsNot Nothing Then
            pb.stopProgressBar()
            pb.Visible = False
        End If
        globalVars.isLoading = False
        Select Case mode
            Case 0 'cancel or connection timeout
                suspendThdForToday(0)
                suspendThdForToday(1)
                cacelAllBWNWaitDone()
                setKchartComp(True, 2, -1)

            Case 1 'today tx
                changeOtherControls(False)
                setKchartComp(True, 2, -1)

            Case 2 'connection loading success
                If globalVars.typeMode <> globalVars.trendType.today Then
                    ' A load that ended in error only clears the flag, without prompting or
                    ' starting practice.
                    If isLoadingErr Then
                        isLoadingErr = False
                    Else
                        Dim cmtTMP As Integer = MsgBoxResult.Yes
                        ' The prompt appears only for authenticated users or for data dated before
                        ' the tryout date, compared as digit strings after the slashes are
                        ' removed. Otherwise practice starts as if Yes were chosen.
                        If globalVars.isAuthenticated > 0 OrElse TXdataDate < globalVars.tryoutDate.Replace("/", "") Then
                            cmtTMP = globalVars.showMsgBox("完成載入資料，是否開始練習？(如按 NO, 請準備好後按 ""開始"" 進行練習。)",
                                                              MsgBoxStyle.YesNo, Nothing)
                        End If
                        If cmtTMP = MsgBoxResult.Yes Then
                            forceDrawAll()
                            ' Both Tick handlers are removed before Timer2_Tick is added, so only
                            ' Timer2_Tick stays attached however often this runs.
                            RemoveHandler Timer2.Tick, AddressOf Timer2_Tick
                            RemoveHandler Timer2.Tick, AddressOf timer2_tm_tick
                            AddHandler Timer2.Tick, AddressOf Timer2_Tick
                            Button7.PerformClick()
                        End If

                    End If
                End If
                setKchartComp(True, 2, -1)


            Case 3 'connection finished (and cancel others)

            Case 4 '有些control 原定要停用, 但未停用, 最後重新再停用一次
                setKchartComp(True, 2, -1)

        End Select
    End Sub
    ''' <summary>
    ''' Thread 0 runs triggerforTX2, and thread 1 runs triggerforTW on an STA thread because it
    ''' drives Internet Explorer through COM. Both are background threads, so they do not keep the
    ''' process alive. A live thread is only resumed, and only if it is suspended. If the error
    ''' message contains the localized text matched below, the thread object is dropped and creation
    ''' is retried once. Any other error, or a second failure, is logged.
    ''' </summary>
    Private Sub startThdForToday(ByVal tind As Integer)
        Dim retrycnt As Integer
        Do While True
            Dim cmtStr As String 'in case for err
            Try
                If thdsToday(tind) Is Nothing OrElse Not thdsToday(tind).IsAlive Then
                    If tind = 0 Then
                        thdsToday(0) = New Thread(AddressOf triggerforTX2)
                    ElseIf tind = 1 Then
                        thdsToday(1) = New Thread(AddressOf triggerforTW)
                    Else
                        Dim msg As String = "Err@startThdForToday: 1"
                        sendLogStrToServer(msg, False, False)
                    End If
                    thdsToday(tind).IsBackground = True
                    If tind = 1 Then '有用到 ie 的 thd 需 setapartmentstate to sta
                        thdsToday(tind).SetApartmentState(ApartmentState.STA)
                    End If
                    thdsToday(tind).Start()
                Else
                    If (thdsToday(tind).ThreadState And (Threading.ThreadState.Suspended Or Threading.ThreadState.SuspendRequested)) <> 0 Then thdsToday(tind).Resume()
                    '**************** NOTE!!!!!!!!!!!: 當有 call resume 後, 須有在 触发到 thead triggerfor 的 sub routine UpdateTXTWByTM8() 或有 DoEvents 后才能加入到 background thread queue.
                End If
                Exit Do
            Catch ex As Exception

                cmtStr = ex.ToString()
                If InStr(cmtStr, "執行緒不是由使用者所暫止") <> 0 Then
                    retrycnt += 1
                    If retrycnt < 2 Then
                        thdsToday(tind) = Nothing
                        Continue Do
                    End If
                End If
                sendLogStrToServer(cmtStr, False, False)
                Exit Do
            End Try
        Loop
    End Sub
    ''' <summary>
    ''' Polls is_thdstoday_safe every 100 ms while pumping messages, for at most 21 polls (about 2.1
    ''' s), then suspends the thread regardless. Thread 1 also calls killProblemIE. Errors whose
    ''' message contains the localized text matched below are not logged.
    ''' </summary>
    Private Sub suspendThdForToday(ByVal tind As Integer)
        '######## (i) suspendThdForToday(), 用在網路比較不好時.
        '(ii) stopThdForToday() 用在 cancel/abort/leave

        Try
            Dim ni As Integer
            If thdsToday(tind) IsNot Nothing AndAlso thdsToday(tind).IsAlive Then
                ni = 0
                Do While True
                    If Not is_thdstoday_safe(tind) Then
                        Application.DoEvents()
                        ni += 1
                        Thread.Sleep(100)
                        If ni > 20 Then Exit Do
                    Else
                        Exit Do
                    End If
                Loop
                If thdsToday(tind) IsNot Nothing Then thdsToday(tind).Suspend()

                If tind = 1 Then
                    killProblemIE()
                End If

            End If '{If thdsToday(tind) IsNot Nothing AndAlso thdsToday(tind).IsAlive}
        Catch ex As Exception
            If InStr(ex.Message, "執行緒已經中止") = 0 Then
                Dim msg As String = ex.ToString() & "=>tind=" & tind & ",thdstoday(tind) is null: " & (thdsToday(tind) Is Nothing)
                sendLogStrToServer(msg, False, False)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same bounded wait as suspendThdForToday, resumes a suspended thread, then aborts
    ''' it; thread 1 first drops its ie reference and calls killProblemIE. Two localized messages
    ''' are not logged. thdsToday(tind) is cleared even after an error, so the next startThdForToday
    ''' creates a fresh thread.
    ''' </summary>
    Private Sub stopThdForToday(ByVal tind As Integer)
        Try
            Dim ni As Integer
            If thdsToday(tind) IsNot Nothing AndAlso thdsToday(tind).IsAlive Then
                ni = 0
                Do While True
                    If Not is_thdstoday_safe(tind) Then
                        Application.DoEvents()
                        ni += 1
                        Thread.Sleep(100)
                        If ni > 20 Then Exit Do
                    Else
                        Exit Do
                    End If
                Loop
                ' Any state carrying the Suspended flag counts; a suspended thread has to
                ' be resumed before Abort, as the inner comment says.
                If (thdsToday(tind).ThreadState And (Threading.ThreadState.Suspended Or Threading.ThreadState.SuspendRequested)) <> 0 Then
                    '*** must be resumed before abort
                    thdsToday(tind).Resume()

                End If
                If tind = 1 Then
                    If ie IsNot Nothing Then
                        ie = Nothing
                    End If
                    If tind = 1 Then killProblemIE()
                End If
                thdsToday(tind).Abort()

            End If
        Catch ex As Exception
            Dim msg As String = ex.ToString()
            If InStr(msg, "執行緒已經中止") = 0 AndAlso InStr(msg, "執行緒已暫止; 嘗試中止") = 0 Then
                sendLogStrToServer(msg, False, False)
            End If
        End Try

        thdsToday(tind) = Nothing


    End Sub

    ''' <summary>
    ''' Removes "&lt;tag" up to and including the next "&gt;", only the first occurrence when
    ''' dealAll is 0 and every occurrence otherwise, then trims th in place. Any tag whose name
    ''' starts with tag matches, because only "&lt;" &amp; tag is searched. For example, "a&lt;b
    ''' x&gt;c" with tag "b" gives tmp1 "a", tmp2 "&lt;b x&gt;c", "&gt;" at position 5, and th "ac".
    ''' A "&lt;tag" with no "&gt;" after it stops the loop and is kept.
    ''' </summary>
    Public Sub RemoveTag(ByRef th As String, ByVal tag As String, Optional ByVal dealAll As Integer = 0)
        Dim i As Integer
        Dim startInd As Integer = InStr(th, "<" & tag)
        Dim tmp1 As String = ""
        Dim tmp2 As String = ""
        Do While startInd <> 0
            tmp1 = Mid(th, 1, startInd - 1)
            tmp2 = Mid(th, startInd)
            i = InStr(tmp2, ">")
            If i = 0 Then Exit Do
            th = tmp1 + Mid(tmp2, i + 1)

            If dealAll = 0 Then
                Exit Do
            End If
            startInd = InStr(th, "<" & tag)
        Loop
        th = Trim(th)

    End Sub
End Class
