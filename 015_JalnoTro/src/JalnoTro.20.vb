' Replays a trading day on a timer for practice, refreshes the labels and charts, and preloads the
' next day's rows on a background worker. Timer2's tick handler sets its own next interval from
' the time left until the next data row. When a day's rows run out, the handler marks the day
' complete or, through doNextDay, swaps the preloaded buffers in, re-initialises the sub-charts
' and restarts the timer. The other routines copy rows from the day arrays into per-chart arrays
' through InputData.FillData4. While doing so they move each chart's read cursor and keep the main
' chart's day open, high, low, close and volume current. All of them share the form's arrays,
' indexes and flags, and the code waits for background loads with DoEvents loops before it swaps
' those arrays.
Imports System.Threading
Imports System.Math
Imports System.ComponentModel
Imports miscDLL.miscFuncs
Imports tranRelatedDLL

Partial Public Class JalnoTro
    Inherits Form

    'Public dFVArray()(), tFVArray()() As Object 'this is the data array for displaying

    'Private dFVArray2()() As Object

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' Pacing keeps a lag budget. lStart holds the tick count of the previous tick, lastItv the
        ' interval that was scheduled, and sumET the accumulated lag in speed-scaled milliseconds,
        ' which is later taken off the next wait so the replay keeps pace.
        Dim tt As Long, dfvaL, tfvaL As Integer
        Dim practtime As Double, delayT As Single
        Dim mS60 As Integer
        Dim curET As Long

        ' Marks the handler as running; it is cleared again at the ece label at the end.
        isInTimer2 = True
        Try
            ' lStart is 0 on the first tick of a day because doNextDay resets it, so no overshoot
            ' is counted then. Otherwise only time beyond the scheduled interval counts as lag;
            ' e.g. 200 ms scheduled, 260 ms elapsed at speed 2 adds 120.
            If lStart <> 0 Then
                curET = Environment.TickCount - lStart
                sumET += (curET - lastItv) * practiceSpeed
            End If
            lStart = Environment.TickCount
            isPracticing = True
            ' The timer stays stopped while the tick works and is only restarted at the end with a
            ' freshly computed interval, so ticks never overlap.
            StopTimer(2)
            If isDataComplete Then
                If is60UpMode Then
                    ' With the day complete in 60-up mode the cursor is put past the last row,
                    ' which sends the end-of-day test below to replaceChart.
                    tcbCnt = (dFVArealInd + 1)
                End If
            Else
                tfvaL = tFVArealInd
                mS60 = 60000
                ' practtime (milliseconds until the next row) and delayT come back through the
                ' ByRef parameters; -1 ends this tick at once.
                If handlePracticeSpeedNfillData(practtime, delayT, tfvaL) = -1 Then
                    Exit Sub
                End If

                ' Time spent in the fill call is added to the lag, and part of it is charged
                ' against this wait as tt. tt stays below practtime so the wait is at least 1 ms,
                ' and is capped at 999, or 59999 in 60-up mode for long gaps. E.g. practtime 300
                ' with lag 450 gives tt 299 and leaves 151 in sumET.
                tt = 0
                If practtime > 0 Then
                    curET = Environment.TickCount - lStart
                    sumET += curET * practiceSpeed
                    tt = sumET
                    If tt > practtime Then
                        If practtime > 999 Then
                            If is60UpMode Then
                                tt = mS60 - 1
                            Else
                                tt = 999
                            End If

                        Else
                            tt = practtime - 1
                        End If
                    ElseIf tt > 999 Then
                        tt = 999
                    End If
                    sumET -= tt
                End If
                lStart = Environment.TickCount

                ' A gap of a second or more is cut into steps. One second (60 in 60-up mode) is
                ' waited now and the rest is stored: in ttF at speeds up to skipTickThre,
                ' otherwise in column 6 of the current row. E.g. practtime 3500 with tt 200 waits
                ' 800 ms and stores 2500.
                If practtime >= 1000 Then
                    If practiceSpeed <= skipTickThre Then
                        ttF(ttfdoneInd) = practtime - 1000
                        practtime = 1000 - tt
                    ElseIf is60UpMode Then
                        TimeToShow += (mS60 / 1000)
                        tFVArray(tFVArealInd)(6) = practtime - mS60
                        practtime = mS60 - tt
                    Else
                        TimeToShow += 1
                        tFVArray(tfvaL)(6) = practtime - 1000
                        practtime = 1000 - tt
                    End If
                Else
                    practtime -= tt
                End If

                ' A ttF slot that has been used up moves the done index on, but never past ttfInd.
                If practiceSpeed <= skipTickThre AndAlso ttF(ttfdoneInd) = 0 Then
                    If ttfdoneInd < ttfInd Then ttfdoneInd += 1
                End If

                ' Step mode shows the row's own time, drops both the stored rest and the lag, and
                ' waits a fixed practiceSpeed times 1500 ms.
                If psStepMode Then
                    TimeToShow = tFVArray(tFVArealInd)(0)
                    tFVArray(tFVArealInd)(6) = 0
                    practtime = practiceSpeed * 1500
                    sumET = 0
                Else
                    TimeToShow = getTimeForm(TimeToShow)
                End If

                ShowTimeOnly = False
                ' A practtime of 1 means rows follow with no wait. If the label's HH:MM still
                ' matches TimeToShow (label 08:45:10 gives 845, and 84512 floored by 100 also
                ' gives 845), only the time is refreshed once a chart was drawn in that minute,
                ' except on every fifth update. A new minute resets drawCnt.
                If practtime = 1 Then
                    itv1Cnt += 1
                    If Floor(TimeToShow / 100) = CInt(Mid(timeLabel.Text, 1, 5).Replace(":", "")) AndAlso updatecnt Mod 5 <> 0 Then
                        If drawCnt >= 1 Then ShowTimeOnly = True
                    Else
                        drawCnt = 0
                    End If
                Else
                    ' Real waits are shortened by the speed factor but kept at least 1 ms. If
                    ' neither the close nor the shown time changed, the charts are not redrawn.
                    If practiceSpeed > 1 Then practtime /= practiceSpeed
                    If practtime < 1 Then practtime = 1
                    If dayClose = daycloseLabel.Text AndAlso TimeToShow = timeLabel.Text.Replace(":", "") Then
                        ShowTimeOnly = True
                    End If
                End If
                ' Kept so the next tick can tell how far it overran this interval.
                lastItv = practtime
            End If
        Catch ex As Exception
            sendLogStrToServer("Timer2_Tick1: " & ex.ToString & "=>dfva.lens=" & dFVArray.Length & ", dfvarind=" & dFVArealInd, False, False)
        End Try

        Try
            If isDataComplete Then
                ' Once the day is complete the shown time is the last row's time rounded up to a
                ' multiple of 100, e.g. 134512 becomes 134600.
                TimeToShow = Ceiling(tFVArray(tFVArealInd)(0) / 100) * 100
            End If

            updateFastForm(True)
            ' Time-only updates still refresh the daily label below speed 10 or on every tenth
            ' update, which limits label work at high speed.
            If Not ShowTimeOnly OrElse practiceSpeed < 10 OrElse updatecnt Mod 10 = 0 Then
                UpdateDailyLabel(TimeToShow, ShowTimeOnly, False)
            End If
            If Not ShowTimeOnly Then
                drawCnt += 1
                DrawAll(False, -1)
            End If

            ' Stop-loss and gain checks run on every tick, drawn or not. The ltForm window, when
            ' visible, gets the transaction and gain texts and the unclosed-transaction text with
            ' its average-price prefix removed.
            checkStopLossNGain(daycloseLabel.Text)
            UpdateContractGain(0)
            If Not ltForm Is Nothing AndAlso Not ltForm.IsDisposed AndAlso ltForm.Visible Then
                Dim s() As String = {transLabel.Text, gain1Label.Text, unclosedtransLabel.Text.Replace("均價: ", ""), gain2Label.Text}
                ltForm.setLabels2(s)
            End If
        Catch ex As Exception
            sendLogStrToServer("Timer2_Tick2: " & ex.ToString & "=>dfva.lens=" & dFVArray.Length & ", dfvarind=" & dFVArealInd, False, False)
        End Try

        Try
            Dim m As Boolean = False
            ' The next day's rows are preloaded with job Load2 under these conditions: the worker
            ' is idle, isDateClosingDay says no, the next-day buffer is empty (dFVA2realInd -1),
            ' and either the current row's time is past 130000 (1300 for the 60-up buffer) or the
            ' day is complete.
            If Not bw.IsBusy AndAlso Not isDateClosingDay(TXdataDate, True) AndAlso dFVA2realInd = -1 Then
                If Not is60UpMode Then
                    dfvaL = tcbCnt
                    If tcbCnt > dFVArealInd Then dfvaL = dFVArealInd
                    If (dfvaL >= 0 AndAlso dFVArray(dfvaL)(0) > 130000) OrElse isDataComplete Then m = True
                Else
                    tfvaL = tFVA2Realind
                    If tfvaL > tFVA2TotInd Then tfvaL = tFVA2TotInd
                    If (tfvaL > 0 AndAlso tFVArray2(tfvaL)(0) > 1300) OrElse isDataComplete Then m = True
                End If
            End If
            If m Then
                jobname = "Load2"
                bw.RunWorkerAsync()
            End If

            ' Reaching the last row of the buffer in use, or a complete day, ends the normal
            ' pacing.
            If isDataComplete OrElse
               (Not is60UpMode AndAlso tcbCnt >= dFVArealInd) OrElse
               (is60UpMode AndAlso tFVA2Realind >= tFVA2TotInd) Then GoTo replaceChart
            updatecnt += 1
            ' Wraps well before Integer.MaxValue, so the Mod tests on updatecnt never meet an
            ' overflow.
            If updatecnt > 2147482647 Then updatecnt = 0
            ' Step mode takes the next step by clicking Button6. Otherwise the timer is rearmed
            ' with practtime, which is above 0 here.
            If psStepMode Then
                Button6.PerformClick()
            ElseIf isPracticing AndAlso practtime > 0 Then
                Timer2.Interval = practtime
                Timer2.Start()
            End If
            GoTo ece

