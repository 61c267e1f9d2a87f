' Runs the form's background loading and what follows it. bw_DoWork picks a routine by the jobname
' field. bw_Load reads the selected day's two data files, then starts a second thread,
' bwLoadForKCs, to prepare up to five charts while it polls that thread to update the progress
' panel. When the worker finishes, doBwCompleted acts on the same jobname, stopping progress bars,
' arming Timer2 and the today threads for TM8, and resetting the transaction status, then clears
' jobname. The load and save buttons drive this flow, and helpers cancel or wait out busy workers,
' pick the today mode from the clock and replay unclosed transactions from the practice history.
Imports System.Threading
Imports System.ComponentModel
Imports introDLL

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Thread body started by bw_Load. It runs two passes over charts 0 to 4, skipping any whose
    ''' layout showStatus is 1 or whose dTind is 6. The thread's Name is the signal back to bw_Load:
    ''' it names itself "ok" only after both passes finish, so an exception or an early exit leaves
    ''' that name unset.
    ''' </summary>
    Private Sub bwLoadForKCs()
        Try
            ' kcind is not declared in this method or in bw_Load, so both share one variable, and
            ' bw_Load's polling loop reads it to know which chart is loading. When this loop ends
            ' kcind is 5.
            For kcind = 0 To 4
                If globalVars.kcLayout(kcind + 1).showStatus <> 1 AndAlso tkchart(kcind).dTind <> 6 Then
                    Call kctfvarray_init_byKcind(kcind, True)
                    ' The thread names itself only at the end, so a non-empty name here means it
                    ' was named from outside while running, and the pass stops early.
                    If Thread.CurrentThread.Name <> "" Then Exit For
                End If
            Next
            ' The second pass needs every chart's arrays from the first pass before any chart is
            ' filled.
            For kcind = 0 To 4
                If globalVars.kcLayout(kcind + 1).showStatus <> 1 AndAlso tkchart(kcind).dTind <> 6 Then
                    Call fillDataByCT(tkchart(kcind).dTind, tkchart(kcind).chartType, tkchart(kcind))
                    tkchart(kcind).doFillData = True
                    Call iniSdindicWhenLoad(kcind, False, False, tkchart(kcind))

                    If Thread.CurrentThread.Name <> "" Then Exit For
                End If
            Next
            ' An early exit leaves the outside name in place. Only a complete run gets "ok", which
            ' bw_Load checks after the thread ends.
            If Thread.CurrentThread.Name = "" Then
                Thread.CurrentThread.Name = "ok"
            End If
        Catch ex As Exception
            ' A thread-abort exception is matched by its message text in both the Chinese and
            ' English runtime wording and is not logged. Every other exception is sent to the
            ' server log.
            If InStr(ex.Message, "執行緒已經中止") = 0 AndAlso InStr(ex.Message, "Thread was being aborted") = 0 Then
                sendLogStrToServer(ex.ToString, False, False)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Worker routine for the "Load" job. It leaves isLoadingErr True on any failure so
    ''' doBwCompleted can take the error branch.
    ''' </summary>
    Private Sub bw_Load()
        '如果load, 部分與 dowork() function 中的內容相同. 
        Dim k As Integer
        Try
            '1. detect dterror
            Call checkDayInfoExist(dTselectedInd, tcpc1)

            If skipdFVA = False Then
                ' The first four characters of TXdataDate are read as a year. For "20091231" that
                ' is 2009, and the load is refused if it is below the earliest year held for the
                ' selected index.
                If CDbl(Mid(TXdataDate, 1, 4)) < getMinDataYear(dTselectedInd) Then
                    isLoadingErr = True
                    globalVars.showMsgBox(New System.Text.StringBuilder(miscDLL.miscFuncs.combo1items(dTselectedInd) + "資料只到 " + CStr(miscDLL.miscFuncs.minDataDay(dTselectedInd)) + "。").ToString, vbOKOnly, Nothing)
                    Return
                End If


                '2. check if data file have been loaded
                For k = 0 To 1
                    If k = 0 Then ' load array of TX or MTX
                        ' The day's first file is fetched with "0" and parsed into dFVArray, which
                        ' doBwCompleted later reads as dFVArray(0)(0).
                        Dim jobArry() As Byte = getFileByDate2(tcpc1, miscDLL.miscFuncs.ind2dT(dTselectedInd), TXdataDate, "0", False)
                        If jobArry Is Nothing Then
                            isLoadingErr = True
                            If bw.WorkerSupportsCancellation Then
                                bw.CancelAsync()
                                Return
                            End If
                        End If
                        Call GetFutureValues2_2(dFVArealInd, jobArry, dFVArray)
                    Else ' load array of TXO or TE
                        ' The same day's second file is fetched with "1" and parsed into
                        ' tFVArray2, with "," as the separator.
                        Dim jobArry() As Byte = getFileByDate2(tcpc1, miscDLL.miscFuncs.ind2dT(dTselectedInd), TXdataDate, "1", False)
                        If jobArry Is Nothing Then
                            isLoadingErr = True
                            If bw.WorkerSupportsCancellation Then
                                bw.CancelAsync()
                                Return
                            End If
                        End If
                        Call GetFutureValues4(tFVA2TotInd, jobArry, tFVArray2, Nothing, ",")
                    End If
                Next k
            Else
                ' When skipdFVA is set, both file reads are skipped once and the flag is reset, so
                ' the next load reads the files again.
                skipdFVA = False
            End If
            ' Chart preparation runs on its own thread so this worker can keep updating the
            ' progress label while it waits.
            countingDownThd = New Thread(AddressOf bwLoadForKCs)
            countingDownThd.IsBackground = True ' 視窗關閉時也一併關閉
            countingDownThd.Start()
            While countingDownThd.IsAlive
                Try
                    ' kcind is 5 between the two passes, so the bound check skips the label update
                    ' until the second pass sets it back to 0. Any exception while reading chart
                    ' data is swallowed and the poll continues.
                    If kcind <= UBound(tkchart) AndAlso tkchart(kcind).curDataItems.Length > 0 AndAlso tkchart(kcind).dTind <> 6 Then
                        Dim tempPB As miscDLL.progressPanel = PanelChart.Controls("tempPB")
                        If tempPB.isStopped = False Then
                            ' The label shows the last entry of the loading chart's curDataItems,
                            ' or a please-wait text once the panel is stopped.
                            tempPB.updateLblText("載入 " + tkchart(kcind).curDataItems(UBound(tkchart(kcind).curDataItems)) + " 資料", 0, False, 1)
                        Else
                            tempPB.updateLblText("背景工作完成中... 請稍候", 0, False, 3)
                        End If
                    End If
                    Thread.Sleep(10) ' was DoEvents: off the UI thread it pumps nothing on Windows, but under Mono it takes the UI thread's X events and a scroll bar moved meanwhile waits for ever
                Catch ex As Exception
                End Try
            End While


            ' Any name other than "ok" means the chart thread hit an exception or was stopped
            ' early, so the load counts as failed and setPrevDayClose is skipped.
            If countingDownThd.Name <> "ok" Then
                isLoadingErr = True
                Return
            End If
            Call setPrevDayClose()
        Catch ex As Exception
            Dim tstr As String = "bw_Load: " & ex.ToString & "=> dti:" & CStr(dTselectedInd) & ", TXdate:" & TXdataDate & ",skipdFVA:" & CStr(skipdFVA)
            globalVarsNFuncs.sendLogStrToServer(tstr, False, False)

            isLoadingErr = True
        End Try
    End Sub

    ''' <summary>
    ''' jobname has to be set before RunWorkerAsync, because it alone chooses the routine.
    ''' Cancellation is checked before the routine runs and again after it, so a cancel requested
    ''' during the routine still reports Cancelled.
    ''' </summary>
    Private Sub bw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        If bw.CancellationPending Then
            e.Cancel = True
            Return
        End If
        If jobname = "Load" Then
            Call bw_Load()
        ElseIf jobname = "TM8" Then
            Call bw_TM8()
        ElseIf jobname = "Load2" Then
            Call bw_Load2()
        End If

        If bw.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The parameter tm8mode hides the field of the same name. The default -1 goes to dotoday, and
    ''' only 0 redraws all charts instead.
    ''' </summary>
    Public Sub showTodayData(Optional ByVal tm8mode As Integer = -1)
        If isfinish Then
            ' When the day is finished, both today threads are suspended and the loading state is
            ' cleared before the final redraw.
            Call suspendThdForToday(0)
            Call suspendThdForToday(1)
            globalVarsNFuncs.mainForm.isDataComplete = True
            isLoading = False

            forceDrawAll()
            DrawAll(False, -1)
        End If
        If globalVars.typeMode = globalVars.trendType.today Then
            If tm8mode = 0 Then
                forceDrawAll()
                DrawAll(False, -1)
            Else
                Call dotoday()
            End If
        End If
        If isfinish Then
            ' isPracticing stays True only while the day-end check runs, and practiceMode 1 picks
            ' the PM1 check over the PM0 one.
            isPracticing = True
            If practiceMode = 1 Then
                checkOneDayEndPM1()
            Else
                checkOneDayEndPM0()
            End If

            isPracticing = False
        End If

    End Sub
    ''' <summary>
    ''' Finishes whichever job just ran, on the thread that raised RunWorkerCompleted. It then
    ''' clears jobname so the next job must set it again.
    ''' </summary>
    Private Sub doBwCompleted(ByVal cancelled As Boolean)
        Dim k As Integer

        If jobname = "Load" Then
            isLoading = False
            ' The worker can end before the chart thread does, so this spins DoEvents until that
            ' thread stops and the UI stays responsive meanwhile.
            If Not countingDownThd Is Nothing AndAlso countingDownThd.IsAlive Then
                While countingDownThd.IsAlive
                    Application.DoEvents()
                End While
            End If

            If Not cancelled Then
                If Not isLoadingErr Then
                    If dFVArealInd > 0 Then
                        For k = 0 To 4
                            tkchart(k).scrollToMax = True
                        Next k
                        ' The first value of the data array is cut down to a multiple of 100 and
                        ' written as six digits. For example 84530 becomes 845.3, then 845, then
                        ' 84500, then "084500".
                        TimeToShow = Format(Math.Floor((dFVArray(0)(0) / 100)) * 100, "000000")
                    End If

                    Call setKchartComp(True, 0, -1)
                    stopProgressBar(2)

                Else
                    isLoadingErr = True
                    stopProgressBar(2)
                    Call setKchartComp(True, 0, -1)
                    isPracticing = False
                    isLoading = False
                End If
            Else
                stopProgressBar(2)
                Call setKchartComp(True, 0, -1)
            End If
        ElseIf jobname = "TM8" Then
            Dim i As Integer
            ' Every entry of lasttime is reset to 0 whether or not the TM8 job was cancelled.
            For i = 0 To UBound(lasttime)
                lasttime(i) = 0
            Next
            If Not cancelled Then
                '10. set timer for today
                RemoveHandler Timer2.Tick, AddressOf Timer2_Tick
                RemoveHandler Timer2.Tick, AddressOf timer2_tm_tick
                AddHandler Timer2.Tick, AddressOf timer2_tm_tick
                ' Modes 0 and 4 come from checkTM8mode and mean the market is about to open or is
                ' open. They tick every 3 seconds and start today thread 0, plus thread 1 when a
                ' visible chart has dTind 1 or 2. Modes 1 to 3 tick every second and end the
                ' loading state at once.
                If tm8mode = 0 OrElse tm8mode = 4 Then
                    Timer2.Interval = 3000
                    Timer2.Start()
                    Call startThdForToday(0)
                    For i = 0 To 4
                        If globalVars.kcLayout(i + 1).showStatus <> 1 Then
                            If tkchart(i).dTind = 1 OrElse tkchart(i).dTind = 2 Then
                                Call startThdForToday(1)
                                Exit For
                            End If
                        End If
                    Next
                Else
                    Timer2.Interval = 1000
                    Timer2.Start()
                    stopProgressBar(1)
                    isPracticing = False
                    isLoading = False
                End If
            ElseIf cancelled Then
                stopProgressBar(0)
            End If
        ElseIf jobname = "Load2" Then
            stopProgressBar(3)
        End If
        If jobname <> "Load2" Then
            ' Transaction status is rebuilt after every job except Load2, and only when the mode
            ' is not today or no status rows exist yet, so a running today session keeps its rows.
            If globalVars.typeMode <> globalVars.trendType.today OrElse tStatus Is Nothing OrElse tStatus.tArray.Length = 0 Then
                Call init_fastTran()
                Call tranRelatedDLL.TranStatus.globaldata_ini(miscDLL.miscFuncs.combo1items, globalVars.transFee, miscDLL.miscFuncs.taxPerTran, dTselectedInd)
                Call tranRelatedDLL.TranStatus.ini_GA_Struct()
                If tStatus IsNot Nothing AndAlso Not tStatus.IsDisposed Then
                    tStatus.tArray = New Object()() {}
                End If
                Call checkTranStatusNShow()
            End If

        End If
        jobname = ""
    End Sub
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        doBwCompleted(e.Cancelled)
    End Sub

    Private Sub bw_ProgressChanged(sender As Object, e As ProgressChangedEventArgs)

    End Sub

    ''' <summary>
    ''' Saves the current day, asking first when askFirst is True, then clears the log text box and
    ''' the day's long and short records.
    ''' </summary>
    Public Sub SaveTranNClear(ByVal askFirst As Boolean)
        '  manually select if today make no tran
        Call savecurrentDay(askFirst)
        RichTextBox1.Text = ""
        Call ResetDayLongShortRecord()

    End Sub
    ''' <summary>
    ''' The checks run in order: authorization, a running practice timer, an open learning-history
    ''' window, and then whether chart 0 has any trade records. Only when all pass is the save made,
    ''' with a confirmation prompt.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If checkAuthBeforePerformClick() = True Then
            Exit Sub
        End If

        If Timer2.Enabled = True Then
            globalVars.showMsgBox("尚在執行練習中。", vbOKOnly, Nothing)
            Exit Sub
        End If
        If Not practiceHistory Is Nothing AndAlso Not practiceHistory.nf Is Nothing AndAlso Not practiceHistory.nf.IsDisposed Then
            globalVars.showMsgBox("請先關閉學習歷程再儲存。", vbOKOnly, Nothing)
            Return
        End If
        If UBound(tkchart(0).DayLongShortRecord) = -1 Then
            globalVars.showMsgBox("無任何交易記錄，所以不需儲存。", vbOKOnly, Nothing)
            Return
        End If
        Call SaveTranNClear(True)

    End Sub

    ''' <summary>
    ''' Sets Enabled on every button in GroupBox3 except Button1, 2, 6, 7, 8, 11, 20 and 26, which
    ''' keep their state. Controls that are not buttons are never touched.
    ''' </summary>
    Private Sub changeOtherControls(ByVal status As Boolean)
        Dim i As Integer
        Dim ctl As Control
        Dim notChangeArr() As Integer = {1, 2, 11, 20, 8, 26, 6, 7}
        For Each ctl In GroupBox3.Controls
            Dim fg As Boolean = False
            For i = 0 To UBound(notChangeArr)
                If ctl.Name = "Button" & CStr(notChangeArr(i)) Then
                    fg = True
                    Exit For
                End If
            Next
            If TypeOf ctl Is Button AndAlso fg = False Then
                ctl.Enabled = status
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates the form's worker and each chart's worker only if missing, then initializes all of
    ''' them. It is safe to call more than once.
    ''' </summary>
    Private Sub initAllBW()

        If bw Is Nothing Then bw = New BackgroundWorker

        Call bwInit(bw)
        For i As Integer = 0 To UBound(tkchart)
            If tkchart(i).bw Is Nothing Then tkchart(i).bw = New BackgroundWorker
            tkchart(i).initBW()

        Next
    End Sub
    ''' <summary>
    ''' Waits without pumping messages: each try sleeps 500 ms, and after the fifth try, about 2.5
    ''' seconds, the worker is disposed and the wait stops. Exceptions are swallowed so every chart
    ''' still gets its turn unless one throws.
    ''' </summary>
    Private Sub forceDestroyAllBW()
        Dim k As Integer
        Try

            While bw.IsBusy
                bw.CancelAsync()
                Thread.Sleep(500)
                k += 1
                If k > 4 Then
                    bw.Dispose()
                    Exit While
                End If
            End While
            For i As Integer = 0 To UBound(tkchart)
                k = 0
                If tkchart(i).bw.IsBusy Then
                    tkchart(i).bw.CancelAsync()
                    While tkchart(i).bw.IsBusy
                        Thread.Sleep(500)
                        k += 1
                        If k > 4 Then
                            tkchart(i).bw.Dispose()
                            Exit While
                        End If
                    End While
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same cancel-and-wait as forceDestroyAllBW, but it pumps DoEvents so a worker's completion
    ''' handler can run, and gives up after 100 spins. After each chart worker that was busy, that
    ''' chart's bw_doMouseDoubleClick is called.
    ''' </summary>
    Private Sub cacelAllBWNWaitDone()
        Dim k As Integer
        While bw.IsBusy
            bw.CancelAsync()
            Application.DoEvents()
            k += 1
            If k > 100 Then
                bw.Dispose()
                Exit While
            End If
        End While
        For i As Integer = 0 To UBound(tkchart)

            If tkchart(i).bw.IsBusy Then
                k = 0
                tkchart(i).bw.CancelAsync()
                While tkchart(i).bw.IsBusy
                    Application.DoEvents()
                    k += 1
                    If k > 100 Then
                        tkchart(i).bw.Dispose()
                        Exit While
                    End If
                End While
                Call tkchart(i).bw_doMouseDoubleClick()
            End If
        Next
    End Sub
    ''' <summary>
    ''' ComboBox3 index 0 maps to dTselectedInd 0, and any other index is shifted by 2, so index 1
    ''' gives 3 and the values 1 and 2 are never chosen here.
    ''' </summary>
    Private Sub saveDTCTforReal()
        If ComboBox3.SelectedIndex = 0 Then
            dTselectedInd = 0
        Else
            dTselectedInd = ComboBox3.SelectedIndex + 2
        End If

        If ComboBox1.SelectedIndex = 0 Then
            practiceMode = 0
        ElseIf ComboBox1.SelectedIndex = 1 Then
            practiceMode = 1
        End If
        ' When unauthenticated, the mode is fixed to a specific date, matching the fixed day that
        ' doUnauthenticatedDay loads.
        If isAuthenticated = -1 Then
            typeMode = globalVars.trendType.specificDate
        Else
            typeMode = getTMfromCheckedRBIF0(-1)
        End If

    End Sub
    ''' <summary>
    ''' Loads the fixed tryout day. It removes the slashes from tryoutDate to build TXdataDate, sets
    ''' jobname to "Load" before RunWorkerAsync, and resets globals before the worker starts reading
    ''' them.
    ''' </summary>
    Private Sub doUnauthenticatedDay()
        TXdataDate = tryoutDate.Replace("/", "")
        DTP1.Value = DateTime.Parse("2009/12/31")
        isLoadSameDay = True
        Call ResetGlobal(False, False)
        isLoading = True
        jobname = "Load"
        bw.RunWorkerAsync()
        ' The progress panel is created after the worker starts. bw_Load's lookup of that panel
        ' sits inside a try, so an early poll that cannot find it is just skipped.
        startProgressBar("載入中...", 10, 1, True, True)
        dateLabel.Text = getDateLabel(TXdataDate)
        Call ResetDayLongShortRecord()
        RichTextBox1.Clear()
        Call setKchartComp(True, 0, -1)

        isPracticing = True
        isEnterLoadButton = False
    End Sub
    ''' <summary>
    ''' Load button. It stops Timer2 and waits for any tick in progress, resets the transaction
    ''' status, cancels all workers, and only then stores the previous index and date and reads the
    ''' new selections.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click ' 載入
        If checkLoadingBeforePerformClick() Then
            Exit Sub
        End If

        If Not practiceHistory Is Nothing Then
            practiceHistory.nf.BringToFront()
            globalVars.showMsgBox("請先關閉學習歷程。", vbOKOnly, Nothing)
            Return
        End If

        isEnterLoadButton = True
        miscDLL.miscFuncs.FLLog(miscDLL.miscFuncs.getCurInfo() & " Start")
        Call StopTimer(2)
        While isInTimer2
            Application.DoEvents()
        End While

        If Not tStatus Is Nothing AndAlso Not tStatus.IsDisposed Then
            tStatus.tArray = New Object()() {}

            Call checkTranStatusNShow()
        Else
            Call inittStatus()
        End If
        Dim changeTran() As String = {}

        Call cacelAllBWNWaitDone()
        ' oneday prac:
        Call changeOtherControls(True)

        ' The previous index and date are kept before saveDTCTforReal overwrites dTselectedInd.
        prevdTselectedInd = dTselectedInd
        prevTXdataDate = TXdataDate

        Call saveDTCTforReal()

        dTLabel.Text = miscDLL.miscFuncs.combo1items(dTselectedInd) + "(" + miscDLL.miscFuncs.ind2dT(dTselectedInd) + ")"
        Call setKchartComp(False, 0, -1)


        If isAuthenticated = -1 Then
            globalVars.showMsgBox("目前為展示模式 (未登入任何帳號)，固定展示 2009/12/31 的盤勢。", vbOKOnly, Nothing)
            Call doUnauthenticatedDay()
            Exit Sub
        End If

        If isFirstTimeLogin Then
            introPanel.Visible = False
        End If
        Call doPracticeMode(practiceMode)
        miscDLL.miscFuncs.FLLog(miscDLL.miscFuncs.getCurInfo() & " End")
        isPracticing = True
        isEnterLoadButton = False

    End Sub

    ''' <summary>
    ''' Sets the field tm8mode from the clock, with the time as an HHMM number such as 905 for 9:05,
    ''' compared against startTimeTX and endTimeTX. Saturday (6) and Sunday (0) give 1, after close
    ''' gives 2, during the session gives 4, and before open gives 3 or 0 depending on the user's
    ''' answer.
    ''' </summary>
    Private Sub checkTM8mode()
        If Now.DayOfWeek = 6 OrElse Now.DayOfWeek = 0 Then
            globalVars.showMsgBox("今日未開盤，關閉此視窗後將顯示最近一日盤勢。", vbOKOnly, Nothing)
            tm8mode = 1
        ElseIf (Now.Hour * 100 + Now.Minute) > endTimeTX Then
            globalVars.showMsgBox("今日 " & getDateStrWSlashByNumStr(TXdataDate) & " 已經收盤，下一日請在開盤前按 ""載入"" 等待開盤。", vbOKOnly, Nothing)
            tm8mode = 2
            isfinish = True
        ElseIf (Now.Hour * 100 + Now.Minute) >= startTimeTX AndAlso (Now.Hour * 100 + Now.Minute) <= endTimeTX Then
            tm8mode = 4
        Else
            If globalVars.showMsgBox("下一日尚未開盤，按 ""YES"" 關閉此視窗等待開盤。或按 ""NO"" 可顯示最近一日盤勢。", vbYesNo, Nothing) = vbNo Then

                tm8mode = 3
                isfinish = True
            Else
                tm8mode = 0
            End If
        End If


    End Sub

    ''' <summary>
    ''' Replays the first matching history entry's trades into the charts. The entry comes from the
    ''' decrypted file, or from PracticeHis_FN when that gives Nothing.
    ''' </summary>
    Private Sub loadUnclosedContracts()
        Dim OpenTradeDayFN As String = decDir & tPracHisEnc_FN ' 還沒平倉的那一天的 tPracticeHis 的檔案名稱
        Dim loadPracHis() As String
        Dim aa As Boolean

        loadPracHis = getPracHis(OpenTradeDayFN, Nothing)
        If loadPracHis Is Nothing Then
            loadPracHis = getPracHis(PracticeHis_FN, Nothing)
        End If
        ' The double negation means this proceeds only when checkDayInfoExist returns True.
        If Not CBool(Not checkDayInfoExist(dTselectedInd, tcpc1)) Then ' due to holiday was added into all trading day (mm/dd~mm/dd format) by script
            Dim k As Integer
            Dim bb1, bb2, bb3 As String
            Dim bb4() As String
            bb1 = ""
            ' bb1 becomes the first DayInfo day whose DayClosing entry is "1", or stays empty when
            ' none is found.
            For k = 0 To UBound(DayInfo(dTselectedInd))

                If globalVars.DayClosing(Trim(DayInfo(dTselectedInd)(k)(0))) = "1" Then
                    bb1 = Trim(DayInfo(dTselectedInd)(k)(0))
                    Exit For
                End If
            Next
            ' This blocks with DoEvents until futureTXCloseDay is set. An empty value is then
            ' replaced by the last day of the current year, so every later date still compares.
            While futureTXCloseDay Is Nothing
                Application.DoEvents()
            End While
            bb2 = futureTXCloseDay

            bb3 = ""
            If bb2 = "" Then
                bb2 = Format(Now.Year, "0000") & "1231"
            End If
            If loadPracHis IsNot Nothing Then

                For k = 0 To UBound(loadPracHis)
                    Dim bb7 As String = loadPracHis(k)
                    ' The header before the first "]" is split on ":". Field 0 is the flag, field
                    ' 1 is a numeric date, and field 2 carries the index as one character, after
                    ' an "r" if present, so "r3" and "3" both give 3.
                    bb7 = Mid(bb7, 1, InStr(bb7, "]") - 1)
                    bb4 = Split(bb7, ":")
                    If bb4(2)(0) = "r" Then
                        bb3 = CStr(bb4(2)(1))
                    Else
                        bb3 = CStr(bb4(2)(0))

                    End If
                    ' The entry must be flagged "1", match the selected index, and fall after bb1
                    ' (when set) and no later than bb2.
                    If Trim(bb4(0)) = "1" AndAlso CInt(bb3) = dTselectedInd AndAlso (bb1 = "" OrElse CInt(Trim(bb4(1))) > CInt(bb1)) AndAlso CInt(Trim(bb4(1))) <= CInt(bb2) Then
                        Dim y3 As String = Trim(bb4(1))

                        Dim bb5b As String = Trim(Split(MonInfo(dTselectedInd)(0)(0), "~")(1))
                        Dim m As Integer
                        For m = 0 To UBound(DayInfo(dTselectedInd))
                            If DayInfo(dTselectedInd)(m)(0) = bb5b Then
                                Exit For
                            End If
                        Next
                        ' The loop ends with m one past the last index only when bb5b was never
                        ' found in DayInfo, and that case is logged and stops the replay.
                        If m = UBound(DayInfo(dTselectedInd)) + 1 Then

                            sendLogStrToServer("Err@loadUnclosedContracts1", False, False)
                            Exit Sub
                        End If
                        ' Replay is refused when chart 0 already holds records, so trades are not
                        ' added twice.
                        If tkchart(0).DayLongShortRecord.Length > 0 Then
                            sendLogStrToServer("Err@loadUnclosedContracts2", False, False)
                            Exit Sub
                        End If
                        Dim comMmt As Single = miscDLL.miscFuncs.MinTick(dTselectedInd)

                        Dim tran() As String = Split(loadPracHis(k), vbCrLf)

                        For m = 1 To UBound(tran)
                            If InStr(tran(m), "transaction") <> 0 Then
                                Dim tmparr() As String
                                If isPracticing = False Then
                                    aa = True
                                    isPracticing = True
                                End If
                                ' The line right after each "transaction" line holds "|"-separated
                                ' trades, each a comma list. Field 1 "0" picks the True call with
                                ' the price in field 2 minus one MinTick, and anything else picks
                                ' the False call with one tick added.
                                tmparr = Split(Trim(tran(m + 1)), "|")

                                Dim n As Integer
                                Dim tmparr2() As String

                                For n = 0 To UBound(tmparr)
                                    If Trim(tmparr(n)) <> "" Then
                                        tmparr2 = Split(tmparr(n), ",")
                                        If Trim(tmparr2(1)) = "0" Then
                                            Call doTranClick(True, CInt(Trim(tmparr2(3))), Trim(tmparr2(0)), CDbl(Trim(tmparr2(2))) - comMmt, -1, 1)
                                        Else
                                            Call doTranClick(False, CInt(Trim(tmparr2(3))), Trim(tmparr2(0)), CDbl(Trim(tmparr2(2))) + comMmt, -1, 1)
                                        End If
                                    End If
                                Next
                                ' isPracticing is restored only when this method turned it on, so
                                ' a session that was already practicing stays practicing.
                                If aa Then
                                    isPracticing = False
                                End If

                            End If
                        Next
                        ' Only the first matching entry is replayed.
                        Exit Sub
                    End If
                Next
            End If
        End If

    End Sub

End Class
