' Extends and scrolls a K-chart's loaded data window. tFVArray holds the bar rows, curDataItems
' lists the loaded periods (years for non-numeric chart types, trading dates for numeric ones),
' and curDataItemSize holds each period's row count in the same order. Moving left, bw_LoadPrev
' puts the period before curDataItems(0) in front; moving right, bw_SetNext drops the oldest
' period and appends the next one. Each then shifts the item lists and adjusts kcbaseInd and
' windowStart so bar positions stay in step. checkAddOneEntry and the type-mode-8 routines add
' today's entry through mainForm.handletoday.
Option Strict Off
Option Explicit On

Imports GlobalVars
Imports miscDLL
Imports System.Text
Imports NoteDLL

Partial Public Module KChart_funcs
    ''' <summary>
    ''' Decides whether a new week, month or year entry is needed and appends it to tFVA at
    ''' tfvarind. Both are passed by reference, so the caller sees the grown array and the moved
    ''' index. It then merges today's data through handletoday and records the change in
    ''' curDataItems/curDataItemSize. setkcbi False leaves kcbaseInd untouched, as bw_SetNext needs.
    ''' </summary>
    Private Sub checkAddOneEntry(ByRef kc As KChart, ByRef tFVA As Object()(), ByRef tfvarind As Integer, _
                                 Optional setkcbi As Boolean = True)
        Dim doadd As Boolean = False
        With kc
            Dim ts As String = .chartType

            If ts = "週" Or ts = "月" Then
                If ts = "週" Then
                    ' The second "~"-separated part of field 1 is read as the last weekly row's
                    ' end date. A new week starts when that date is past and either today is
                    ' Monday or 7 or more days have gone by. For example, an end on Wednesday
                    ' checked on Friday gives 2 days, so nothing is added.
                    Dim xx As Date = Date.Parse(Split(tFVA(tfvarind)(1), "~")(1))
                    doadd = ((Now - xx).Days > 0) AndAlso (Now.DayOfWeek = DayOfWeek.Monday OrElse (Now - xx).Days >= 7)
                Else
                    ' For monthly rows field 0 holds the month number, so a row is added only when
                    ' the calendar month has changed.
                    doadd = (Now.Month <> CInt(tFVA(tfvarind)(0)))
                End If
            End If

            If doadd Then
                tfvarind = tfvarind + 1
                ' The array grows only when the moved index runs past its end; Preserve keeps the
                ' existing rows.
                If tfvarind > UBound(tFVA) Then
                    ReDim Preserve tFVA(tfvarind)
                End If
                If ts = "週" Then
                    Dim t As String = getDateStrWSlashByNumStr(.txdatestr)
                    ' The new weekly row continues the previous row's counter and uses today's
                    ' trading date as both the start and end of its range.
                    tFVA(tfvarind) = {tFVA(tfvarind - 1)(0) + 1, t + "~" + t, 0, 0, 0, 0, 0}
                Else
                    ' Characters 5-6 of txdatestr give the month, e.g. "20240315" gives "03",
                    ' matching the month test above.
                    tFVA(tfvarind) = {Mid(.txdatestr, 5, 2), 0, 0, 0, 0, 0}
                End If
            End If
            FLLog( _
             getCurInfo() & ": checkAddOneEntry 1 - " & doadd & "," & UBound(tFVA))

            ' Minute and day charts point kcbaseInd one past the last stored row; week and month
            ' charts point it at the last row itself.
            If IsNumeric(ts) OrElse ts = "日" Then
                If setkcbi Then .kcbaseInd = tfvarind + 1

                '切換年份
                If ts = "日" Then
                    ' The day chart keeps one item per year, so a change of year (first four
                    ' characters of field 0) forces a new item.
                    If Now.Year <> CInt(Mid(CStr(tFVA(tfvarind)(0)), 1, 4)) Then doadd = True
                End If

                '要存的kc是日K, 且 .kcInd = 0, 且最後一筆不是今天的資料, 
                '才能把 mainform.cur3K 存到 tFVA()() ...
                If ts <> "日" OrElse
                    (.kcInd = 0 AndAlso tFVA(tfvarind)(0) <> CInt(getNowDayStr())) Then
                    ' For a day chart today's bar is merged only on the main chart (kcInd 0), and
                    ' only when the last row is not already today, so a repeated call does not add
                    ' today twice.
                    mainForm.handletoday(kc, Nothing, .dTind, tFVA, tfvarind)
                End If
                FLLog( _
                getCurInfo() & ": checkAddOneEntry 2 - " & doadd * 1 & "," & UBound(tFVA))

                ' Minute charts and a new year push a new item whose size counts rows from
                ' kcbaseInd to the end, e.g. tfvarind 249 and kcbaseInd 200 give 50. Otherwise
                ' today's bar joins the last item.
                If IsNumeric(ts) OrElse doadd Then
                    ReDim Preserve .curDataItems(.curDataItems.Length)
                    ReDim Preserve .curDataItemSize(.curDataItemSize.Length)
                    .curDataItems(UBound(.curDataItems)) = kc.getcurItem(ts)
                    .curDataItemSize(UBound(.curDataItemSize)) = tfvarind + 1 - .kcbaseInd
                Else
                    .curDataItemSize(UBound(.curDataItemSize)) += 1
                End If
            Else
                If setkcbi Then .kcbaseInd = tfvarind

                If doadd Then
                    '將 cur3K merge 到 curdatafva 前, 要視必要, 先減掉 first entry
                    mainForm.handletoday(kc, Nothing, .dTind, tFVA, tfvarind)

                    ' For week and month charts only an added row changes the last item's size.
                    .curDataItemSize(UBound(.curDataItemSize)) += 1
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' When dtind is 2 the chart is rebuilt as a 1-minute chart: the secondary arrays are emptied,
    ''' handletoday starts them from index 0, and the item lists collapse to one item of tFVArealInd
    ''' + 1 rows. Any other dtind goes through checkAddOneEntry on tFVArray.
    ''' </summary>
    Private Sub handleTodayForTM8(ByRef kc As KChart, dtind As Integer)
        With kc
            If dtind = 2 Then
                '在 closesture的第一天, ctmode為日K, 但內容為1分K的資料
                .chartType = "1"

                .dFVArray2 = {}
                .tFVArray2 = {}
                .kcbaseInd = 0
                mainForm.handletoday(kc, Nothing, 0, Nothing, 0) 'start off new .dFVArray2 & .tFVArray2

                ' ReDim Preserve to index 0 keeps just one slot, which is then overwritten.
                ReDim Preserve .curDataItems(0)
                ReDim Preserve .curDataItemSize(0)
                .curDataItems(0) = kc.getcurItem(.chartType)
                .curDataItemSize(0) = .tFVArealInd + 1
            Else
                checkAddOneEntry(kc, .tFVArray, .tFVArealInd, True)
            End If
        End With
    End Sub


    ''' <summary>
    ''' With dTind 2 the main chart becomes a 1-minute chart whose real indices restart at -1 and
    ''' are filled by handletoday. Otherwise the previous trading date is loaded and today's entry
    ''' is added by checkAddOneEntry.
    ''' </summary>
    Public Sub getLatestDataForTypeMode8(ByRef kc As KChart, _
                                         Optional ByVal baseValue As Integer = -999)
        With kc
            If .dTind = 2 Then
                '在 closesture的第一天, ctmode為日K, 但內容為1分K的資料
                .chartType = "1"
                .dFVA2realInd = -1
                .tFVA2realInd = -1
                .kcbaseInd = 0
                FLLog(getCurInfo() & ": handletoday: " & .dTind & ",charttype:" & .chartType & _
                      ",kcbaseInd:" & .kcbaseInd & ",baseValue: " & baseValue & ",txdatestr:" & .txdatestr)

                mainForm.handletoday(kc, Nothing, 0, Nothing, 0) 'start off new .dFVArray2 & .tFVArray2

                ReDim Preserve .curDataItems(0)
                ReDim Preserve .curDataItemSize(0)
                .curDataItems(0) = kc.getcurItem(.chartType)
                .curDataItemSize(0) = .tFVArealInd + 1
            Else
                ' Offset 1 steps back one trading date, the same direction bw_LoadPrev uses.
                Dim ts As String = InputData.getDateByOffset(.txdatestr, 1)
                getLatestdataFromDay(kc, ts, Nothing, baseValue, False, False)
                .kcbaseInd = .tFVArealInd + 1
                FLLog(getCurInfo() & ": getLatestDataForTypeMode8: " & .dTind & ",charttype:" & .chartType & _
                      ",kcbaseInd" & ts & ",baseValue: " & baseValue & ",txdatestr:" & .txdatestr)

                '只有在 curdata len == 0 且 txdatestr 是昨天時才會裝入新資料. 
                checkAddOneEntry(kc, .tFVArray, .tFVArealInd)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Chooses how to load the newest data at the scroll bar's right end. Sub-charts (non-zero
    ''' kcInd) load from the previous day; the main chart takes the type-mode-8 path when
    ''' isMeetTM8Condition holds, and the ordinary path otherwise. The result is -1 only when
    ''' getLatestdataFromPreviousDay returns True; every other path falls through to the default 0.
    ''' </summary>
    Public Function getDataNCheckHscrollValueFromRightEnd(ByRef kc As KChart, _
                                        Optional ByVal baseValue As Integer = -999) As Integer
        Try
            With kc
                If .kcInd Then
                    FLLog(getCurInfo() & ": getDataNCheckHscrollValueFromRightEnd: " & _
                          "baseValue1:" & baseValue)
                    If getLatestdataFromPreviousDay(kc, baseValue) Then
                        Return -1
                    End If
                    initHscrollNwindow(kc)
                Else
                    If isMeetTM8Condition(.txdatestr) Then
                        FLLog(getCurInfo() & ": getDataNCheckHscrollValueFromRightEnd 2: " & _
                              "txdatestr:" & .txdatestr)
                        getLatestDataForTypeMode8(kc, baseValue)
                    Else
                        FLLog(getCurInfo() & ": getDataNCheckHscrollValueFromRightEnd 3: " & _
                              "txdatestr" & .txdatestr)
                        getLatestdataNinitHscrollNwindow(kc, baseValue)
                    End If
                End If
            End With
        Catch ex As Exception
            ' Exceptions are sent to the server and swallowed, so the caller gets 0.
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Function


    ''' <summary>
    ''' Appends newer periods through bw_SetNext while the visible right edge (Value + LargeChange)
    ''' has reached the newest period or lies past the point 1.2 * numKBars bars before the data's
    ''' end.
    ''' </summary>
    Public Sub bw_checkDataForMovingRight(ByRef kc As KChart)
        Dim bw_CheckMoreData As Boolean = True
        Dim bw_CheckMoreData2 As Boolean = True

        With kc
            Dim dstartInd, dendInd As Integer
            Do '因為 集中塞 資料會在塞後惟一一筆資料時, 造成 checkDataForMovingRight 被 init
                ' dendInd is the total loaded bar count and dstartInd the index where the newest
                ' period starts; times KGap plus windowStart gives their scroll positions.
                dendInd = CInt(sumCurDataSize(.curDataItemSize, UBound(.curDataItemSize)))
                dstartInd = dendInd - .curDataItemSize(UBound(.curDataItemSize))
                bw_CheckMoreData = (.hScroll.Value + .hScroll.LargeChange > .windowStart + dstartInd * .KGap)
                Dim xx As Int32
                ' The Double result is rounded into xx. A negative value means too few bars are
                ' loaded for the threshold, so the second test is off.
                xx = (dendInd - 1.2 * .numKBars)
                If xx >= 0 Then
                    bw_CheckMoreData2 = (.hScroll.Value + .hScroll.LargeChange > _
                                         .windowStart + xx * .KGap)
                Else
                    bw_CheckMoreData2 = False
                End If
                ' Because the Until test uses OrElse, bw_SetNext runs only while the newest item
                ' is not the current period. The loop also ends when it returns -1 or when the
                ' worker is busy with a cancellation pending.
                If Not bw_CheckMoreData AndAlso Not bw_CheckMoreData2 Then Exit Do
            Loop Until (.curDataItems(UBound(.curDataItems)) = kc.getcurItem(.chartType)) OrElse _
                bw_SetNext(kc) = -1 OrElse _
                (.bw.IsBusy = True AndAlso .bw.CancellationPending = True)

            If .inHscrollBigstep = False Then kc.stopProgressBar()
        End With
    End Sub

    ''' <summary>
    ''' Loads older periods through bw_LoadPrev while fewer than numKBars bars are loaded, or while
    ''' the scroll value is within the first period's width of windowStart.
    ''' </summary>
    Public Sub bw_checkDataForMovingLeft(ByRef kc As KChart, _
                                         Optional ByVal isfastmode As Boolean = False)
        Dim bw_checkmoreData As Boolean = True
        Dim ret As Integer = -999
        Dim ForL As Integer

        With kc
            Do
                bw_checkmoreData = (CInt(sumCurDataSize(.curDataItemSize, _
                                                        UBound(.curDataItemSize)) - _
                                         .numKBars) < 0)

                Dim bw_checkmoreData44 As Boolean = _
                            (.hScroll.Value - _
                             (.windowStart + .curDataItemSize(0) * .KGap) <= 0)

                '先載入前後 10 data 項目以求效能上之改善 !!
                ForL += 1
                ' ForL is 1 on the first pass, so without a big scroll step at most 9 periods load
                ' per call.
                If (ForL < 10 OrElse .inHscrollBigstep) AndAlso _
                (bw_checkmoreData44 OrElse bw_checkmoreData) Then
                Else
                    Exit Do
                End If

                ' ret stays -999 only if no load was tried; -1 ends the loop.
                ret = bw_LoadPrev(kc, isfastmode)
            Loop While ret <> -1 AndAlso _
                            (.bw.IsBusy = False OrElse .bw.CancellationPending = False)
            If .inHscrollBigstep = False Then kc.stopProgressBar()

            If .curDataItems.Length > 0 Then
                If isfastmode Then
                    ' In fast mode bw_LoadPrev leaves tFVArray unmerged. fillDataForReal is then
                    ' called after any load attempt, or, when none was made, only if the newest
                    ' item is the current period.
                    If ret <> -999 OrElse _
                      ( _
                        ret = -999 AndAlso _
                        .curDataItems(UBound(.curDataItems)) = kc.getcurItem(.chartType) _
                    ) Then
                        kc.fillDataForReal()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sums items 0 through ind and returns the total as an Object, e.g. sizes {120, 245, 300} with
    ''' ind 1 give 365. A negative ind, as UBound of an empty array gives, returns 0.
    ''' </summary>
    Public Function sumCurDataSize(ByRef curDataItemSize() As Integer, _
                                 ind As Integer) As Object
        If ind < 0 Then
            sumCurDataSize = 0
        Else
            Dim i, s As Integer
            For i = 0 To ind
                s += curDataItemSize(i)
            Next
            sumCurDataSize = s
        End If
    End Function

    ''' <summary>
    ''' Pulls the scroll value back to one .pbx(0) width left of windowStart when it has passed that
    ''' point while Minimum is still 0.
    ''' </summary>
    Public Sub shrinkHscrollBar(ByRef kc As KChart)
        With kc
            If .windowStart > 0 AndAlso .hScroll.Minimum = 0 Then
                '會發生 minimum = 0 但 windowStart > 0 的現象是因為
                '因 .pb(1) & (2) bars 的 width 比 .pb(0) 少造成 shrink. 
                Dim mi As Int32 = .windowStart - .pbx(0).Width
                If .hScroll.Value < mi Then
                    ' Value is set while Minimum is still 0 and mi is non-negative, so it stays
                    ' inside the scroll range before Minimum is lowered. A negative mi clamps
                    ' Value to 0.
                    If mi >= 0 Then
                        .hScroll.Value = mi
                        .hScroll.Minimum = mi - 2 * .hScroll.LargeChange '有些會因此出現負的,盡其可能
                    Else
                        .hScroll.Value = 0
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the period just before curDataItems(0), puts its rows in front of tFVArray, and shifts
    ''' the item lists right. Returns -1 at the data limit or when no file is obtained, and 0 on
    ''' success.
    ''' </summary>
    Private Function bw_LoadPrev(ByRef kc As KChart, _
                                 Optional ByVal isfastmode As Boolean = False) As Integer
        Dim B() As Byte = {}  'default value
        Dim retstr As String = ""
        Dim tFVA2append As Object()() = {}
        Dim curloadedintral As Integer
        Dim ct As String = kc.chartType
        '因為簡單些的電腦在 beta 時, _checkDataForMovingLeft & bw_checkdataformovingright 就 cover 1 to 20, 
        '不用個別 update. 太麻煩.....
        With kc
            Dim endInd As Integer
            Dim ntoKeep As Integer
            If Not IsNumeric(ct) Then
                Dim ci As Integer = CInt(Mid(.curDataItems(0), 1, 4))
                If ci - 1 >= getMinDataYear(.dTind) Then
                    retstr = CStr(ci - 1)
                Else
                    ' At the limit it returns quietly if Value is below Minimum. Otherwise the
                    ' message shows only for curFromInd 0, and the bar is shrunk so it stops
                    ' scrolling left.
                    If .hScroll.Value < .hScroll.Minimum Then Return -1
                    If .curFromInd = 0 Then
                        Dim msgstr As String = ""
                        If globalVars.isUnreg() Then msgstr = "測試帳號顯示 "
                        msgstr = msgstr & CStr(combo1items(.dTind)) & _
                        " 資料只到 " & getMinDataYear(.dTind) & " 年。"

                        globalVars.showMsgBox( _
                        msgstr, _
                        MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly, Nothing)
                        shrinkHscrollBar(kc)
                    End If
                    Return -1
                End If
            Else
                If CDbl(.curDataItems(0)) > getMinDataDay(.dTind) Then
                    retstr = InputData.getDateByOffset(.curDataItems(0), 1)
                Else
                    If .hScroll.Value < .hScroll.Minimum Then Return -1
                    If .curFromInd = 0 Then
                        Dim tI As Integer = getMinDataDay(.dTind)
                        ' The limit is a yyyymmdd integer, e.g. 20100104 is shown as 2010/1/4.
                        globalVars.showMsgBox( _
                        New StringBuilder(CStr(combo1items(.dTind)) & _
                                          "資料只到 " & Int(tI / 10000) _
                                          & "/" & Int(tI / 100) Mod 100 & _
                                          "/" & tI Mod 100 & "。").ToString, _
                        MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly, _
                        Nothing)
                        shrinkHscrollBar(kc)
                    End If
                    Return -1
                End If
            End If

            ' An empty local path means the period is not on disk, so it is fetched through the
            ' chart's TCP client with a progress label (yyyy/mm/dd or "yyyy 年"). Otherwise it is
            ' read from the local zip.
            If InputData.getLocalFileByDate(ind2dT(.dTind), retstr, rname(ct)) = "" Then
                Dim ds2 As New StringBuilder(Mid(retstr, 1, 4))
                If retstr.Length > 4 Then
                    ds2.Append("/" & Mid(retstr, 5, 2) & _
                               "/" & Mid(retstr, 7, 2))
                Else : ds2.Append(" 年")
                End If

                .startProgressBar(New StringBuilder("載入 " & ds2.ToString & " 資料").ToString)
                B = InputData.getFileByDate2(.ktcpc, ind2dT(.dTind), retstr, rname(ct), False)
            Else
                B = InputData.getFileFromZipByDate2(ind2dT(.dTind), retstr, rname(ct))
            End If

            If B Is Nothing Then
                Return -1
            End If

            ' Parsing starts at UBound of the empty array, -1; after the +1, endInd is used as the
            ' count of prepended rows.
            endInd = UBound(tFVA2append)
            InputData.GetFutureValues4(endInd, B, tFVA2append, Nothing, ",")
            endInd += 1

            'prepend tFVA2append() to .tFVArray() ....
            ntoKeep = CInt(.numDaysToKeep * numKbarsPerChartType("1") / numKbarsPerChartType(ct))

            ' At the limit the lists are not grown below, so the newest item is the one that no
            ' longer fits.
            If UBound(.curDataItems) < ntoKeep Then
                curloadedintral = UBound(.curDataItems)
            Else
                curloadedintral = UBound(.curDataItems) - 1
            End If

            ' If that newest item is the current period, live filling of a sub-chart is switched
            ' off and tcbCnt reset.
            If curloadedintral < UBound(.curDataItems) AndAlso _
               .curDataItems(UBound(.curDataItems)) = kc.getcurItem(ct) Then
                If .kcInd Then
                    .doFillData = False
                    .tcbCnt = 0
                End If
            End If
            ' Only outside fast mode are the existing rows copied after the new ones. A day chart
            ' whose sizes count one bar more than tFVArray holds (tcsize = tFVArealInd + 2) copies
            ' one bound less.
            If isfastmode = False Then
                Dim tcsize As Integer = sumCurDataSize(.curDataItemSize, _
                                                       UBound(.curDataItemSize))

                If ct = "日" AndAlso tcsize = .tFVArealInd + 1 + 1 Then
                    appendfromto(.tFVArray, tFVA2append, 0, tcsize - 1)
                Else
                    appendfromto(.tFVArray, tFVA2append, 0, tcsize)
                End If

                ReDim .tFVArray(-1)
                .tFVArray = tFVA2append
            End If
            .tFVArealInd = UBound(.tFVArray)

            If UBound(.curDataItems) < ntoKeep Then
                ReDim Preserve .curDataItems(.curDataItems.Length)
                ReDim Preserve .curDataItemSize(.curDataItemSize.Length)
            End If

            curDataShiftRight(kc, retstr, endInd)

            '因為當 ctmode & chartType 一致時, tFVA間的 index 是一樣的....
            .kcbaseInd += endInd
            ' windowStart moves left by the new first item's width, e.g. 240 rows at KGap 5 give
            ' 1200. Existing bars thus keep their scroll position while kcbaseInd moves right by
            ' the prepended rows.
            .windowStart -= .curDataItemSize(0) * .KGap
            Return 0
        End With
    End Function

    ''' <summary>
    ''' Gives the next year for non-numeric chart types, otherwise the next trading date (offset -1
    ''' moves forward).
    ''' </summary>
    Public Sub getNextItemByCt(ByRef ts As String, ByRef datastr As String, _
                               ByVal ct As String)
        If Not IsNumeric(ct) Then
            Dim ci As Integer = CInt(Mid(ts, 1, 4))
            datastr = CStr(ci + 1)
        Else
            datastr = InputData.getDateByOffset(ts, -1)
        End If
    End Sub

    Public Sub getNextFileByDate(ByRef tcpc As TCPCliDLL.TCPCli, _
                                  ByVal dT As String, _
                                  ByVal ts As String, _
                                  ByRef datastr As String, ByRef B() As Byte, _
                                  Optional ByVal ct_r As String = "0")
        getNextItemByCt(ts, datastr, ct_r)
        ' An empty next item leaves B as Nothing, which callers treat as a failed load.
        If datastr = "" Then
            B = Nothing
            Exit Sub
        End If
        B = InputData.getFileByDate2(tcpc, dT, datastr, ct_r, False)
    End Sub

    ''' <summary>
    ''' Drops the oldest period's rows from the front of tFVArray, parses the next period onto the
    ''' end, and shifts the item lists left by the rows added. Returns -1 on a failed load or merge.
    ''' </summary>
    Private Function bw_SetNext(ByRef kc As KChart) As Integer
        Dim B() As Byte = {}
        Dim retstr As String = ""
        Dim tFVA_part As Object()() = {}
        Dim tarrayOrg As Object()() = {}
        Dim ueTind As Integer
        Dim rotate As Integer
        Dim ct As String = kc.chartType
        Dim ts2 As String = getNowDayStr()

        With kc
            If Not IsNumeric(ct) Then
                retstr = CStr(CInt(.curDataItems(UBound(.curDataItems))) + 1)
            Else
                retstr = InputData.getDateByOffset(.curDataItems(UBound(.curDataItems)), -1)
            End If

            ' A period after today returns False, which converts to 0, before any state changes.
            If CInt(retstr) > CInt(ts2) Then
                Return False
            End If

            '不可先 set 此值為 upper end 在 load 資料時造成 hScroll.Maximum 提早被 set 下部份 data 才進來 上指令
            .windowStart += .curDataItemSize(0) * .KGap
            .kcbaseInd -= .curDataItemSize(0)
            ' Copies the rows from index curDataItemSize(0) onward, leaving out the oldest item.
            appendfromto(.tFVArray, tFVA_part, .curDataItemSize(0), _
                         sumCurDataSize(.curDataItemSize, UBound(.curDataItemSize)) _
                         - .curDataItemSize(0))

            ' rotate keeps the kept row count so the added count can be found later; ueTind is
            ' where parsing appends.
            rotate = tFVA_part.Length
            ueTind = rotate - 1

            If Not IsNumeric(ct) Then
                If InputData.getLocalFileByDate(ind2dT(.dTind), retstr, rname(ct)) = "" Then
                    If .inHscrollBigstep = False Then kc.startProgressBar(New StringBuilder("載入 " & retstr & " 年資料").ToString)
                    B = InputData.getFileByDate2(.ktcpc, ind2dT(.dTind), retstr, rname(ct), False)
                Else
                    B = InputData.getFileFromZipByDate2(ind2dT(.dTind), retstr, rname(ct))
                End If
                If B Is Nothing Then
                    Return -1
                End If

                ' The current year's file is parsed apart and merged up to today by
                ' modDayaboveindexTillCurDay; a result of -2 aborts with -1.
                If retstr = kc.getcurItem(ct) Then
                    Dim dti As Integer = UBound(tarrayOrg)
                    InputData.GetFutureValues4(dti, B, tarrayOrg, Nothing, ",")
                    If dti < UBound(tarrayOrg) Then ReDim Preserve tarrayOrg(dti)
                    If modDayaboveindexTillCurDay(dti, kc, kc.txdatestr, tarrayOrg, tFVA_part, tarrayOrg, "max", True) = -2 Then
                        Return -1
                    End If
                    ueTind = UBound(tFVA_part)
                    ' AndAlso binds tighter than OrElse: either a sub-chart in today mode or the
                    ' main chart meeting isMeetTM8Condition gets the current entry. setkcbi is
                    ' False so kcbaseInd keeps its adjusted value.
                    If globalVars.typeMode = globalVars.trendType.today AndAlso .kcInd > 0 OrElse
                        (.kcInd = 0 AndAlso globalVars.isMeetTM8Condition(.txdatestr)) Then
                        checkAddOneEntry(kc, tFVA_part, ueTind, False)
                    End If
                Else
                    InputData.GetFutureValues4(ueTind, B, tFVA_part, Nothing, ",")
                End If
            Else
                '只在 自己關閉所有程式, 在之後第一次只開一個日K時才會需要.
                If kc.getcurItem(ct) = retstr Then
                    ' For the current date only the main chart loads. During the session (same
                    ' date, hhmm at or before endTimeTX) handletoday builds today live. Otherwise
                    ' the next date's file is fetched, with CStr(CInt(ct)) turning "05" into "5".
                    If .kcInd = 0 Then
                        If .txdatestr = ts2 AndAlso
                            Now.Hour * 100 + Now.Minute <= globalVars.endTimeTX Then
                            mainForm.handletoday(kc, Nothing, .dTind, tFVA_part, ueTind)
                        Else
                            getNextFileByDate(.ktcpc, ind2dT(.dTind), .curDataItems(UBound(.curDataItems)), retstr, B, CStr(CInt(ct)))
                            If B Is Nothing Then Return -1 Else InputData.GetFutureValues4(ueTind, B, tFVA_part, Nothing, ",")
                        End If
                    End If
                Else
                    'ctmode is not defined here as 1
                    If InputData.getLocalFileByDate(ind2dT(.dTind), retstr, rname(ct)) = "" Then
                        If .inHscrollBigstep = False Then kc.startProgressBar(New StringBuilder("載入 " & retstr & " 資料").ToString)
                        B = InputData.getFileByDate2(.ktcpc, ind2dT(.dTind), retstr, rname(ct), False)
                    Else
                        B = InputData.getFileFromZipByDate2(ind2dT(.dTind), retstr, rname(ct))
                    End If

                    If B Is Nothing Then
                        Return -1
                    Else
                        InputData.GetFutureValues4(ueTind, B, tFVA_part, Nothing, ",")
                    End If
                End If
            End If

            ReDim .tFVArray(-1)
            .tFVArray = tFVA_part
            .tFVArealInd = ueTind

            ' rotate becomes the number of rows added, e.g. 1200 kept and 1440 after loading give
            ' 240. A zero count still shifts one slot, and a negative count shows a message
            ' without shifting.
            rotate = (.tFVArealInd + 1 - rotate)
            If rotate > 0 Then
                curDataShiftLeft(kc, retstr, rotate)
            ElseIf rotate = 0 Then '有可能當 .kcInd = 0 在 t2 中是寫-1...
                curDataShiftLeft(kc, retstr, rotate + 1)
            Else
                showMsgBox("Err@bw_SetNext: Impossible!", MsgBoxStyle.OkOnly, Nothing)
            End If

            ' When a sub-chart reaches the current period, doFillData is set and
            ' mainForm.dFVA2tFVA_Singletkchart is called with tcbCnt and kcInd.
            If .kcInd Then
                If kc.getcurItem(ct) = retstr Then
                    '設此 flag 在下個 loop 時才開始 re-fill
                    .doFillData = True
                    mainForm.dFVA2tFVA_Singletkchart(mainForm.tcbCnt, .kcInd, False)
                End If
            End If

            Dim tr As Integer
            ' tr is the windowStart at which the last numKBars bars end at Maximum, e.g. 5000 -
            ' (300 - 100) * 10 = 3000. windowStart is clamped to it when tr is positive.
            tr = CInt((.hScroll.Maximum - _
                  ( _
                    (sumCurDataSize(.curDataItemSize, UBound(.curDataItemSize)) - .numKBars) * _
                        .KGap _
          )))

            If .windowStart > tr AndAlso tr > 0 Then .windowStart = tr

            Return 0
        End With
    End Function
End Module
