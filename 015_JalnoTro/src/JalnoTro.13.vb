' Runs the practice (replay) controls of the chart form: loading a day, starting, pausing,
' changing replay speed, jumping to the end and seeking to a time. Loading goes through the shared
' BackgroundWorker bw, with jobname choosing the job. Playback is paced by Timer2, or in today
' mode by per-chart threads driven by startThdForToday/suspendThdForToday. Rows move from the day
' arrays dFVArray (valid up to dFVArealInd) into tFVArray via dFVA2tFVA_mainform and into charts
' via dFVA2tFVA_tkchart, with tcbCnt marking the next row to feed. doShowAll and doMoveTo report
' success by naming their thread "ok", and shared flags such as isLoadSameDay and start2stop carry
' state between handlers.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.CompilerServices

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only acts while bw is idle. It picks a date with one of two random pickers chosen by mode,
    ''' unless isLoadSameDay asks to reload the current day. If the picker fails, it clears the
    ''' loading flags, re-enables the chart components and returns. Otherwise it starts the worker
    ''' with job "TM8" in today mode or "Load" in any other mode.
    ''' </summary>
    Private Sub doPracticeMode(mode As Integer)
        If bw.IsBusy <> True Then
            Me.ResetDayLongShortRecord()
            Me.RichTextBox1.Clear()
            checkDayInfoExist(dTselectedInd, tcpc1)
            If mode = 0 Then
                ' Empty branch on purpose: with isLoadSameDay set, TXdataDate stays as it is, so
                ' the same day is loaded again.
                If isLoadSameDay Then

                Else
                    If Not getRandomDateByTMforPM0(Nothing) Then
                        isLoading = False
                        isLoadSameDay = False
                        setKchartComp(True, 0, -1)
                        Return
                    End If
                End If
            Else
                If isLoadSameDay Then

                Else
                    If Not getRandomDateByTMforPM1(Nothing) Then
                        isLoading = False
                        isLoadSameDay = False
                        setKchartComp(True, 0, -1)
                        Return
                    End If
                End If
            End If

            suspendThdForToday(0)
            suspendThdForToday(1)
            ' Unregistered users cannot replay today, so the mode falls back to a specific date
            ' before any loading branch is chosen.
            If typeMode = trendType.today AndAlso isUnreg() Then
                typeMode = trendType.specificDate
            End If

            If typeMode = trendType.today Then
                ResetGlobal(False, False)
                checkTM8mode()
                If mode = 1 Then
                    loadUnclosedContracts()
                End If

                Call startProgressBar(" 載入中... ", 10, 1, True, True)
                isLoading = True
                ' Today mode always starts at speed 1, and the speed button label is refreshed to
                ' match.
                practiceSpeed = 1
                Me.Button28.Text = getPSstr()
                jobname = "TM8"
                bw.RunWorkerAsync()
            Else
                ' A full reset happens when the selected index or the date changed, or when no
                ' data is loaded yet (dFVArealInd = -1). Otherwise ResetGlobal gets True as its
                ' first argument, for a reload of the same data.
                If prevdTselectedInd <> dTselectedInd OrElse
                    prevTXdataDate <> TXdataDate OrElse dFVArealInd = -1 Then
                    ResetGlobal(False, False)
                Else
                    ResetGlobal(True, False)
                End If
                isLoading = True
                jobname = "Load"
                Call startProgressBar("載入中...", 10, 1, True, True)
                Me.dateLabel.Text = getDateLabel(TXdataDate)
                bw.RunWorkerAsync()
            End If
        Else
            ' Reached when bw is still busy. The Static cnt survives between calls on this form,
            ' so at most five times it cancels the worker, clears isLoading and retries through
            ' Button2. After that it only logs and returns.
            sendLogStrToServer("Erroneous flow2!", False, False)
            Static cnt As Integer
            If cnt < 5 AndAlso bw.WorkerSupportsCancellation Then
                bw.CancelAsync()
                cnt += 1
                isLoading = False
                Button2.PerformClick()
            Else
                sendLogStrToServer("Error@Button2_Click??", False, False)
                Return
            End If
        End If
        ' Runs right after RunWorkerAsync returns, so the same-day flag is cleared before the
        ' background load finishes.
        isLoadSameDay = False
        prevTypeMode = typeMode
    End Sub

    ''' <summary>
    ''' Pauses playback through Button6 if Timer2 is running, raises the speed, then resumes through
    ''' Button7. start2stop tells Button7 this is a resume, so it skips its day-change branch.
    ''' Example: speed 50 with speedIncrement 20 and a menu top of 60 gives 70, which is clamped to
    ''' 60.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        start2stop = False
        If Timer2.Enabled Then
            Button6.PerformClick()
            start2stop = True
        End If
        practiceSpeed += speedIncrement
        maxSpeed = ps_speed.Max() ' the speed menu's top speed
        If practiceSpeed > maxSpeed Then
            practiceSpeed = maxSpeed
        End If
        Button28.Text = getPSstr()
        If start2stop Then
            Button7.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Same pause, change and resume pattern as Button3, lowering the speed with a floor of 1.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        start2stop = False
        If Timer2.Enabled Then
            Button6.PerformClick()
            start2stop = True
        End If
        practiceSpeed -= speedIncrement
        If practiceSpeed < 1 Then
            practiceSpeed = 1
        End If
        Button28.Text = getPSstr()
        If start2stop Then
            Button7.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Pauses playback: stops Timer2, cancels the workers and waits for them, then clears the
    ''' timing accumulators lStart and sumET. In today mode it only suspends both chart threads.
    ''' Otherwise, unless ShowTimeOnly is set, it redraws every visible chart and refreshes the gain
    ''' labels.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        StopTimer(2)
        updatetranDetail()
        cacelAllBWNWaitDone()
        isPaused = True
        isPracticing = False
        lStart = 0
        sumET = 0
        If typeMode = trendType.today Then
            suspendThdForToday(0)
            suspendThdForToday(1)
            Exit Sub
        End If
        If Not ShowTimeOnly Then
            updateFastForm(True)
            UpdateDailyLabel(TimeToShow, ShowTimeOnly, False)
            For i As Integer = 0 To UBound(tkchart)
                ' kcLayout is indexed one above tkchart, so chart i uses layout entry i + 1.
                If kcLayout(i + 1).showStatus <> kcShowStatus.isHidden Then
                    tkchart(i).forceDraw = 1
                    tkchart(i).DrawAll(False, Nothing)
                End If
            Next
            ' The stop check takes its price from the close label's text, so that label must hold
            ' a number here, or CSng throws.
            checkStopLossNGain(CSng(daycloseLabel.Text))
            UpdateContractGain(0)
            If ltForm IsNot Nothing AndAlso Not ltForm.IsDisposed AndAlso ltForm.Visible Then
                ltForm.setLabels2({transLabel.Text, gain1Label.Text, unclosedtransLabel.Text.Replace("均價: ", ""), gain2Label.Text})
            End If
        End If
        ShowTimeOnly = False
    End Sub

    ''' <summary>
    ''' Starts or resumes playback. Today mode starts the two chart threads once. Otherwise, when
    ''' Timer2 is stopped, it either loads the day at date offset -1 synchronously or prepares the
    ''' charts to continue. TriggerTimer(2) runs at the end on every path that gets past the first
    ''' check.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        If checkBeforePerformButtonClick() Then
            Exit Sub
        End If
        If typeMode = trendType.today Then
            If Not isPracticing Then
                forceDrawAll()
                startThdForToday(0)
                startThdForToday(1)
                isPracticing = True
            End If
        ElseIf Not Timer2.Enabled Then
            ' The day-change branch needs displayed rows and must not be a resume from a speed
            ' change. Then either step mode must be running at speed 86400, or the date must be a
            ' closing day with seqPM0 set.
            If tFVArray.Length > 0 AndAlso Not start2stop AndAlso
                ((psStepMode AndAlso practiceSpeed = 86400) OrElse (isDateClosingDay(TXdataDate, True) AndAlso seqPM0)) Then
                changeOtherControls(True)
                prevdTselectedInd = dTselectedInd
                prevTXdataDate = TXdataDate
                keepTranData = True
                ResetGlobal(False, True)
                TXdataDate = InputData.getDateByOffset(TXdataDate, -1)
                isLoading = True
                ' For unregistered users past the tryout date, the unauthenticated load runs on
                ' bw, and this loop pumps UI messages until the worker is idle. Registered users
                ' load directly on this thread with bw_Load.
                If isUnreg() AndAlso TXdataDate >= tryoutDate.Replace("/", "") Then
                    doUnauthenticatedDay()
                    Do While bw.IsBusy
                        Application.DoEvents()
                    Loop
                Else
                    bw_Load()
                    dateLabel.Text = getDateLabel(TXdataDate)
                    If Not isLoadingErr AndAlso dFVArealInd > 0 Then
                        For i As Integer = 0 To 4
                            tkchart(i).scrollToMax = True
                        Next
                        ' Takes the first row's time rounded down to the whole minute. Example:
                        ' 84530 / 100 = 845.3, floor 845, times 100 gives 84500; Format makes
                        ' "084500" and CInt gives 84500.
                        TimeToShow = CInt(Format(Math.Floor(dFVArray(0)(0) / 100) * 100, "000000"))
                    End If
                End If
                For j As Integer = 0 To 4
                    If kcLayout(j + 1).showStatus <> kcShowStatus.isHidden Then
                        ' Each visible chart's date is swapped to the new day only while its
                        ' indicators are initialised, then restored.
                        Dim dateTmp As String = tkchart(j).txdatestr
                        tkchart(j).txdatestr = TXdataDate
                        iniSdindicWhenLoad(j, False, True, tkchart(j))
                        tkchart(j).txdatestr = dateTmp
                    End If
                Next
                setKchartComp(True, 0, -1)
                forceDrawAll()
                ' Removing both tick handlers before adding Timer2_Tick leaves exactly one
                ' subscription, even if this path runs again.
                RemoveHandler Timer2.Tick, AddressOf Timer2_Tick
                RemoveHandler Timer2.Tick, AddressOf timer2_tm_tick
                AddHandler Timer2.Tick, AddressOf Timer2_Tick
                setKchartComp(True, 2, -1)
                isLoading = False
                isDataComplete = False
            Else
                preHandlePSNFD()
                ' Below speed 60, every visible chart is rebuilt from the current row before the
                ' timer restarts. The start index is tcbCnt, capped at dFVArealInd when the cursor
                ' has passed the last row.
                If practiceSpeed < 60 Then
                    Dim startInd As Integer
                    Dim startTime As Integer
                    If tcbCnt <= dFVArealInd Then
                        startInd = tcbCnt
                        startTime = CInt(dFVArray(tcbCnt)(0))
                    Else
                        startInd = dFVArealInd
                        startTime = CInt(dFVArray(startInd)(0))
                    End If
                    For k As Integer = 0 To UBound(tkchart)
                        If kcLayout(k + 1).showStatus <> kcShowStatus.isHidden Then
                            dFVA2tFVA_tkchart_bykcind(startInd, startTime, tkchart(k).kcInd, True)
                        End If
                    Next
                End If
                forceDrawAll()
                Timer2.Interval = 100
            End If
        End If
        TriggerTimer(2)
    End Sub

    ''' <summary>
    ''' Jumps to the end of the day. The feeding runs on countingDownThd while this handler disables
    ''' the other controls and keeps the UI responsive. The progress bar is used only when the data
    ''' is not yet fully shown. On success it marks the data complete, re-enables the controls and
    ''' restarts Timer2.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        If checkBeforePerformButtonClick() Then
            Exit Sub
        End If
        Try
            StopTimer(2)
            changeOtherControls(False)
            setKchartComp(False, 0, -1)
            If Not isDataComplete Then
                Call startProgressBar("處理中，請稍候...", 10, 5, False, False)
            End If
            countingDownThd = New Thread(AddressOf doShowAll)
            countingDownThd.IsBackground = True
            countingDownThd.Start()
            ' This keeps pumping UI messages until doShowAll names its thread or the thread ends.
            ' It sets the name to "ok" only after the whole replay succeeds; its error paths
            ' return without setting it.
            Do Until countingDownThd.Name <> "" OrElse Not countingDownThd.IsAlive
                Application.DoEvents()
            Loop

            ' Any name other than "ok", including an empty name after the thread ended, counts as
            ' failure and only clears isPracticing.
            If countingDownThd.Name <> "ok" Then
                isPracticing = False
                Exit Sub
            End If

            If Not isDataComplete Then '若資料已全載入則前面不會啟動progress_bar
                stopProgressBar(4)
            End If
            isDataComplete = True
            changeOtherControls(True)
            setKchartComp(True, 0, -1)
            TriggerTimer(2)
        Catch ex As Exception
            Dim errstr As String = "Button9_Click5: " + ex.ToString
            sendLogStrToServer(errstr, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Feeds every remaining row to the main form and the charts. In is60UpMode it first restores
    ''' the full arrays from their backups and realigns each chart's own cursors. Each inner Catch
    ''' logs context and returns early, so the thread is named "ok" only when every step succeeded.
    ''' </summary>
    Private Sub doShowAll()
        Dim i As Integer
        Dim temp As Integer
        Try
            Try
                Dim lases As Integer
                Dim j As Integer
                If is60UpMode Then
                    Try
                        is60UpMode = False
                        dFVArray = dFVA_bak
                        dFVArealInd = dFVARealInd_bak

                        ' Finds the first row later than the last displayed row's time. If none is
                        ' later, the loop ends with i = dFVArealInd + 1, so temp lies past the end
                        ' and tcbCnt is set to that count without feeding.
                        For i = 0 To dFVArealInd
                            If dFVArray(i)(0) > tFVArray(tFVArealInd)(0) Then
                                Exit For
                            End If
                        Next
                        temp = i
                        If temp <= dFVArealInd Then
                            ' After the For ends, i is dFVArealInd + 1, so tcbCnt becomes the row
                            ' count. Example: temp 4 with last index 9 feeds rows 4..9 and sets
                            ' tcbCnt to 10.
                            For i = temp To dFVArealInd
                                dFVA2tFVA_mainform(i, "")
                            Next
                            tcbCnt = i
                        Else
                            tcbCnt = temp
                        End If
                    Catch ex As Exception
                        Dim errstr As String = "Button9_Click1: " + ex.ToString +
                                ",ps=" + practiceSpeed.ToString +
                                ",dti=" + globalVars.dTselectedInd.ToString +
                                ",txdate=" + TXdataDate +
                                "tcbcnt=" + tcbCnt.ToString +
                                ",si=" + temp.ToString +
                                ",dfva.lens=" + dFVArray.Length.ToString +
                                "dfvarind=" + dFVArealInd.ToString
                        sendLogStrToServer(errstr, False, False)
                        Exit Sub
                    End Try
                    Try
                        For i = 0 To UBound(tkchart)
                            If kcLayout(i + 1).showStatus = kcShowStatus.isHidden Then
                                Continue For
                            End If
                            ' The chart for the selected index shares the main cursor. Other
                            ' charts search their own arrays for the first row later than lases,
                            ' the time of row temp or of the last row.
                            If tkchart(i).dTind = dTselectedInd Then
                                tkchart(i).tcbCnt = temp
                            Else
                                If temp <= dFVArealInd Then
                                    lases = dFVArray(temp)(0)
                                Else
                                    lases = dFVArray(dFVArealInd)(0)
                                End If
                                ' Charts with dTind 2 keep a second array with its own cursor
                                ' tcbCnt2. When dTselectedInd is 0, their first cursor simply
                                ' equals temp.
                                If tkchart(i).dTind = 2 Then
                                    If dTselectedInd = 0 Then
                                        tkchart(i).tcbCnt = temp
                                    Else
                                        For j = 0 To tkchart(i).dFVArealInd
                                            If tkchart(i).dFVArray(j)(0) > lases Then
                                                tkchart(i).tcbCnt = j
                                                Exit For
                                            End If
                                        Next
                                        ' If no row is later, the completed For leaves j at
                                        ' dFVArealInd + 1 (for example 10 when the last index is
                                        ' 9), which puts the cursor past the end.
                                        If j > tkchart(i).dFVArealInd Then
                                            tkchart(i).tcbCnt = j
                                        End If
                                    End If
                                    For j = 0 To tkchart(i).dFVA2realInd
                                        If tkchart(i).dFVArray2(j)(0) > lases Then
                                            tkchart(i).tcbCnt2 = j
                                            Exit For
                                        End If
                                    Next
                                    If j > tkchart(i).dFVA2realInd Then
                                        tkchart(i).tcbCnt2 = j
                                    End If
                                Else
                                    For j = 0 To tkchart(i).dFVArealInd
                                        If tkchart(i).dFVArray(j)(0) > lases Then
                                            tkchart(i).tcbCnt = j
                                            Exit For
                                        End If
                                    Next
                                    If j > tkchart(i).dFVArealInd Then
                                        tkchart(i).tcbCnt = j
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        Dim errstr As String = "Button9_Click2: " + ex.ToString +
                            ",tkc(i).dti=" + tkchart(i).dTind.ToString +
                            ",dti=" + dTselectedInd.ToString +
                            ",txdate=" + TXdataDate +
                            "tkc(i).tcbcnt=" + tkchart(i).tcbCnt.ToString +
                            ",i=" + i.ToString +
                            ",dfva.lens=" + dFVArray.Length.ToString +
                            "dfvarind=" + dFVArealInd.ToString
                        sendLogStrToServer(errstr, False, False)
                        Exit Sub
                    End Try
                    Try
                        dFVA2tFVA_tkchart(tcbCnt, True)
                        ' is60UpMode is set back to True only after the charts were fed; an
                        ' exception here returns with it still False.
                        is60UpMode = True
                    Catch ex As Exception
                        Dim errstr As String = "Button9_Click3: " + ex.ToString +
                            ",ps=" + practiceSpeed.ToString +
                            ",dti=" + dTselectedInd.ToString +
                            ",txdate=" + TXdataDate +
                            "tcbcnt=" + tcbCnt.ToString +
                            ",i=" + i.ToString +
                            ",dfva.lens=" + dFVArray.Length.ToString +
                            "dfvarind=" + dFVArealInd.ToString
                        sendLogStrToServer(errstr, False, False)
                        Exit Sub
                    End Try
                Else
                    If dFVArealInd > -1 Then
                        ' Feeds from the current cursor to the end. If tcbCnt already exceeds
                        ' dFVArealInd, the loop body never runs and i equals tcbCnt.
                        For i = tcbCnt To dFVArealInd
                            dFVA2tFVA_mainform(i, "")
                        Next
                        tcbCnt = i
                        dFVA2tFVA_tkchart(tcbCnt, True)
                    End If
                End If

                ShowTimeOnly = False
                ShowTimeCnt = 0
                If tFVArealInd >= 0 Then
                    ' Column 6 of the last displayed row is cleared once the whole day has been
                    ' fed.
                    tFVArray(tFVArealInd)(6) = 0
                End If
            Catch ex As Exception
                Dim errstr As String = "Button9_Click4: " + ex.ToString +
                            ",ps=" + practiceSpeed.ToString +
                            ",dti=" + globalVars.dTselectedInd.ToString +
                            ",txdate=" + TXdataDate +
                            ",tcbcnt=" + tcbCnt.ToString +
                            ",i=" + i.ToString +
                            ",dfva.lens=" + dFVArray.Length.ToString +
                            "dfvarind=" + dFVArealInd.ToString
                sendLogStrToServer(errstr, False, False)
                Exit Sub
            End Try
            Thread.CurrentThread.Name = "ok"
        Catch ex As Exception
            ' Exceptions whose text contains the Chinese phrase for "thread has been aborted" are
            ' not logged, so stopping this thread creates no log entry.
            If InStr(ex.ToString, "執行緒已經中止") = 0 Then
                Dim errstr As String = ex.ToString
                sendLogStrToServer(errstr, False, False)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the learning history window at most once; a second click brings the open window to the
    ''' front. It refuses while the practice timer runs or while loading is in progress.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If checkAuthBeforePerformClick() Then
            Exit Sub
        End If
        If Timer2.Enabled Then
            showMsgBox("尚在執行練習中，請先結束或暫停。", MsgBoxStyle.OkOnly, Nothing)
            Exit Sub
        End If
        If checkLoadingBeforePerformClick() Then
            Exit Sub
        End If
        If practiceHistory IsNot Nothing Then
            practiceHistory.nf.BringToFront()
            Exit Sub
        End If
        practiceHistory = New 學習歷程2(800, 600, "學習歷程: 可點選任一學習記錄顯示線圖及交易記錄")
        practiceHistory.nf.Show()
    End Sub

    ''' <summary>
    ''' Stops playback and sets isLoadSameDay before clicking Button2, so the load keeps the current
    ''' date instead of picking a new one.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        If checkBeforePerformButtonClick() Then
            Exit Sub
        End If
        StopTimer(2)
        isLoadSameDay = True
        Button2.PerformClick()
    End Sub

    ''' <summary>
    ''' Seeks the replay to timeToSeek, an HHmmss value. It feeds rows to the main form until
    ''' dFVA2tFVA_mainform reports the row holding that time, then sets tcbCnt to the next row.
    ''' After that it rebuilds the chart arrays and recomputes the indicators of every visible
    ''' chart.
    ''' </summary>
    Private Sub doMoveTo()
        Dim i As Integer
        Try
            Dim tmp As String
            Dim atind As Integer
            ' Clamps the seek to the last second before the end time. Example: endTimeTX 1345
            ' turns 134500 into (1344 * 100 + 59) = "134459".
            If timeToSeek >= endTimeTX * 100 Then
                timeToSeek = ((endTimeTX - 1) * 100 + 59).ToString
            End If

            For i = 0 To dFVArealInd
                atind = dFVA2tFVA_mainform(i, timeToSeek)
                If atind > -1 Then
                    Exit For
                End If
            Next
            tcbCnt = i + 1
            kctfvarray_init(True)

            dFVA2tFVA_tkchart(tcbCnt - 1, True)
            setPrevDayClose()
            tmp = timeLabel.Text
            ' The time label briefly shows the seek time, for example "093015" as "09:30:15",
            ' while the indicators are prepared, and is restored afterwards.
            timeLabel.Text = Mid(timeToSeek, 1, 2) & ":" & Mid(timeToSeek, 3, 2) & ":" & Mid(timeToSeek, 5, 2)
            For i = 0 To 4
                If kcLayout(i + 1).showStatus = kcShowStatus.isHidden Then
                    Continue For
                End If
                With kcLayout(i + 1)
                    For j As Integer = 0 To .IndicatorInd.Length - 1
                        If isSdindic(.IndicatorInd(j)) Then
                            Call clrobjDataNrslvts(False, .IndiPara(j))
                            Call doPrepareData(i + 1, j, .IndiPara(j)(0), .IndiPara(j)(1), .IndiPara(j)(2), tkchart(i))
                            Call resetBsBeforeApply(i + 1, tkchart(i))
                        End If
                    Next
                End With
            Next

            timeLabel.Text = tmp
            ' The not-found message is checked only after the charts were rebuilt, and it returns
            ' before the thread is named "ok".
            If atind = -1 OrElse atind > dFVArealInd Then
                showMsgBox("時間 '" & timeToSeek & "' 找不到？這不應該發生，請回報錯誤。", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
        Catch ex As Exception
            If InStr(ex.ToString, "執行緒已經中止") = 0 Then
                Dim errstr As String = ex.ToString
                sendLogStrToServer(errstr, False, False)
            End If
            Exit Sub
        End Try
        Thread.CurrentThread.Name = "ok"
    End Sub

End Class
