' Loads price-bar rows for a KChart from date-keyed files fetched through the chart's TCP client.
' It stitches the requested period together with earlier years (week or month charts) or earlier
' days (numeric, intraday types) until the bars cover the visible window or the scroll position.
' While loading, rows are kept newest-first; when publishing, they are reversed into kc.tFVArray
' oldest-first, and curDataItems/curDataItemSize record each loaded period and its row count.
' getLatestdataFromPreviousDay wraps the loader with a retry that steps back over non-trading days
' and then sets kcbaseInd and the item lists for the bar that follows. Both loaders poll the
' "tempPB" progress panels so the user can cancel.
Imports miscDLL.miscFuncs

Partial Public Module KChart_funcs
    ''' <summary>
    ''' Rebuilds the open/high/low/close/volume columns of row ind in tFVA2 from the day file's rows
    ''' in tFVA3, covering the current week or month. It returns -2 when the day file cannot be
    ''' fetched and 0 otherwise.
    ''' </summary>
    Public Function modifyDailyDataTillCurday(ByRef ct As String, ByRef tFVA2()() As Object, ByVal ind As Integer, ByVal dtind As Integer, _
                                                         ByRef curdaystr As String, ByRef tFVA3()() As Object, ByVal kcind As Integer, ByRef ktcpc As TCPCliDLL.TCPCli)
        Dim tsindex, i_dtype As String
        Dim i, arlInd, dataType As Integer
        ' Maps the chart-type labels to "week" and "month"; any other type matches neither branch
        ' in the loop, so the row only gets its reset values.
        i_dtype = ct
        If i_dtype = "週" Then i_dtype = "week"
        If i_dtype = "月" Then i_dtype = "month"

        ' Week rows hold their aggregates one column further right than month rows, because column
        ' 1 of a week row holds a range whose first part (before "~") is the week's start date.
        dataType = 2
        If i_dtype = "week" Then dataType = 3

        ' The high starts at -9999 and the low at 9999999, so the first qualifying day replaces
        ' both. For example, daily highs of 105 then 108 leave 108.
        tFVA2(ind)(dataType) = -9999
        tFVA2(ind)(dataType + 1) = 9999999
        tFVA2(ind)(dataType + 2) = 0
        tFVA2(ind)(dataType + 3) = 0
        Dim tfpointer() As Byte = InputData.getFileByDate2(ktcpc, ind2dT(dtind), curdaystr, "day", False)
        If tfpointer Is Nothing Then Return -2
        ' The current upper bound of tFVA3 goes to GetFutureValues4 as its starting index.
        arlInd = UBound(tFVA3, 1)
        InputData.GetFutureValues4(arlInd, tfpointer, tFVA3, Nothing, ",")
        Dim sb As New Text.StringBuilder(20)
        Dim tdate As Date = Date.Parse(getDateStrWSlashByNumStr(curdaystr))
        Dim ctdate As Date

        ' Only week charts need the start date; month charts compare characters 5–6 of the
        ' yyyymmdd strings instead.
        If i_dtype = "week" Then
            ctdate = Split(tFVA2(ind)(1), "~")(0)
        End If
        For i = 0 To arlInd
            sb = New Text.StringBuilder(20)
            tsindex = tFVA3(i)(0).ToString
            Dim tdate2 As Date = Date.Parse(getDateStrWSlashByNumStr(tsindex))
            ' With kcind 0 the range runs through curdaystr inclusive (Days <= 0). Any other kcind
            ' stops before it (Days < 0), which leaves the current day out of the aggregate.
            If kcind = 0 Then
                If i_dtype = "week" AndAlso (tdate2 - Date.Parse(ctdate)).Days >= 0 AndAlso (tdate2 - tdate).Days <= 0 Then
                ElseIf i_dtype = "month" AndAlso Mid(tsindex, 5, 2) = Mid(curdaystr, 5, 2) AndAlso (tdate2 - tdate).Days <= 0 Then
                Else
                    Continue For
                End If
                ' High is a running max of column 3 and low a running min of column 4. Close is
                ' taken from the last qualifying row in file order. Volume adds up column 6 and is
                ' stored as a string.
                If CInt(tFVA3(i)(3)) > CInt(tFVA2(ind)(dataType)) Then tFVA2(ind)(dataType) = tFVA3(i)(3)
                If CInt(tFVA3(i)(4)) < CInt(tFVA2(ind)(dataType + 1)) Then tFVA2(ind)(dataType + 1) = tFVA3(i)(4)
                tFVA2(ind)(dataType + 2) = tFVA3(i)(5)
                tFVA2(ind)(dataType + 3) = CStr(CInt(tFVA2(ind)(dataType + 3)) + CInt(tFVA3(i)(6)))
            Else
                If i_dtype = "week" AndAlso (tdate2 - Date.Parse(ctdate)).Days >= 0 AndAlso (tdate2 - tdate).Days < 0 Then
                ElseIf i_dtype = "month" AndAlso Mid(tsindex, 5, 2) = Mid(curdaystr, 5, 2) AndAlso (tdate2 - tdate).Days < 0 Then
                Else
                    Continue For
                End If
                If CInt(tFVA3(i)(3)) > CInt(tFVA2(ind)(dataType)) Then tFVA2(ind)(dataType) = tFVA3(i)(3)
                If CInt(tFVA3(i)(4)) < CInt(tFVA2(ind)(dataType + 1)) Then tFVA2(ind)(dataType + 1) = tFVA3(i)(4)
                tFVA2(ind)(dataType + 2) = tFVA3(i)(5)
                tFVA2(ind)(dataType + 3) = CStr(CInt(tFVA2(ind)(dataType + 3)) + CInt(tFVA3(i)(6)))
            End If
        Next i
        Return 0
    End Function
    ''' <summary>
    ''' Loads the chart's rows for curdaystr plus as many earlier periods as needed, then publishes
    ''' them to kc.tFVArray with period bookkeeping. It returns 0 on success and -1 on cancel, a
    ''' missing first file or an outer exception. hscrollvalue, when given, replaces the scrollbar's
    ''' position, and oneitemonly stops any extra periods from loading.
    ''' </summary>
    Public Function getLatestdataFromDay(ByRef kc As KChart, ByVal curdaystr As String, Optional ByRef tdayinfo() As Single = Nothing, Optional ByVal hscrollvalue As Integer = -999, Optional oneitemonly As Boolean = False, Optional hidemsgbox As Boolean = False) As Integer
        Dim i, j, k As Integer, ct As String = ""
        Dim retCode As Integer = 0
        Dim i_dtype As String = ""
        Dim tnData()() As Object
        Dim tFV()() As Object = {}
        Dim tFV2()() As Object = {}
        Dim tFV3()() As Object = {}
        Dim tfpointer() As Byte = {}
        Dim resarr(0 To 1) As String
        Dim arlInd As Integer = -1
        Try
            Dim ind As Integer
            Dim kgap As Single
            Dim hscrollval As Integer
            Dim tickmode As Boolean
            Dim sMlastSec As Integer
            With kc
                ct = .chartType
                ind = .dTind
                kgap = .KGap
                ' -999 marks "not supplied"; in that case the live scrollbar value is used.
                If hscrollvalue <> -999 Then
                    hscrollval = hscrollvalue
                Else
                    hscrollval = .hScroll.Value
                End If
                tickmode = kcLayout(kc.kcInd).tickMode
                sMlastSec = kcLayout(kc.kcInd).sMlastSec
            End With
            ' Tick mode, or a non-negative sMlastSec, forces the numeric (intraday) path, whatever
            ' the chart type.
            If tickmode = True OrElse sMlastSec >= 0 Then ct = "1"
            resarr(0) = ind2dT(ind)
            i_dtype = rname(ct)
            Dim dataend As Integer
            ' dataend is never assigned, so it stays 0 and the loop runs once, with i = 0 filling
            ' tFVArray. The tFVArray2 branch is not reached.
            For i = 0 To dataend
                With kc
                    .curDataItems = New String(0) {}
                    .curDataItemSize = New Integer(0) {}
                    ' A date before the first available data skips loading, but curDataItems has
                    ' already been reset to one empty slot.
                    If CDbl(curdaystr) < minDataDay(ind) Then Continue For
                    tfpointer = InputData.getFileByDate2(.ktcpc, resarr(i), curdaystr, i_dtype, hidemsgbox)
                End With
                If tfpointer Is Nothing Then
                    Return -1
                End If
                ' Non-numeric types (day, week, month) take this path and extend backwards by
                ' whole years.
                If Not IsNumeric(ct) Then
                    Try
                        InputData.GetFutureValues4(arlInd, tfpointer, tFV, Nothing, ",")
                        ' modDayaboveindexTillCurDay fills tFV2 for the current year; a result of
                        ' -2 or lower aborts the load.
                        If modDayaboveindexTillCurDay(arlInd, kc, curdaystr, tFV3, tFV2, tFV, 0, False) <= -2 Then
                            Return -1
                        End If
                        ' Items are labelled by year here, so curDataItems(0) is the current year
                        ' and each pass of the loop appends the year before.
                        Dim yr As Integer = CInt(Mid$(curdaystr, 1, 4))
                        Dim bKeepPrevDayInfo As Boolean = True, bKeepPrevDayInfo2 As Boolean = True, bKeepPrevDayInfo3 As Boolean = Not oneitemonly
                        Dim minYr As Integer = getMinDataYear(ind)
                        With kc
                            .curDataItems(0) = yr
                            .curDataItemSize(0) = tFV2.Length
                            yr -= 1
                            Dim tPCC As miscDLL.progressPanel
                            Dim pnlPC As miscDLL.progressPanel
                            tPCC = DirectCast(mainForm.PanelChart.Controls("tempPB"), miscDLL.progressPanel)
                            pnlPC = DirectCast(.basePanel.Controls("tempPB"), miscDLL.progressPanel)
                            ' Loading goes on while there are too few bars for the window
                            ' (bKeepPrevDayInfo) or the scroll position lies left of the loaded
                            ' range (bKeepPrevDayInfo2). It stops at the first available year, or
                            ' at once when oneitemonly is set.
                            Do While (bKeepPrevDayInfo = True OrElse bKeepPrevDayInfo2 = True) AndAlso yr >= minYr AndAlso bKeepPrevDayInfo3
                                tfpointer = InputData.getFileByDate2(.ktcpc, resarr(i), CStr(yr), i_dtype, False)
                                If tfpointer Is Nothing Then
                                    ' A missing earlier year ends the loop; the years loaded so far
                                    ' go on to Label2.
                                    Exit Do
                                End If
                                ReDim Preserve .curDataItems(0 To UBound(.curDataItems, 1) + 1)
                                ReDim Preserve .curDataItemSize(0 To .curDataItemSize.Length)
                                Dim arlIndA As Integer = -1
                                InputData.GetFutureValues4(arlIndA, tfpointer, tFV3, Nothing, ",")
                                .curDataItems(UBound(.curDataItems, 1)) = yr
                                .curDataItemSize(UBound(.curDataItemSize, 1)) = arlIndA + 1
                                Dim tsi As Integer = tFV2.Length
                                ' tFV2 is newest-first: each older file's rows are appended in
                                ' reverse, so the oldest row ends up last.
                                ReDim Preserve tFV2(0 To tsi + arlIndA)
                                For j = arlIndA To 0 Step -1
                                    tFV2(tsi) = tFV3(j)
                                    tsi += 1
                                Next
                                Dim datalen As Integer
                                If hscrollvalue <> -999 Then
                                    ' When an explicit scroll value is passed, one chart-type's
                                    ' worth of bars (numKbarsPerChartType) is added before
                                    ' comparing against numKBars, so the loader fetches more
                                    ' history.
                                    datalen = numKbarsPerChartType(ct) + sumCurDataSize(.curDataItemSize, UBound(.curDataItemSize, 1)) - .numKBars
                                Else
                                    datalen = sumCurDataSize(.curDataItemSize, UBound(.curDataItemSize, 1)) - .numKBars
                                End If
                                bKeepPrevDayInfo = (datalen < 0)
                                ' windowStart is how far, in pixels (kgap per bar), the loaded
                                ' data starts from the scrollbar maximum. A negative datalen still
                                ' means more data is needed.
                                .windowStart = .hScroll.Maximum - datalen * kgap
                                bKeepPrevDayInfo2 = ((hscrollval - (.windowStart + .curDataItemSize(0) * kgap)) <= 0)
                                yr -= 1
                                If tPCC IsNot Nothing Then
                                    If (tPCC.Visible AndAlso tPCC.isStopped) OrElse (pnlPC.Visible AndAlso pnlPC.isStopped) Then
                                        retCode = -1 'errCode -1 =>user cancels
                                        Exit Do
                                    End If
                                End If
                            Loop
                        End With
                    Catch ex As Exception
                        Dim str As String = "getLatestdataFromDay1: " & ex.ToString & "=>curdaystr=" & curdaystr & ",ct=" & ct
                        sendLogStrToServer(str, False, False)
                    End Try
                    ' Skips the intraday block and goes straight to publishing whatever tFV2 now
                    ' holds.
                    GoTo Label2
                End If
                Try
                    ' Intraday path: tdayinfo is passed through so GetFutureValues4 can fill it
                    ' for the current day.
                    InputData.GetFutureValues4(arlInd, tfpointer, tFV, tdayinfo, ",")
                    With kc
                        .curDataItemSize(0) = arlInd + 1
                        .curDataItems(0) = curdaystr

                        ' The current day's rows are copied reversed so that index 0 is the latest
                        ' bar, matching the year path.
                        ReDim tFV2(0 To arlInd)
                        Dim tsi As Integer = 0
                        For j = arlInd To 0 Step -1
                            tFV2(tsi) = tFV(j)
                            tsi += 1
                        Next
                        Dim bKeepPrevDayInfo As Boolean = True, bKeepPrevDayInfo2 As Boolean = True, bKeepPrevDayInfo3 As Boolean = True
                        Dim preDayStr As String = ""
                        Dim tPCC As miscDLL.progressPanel
                        Dim pnlPC As miscDLL.progressPanel
                        tPCC = DirectCast(mainForm.PanelChart.Controls("tempPB"), miscDLL.progressPanel)
                        pnlPC = DirectCast(.basePanel.Controls("tempPB"), miscDLL.progressPanel)
                        Do While (bKeepPrevDayInfo = True OrElse bKeepPrevDayInfo2 = True) AndAlso bKeepPrevDayInfo3 = True AndAlso oneitemonly = False
                            ' Each step looks for the file before the oldest loaded item;
                            ' preDayStr receives that day's label for the new item.
                            getPrevFileByDate2(kc, .ktcpc, resarr(i), .curDataItems(UBound(.curDataItems)), preDayStr, tfpointer, ct)
                            If tfpointer Is Nothing Then
                                ' A missing previous file is fatal only when nothing was loaded at
                                ' all; otherwise the days collected so far are kept.
                                If tFV2.Length = 0 Then Return -1
                                Exit Do
                            End If
                            Dim arlIndA As Integer = -1
                            InputData.GetFutureValues4(arlIndA, tfpointer, tFV3, Nothing, ",")
                            ReDim Preserve .curDataItems(0 To UBound(.curDataItems, 1) + 1)
                            ReDim Preserve .curDataItemSize(0 To UBound(.curDataItemSize, 1) + 1)
                            .curDataItems(UBound(.curDataItems, 1)) = preDayStr
                            .curDataItemSize(UBound(.curDataItemSize, 1)) = arlIndA + 1
                            tsi = tFV2.Length
                            ReDim Preserve tFV2(0 To tsi + arlIndA)
                            For j = arlIndA To 0 Step -1
                                tFV2(tsi) = tFV3(j)
                                tsi += 1
                            Next
                            Dim datalen As Integer
                            If hscrollvalue <> -999 Then
                                datalen = numKbarsPerChartType(ct) + sumCurDataSize(.curDataItemSize, UBound(.curDataItemSize, 1)) - .numKBars
                            Else
                                datalen = sumCurDataSize(.curDataItemSize, UBound(.curDataItemSize, 1)) - .numKBars
                            End If
                            bKeepPrevDayInfo = (datalen < 0)
                            .windowStart = .hScroll.Maximum - datalen * kgap
                            bKeepPrevDayInfo2 = ((hscrollval - (.windowStart + .curDataItemSize(0) * kgap)) <= 0)
                            ' Stops once getPrevFileByDate2 returns no earlier day label.
                            bKeepPrevDayInfo3 = (preDayStr <> "")
                            If tPCC IsNot Nothing Then
                                If (tPCC.Visible AndAlso tPCC.isStopped) OrElse (pnlPC.Visible AndAlso pnlPC.isStopped) Then
                                    retCode = -1 'errCode -1 =>user cancels
                                    Exit Do
                                End If
                            End If
                        Loop
                    End With
                Catch ex As Exception
                    ' Inner failures are only logged: retCode is not changed, and the rows
                    ' gathered up to the failure are still published at Label2.
                    Dim str As String = "getLatestdataFromDay2: " & ex.ToString & "=>curdaystr=" & curdaystr & ",ct=" & ct
                    sendLogStrToServer(str, False, False)
                End Try
Label2:
                ' Reverses the newest-first tFV2 into tnData, so the published array runs
                ' oldest-first.
                j = UBound(tFV2, 1)
                ReDim tnData(0 To j)
                For k = j To 0 Step -1
                    tnData(j - k) = tFV2(k)
                Next
                If i = 0 Then
                    kc.tFVArray = tnData
                Else
                    kc.tFVArray2 = tnData
                End If
            Next i
Label1:
            Dim sumitemsize As Integer = 0
            With kc
                .tFVArealInd = UBound(.tFVArray, 1)
                ' For dTind 2 the single item's size is set to the last index rather than the row
                ' count.
                If ind = 2 Then
                    .curDataItemSize(0) = .tFVArealInd
                Else
                    Dim ktmparr(UBound(.curDataItems, 1)) As String
                    Dim ktmparr_itemsize(UBound(.curDataItems, 1)) As Integer

                    ' The item lists are reversed to oldest-first, and every size except the
                    ' newest is summed. For example, sizes 300, 290, 280 collected newest-first
                    ' become 280, 290, 300, giving sumitemsize 570: the index in tFVArray where
                    ' the current day's first bar sits.
                    For k = 0 To UBound(ktmparr)
                        ktmparr(k) = .curDataItems(ktmparr.Length - 1 - k)
                        ktmparr_itemsize(k) = .curDataItemSize(ktmparr.Length - 1 - k)
                        If k < UBound(ktmparr_itemsize) Then
                            sumitemsize += ktmparr_itemsize(k)
                        End If
                    Next
                    .curDataItems = ktmparr
                    .curDataItemSize = ktmparr_itemsize
                End If
                ' Year-based charts put the base at the last bar; intraday charts put it at the
                ' current day's first bar.
                If IsNumeric(ct) = False Then
                    .kcbaseInd = UBound(.tFVArray, 1)
                Else
                    .kcbaseInd = sumitemsize
                End If
                ' Capacity grows to the next multiple of 1024 strictly above tFVArealInd, e.g. 869
                ' gives 0..1023 and 1024 gives 0..2047. This leaves room to append bars, while
                ' tFVArealInd keeps the real last index.
                Dim ii As Integer = 1024
                Do While ii <= .tFVArealInd
                    ii += 1024
                Loop
                ReDim Preserve .tFVArray(0 To ii - 1)
            End With
        Catch ex As Exception
            Dim str As String = "getLatestdataFromDay3: " & ex.ToString & "=>curdaystr=" & curdaystr & ",ct=" & ct
            sendLogStrToServer(str, False, False)
            retCode = -1
        End Try
        ' Exceptions are logged and the load returns -1.
        Return retCode 'errCode 0 =>success, -1 =>user cancels
    End Function
    ''' <summary>
    ''' Loads from the chart's own date with message boxes shown; baseValue is passed on as the
    ''' scroll override.
    ''' </summary>
    Public Function getLatestdata(ByRef kc As KChart, Optional ByVal baseValue As Integer = -999) As Integer
        Return getLatestdataFromDay(kc, kc.txdatestr, Nothing, baseValue, False, False)
    End Function
    ''' <summary>
    ''' Loads data ending before the chart's current day so that the current bar can be built on top
    ''' of it. It returns 0 even when the first stage logged an exception, and -1 on a failed
    ''' non-numeric load, a cancel or too many retries.
    ''' </summary>
    Public Function getLatestdataFromPreviousDay(ByRef kc As KChart, Optional ByVal baseValue As Integer = -999) As Integer
        Dim ct As String = kc.chartType
        Dim curday As String = kc.txdatestr
        Dim tdate As String = ""
        Try
            FLLog(getCurInfo() & ": getLatestdataFromPreviousDay: baseValue:" & baseValue & ",ct_r:" & kc.chartType & ",txdatestr:" & kc.txdatestr)
            ' Year-based types load from curday itself and do not retry.
            If Not IsNumeric(ct) Then
                tdate = curday
                If getLatestdataFromDay(kc, tdate, Nothing, baseValue, False, False) <> 0 Then Return -1
            Else
                ' Intraday types start from getDateByOffset(curday, 1) and search backwards for a
                ' day that has data.
                tdate = InputData.getDateByOffset(curday, 1)
                Dim icounter As Integer = 0
                Do
                    Dim tmpsb As New System.Text.StringBuilder(10)
                    Dim dummyDt As Date = Date.Parse(getDateStrWSlashByNumStr(tdate))
                    ' A weekend date stays only if it appears in column 0 of the DayInfo table for
                    ' this chart; otherwise it is moved back one day.
                    If dummyDt.DayOfWeek = DayOfWeek.Saturday OrElse dummyDt.DayOfWeek = DayOfWeek.Sunday Then
                        checkDayInfoExist(kc.dTind, Nothing)
                        Dim ta() As Object = DayInfo(kc.dTind)
                        Dim jj As Integer = UBound(ta)
                        Dim j As Integer
                        For j = 0 To jj
                            If ta(j)(0) = tdate Then Exit For
                        Next
                        If j > UBound(ta) Then
                            dummyDt = dummyDt.AddDays(-1)
                        End If
                    End If
                    ' The date is rebuilt as yyyymmdd, the form expected by getLatestdataFromDay
                    ' and the DayInfo lookup.
                    tdate = Format(dummyDt.Year, "0000") & Format(dummyDt.Month, "00") & Format(dummyDt.Day, "00")
                    ' Message boxes are hidden here; each failure other than a cancel steps back one
                    ' more day, and -1 comes after 21 retries.
                    If getLatestdataFromDay(kc, tdate, Nothing, baseValue, False, True) <> 0 Then
                        ' A user cancel returns at once rather than using up the retries.
                        If isLoadCancelled(kc) Then Return -1
                        If icounter < 21 Then
                            icounter = icounter + 1
                            dummyDt = dummyDt.AddDays(-1)
                            tdate = Format(dummyDt.Year, "0000") & Format(dummyDt.Month, "00") & Format(dummyDt.Day, "00")

                        Else
                            Return -1
                        End If
                    Else
                        Exit Do
                    End If
                Loop
            End If
        Catch ex As Exception
            ' Exceptions in the search are logged and then fall through to the bookkeeping below.
            Dim str As String = "getLatestdataFromPD1: " & ex.ToString & "=>curday=" & curday & ",is60up=" & mainForm.is60UpMode & ",ct=" & ct & ",tdate=" & tdate
            sendLogStrToServer(str, False, False)
        End Try
        Try
            With kc
                FLLog(getCurInfo() & ": getLatestdataFromPreviousDay: getLatestdataFromDay:" & tdate & ",baseValue: " & baseValue & ",cT: " & ct & ",txdatestr:" & .txdatestr)
                ' Week and month charts use the last loaded row as the base bar.
                If ct = "週" OrElse ct = "月" Then
                    .kcbaseInd = .tFVArealInd
                Else
                    ' Other types put the base one past the last loaded row, where the new bar
                    ' will go.
                    .kcbaseInd = .tFVArealInd + 1
                    ' A new item slot is opened for intraday charts, or for day charts whose
                    ' current year differs from the year of the last loaded bar (e.g. the first
                    ' day of a new year). Its size slot starts at the array default of 0.
                    If IsNumeric(ct) OrElse (ct = "日" AndAlso .tFVArealInd >= 0 AndAlso Mid(curday, 1, 4) <> Mid(.tFVArray(.tFVArealInd)(0), 1, 4)) Then
                        ReDim Preserve .curDataItems(0 To UBound(.curDataItems) + 1)
                        ReDim Preserve .curDataItemSize(0 To UBound(.curDataItemSize) + 1)
                        .curDataItems(UBound(.curDataItems)) = .getcurItem(ct)
                    Else
                        ' Otherwise the new bar is counted in the newest existing item.
                        .curDataItemSize(UBound(.curDataItemSize)) += 1
                    End If
                End If
            End With
        Catch ex As Exception
            Dim str As String = "getLatestdataFromPD2: " & ex.ToString & "=>ct=" & ct & ",kcb=" & kc.kcbaseInd & ",tfvarind=" & kc.tFVArealInd & ",curday=" & curday & ",cdis.lens=" & kc.curDataItems.Length & ",cdisz.lens=" & kc.curDataItemSize.Length & ",tfva.lens=" & kc.tFVArray.Length & ",tdate=" & tdate
            sendLogStrToServer(str, False, False)
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Returns True when either "tempPB" panel (the main chart panel's or this chart's own) is
    ''' visible and stopped. A panel that is not found is skipped.
    ''' </summary>
    Private Function isLoadCancelled(ByRef kc As KChart) As Boolean
        Dim tPCC As miscDLL.progressPanel = DirectCast(mainForm.PanelChart.Controls("tempPB"), miscDLL.progressPanel)
        Dim pnlPC As miscDLL.progressPanel = DirectCast(kc.basePanel.Controls("tempPB"), miscDLL.progressPanel)
        If tPCC IsNot Nothing AndAlso tPCC.Visible AndAlso tPCC.isStopped Then Return True
        If pnlPC IsNot Nothing AndAlso pnlPC.Visible AndAlso pnlPC.isStopped Then Return True
        Return False
    End Function
End Module
