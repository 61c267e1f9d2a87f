' Runs a practice replay at a chosen speed. preHandlePSNFD switches the day data between a
' per-minute mode and a per-row mode when practiceSpeed crosses 60 or skipTickThre, saving and
' restoring dFVArray. handlePracticeSpeedNfillData calls it first, feeds rows through dFVA2tFVA
' and reports the next step's length through its ByRef interval. Form state such as tcbCnt (next
' row to feed), tFVA2Realind, is60UpMode, TimeToShow, ShowTimeCnt and the ttF slot buffer carries
' progress from one call to the next. cntDown ticks a seconds countdown on a progress panel, and
' timer2_tm_tick drives the practice start, the chart refresh after loading and later periodic
' refreshes.
Imports System.Math
Imports System.Threading
Imports miscDLL.miscFuncs

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    'Public dFVArray()() As Object


    Sub cntDown()
        Try
            ' Counts down seqPM0WaitSecs seconds, one Sleep per second, on the panel named
            ' "tempPB" inside PanelChart.
            Dim cnt As Integer = seqPM0WaitSecs
            Dim msec As Integer = cnt * 1000
            Dim pnc As Control = CType(PanelChart.Controls("tempPB"), miscDLL.progressPanel)
            Dim txt As String = pnc.Controls("label").Text
            ' The Integer assignment rounds the step: for 5 seconds, 100 / 5.5 = 18.18 gives 18
            ' per second, so the bar ends near 90 rather than overshooting; the check below caps
            ' it at 100.
            Dim eachAdd As Integer = 100 / (seqPM0WaitSecs + 0.5)
            Dim pbar As ProgressBar = pnc.Controls("progressbar")
            Dim f As Integer
            Do While msec > 0
                Thread.Sleep(1000)
                cnt -= 1
                msec -= 1000
                ' Finds where the leading digits of the label end, so only the number is replaced
                ' and the rest of the text is kept, e.g. "5 s" becomes "4 s".
                For f = 0 To txt.Length - 1
                    If Not IsNumeric(txt.Chars(f)) Then Exit For
                Next
                txt = CStr(cnt) & Mid(txt, f + 1)
                PanelChart.Controls("tempPB").Controls("label").Text = txt
                If pbar.Value + eachAdd > 100 Then
                    pbar.Value = 100
                Else
                    pbar.Value += eachAdd
                End If
            Loop

            ' The thread name records the outcome, "ok" or "fail", and is set only while the
            ' thread is still unnamed.
            If Thread.CurrentThread.Name = "" Then
                Thread.CurrentThread.Name = "ok"
            End If
        Catch ex As Exception
            Dim mystr As String = LCase(ex.ToString)

            ' Abort messages, in either the Chinese or the English text, are expected when the
            ' countdown is cut short, so they are not logged.
            If InStr(mystr, "執行緒已經中止") = 0 Then
                If InStr(mystr, "thread was being abort") = 0 Then
                    sendLogStrToServer(mystr, False, False)
                End If
            End If
            If Thread.CurrentThread.Name = "" Then
                Thread.CurrentThread.Name = "fail"
            End If
        End Try
    End Sub



    Public Sub preHandlePSNFD()
        Dim sumVol As Integer
        Dim nextTime As Integer
        Dim i As Integer
        Dim j As Integer
        Dim mystr As String
        Try
            ' At 60 or more the replay advances by whole minutes from tFVArray2, and the per-row
            ' data in dFVArray is set aside in dFVA_bak so it can be restored when the speed drops
            ' again.
            If practiceSpeed >= 60 Then
                Try
                    ' Entering minute mode with rows already shown: the current minute is
                    ' completed first, so the replay can continue on minute boundaries.
                    If Not is60UpMode AndAlso tcbCnt > 0 Then
                        Dim curTime As Integer = tFVArray(tFVArealInd)(0)
                        ' curTime is the latest shown time; dividing by 100 drops its last two
                        ' digits before getShiftTimeForm moves it one step on.
                        Dim nextMin As Integer = getShiftTimeForm(Floor(curTime / 100), 1)

                        ' Sums column 5 of tFVArray2 up to and including the row whose time equals
                        ' nextMin, and remembers that row's index.
                        For i = 0 To tFVA2TotInd
                            sumVol += tFVArray2(i)(5)
                            If tFVArray2(i)(0) = nextMin Then
                                tFVA2Realind = i
                                Exit For
                            End If
                        Next
                        ' The loop ran off the end with no match, so no further minute exists and
                        ' the data is marked complete.
                        If i = tFVA2TotInd + 1 Then
                            tFVA2Realind = tFVA2TotInd + 1
                            isDataComplete = True
                            is60UpMode = True
                            Return
                        End If

                        ' Subtracting dayVolume leaves only the part not yet shown, clamped at 0.
                        sumVol = sumVol - dayVolume
                        If sumVol < 0 Then
                            sumVol = 0
                        End If

                        ReDim dFVA_bak(-1)
                        dFVA_bak = dFVArray
                        dFVARealInd_bak = dFVArealInd
                        ReDim dFVArray(3)
                        dFVArealInd = -1
                        ' Slot 0 gets Nothing, so the three rows closing the current minute sit at
                        ' indexes 1 to 3, the ones fed through dFVA2tFVA below.
                        appendNewObj(dFVArealInd, dFVArray, Nothing, 2048)
                        appendNewObj(dFVArealInd, dFVArray, {curTime, tFVArray2(tFVA2Realind)(2), 0}, 2048)
                        appendNewObj(dFVArealInd, dFVArray, {curTime, tFVArray2(tFVA2Realind)(3), 0}, 2048)
                        ' The closing row is stamped with the current minute and seconds "58" and
                        ' carries the remaining volume.
                        appendNewObj(dFVArealInd, dFVArray, {Floor(curTime / 100) & "58", tFVArray2(tFVA2Realind)(4), sumVol}, 2048)
                        tcbCnt = 1

                        ' Each chart restarts at row 1, except a chart with dTind 1 that had not
                        ' yet fed any row, which stays at 0.
                        For i = 0 To UBound(tkchart)
                            If tkchart(i).dTind = 1 AndAlso tkchart(i).tcbCnt = 0 Then
                                tkchart(i).tcbCnt = 0
                            Else
                                tkchart(i).tcbCnt = 1
                            End If
                        Next
                        is60UpMode = True

                        For i = 1 To 3
                            dFVA2tFVA(i)
                        Next
                        tFVA2Realind += 1
                        ' Jumps the clock to the next minute before getTimeForm: 93015 + 60 - 15
                        ' gives 93060.
                        TimeToShow = getTimeForm(TimeToShow + 60 - TimeToShow Mod 100)
                        tFVArray(tFVArealInd)(6) = 0
                    ElseIf Not is60UpMode Then
                        ReDim dFVA_bak(-1)
                        dFVA_bak = dFVArray
                        dFVARealInd_bak = dFVArealInd
                        ReDim dFVArray(-1)
                        tFVA2Realind = 0
                        is60UpMode = True
                        dFVArealInd = -1
                    End If
                Catch ex As Exception
                    mystr = "preHandlePSNFD1: " & ex.ToString & ",tFVA2TotInd=" & CStr(tFVA2TotInd) & ",tfva2.lens=" & CStr(tFVArray2.Length) & ",dfva.lens=" & CStr(dFVArray.Length) & ",dFVArealInd=" & CStr(dFVArealInd)
                    sendLogStrToServer(mystr, False, False)
                End Try

            ElseIf practiceSpeed > skipTickThre Then
                Try
                    ' Leaving minute mode restores the per-row backup and resumes at the first row
                    ' later than the latest shown time.
                    If is60UpMode Then
                        ReDim dFVArray(-1)
                        dFVArray = dFVA_bak
                        dFVArealInd = dFVARealInd_bak

                        For i = 0 To dFVArealInd
                            If dFVArray(i)(0) > tFVArray(tFVArealInd)(0) Then
                                nextTime = dFVArray(i)(0)
                                tcbCnt = i
                                Exit For
                            End If
                        Next

                        ' The selected chart takes tcbCnt directly; the others take their first
                        ' row at or after nextTime, which stays 0 if no later row was found.
                        For i = 0 To UBound(tkchart)
                            If tkchart(i).dTind = dTselectedInd Then
                                tkchart(i).tcbCnt = tcbCnt
                            Else
                                For j = 0 To tkchart(i).dFVArealInd
                                    If tkchart(i).dFVArray(j)(0) >= nextTime Then
                                        tkchart(i).tcbCnt = j
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If
                    is60UpMode = False
                Catch ex As Exception
                    mystr = "preHandlePSNFD2: " & ex.ToString
                    sendLogStrToServer(mystr, False, False)
                End Try

            Else
                ' At or below skipTickThre the same restore happens, but every chart is set to the
                ' same tcbCnt.
                If is60UpMode Then
                    ReDim dFVArray(-1)
                    dFVArray = dFVA_bak
                    dFVArealInd = dFVARealInd_bak

                    For i = 0 To dFVArealInd
                        If dFVArray(i)(0) > tFVArray(tFVArealInd)(0) Then
                            tcbCnt = i
                            Exit For
                        End If
                    Next

                    For i = 0 To UBound(tkchart)
                        tkchart(i).tcbCnt = tcbCnt
                    Next
                End If
                is60UpMode = False
            End If
        Catch ex As Exception
            mystr = ex.ToString
            sendLogStrToServer(mystr, False, False)
        End Try
    End Sub

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Returns no value; the step length goes out through interval, while accuInterval and
    ''' tindhandle carry state between calls.
    ''' </summary>
    Function handlePracticeSpeedNfillData(ByRef interval As Double, ByRef accuInterval As Single, ByRef tindhandle As Integer) As Integer
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        Dim j As Integer
        preHandlePSNFD()
        Try
            If practiceSpeed >= 60 Then
                ' A new minute batch is built only when nothing is shown yet or the stored
                ' interval of the latest row is under 60000 ms; otherwise that stored interval is
                ' reused.
                If tFVArealInd = -1 OrElse tFVArray(tFVArealInd)(6) < 60000 Then
                    ' One minute per 60 speed units: at 180 each call feeds 3 minutes.
                    Dim addMinUnit As Integer = Floor(practiceSpeed / 60)
                    Dim i As Integer
                    Dim t As Integer

                    For i = tFVA2Realind To tFVA2Realind + addMinUnit - 1
                        If i > tFVA2TotInd Then Exit For
                        ' t is the minute before the row's own time: 1000 gives "9" & "59" = 959,
                        ' and 1001 gives 1000.
                        If tFVArray2(i)(0) Mod 100 = 0 Then
                            t = Floor(tFVArray2(i)(0) / 100) - 1 & "59"
                        Else
                            t = tFVArray2(i)(0) - 1
                        End If

                        ' Each minute becomes four rows, at seconds 01, 20 and 40 from columns 1
                        ' to 3, and a closing row from columns 4 and 5.
                        appendNewObj(dFVArealInd, dFVArray, {CInt(t & "01"), tFVArray2(i)(1), 0}, 2048)
                        appendNewObj(dFVArealInd, dFVArray, {CInt(t & "20"), tFVArray2(i)(2), 0}, 2048)
                        appendNewObj(dFVArealInd, dFVArray, {CInt(t & "40"), tFVArray2(i)(3), 0}, 2048)
                        ' When t equals 1344, the closing row is stamped with the row's own minute
                        ' and seconds 00 instead of t and 58.
                        If t = 1344 Then
                            appendNewObj(dFVArealInd, dFVArray, {CInt(tFVArray2(i)(0) & "00"), tFVArray2(i)(4), tFVArray2(i)(5)}, 2048)
                        Else
                            appendNewObj(dFVArealInd, dFVArray, {CInt(t & "58"), tFVArray2(i)(4), tFVArray2(i)(5)}, 2048)
                        End If
                        For j = dFVArealInd - 3 To dFVArealInd
                            dFVA2tFVA(j)
                        Next
                    Next

                    ' tcbCnt points back into the rows just added: one from the end if the data
                    ' ran out, otherwise three.
                    If i > tFVA2TotInd Then
                        tcbCnt = dFVArealInd - 1
                        isDataComplete = True
                    Else
                        tcbCnt = dFVArealInd - 3
                    End If
                    ' Minutes consumed times 60000 ms: 3 minutes give 180000, which is stored in
                    ' column 6 of the latest row.
                    accuInterval = (i - tFVA2Realind) * 60000
                    tFVArray(tFVArealInd)(6) = accuInterval
                    interval = accuInterval
                    tFVA2Realind = i
                Else
                    interval = tFVArray(tFVArealInd)(6)
                End If

            ElseIf practiceSpeed > skipTickThre Then
                ' The Integer assignments round both values; pcnt limits the rows per call, e.g.
                ' skipTickThre 20 and speed 30 give divider 10 and pcnt 27.
                Dim divider As Integer = skipTickThre / 2
                Dim pcnt As Integer = practiceSpeed - Floor(practiceSpeed / divider)
                If tindhandle < 0 Then
                Else
                    accuInterval = tFVArray(tindhandle)(6)
                End If

                ' Rows are fed until the accumulated interval, scaled down by the speed, reaches
                ' 250 ms or pcnt runs out.
                Do While accuInterval / practiceSpeed < 250 And pcnt >= 0
                    dFVA2tFVA(tcbCnt)
                    tcbCnt += 1

                    ' Each new shown row adds its stored column 6 interval; once tindhandle passes
                    ' tFVArealInd, the per-second branch below takes over.
                    If tFVArealInd > tindhandle Then
                        tindhandle += 1
                    ElseIf tindhandle > tFVArealInd Then
                        GoTo label1
                    End If
                    accuInterval += tFVArray(tindhandle)(6)
                    pcnt -= 1
                Loop

                tindhandle = tFVArealInd
                tFVArray(tindhandle)(6) = accuInterval
                interval = accuInterval

            Else
label1:
                ' A new batch is gathered only when the previous one's seconds have all been shown
                ' and its slots all used.
                If ShowTimeCnt = 0 Then
                    If ttfInd = 0 OrElse ttfInd > 0 AndAlso ttfdoneInd = ttfInd Then
                        If tcbCnt <= dFVArealInd Then
                            ' Jumps into the loop body, so the first row is taken without testing
                            ' the loop condition.
                            If ttfdoneInd <> ttfInd Then GoTo label2

                            ttfInd = 0
                            ttfdoneInd = 0
                        End If


                        Do While tcbCnt + ttfInd <= dFVArealInd AndAlso accuInterval <= 0 ' the rows up to the next later second (OrElse took the whole day as one batch, and the clock stood still)
label2:
                            Dim i As Integer = tcbCnt + ttfInd
                            ' The gap from the previous row, converted to ms, adds to the running
                            ' total, and each slot of ttF records that total.
                            If tcbCnt + ttfInd > 0 Then
                                accuInterval += getTimeDistance(dFVArray(i - 1)(0), dFVArray(i)(0)) * 1000
                            End If

                            ' ttF grows by 50 slots whenever the batch outgrows it.
                            If ttfInd > UBound(ttF) Then
                                ReDim Preserve ttF(UBound(ttF) + 50)
                            End If
                            ttF(ttfInd) = accuInterval
                            ttfInd += 1
                        Loop

                        ' Finds the smallest k that keeps each share under 1000 ms: 3000 ms over 2
                        ' rows gives 1000 at k = 1 and 750 at k = 2, so k is 2.
                        Dim k As Integer = 1
                        For j = 0 To 100
                            If accuInterval / (ttfInd + k) < 1000 Then
                                Exit For
                            Else
                                k += 1
                            End If
                        Next

                        If ttfInd > 0 Then
                            For j = 0 To ttfInd - 1
                                ttF(j) = accuInterval / (ttfInd + k)
                            Next
                            ' The last slot takes the remainder: 3000 - 750 = 2250, and
                            ' ShowTimeCnt becomes 3 seconds.
                            ttF(ttfInd - 1) = accuInterval - ttF(0) * (ttfInd - 1)
                            ShowTimeCnt = accuInterval / 1000
                        End If
                    End If
                End If

                ' While slots remain, each call returns one slot's length and feeds one row,
                ' except the batch's last slot, which advances the clock by a second.
                If ttfInd > 0 AndAlso ttfdoneInd < ttfInd Then
                    interval = ttF(ttfdoneInd)
                    ttF(ttfdoneInd) = 0
                    If ttfdoneInd = ttfInd - 1 Then

                        If ShowTimeCnt <= 0 Then
                            Dim s As String = "Err@handlePracticeSpeedNfillData: " & ShowTimeCnt
                            sendLogStrToServer(s, False, False)
                        End If
                        TimeToShow += 1
                        ShowTimeCnt -= 1
                    Else
                        dFVA2tFVA(tcbCnt)
                        tcbCnt += 1
                    End If
                Else
                    ' Once every slot is used, each further call moves TimeToShow forward by one
                    ' second and ShowTimeCnt counts down.
                    If ttfInd > 0 Then
                        interval = ttF(ttfInd - 1)
                        ttF(ttfdoneInd) = 0
                    End If

                    TimeToShow += 1
                    ShowTimeCnt -= 1
                End If

                ' When the seconds run out, the next row is fed, so the next call starts a fresh
                ' batch.
                If ShowTimeCnt = 0 AndAlso ttfInd > 0 Then
                    dFVA2tFVA(tcbCnt)
                    tcbCnt += 1
                End If
            End If

        Catch ex As Exception
            Dim s As String = ex.ToString & "=>ps=" & CStr(practiceSpeed)
            sendLogStrToServer(s, False, False)
        End Try
    End Function

    ''' <summary>
    ''' The timer is stopped at the start of each tick and restarted at the end of the tick, so a
    ''' slow tick is never re-entered.
    ''' </summary>
    Private Sub timer2_tm_tick(sender As Object, e As EventArgs)
        Try
            Dim tm As System.Windows.Forms.Timer = Timer2
            tm.Stop()
            ' An interval of 1000 marks the start of practice; that path runs the day once and
            ' does not restart the timer.
            If tm.Interval = 1000 Then

                isPracticing = True
                Dim i As Integer
                For i = 0 To UBound(tkchart)
                    ' kcLayout is indexed one past tkchart, and charts with showStatus 1 are
                    ' skipped.
                    If kcLayout(i + 1).showStatus <> 1 Then
                        iniSdindicWhenLoad(i, False, False, tkchart(i))
                    End If
                Next
                dotoday()
                isPracticing = False
                showTodayData(tm8mode)
            Else
                ' While loading, only charts that already hold rows are refreshed, and each one's
                ' label is updated for its latest row.
                If isLoading Then
                    For i As Integer = 0 To UBound(tkchart)
                        Dim tk As KChart = tkchart(i)
                        If kcLayout(i + 1).showStatus <> 1 Then
                            If tk.tFVArealInd <> -1 Then
                                tk.bw_doMouseDoubleClick()
                                tk.updateKVinfoLabel(tk.tFVArealInd)
                                iniSdindicWhenLoad(i, False, False, tkchart(i))
                                tk = Nothing
                            End If
                        End If
                    Next
                    stopProgressBar(1) ' the charts are refreshed once: the load is over (nothing else ends it in modes 0 and 4, and the live prices wait for it)
                Else
                    ' After loading, the timer refreshes today's data every 2000 ms until isfinish
                    ' is set.
                    Timer2.Interval = 2000
                    showTodayData(-1)
                End If
                If Not isfinish Then tm.Start()
            End If

            tm = Nothing
        Catch ex As Exception
            Dim mystr As String = ex.ToString
            sendLogStrToServer(mystr, False, False)
        End Try
    End Sub

End Class