replaceChart:
            updatecnt = 0
            ' In these modes the day switch needs the preloaded rows, so the UI thread pumps
            ' messages until Load2 ends.
            If practiceMode = 1 OrElse seqPM0 Then
                While jobname = "Load2" AndAlso bw.IsBusy
                    Application.DoEvents()
                End While
            End If
            ' An unfinished day is first only marked complete and Button9 clicked. Once the day is
            ' complete, doNextDay runs, and a negative result jumps to ece and leaves isPracticing
            ' as it is.
            If Not isDataComplete Then
                isDataComplete = True
                Button9.PerformClick()
            ElseIf doNextDay() < 0 Then
                GoTo ece
            End If

            isPracticing = False
        Catch ex As Exception
            sendLogStrToServer("Timer2_Tick3: " & ex.ToString & "=>dfva.lens=" & dFVArray.Length & ", dfvarind=" & dFVArealInd, False, False)
        End Try
ece:
        isInTimer2 = False
    End Sub


    ''' <summary>
    ''' Moves practice on to the preloaded next day. It returns 0 to continue, or when another
    ''' practice mode's day has not ended. The negative codes are -1 for step mode at speed 86400,
    ''' -2 when mode-1 practice ends, -3 when the countdown is not confirmed, -4 past the trial date
    ''' and -5 when other-mode practice ends.
    ''' </summary>
    Private Function doNextDay() As Integer
        If tFVArealInd >= 0 Then tFVArray(tFVArealInd)(6) = 0
        For kk As Integer = 0 To 4
            ' Each shown sub-chart's last bar gets a fixed closing time: 134500 for chartType 1
            ' and 1345 for the other numeric types, the same two scales Timer2_Tick compares with
            ' 130000 and 1300.
            If kcLayout(kk + 1).showStatus <> 1 AndAlso IsNumeric(tkchart(kk).chartType) AndAlso tkchart(kk).tFVArealInd > -1 Then
                If tkchart(kk).chartType = 1 Then
                    tkchart(kk).tFVArray(tkchart(kk).tFVArealInd)(0) = 134500
                Else
                    tkchart(kk).tFVArray(tkchart(kk).tFVArealInd)(0) = 1345
                End If
            End If
        Next

        If psStepMode AndAlso practiceSpeed = 86400 Then Return -1

        If practiceMode = 1 OrElse seqPM0 Then
            If checkOneDayEndPM1() Then
                isPracticing = False
                Return -2
            End If
            ' If the next-day buffer is still empty its load starts now, and in either case the UI
            ' waits for Load2 to finish.
            If Not dFVArray2.Length > 0 OrElse bw.IsBusy Then
                If dFVArray2.Length <= 0 AndAlso Not bw.IsBusy Then
                    jobname = "Load2"
                    bw.RunWorkerAsync()
                End If
                If practiceMode = 1 OrElse seqPM0 Then
                    While jobname = "Load2" AndAlso bw.IsBusy
                        Application.DoEvents()
                    End While
                End If
            End If


            changeOtherControls(False)
            setKchartComp(False, 0, -1)
            ' The countdown runs on a background thread while the UI thread pumps messages until
            ' the thread's Name is no longer empty. Only "ok" goes on; any other name restores the
            ' controls and returns -3.
            countingDownThd = New Thread(AddressOf cntDown)
            countingDownThd.IsBackground = True
            startProgressBar(CStr(seqPM0WaitSecs) & "秒後繼續下一日..." & vbCrLf & "可先按 '取消', 再按 '開始' 練習", 1, 0, True, False)
            countingDownThd.Start()
            While countingDownThd.Name = ""
                Application.DoEvents()
            End While
            If countingDownThd.Name <> "ok" Then
                changeOtherControls(True)
                setKchartComp(True, 0, -1)
                isPracticing = False
                Return -3
            End If

            Dim tind, tT As Integer

            ' tind is the main cursor clamped to the last filled row (tcbCnt 120 with dFVArealInd
            ' 117 gives 117), and tT is that row's time.
            If tcbCnt <= dFVArealInd Then
                tind = tcbCnt
                tT = dFVArray(tind)(0)
            Else
                tind = dFVArealInd
                tT = dFVArray(tind)(0)
            End If

            For kk As Integer = 0 To 4
                If kcLayout(kk + 1).showStatus = 1 Then Continue For
                ' Each shown sub-chart except dTind 6 is either reloaded from scratch, when it
                ' does not fill or holds 900 or more rows, or filled up to tind. Its day indexes
                ' are then reset and a redraw forced. The tcbCnt set here is the form's own
                ' cursor.
                While tkchart(kk).isLoading
                    Application.DoEvents()
                End While
                If tkchart(kk).dTind <> 6 Then
                    If Not tkchart(kk).doFillData OrElse tkchart(kk).tFVArealInd >= 900 Then
                        tcbCnt = 0
                        KChart_funcs.getLatestdataNinitHscrollNwindow(tkchart(kk), -999)
                    Else
                        If Not is60UpMode Then dFVA2tFVA_tkchart_bykcind(tind, tT, tkchart(kk).kcInd, True)
                    End If
                    tkchart(kk).forceDraw = 1
                    tkchart(kk).tFVA2realInd = -1
                    tkchart(kk).dFVArealInd = -1
                    tkchart(kk).dFVA2realInd = -1
                End If

            Next

            ' Unregistered use stops once the data date reaches tryoutDate, compared as a string
            ' with its slashes removed.
            If isUnreg AndAlso TXdataDate >= tryoutDate.Replace("/", "") Then
                doUnauthenticatedDay()
                While bw.IsBusy
                    Application.DoEvents()
                End While
                stopProgressBar(3)
                changeOtherControls(True)
                setKchartComp(True, 0, -1)
                tranDetail_M.tranDetailReset()
                Return -4
            End If

            ' The day arrays are swapped, not copied, so the old day's array stays in dFVArray2.
            ' dFVA2realInd -1 marks that buffer empty, which lets Timer2_Tick start the next
            ' Load2.
            Dim tmpa()() As Object = dFVArray
            dFVArray = dFVArray2
            dFVArray2 = tmpa
            dFVArealInd = dFVA2realInd
            dFVA2realInd = -1
            ' Array assignment shares the reference, so the backup fields point at the new day's
            ' array itself.
            dFVA_bak = dFVArray
            dFVARealInd_bak = dFVArealInd

            TXdataDate = TXdataDate2
            tcbCnt = 0
            TimeToShow = startTimeTX * 100
            isDataComplete = False
            dateLabel.Text = KChart_funcs.getDateLabel(TXdataDate)
            timeLabel.Text = "08:45:00"
            resetkcdFVANtcnt(False)

            Dim savedDstr As String
            Dim tkkInd As Integer = -1
            For kk As Integer = 0 To 4
                If kcLayout(kk + 1).showStatus = 1 Then Continue For
                With tkchart(kk)
                    If tkkInd = -1 Then tkkInd = kk
                    ' iniSdindicWhenLoad runs with the chart's txdatestr set to the new date for
                    ' that call only, and the chart's own string is put back afterwards. The
                    ' MBoard volume counters start again from 0.
                    savedDstr = .txdatestr
                    .txdatestr = TXdataDate
                    iniSdindicWhenLoad(kk, False, True, tkchart(kk))
                    .txdatestr = savedDstr
                    For mbInd As Integer = 0 To UBound(.MBoard)
                        .MBoard(mbInd).prevvol = 0
                        .MBoard(mbInd).pretcbcnt = 0
                    Next
                End With
            Next

            prevDayClose = 0
            bw_Load2_2()

            stopProgressBar(3)
            changeOtherControls(True)
            setKchartComp(True, 0, -1)

            ' Pacing state is reset so the new day's first tick counts no lag. The 60-up buffers
            ' tFVArray2 and tFVArray3 are swapped the same way as the day arrays, with
            ' tFVA3Realind becoming the total index.
            keepTranData = True
            lStart = 0
            lastItv = 0
            sumET = 0
            ttfInd = 0
            ttfdoneInd = 0
            ShowTimeOnly = False
            ShowTimeCnt = 0
            Dim tmpb()() As Object = tFVArray2
            tFVArray2 = tFVArray3
            tFVArray3 = tmpb
            is60UpMode = False
            tFVA2TotInd = tFVA3Realind
            tFVA2Realind = -1
            tFVA3Realind = -1
            priceChkInd = 0
            tranDetail_M.tranDetailReset()
            ' A 50 ms interval starts the new day almost at once; tkkInd is the first shown
            ' sub-chart.
            Timer2.Interval = 50
            Timer2.Start()
            tkchart(tkkInd).doPbxMouseEnter()
        ElseIf checkOneDayEndPM0() Then
            isPracticing = False
            Return -5
        End If
        Return 0
    End Function


    ''' <summary>
    ''' ti works as a two-bit mask: an odd value toggles Button22, and 2 or 3 toggles Button24. A
    ''' button with white text goes back to default colors, taken from a throwaway Button, and
    ''' otherwise turns red with white text, so repeated calls make it blink.
    ''' </summary>
    Private Sub doBlinkButton(ti As Integer)
        If ti Mod 2 = 1 Then
            If Button22.ForeColor = Color.White Then
                Dim tb As New Button
                Button22.BackColor = tb.BackColor
                Button22.ForeColor = tb.ForeColor
                tb.Dispose()
                tb = Nothing
            Else
                Button22.BackColor = Color.Red
                Button22.ForeColor = Color.White
            End If
        End If
        If Floor(ti / 2) = 1 Then
            If Button24.ForeColor = Color.White Then
                Dim tb As New Button
                Button24.BackColor = tb.BackColor
                Button24.ForeColor = tb.ForeColor
                tb.Dispose()
                tb = Nothing
            Else
                Button24.BackColor = Color.Red
                Button24.ForeColor = Color.White
            End If
        End If
    End Sub
    Private Sub ttimer3_Tick(sender As Object, e As EventArgs)
        ' The interval carries the mask: 1001 blinks Button22, 1002 Button24 and 1003 both.
        Dim tt As Integer = ttimer3.Interval - 1000
        doBlinkButton(tt)
    End Sub

    'converts Date Form (dFVArray) to Time form (tFVArray). It is for the main chart and is designed 
    'to convert a series of continuous items in the Time form which is less than 5 minutes to a Date form item.
    'In Current design, in most case only 1 item needed in Time form to do the convert for the main chart
    'ind is the date form index you want to convert to time form from
    Private Function dFVA2tFVA_mainform(ByVal ind As Integer, Optional targetHMS As String = "") As Object
        ' Returns -1 when ind is past the array. Otherwise it returns FillData4's result for chart
        ' type "1", after the day statistics are updated from column 1 (price) and column 2
        ' (volume).
        If ind > UBound(dFVArray) Then Return -1
        'only dFV from tcbCnt to dFVArealInd are belong to the main chart

        Dim tt As Integer = InputData.FillData4(dFVArealInd, tFVArealInd, dFVArray, tFVArray, ind, "1", globalVars.dTselectedInd, TXdataDate, False, -1, targetHMS)
        Try
            ' Row 0 starts the day: open, high, low and close all take its column 1 value, and
            ' volume starts from 0 before row 0 is added. Later rows widen high and low and keep
            ' the previous close in lastdayClose.
            If ind = 0 Then
                dayOpen = dFVArray(0)(1)
                dayHigh = dFVArray(0)(1)
                dayLow = dFVArray(0)(1)
                dayClose = dFVArray(0)(1)
                dayVolume = 0
            Else
                If dFVArray(ind)(1) > dayHigh Then dayHigh = dFVArray(ind)(1)
                If dFVArray(ind)(1) < dayLow Then dayLow = dFVArray(ind)(1)
                lastdayClose = dayClose
                dayClose = dFVArray(ind)(1)
            End If
            ' Volume counts in full for dTselectedInd 1, the today trend or 60-up mode, and is
            ' otherwise halved, e.g. 10 adds 5.
            If globalVars.dTselectedInd = 1 OrElse globalVars.typeMode = globalVars.trendType.today OrElse mainForm.is60UpMode Then
                dayVolume += CDbl(dFVArray(ind)(2))
            Else
                dayVolume += (CDbl(dFVArray(ind)(2)) / 2)
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString & "=>ind=" & ind & ",dfva.lens=" & dFVArray.Length, False, False)
        End Try

        Return tt
    End Function


    ''' <summary>
    ''' Feeds main dFVArray rows into kc's arrays from kc.tcbCnt up to and including sind, and moves
    ''' kc.tcbCnt on; tcbCnt 3 with sind 5 fills rows 3, 4 and 5 and leaves 6. It also runs for a
    ''' non-filling chart once the day is complete. After an exception, rows already filled stay
    ''' counted.
    ''' </summary>
    Private Sub fillKCDataFromMainform(ByRef kc As KChart, sind As Integer, ct As String, dt As Integer)
        Try
            Dim ttm As Object = globalVars.kcLayout(kc.kcInd).tickMode
            Do While (kc.doFillData OrElse isDataComplete) AndAlso kc.tcbCnt <= sind
                InputData.FillData4(dFVArealInd, kc.tFVArealInd, dFVArray, kc.tFVArray, kc.tcbCnt, ct, dt, kc.txdatestr, ttm, _
                                    globalVars.kcLayout(kc.kcInd).sMlastSec, "")
                kc.tcbCnt += 1
            Loop
        Catch ex As Exception
            sendLogStrToServer(ex.ToString & "=>sind=" & sind & ",dfva.lens=" & dFVArray.Length & ",tfvarind=" & kc.tFVArealInd & ",tfva.lens=" & kc.tFVArray.Length, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same loop over arrays passed in, so either of a chart's series can be filled. tcb
    ''' and tFVArealInd are ByRef, so the caller's counters move on. A row is taken only while the
    ''' chart fills and its column 0 time is at or before curTime, or the day is complete.
    ''' </summary>
    Public Sub fillKCDataFromSelf(ByRef tFVArealInd As Integer, _
                                  ByRef kc As KChart, _
                                  ByRef dFVA() As Object, _
                                  ByRef tFVA() As Object, _
                                  ByRef tcb As Integer, _
                                  curTime As Integer, ct As String, dt As Integer)
        Dim dfvaind As Integer = kc.dFVArealInd
        Try
            Dim ttm As Object = globalVars.kcLayout(kc.kcInd).tickMode
            ' A dTind 2 chart filling its second series (dt 1) is limited by that series' own
            ' index.
            If kc.dTind = 2 AndAlso dt = 1 Then dfvaind = kc.dFVA2realInd
            Do While kc.doFillData AndAlso tcb <= dfvaind AndAlso (dFVA(tcb)(0) <= curTime OrElse isDataComplete)
                InputData.FillData4(dfvaind, tFVArealInd, dFVA, tFVA, tcb, ct, dt, kc.txdatestr, ttm, _
                                    globalVars.kcLayout(kc.kcInd).sMlastSec, "")
                tcb += 1
            Loop
        Catch ex As Exception
            Dim tstr As String = ex.ToString & "=>tcb=" & tcb & ",dfva.lens=" & dFVArray.Length & ",tfvarind=" & kc.tFVArealInd & ",tfva.lens=" & kc.tFVArray.Length
            sendLogStrToServer(tstr, False, False)
        End Try
    End Sub

    'this will always force the target to be fully filled, not subject to the dTind
    'it has already fully filled with enough range to cover this dFVA2tFVA
    'if the dTind changed, it will force to refill
    'kcind is a value from 1 to 5
    'sind and curTime are values >= 0
    Public Function dFVA2tFVA_tkchart_bykcind(sind As Integer, curTime As Integer, kcind As Integer, checkLoading As Boolean) As Boolean
        ' kcind is 1-based. The chart's cursor before filling is kept in tStartInd, so
        ' dfva2tFva_bykcind_forSdi handles rows tStartInd to kdfvaind of tDFVArray. The function
        ' returns False at once while the form or the chart is loading.
        Dim tStartInd, kdfvaind As Integer
        Dim kc As KChart = tkchart(kcind - 1)

        'If the target kc is still loading data, we need to return for next action.
        While checkLoading AndAlso (isLoading OrElse tkchart(kcind - 1).isLoading)
            Return False
        End While

        tStartInd = kc.tcbCnt
        Dim tDFVArray()() As Object = Nothing
        Try
            With kc
                'if kcc type is the same as main chart, just copy from main chart
                If dTselectedInd = .dTind Then
                    'the newest data in main chart hasn't completed yet, need to merge the last bar until the new completes
                    fillKCDataFromMainform(kc, sind, .chartType, .dTind)

                    'this is to refill tFVArealInd from kc.tcbCnt to its newest bar 
                    ' in the case where the data of kc has been refilled from MP
                    If dFVArealInd >= 0 Then
                        ' The range ends at the last row just filled, clamped to the main array's
                        ' filled index. A negative start is raised to 0, and tDFVArray stays
                        ' Nothing when nothing was filled.
                        kdfvaind = kc.tcbCnt - 1
                        If kdfvaind >= 0 Then
                            If kdfvaind > dFVArealInd Then kdfvaind = dFVArealInd
                            tDFVArray = dFVArray
                            If tStartInd < 0 Then tStartInd = 0
                        End If
                    End If
                Else
                    ' dTind 2 charts fill two series. The first comes from the main chart when its
                    ' dTselectedInd is 0 and from the chart's own arrays otherwise, and the second
                    ' always from dFVArray2. No range is set here, so tDFVArray stays Nothing.
                    If .dTind = 2 Then
                        If dTselectedInd = 0 Then
                            fillKCDataFromMainform(kc, sind, "1", 0)
                        Else
                            fillKCDataFromSelf(.tFVArealInd, kc, .dFVArray, .tFVArray, .tcbCnt, curTime, "1", 0)
                        End If
                        fillKCDataFromSelf(.tFVA2realInd, kc, .dFVArray2, .tFVArray2, .tcbCnt2, curTime, "1", 1)
                    Else
                        fillKCDataFromSelf(.tFVArealInd, kc, .dFVArray, .tFVArray, .tcbCnt, curTime, .chartType, .dTind)
                        ' Same range rule, checked against the chart's own array and index instead
                        ' of the main chart's.
                        If kc.dFVArealInd >= 0 Then
                            kdfvaind = kc.tcbCnt - 1
                            If kdfvaind >= 0 Then
                                If kdfvaind > kc.dFVArealInd Then kdfvaind = kc.dFVArealInd
                                tDFVArray = kc.dFVArray
                                If tStartInd < 0 Then tStartInd = 0
                            End If
                        End If
                    End If

                End If
            End With
        Catch ex As Exception
            sendLogStrToServer("dFVA2tFVA_tkchart_bykcind1: " & ex.ToString, False, False)
        End Try

        dfva2tFva_bykcind_forSdi(kc, tDFVArray, curTime, tStartInd, kdfvaind)
    End Function

End Class
