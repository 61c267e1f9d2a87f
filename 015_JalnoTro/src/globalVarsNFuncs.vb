' Shared state and helpers for the charting and practice front end: public references to the main
' form, charts and tool windows, a throttled reporter that sends text to the server, and routines
' over the DayInfo and MonInfo tables. Day rows come as text from getMMInfoFile (a fresh local
' file, else a server download), are parsed by LoadDayInfo2, and are grouped into month rows by
' LoadMonInfo. LoadDayInfo2 must run before the lookups, getInfoType, getMatchDayOrMonByType or
' GetARandomDate, because they all index those tables. getCondByInfo turns one row into condition
' flags that getInfoType and getMatchDayOrMonByType read. handleShowRecord matches trade records
' to one chart bar, using checkdayabove to tag records and calAvgTran to average them, and many
' methods catch exceptions and report them through sendLogStrToServer instead of raising them.
Imports miscDLL

Public Module globalVarsNFuncs
    Public mainForm As JalnoTro
    Public uic As New UIComp.UIComps
    ''' <summary>
    ''' tkchart starts unallocated, while vpchart is created with four slots, indices 0 to 3.
    ''' </summary>
    Public tkchart() As KChart
    Public vpchart(3) As KChart
    Public practiceHistory As 學習歷程2
    Public parasetting As 參數設定
    Public dataAnalysisForm As Form
    Public data_analysis As DataAnalysis
    Public pattern_search As dataAnalysisDLL.PatternSearch
    Public boardTypeQuery As 盤勢查詢
    Public user_functions As userFuncDLL.userFuncForm
    Public ltForm As fastTranDLL.fastTran
    Public showMsgForm As showMsgList

    ''' <summary>
    ''' Builds the speed status text: the values 60, 3600 and 86400 of practiceSpeed map to
    ''' one-character labels, and any other value is converted implicitly to its decimal text. For
    ''' example, speed 5 with psStepMode set gives "速度: 5 (步)".
    ''' </summary>
    Public Function getPSstr() As String
        Dim retStr As String = ""
        Select Case globalVars.practiceSpeed
            Case 60
                retStr = "分"
            Case 3600
                retStr = "時"
            Case 86400
                retStr = "日"
            Case Else
                retStr = globalVars.practiceSpeed
        End Select
        retStr = "速度: " + retStr
        If globalVars.psStepMode Then retStr += " (步)"
        Return retStr
    End Function
    ''' <summary>
    ''' Throttle state kept between calls of sendLogStrToServer: sendTime is the hour-minute-second
    ''' integer of the last successful send, msgStr that message's text, and msgCnt how many
    ''' successful sends in a row shared the same leading half.
    ''' </summary>
    Dim sendTime As Integer
    Dim msgStr As String
    Dim msgCnt As Integer
    ''' <summary>
    ''' Sends str to the server through a fresh TCPCli, but drops it when the last successful send
    ''' is too recent, or when similar messages have already gone out twice in a row. When showMSG
    ''' is set, a message box with str is shown before the send is attempted.
    ''' </summary>
    Public Sub sendLogStrToServer(ByRef str As String, Optional ByVal showMSG As Boolean = False, Optional ByVal discon As Boolean = False)
        ' Half the length rounded by CInt, which rounds halves to even: a 5-character message
        ' compares 2 characters (2.5 becomes 2), a 7-character one compares 4 (3.5 becomes 4).
        Dim sameMsgChkLen As Integer = CInt(str.Length / 2)
        ' The time is packed as HHMMSS digits, so 9:05:07 gives "090507", stored as the integer
        ' 90507.
        Dim dtStr As String = Format(Now.Hour, "00") + Format(Now.Minute, "00") + Format(Now.Second, "00")
        Dim timeDist As Integer = globalVars.getTimeDistance(sendTime, CInt(dtStr))
        ' A distance from getTimeDistance between 0 and 4 inclusive blocks the send; a negative
        ' distance does not.
        If timeDist >= 0 AndAlso timeDist < 5 Then Exit Sub
        ' All three nested conditions must hold: at least two similar sends in a row, a stored
        ' message at least as long as the compared prefix, and the same leading characters.
        If msgCnt > 1 Then If msgStr.Length >= sameMsgChkLen Then If Mid(str, 1, sameMsgChkLen) = Mid(msgStr, 1, sameMsgChkLen) Then Exit Sub
        If showMSG Then
            globalVars.showMsgBox(str, MsgBoxStyle.OkOnly, Nothing)
        End If
        Using tcpc As New TCPCliDLL.TCPCli(-1)
            Dim retI As Integer
            retI = tcpc.tcpSendException(globalVars.userData(0), str)
            ' On a nonzero return the throttle state is left untouched, so a failed send does not
            ' start a new quiet period or count toward the repeat limit.
            If retI <> 0 Then
                globalVars.showMsgBox(globalVars.sockErrStr, MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            sendTime = CInt(dtStr)
            ' Example: sending A then a message sharing A's first half sets msgCnt to 1 then 2, so
            ' a third similar message is dropped at the repeat check.
            If Mid(str, 1, sameMsgChkLen) = Mid(msgStr, 1, sameMsgChkLen) Then
                msgCnt += 1
            Else
                msgCnt = 1
            End If
            msgStr = str
        End Using
    End Sub

    ''' <summary>
    ''' Turns a comma-separated list of type numbers, such as "7,6", into their type2str texts
    ''' joined by ", ". Blank entries are skipped, an empty list gives "", and a non-numeric entry
    ''' throws from CInt.
    ''' </summary>
    Public Function getTypeStrFromTypeInd(ByVal indStr As String)
        Dim strA() As String = Split(indStr, ",")
        Dim j As Integer
        Dim retStr As String = ""
        For j = 0 To UBound(strA)
            If Trim(strA(j)) <> "" Then
                retStr &= type2str(CInt(Trim(strA(j)))) + ", "
            End If
        Next
        ' Drops the trailing ", " left by the loop; the length guard keeps an empty result as "".
        If retStr.Length > 2 Then retStr = Mid(retStr, 1, retStr.Length - 2)
        Return retStr
    End Function
    ''' <summary>
    ''' Returns the type text for datestr on table dtind, or "" when checkDayInfoExist fails. In
    ''' practiceMode 0 it looks up the day row whose column 0 equals datestr exactly; otherwise it
    ''' finds the month row whose "start~end" range contains the date.
    ''' </summary>
    Public Function getTypeFromDataArray(ByRef tcpc As TCPCliDLL.TCPCli, ByVal dtind As Integer, ByVal datestr As String) As String
        Dim infoInd As Integer
        Dim i As Integer

        If Not globalVars.checkDayInfoExist(dtind, tcpc) Then Return ""

        Dim tempStr As String = ""
        Dim MMdate1 As Date
        Dim MMdate2 As Date

        If globalVars.practiceMode = 0 Then
            Dim dia() As Object = globalVars.DayInfo(dtind)
            For infoInd = 0 To UBound(dia)
                ' If no row matches, the For loop ends with infoInd one past the last index, which
                ' the next test detects.
                If datestr = dia(infoInd)(0) Then Exit For
            Next
            If infoInd > UBound(dia) Then
                ' A missing day row yields this fixed notice instead of type text.
                tempStr = "今日盤勢資料尚未計算"
            Else
                tempStr = getTypeStrFromTypeInd(getInfoType(0, dtind, infoInd))
            End If
        Else
            Dim mia() As Object
            Dim sDate As Date = Date.Parse(globalVars.getDayStrWithSlash(datestr))
            mia = globalVars.MonInfo(dtind)
            For infoInd = 0 To UBound(mia)
                Dim da() As String = Split(CStr(mia(infoInd)(0)), "~")
                MMdate1 = Date.Parse(globalVars.getDayStrWithSlash(da(0)))
                MMdate2 = Date.Parse(globalVars.getDayStrWithSlash(da(1)))
                ' Both range ends are inclusive: the date matches when it is on or after the start
                ' and on or before the end.
                If (sDate - MMdate1).Days >= 0 Then
                    If (sDate - MMdate2).Days <= 0 Then
                        Exit For
                    End If
                End If
            Next
            ' When no month range contains the date, infoInd ends equal to mia.Length and MMdate2
            ' still holds the last range's end. Only a date after that end falls back to the last
            ' month; any other date has no month type.
            If infoInd = mia.Length Then
                If (sDate - MMdate2).Days > 0 Then infoInd = mia.Length - 1 Else Return ""
            End If
            ' infoInd is the matched month row or, after the fallback above, the last month row.
            tempStr = getTypeStrFromTypeInd(getInfoType(1, dtind, infoInd))
        End If

        Return tempStr
    End Function
    ''' <summary>
    ''' Finds the close value for datastr on table dtind by requesting the "60" file for that day
    ''' from InputData.getFileByDate2, stepping back one day at a time when no file is returned.
    ''' Returns column 4 of the row at index iInfoLen after GetFutureValues4 parses the bytes. Any
    ''' result of 0 means no value was found: the date is before minDataDay, no file turned up in
    ''' the allowed retries, or an exception was logged.
    ''' </summary>
    Public Function getDayCloseByDatetypeNDate(ByRef tcpc As TCPCliDLL.TCPCli, ByVal dtind As Integer, ByVal datastr As String) As Single
        Dim tfva(-1)() As Object
        Try
            Dim bytA(-1) As Byte
            Dim i As Integer
            Dim iInfoLen As Integer = -1
            If CDbl(datastr) < miscFuncs.minDataDay(dtind) Then
                Return 0
            End If
            Dim checkDate As String = InputData.getDateByOffset(datastr, 0)
            Dim icali As Integer = 0
            While True
                Dim sb As New System.Text.StringBuilder(10)
                ' checkDate is rebuilt as YYYYMMDD digits on each pass, so the next iteration
                ' parses the date stepped back at the end of the previous one.
                Dim pDate As Date = Date.Parse(KChart_funcs.getDateStrWSlashByNumStr(checkDate))
                ' A Saturday or Sunday date is moved back one day before the request is made.
                If pDate.DayOfWeek = DayOfWeek.Saturday Or pDate.DayOfWeek = DayOfWeek.Sunday Then
                    pDate = pDate.AddDays(-1)
                End If
                checkDate = Format(pDate.Year, "0000") & Format(pDate.Month, "00") & Format(pDate.Day, "00")
                bytA = InputData.getFileByDate2(tcpc, miscFuncs.ind2dT(dtind), checkDate, "60", True)
                If Not bytA Is Nothing Then
                    Exit While
                Else
                    ' icali counts failed requests; the 22nd failure (icali already 21) gives up
                    ' with 0.
                    If icali >= 21 Then
                        Return 0
                    End If
                    icali += 1
                    pDate = pDate.AddDays(-1)
                    checkDate = Format(pDate.Year, "0000") & Format(pDate.Month, "00") & Format(pDate.Day, "00")
                End If
            End While

            InputData.GetFutureValues4(iInfoLen, bytA, tfva, Nothing, ",")
            Return CSng(tfva(iInfoLen)(4))
        Catch ex As Exception
            Dim str As String = "Err@getDayCloseByDatetypeNDate: " + ex.ToString + "==> dtind=" + CStr(dtind) + ",datastr=" + datastr + ",tfva.lens=" + CStr(tfva.Length)
            sendLogStrToServer(str)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the DayInfoSortByMM text for table dtInd, decoded as Big5, or Nothing. The local
    ''' file is used when it is fresh; otherwise tcpGetDayInfoFile is called, and on success the
    ''' text is read by unzipping the file at the local path. tcpc is ByRef, so a TCPCli created
    ''' here is handed back to the caller.
    ''' </summary>
    Public Function getMMInfoFile(ByRef tcpc As TCPCliDLL.TCPCli, ByVal dtInd As Integer) As String
        Dim istr() As String
        Dim DayInfoByMMGzFilename As String = globalVars.decDir & miscFuncs.ind2dT(dtInd) & "\DayInfoSortByMM.enc"
        Dim keepChkDLFile As Boolean = False
        Dim fDLCheck As Boolean = False
        Dim B() As Byte = {}
        Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Big5")

        ' Freshness rule: the file must be written today in an hour no earlier than the current
        ' hour minus one. At 14:xx a file written at 13:00 or later counts; at hour 0 the bound is
        ' -1, so any file from today counts.
        While True
            '先找本地端檔案
            If fDLCheck Or
            (My.Computer.FileSystem.FileExists(DayInfoByMMGzFilename) AndAlso
            (keepChkDLFile Or
            (My.Computer.FileSystem.GetFileInfo(DayInfoByMMGzFilename).LastWriteTime.Date = Now.Date AndAlso My.Computer.FileSystem.GetFileInfo(DayInfoByMMGzFilename).LastWriteTime.Hour >= Now.Hour - 1))) Then
                miscFuncs.FLLog(miscFuncs.getCurInfo() & "getMMInfoFile: 1, DayInfoSortByMM_FN=" & DayInfoByMMGzFilename)
                ' Unzip2 is given userData(0) as an argument; a Nothing result falls through to
                ' the download path.
                B = miscFuncs.Unzip2(DayInfoByMMGzFilename, globalVars.userData(0), "", "")
                If Not B Is Nothing Then
                    Return encoding.GetString(B)
                End If
            End If
            istr = {"DayInfoSortByMM"}
            '檔案從server下來
            If tcpc Is Nothing Then tcpc = New TCPCliDLL.TCPCli(-1)
            ' On the second pass, after a failed download, the loop ends here instead of retrying
            ' the server, leaving B as the result of the forced local unzip.
            If fDLCheck Then
                Exit While
            End If
            B = tcpc.tcpGetDayInfoFile(globalVars.decDir, miscFuncs.ind2dT(dtInd), istr, 0, False)
            If B Is Nothing Then
                miscFuncs.FLLog(miscFuncs.getCurInfo() & "getMMInfoFile: 2, B is nothing.")
                ' Setting fDLCheck makes the next pass try the local file whatever its age, and
                ' that pass then exits without downloading again.
                fDLCheck = True
                keepChkDLFile = True
                Continue While
            End If
            Exit While

        End While
        ' Reached only when both the download and the forced local read gave nothing.
        If B Is Nothing Then Return Nothing

        miscFuncs.FLLog(miscFuncs.getCurInfo() & "getMMInfoFile: 3")
        Try
            ' B is replaced by unzipping the file at the local path; the bytes from
            ' tcpGetDayInfoFile serve only as the success signal.
            B = miscFuncs.Unzip2(DayInfoByMMGzFilename, globalVars.userData(0), "", "")
            miscFuncs.FLLog(miscFuncs.getCurInfo() & "getMMInfoFile: 4")
        Catch ex As Exception
            miscFuncs.FLLog(miscFuncs.getCurInfo() & ": " & ex.ToString)
            Dim msgStr As String = ex.ToString
            sendLogStrToServer(msgStr)
            Return Nothing
        End Try
        miscFuncs.FLLog(miscFuncs.getCurInfo() & "getMMInfoFile: 5, B.length=" & B.Length)

        Return encoding.GetString(B)
    End Function

    ''' <summary>
    ''' Decides whether record key to1 (its first eight characters) belongs to the bar described by
    ''' d1 for chart type ct_r, and returns a tag for that bar or "". Month charts compare the year
    ''' of bar ti3 plus the two-digit month in d1(0) to the key's first six characters and return
    ''' those six characters; week charts return d1(1) when the key date falls in its "start~end"
    ''' range; day charts return to1 when it equals the trimmed d1(0).
    ''' </summary>
    Private Function checkdayabove(ByVal ct_r As String, ByRef dt()() As Object, ByVal ti3 As Integer, ByRef kc As KChart, ByRef d1() As Object, ByVal to1 As String) As String
        Try
            If ct_r = "月" Then
                ' ti3 is clamped to the last index of dt before it is used to read the bar's year.
                If ti3 > UBound(dt) Then ti3 = UBound(dt)
                If kc.getYear(ti3) & Format(d1(0), "00") = Mid(Trim(to1), 1, 6) Then ' d1(0) is the month parsed to an Integer (GetFutureValues4): 3, not "03"
                    Return Mid(Trim(to1), 1, 6)
                Else
                    GoTo ordInfo
                End If
            ElseIf ct_r = "週" Then
                ' d1(1) holds the week as a "start~end" pair; both ends are inclusive.
                Dim da() As String = Split(CStr(d1(1)), "~")
                Dim wDate1 As Date = Date.Parse(da(0))
                Dim wDate2 As Date = Date.Parse(da(1))
                Dim mustdate As Date = Date.Parse(globalVars.getDayStrWithSlash(to1))
                If (mustdate - wDate1).Days >= 0 Then
                    If (mustdate - wDate2).Days <= 0 Then
                        Return CStr(d1(1))
                    Else
                        GoTo ordInfo
                    End If
                Else
                    GoTo ordInfo
                End If
            ElseIf ct_r = "日" Then
                If to1 = Trim(d1(0)) Then
                    Return to1
                Else
                    GoTo ordInfo
                End If
            End If
' Every mismatch jumps here and falls to the final Return "", as do chart types other than the
' three handled and any caught exception.
ordInfo:
        Catch ex As Exception
            Dim str As String = ex.ToString + "==> ct_r=" + ct_r + ",to1=" + to1 + ",dt.lens=" + CStr(dt.Length) + ",ti3=" + CStr(ti3) + ",d1(0)=" & d1(0) & ",d1(1)=" & d1(1)
            sendLogStrToServer(str)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Folds one record roa into the accumulator oa = {tag, price, count, price, count, ids},
    ''' keeping a count-weighted average price. roa(1) = "0" selects slots 1 and 2, any other value
    ''' slots 3 and 4; oa0, when given, replaces the tag in oa(0).
    ''' </summary>
    Private Sub calAvgTran(ByRef roa() As Object, ByRef oa() As Object, Optional oa0 As String = "")
        Dim ind1, ind2 As Integer
        Dim priceA As Single
        Dim volA As Single
        Dim icnt As Integer
        Try
            If roa(1) = "0" Then
                ind1 = 1
                ind2 = 2
            Else
                ind1 = 3
                ind2 = 4
            End If
            If oa0 <> "" Then
                oa(0) = oa0
            End If
            priceA = CSng(oa(ind1))
            volA = CSng(oa(ind2))
            ' A four-element record counts as one unit; a longer one supplies its count in roa(4).
            If UBound(roa) = 3 Then
                icnt = 1
            Else
                icnt = CInt(roa(4))
            End If
            ' Example: stored price 100 with count 2, record price 106 with count 1 gives (200 +
            ' 106) / 3 = 102 and a count of 3.
            oa(ind1) = CSng((priceA * volA + CSng(roa(2)) * icnt) / (volA + icnt))
            oa(ind2) = CSng(volA + icnt)
            ' Record identifiers from roa(3) accumulate in oa(5), separated by ":".
            If oa(5) = "" Then
                oa(5) = roa(3)
            Else
                oa(5) &= ":" & roa(3)
            End If
        Catch ex As Exception
            Dim str As String
            str = ex.ToString + "==> ind1=" + CStr(ind1) + ",ind2=" + CStr(ind2) + ",oa.lens=" + CStr(oa.Length) + ",roa.lens=" + CStr(roa.Length)
            sendLogStrToServer(str)
        End Try
    End Sub

    ''' <summary>
    ''' For bar i of chart kc, averages the matching trade records into LongShortRecord. Matches
    ''' from DayLongShortRecord, read only when isshowAllRecord is set, go to LongShortRecord(0); a
    ''' matching singleRecord goes to LongShortRecord(1) and sets targetbarInd to i. retInd receives
    ''' the first matching DayLongShortRecord index (-1 if none) and fInd the last; tchepos marks
    ''' progress for the error log.
    ''' </summary>
    Public Sub handleShowRecord(ByRef kc As KChart, ByRef dt()() As Object, ByRef d1() As Object, ByVal i As Integer, ByVal kbcheck As Boolean, ByRef LongShortRecord() As Object, ByRef retInd As Integer, ByRef fInd As Integer)
        Dim LongShortPos() As String = {"B", "S", "AR", "AG"}
        Dim latestTime As Single, j As Integer
        Dim defaultAvgObj() As Object = {"", 0.0, 0, 0.0, 0, ""}
        Dim latestAvgObj() As Object = {"", 0.0, 0, 0.0, 0, ""}
        Dim pttag As String = ""
        Dim retaddLong As Boolean = False
        Dim retaddShort As Boolean = False
        Dim tchepos As Integer = 0
        Dim ltPrice As Single
        Dim c1 As Object
        Dim o1 As String = ""
        Dim o2 As String = ""
        Dim keylen As Integer = 8
        Dim nDay As Integer
        Dim nDate As String
        Dim rDate As String
        Dim volstr As String
        Dim tvol As Single
        Dim ct_r As String = ""
        Try
            retInd = -1
            With kc
                ct_r = .chartType
                If .isshowAllRecord Then
                    tchepos = 1
                    ' For non-day charts the visible range comes from chkNgetDatestr at curFromInd
                    ' and curToInd, and week and month charts compare only the first four
                    ' characters of each record key; other chart types compare eight.
                    If ct_r <> "日" Then
                        o1 = KChart_funcs.chkNgetDatestr(kc, .curFromInd)
                        o2 = KChart_funcs.chkNgetDatestr(kc, .curToInd)
                        If ct_r = "週" Or ct_r = "月" Then
                            keylen = 4
                        End If
                    Else
                        o1 = CStr(.tFVArray(.curFromInd)(0))
                        ' On day charts curToInd can run past the last real bar, so the end of the
                        ' range is clamped to tFVArealInd.
                        If .curToInd > .tFVArealInd Then
                            o2 = CStr(.tFVArray(.tFVArealInd)(0))
                        Else
                            o2 = CStr(.tFVArray(.curToInd)(0))
                        End If
                    End If
                    tchepos = 2
                    For j = 0 To UBound(.DayLongShortRecord)
                        c1 = .DayLongShortRecord(j)
                        nDay = CInt(Mid(CStr(c1(0)), 1, keylen))
                        If nDay >= CInt(o1) AndAlso nDay <= CInt(o2) Then
                            ' A record that checkdayabove tags is counted at once with that tag,
                            ' skipping the time tests below.
                            pttag = checkdayabove(ct_r, dt, i, kc, d1, Mid(CStr(c1(0)).Trim, 1, 8))
                            If pttag <> "" Then
                                If defaultAvgObj(0) = "" Then
                                    calAvgTran(c1, defaultAvgObj, pttag)
                                Else
                                    calAvgTran(c1, defaultAvgObj)
                                End If
                                retaddLong = True
                                If retInd = -1 Then retInd = j
                                fInd = j
                                tchepos = 4
                                Continue For
                            End If
                            latestTime = getHHMM(d1(0))
                            rDate = Mid(CStr(c1(0)), 1, InStr(CStr(c1(0)), "@") - 1)
                            ' The time part follows "@" with the buyPattern(1) and sellPattern(1)
                            ' markers removed; a value of more than four digits loses its last
                            ' two, so 93015 becomes 930. ltPrice holds this time value.
                            volstr = Replace(Replace(Mid(CStr(c1(0)), InStr(CStr(c1(0)), "@") + 1), buyPattern(1), ""), sellPattern(1), "")
                            ltPrice = CSng(volstr)
                            If volstr.Length > 4 Then ltPrice = CSng(Math.Floor(ltPrice / 100))
                            tchepos = 5
                            ' On the last real bar the record time must equal the bar value d1(0);
                            ' on earlier bars it must be before the bar's HHMM time.
                            If (ltPrice = d1(0) AndAlso i = .tFVArealInd) OrElse (ltPrice < latestTime AndAlso i < .tFVArealInd) Then
                                ' The record time, shifted by getShiftTimeForm for this chart
                                ' type, must reach the bar time, and the record date must equal
                                ' the date of bar i.
                                If getShiftTimeForm(CInt(ltPrice), shft(ct_r)) >= latestTime AndAlso KChart_funcs.chkNgetDatestr(kc, i) = rDate Then
                                    ' The bar also qualifies when kbcheck is set, when it is
                                    ' kcbaseInd, or when its time is later than the previous
                                    ' bar's.
                                    If kbcheck OrElse (i = .kcbaseInd) OrElse (i > .kcbaseInd AndAlso latestTime > getHHMM(dt(i - 1)(0))) Then
                                        If defaultAvgObj(0) = "" Then
                                            ' The first match tags the accumulator with the record
                                            ' date and the shifted four-digit time; later matches
                                            ' only add to the average.
                                            calAvgTran(c1, defaultAvgObj, rDate & "@" & Format(getShiftTimeForm(CInt(ltPrice), shft(ct_r)), "0000"))
                                        Else
                                            calAvgTran(c1, defaultAvgObj)
                                        End If
                                        retaddLong = True
                                        If retInd = -1 Then retInd = j
                                        fInd = j
                                    End If
                                End If
                            End If
                            tchepos = 6
                        End If
                    Next
                End If
                tchepos = 7
                ' The single record is tested by the same rules as DayLongShortRecord, but it is
                ' checked whether or not isshowAllRecord is set.
                If Not .singleRecord Is Nothing Then
                    c1 = .singleRecord
                    nDate = CStr(c1(0))
                    rDate = Mid(nDate, 1, InStr(nDate, "@") - 1)
                    volstr = Mid(nDate, InStr(nDate, "@") + 1)
                    volstr = Replace(volstr, buyPattern(1), "")
                    volstr = Replace(volstr, sellPattern(1), "")
                    tvol = CSng(volstr)
                    tchepos = 8
                    pttag = checkdayabove(ct_r, dt, i, kc, d1, Mid(CStr(nDate).Trim, 1, 8))
                    If pttag <> "" Then
                        If latestAvgObj(0) = "" Then
                            calAvgTran(c1, latestAvgObj, pttag)
                        Else
                            calAvgTran(c1, latestAvgObj)
                        End If
                        retaddShort = True
                        tchepos = 9
                        ' A tagged single record skips the time tests, which would otherwise count
                        ' it a second time.
                        GoTo regularInfo
                    End If
                    If volstr.Length > 4 Then tvol = CSng(Math.Floor(tvol / 100))
                    latestTime = getHHMM(d1(0))
                    If (tvol = d1(0) AndAlso i = .tFVArealInd) OrElse (tvol < latestTime AndAlso i < .tFVArealInd) Then
                        If getShiftTimeForm(CInt(tvol), shft(ct_r)) >= latestTime AndAlso KChart_funcs.chkNgetDatestr(kc, i) = rDate Then
                            If kbcheck OrElse (i = .kcbaseInd) OrElse (i > .kcbaseInd AndAlso latestTime > getHHMM(dt(i - 1)(0))) Then
                                If latestAvgObj(0) = "" Then
                                    ' Unlike the loop above, the tag here uses the first four
                                    ' characters of the time text, not the shifted time.
                                    calAvgTran(c1, latestAvgObj, rDate & "@" & Mid(volstr, 1, 4))
                                Else
                                    calAvgTran(c1, latestAvgObj)
                                End If
                                retaddShort = True
                            End If
                        End If
                    End If
                    tchepos = 10
regularInfo:
                End If
                tchepos = 11
                ' Slots are written only on a match, so a caller's existing LongShortRecord
                ' entries survive when nothing matches.
                If retaddLong Then
                    LongShortRecord(0) = defaultAvgObj
                End If
                If retaddShort Then
                    LongShortRecord(1) = latestAvgObj
                    .targetbarInd = i
                End If
            End With
        Catch ex As Exception
            Dim str As String = ex.ToString + "==> tchepos=" + CStr(tchepos) + ",isShowAllRecord=" + CStr(kc.isshowAllRecord) + ",ct_r=" + ct_r + ",curFromInd=" + CStr(kc.curFromInd)
            str += ",curToInd=" + CStr(kc.curToInd) + ",tFVArray.len=" + CStr(kc.tFVArealInd + 1)
            sendLogStrToServer(str)
        End Try
    End Sub

    ''' <summary>
    ''' Reduces a time to HHMM: a value of more than four digits is divided by 100 and rounded up,
    ''' so 93015 gives 931, while shorter values pass through CInt.
    ''' </summary>
    Private Function getHHMM(ByVal ttime As Object) As Integer
        If Format(ttime, "0").Length > 4 Then
            Return CInt(Math.Ceiling(ttime / 100))
        Else
            Return CInt(ttime)
        End If
    End Function

    ''' <summary>
    ''' Fills cond(2) to cond(7) from one day (dayormon 0) or month row, read from the Single array
    ''' sa when given, otherwise from the string array sa2. Fields: 1 oinfo, 2 manopen, 3 volinfo, 4
    ''' maxprice, 5 minprice, 6 tprice, and for day rows 8 IFall. cond must reach index 7 for day
    ''' rows and 6 for month rows; indices 0 and 1 are not touched.
    ''' </summary>
    Public Sub getCondByInfo(ByVal dayormon As Integer, ByRef cond() As Boolean, ByRef sa2() As String, Optional ByRef sa() As Single = Nothing)
        Dim bChgPt As Single
        Dim ref5 As Single
        Dim manopen, maxprice, minprice As Single
        Dim volinfo As Single
        Dim tprice As Single
        Dim oinfo As Single
        Dim IFall As Single
        ' Only the string path reads IFall, so with sa given IFall stays 0 and cond(7) is false.
        If Not sa Is Nothing Then
            oinfo = sa(1)
            manopen = sa(2)
            maxprice = sa(4)
            minprice = sa(5)
            volinfo = sa(3)
            tprice = sa(6)
        Else
            oinfo = CSng(sa2(1))
            manopen = CSng(sa2(2))
            maxprice = CSng(sa2(4))
            minprice = CSng(sa2(5))
            volinfo = CSng(sa2(3))
            tprice = CSng(sa2(6))
            If dayormon = 0 Then
                IFall = CSng(sa2(8))
            End If
        End If
        ' Thresholds scale with volinfo: 1% and 0.5% for day rows, 4% and 2% for month rows.
        ' Example: volinfo 10000 on a day row gives bChgPt 100 and ref5 50.
        If dayormon = 0 Then
            bChgPt = CSng(volinfo * 0.01)
            ref5 = CSng(volinfo * 0.005)
        Else
            bChgPt = CSng(volinfo * 0.04)
            ref5 = CSng(volinfo * 0.02)
        End If
        If dayormon = 0 Then
            ' With volinfo 10000, manopen 120 and tprice 10060, cond(2) holds because 120 > 100
            ' and 10060 > 10050.
            cond(2) = (manopen > bChgPt) AndAlso (tprice > volinfo + ref5)
            cond(3) = (manopen < -bChgPt) AndAlso (tprice < volinfo - ref5)
            ' cond(4) needs a wide range, a high more than bChgPt above volinfo, and tprice less
            ' than ref5 above volinfo; cond(5) mirrors this on the low side.
            cond(4) = (oinfo > bChgPt) AndAlso (maxprice - volinfo > bChgPt) AndAlso (tprice - volinfo < ref5)
            cond(5) = (oinfo > bChgPt) AndAlso (volinfo - minprice > bChgPt) AndAlso (volinfo - tprice < ref5)
            cond(7) = (IFall = 1)
            ' cond(6) holds only when no other flag is set.
            cond(6) = (Not cond(2)) AndAlso (Not cond(3)) AndAlso (Not cond(4)) AndAlso (Not cond(5)) AndAlso (Not cond(7))
        Else
            cond(2) = (manopen > bChgPt) AndAlso (tprice > volinfo + ref5)
            cond(3) = (manopen < -bChgPt) AndAlso (tprice < volinfo - ref5)
            cond(4) = (oinfo > bChgPt) AndAlso (maxprice - volinfo > bChgPt) AndAlso (tprice - volinfo < ref5)
            cond(5) = (oinfo > bChgPt) AndAlso (volinfo - minprice > bChgPt) AndAlso (volinfo - tprice < ref5)
            cond(6) = (Not cond(2)) AndAlso (Not cond(3)) AndAlso (Not cond(4)) AndAlso (Not cond(5))
        End If
    End Sub
    ''' <summary>
    ''' Returns the comma-separated type codes of row ind of DayInfo or MonInfo (or of sa when
    ''' given). Day codes come in the order 7, 4, 5, 2, 3; "6" is used when no code applies, and a
    ''' lone "7" becomes "7,6". Example: cond(4) and cond(2) give ",4,2", returned as "4,2".
    ''' </summary>
    Public Function getInfoType(ByVal dayOrMon As Integer, ByVal dtind As Integer, ByVal ind As Integer, Optional ByRef sa() As Single = Nothing) As String
        Dim sa2() As String = Nothing
        Dim retStr As String = ""
        ' Sized from maxTypeMode, which must be at least 7 for getCondByInfo's day flags to fit.
        Dim cond(maxTypeMode) As Boolean
        If sa Is Nothing Then
            If dayOrMon = 0 Then
                sa2 = DayInfo(dtind)(ind)
            Else
                sa2 = MonInfo(dtind)(ind)
            End If
            getCondByInfo(dayOrMon, cond, sa2)
        Else
            getCondByInfo(dayOrMon, cond, Nothing, sa)
        End If
        If dayOrMon = 0 Then
            If cond(7) Then retStr = "7"
            If cond(4) Then retStr &= ",4"
            If cond(5) Then retStr &= ",5"
            If cond(2) Then retStr &= ",2"
            If cond(3) Then retStr &= ",3"
            ' cond(6) is not read; "6" is derived from the result being empty instead.
            If retStr = "" Then retStr &= ",6"
            If retStr = "7" Then retStr &= ",6"
        Else
            If cond(4) Then retStr &= ",4"
            If cond(5) Then retStr &= ",5"
            If cond(2) Then retStr &= ",2"
            If cond(3) Then retStr &= ",3"
            If retStr = "" Then retStr &= ",6"
        End If
        ' Every code after the first is prefixed with ",", so a leading comma is stripped here.
        If Mid(retStr, 1, 1) = "," Then retStr = Mid(retStr, 2)
        Return retStr
    End Function
    ''' <summary>
    ''' Picks a row of DayInfo (mode 0) or MonInfo (mode 1) for the selected table. Without A2 it
    ''' uses the date range typed in TextBox1, or a clock-derived start index into A1 when the box
    ''' still shows "日期範圍". With A2 it walks A1 from that index and returns the first row whose
    ''' column 0 is not listed in A2, or Nothing when every row is.
    ''' </summary>
    Public Function GetARandomDate(ByRef A1() As Integer, Optional ByRef A2() As String = Nothing, Optional ByVal mode As Integer = 0) As String()
        Dim rN, n1, i, j As Integer
        Dim retAStr() As String
        Dim RandStart As Integer = 0
        n1 = A1.Length
        ' An empty A1 is treated as length 1 so the modulo below cannot divide by zero.
        If n1 <= 0 Then n1 = 1
        RandStart = CInt(Now.Ticks Mod n1)
        ReDim retAStr(-1)
        If A2 Is Nothing Then
            If mainForm.TextBox1.Text <> "日期範圍" Then
                Dim bApa As Object
                Dim abObj As Object = mainForm.TextBox1.Text
                Dim intD(1) As Integer
                Dim sDate, eDate, D8 As Integer
                intD(0) = -1
                intD(1) = -1
                Try
                    ' Accepts "N" or "N1~N2"; a text that CInt cannot convert shows an error box
                    ' and returns Nothing.
                    If abObj.indexOf("~") <> -1 Then
                        bApa = abObj.split("~")
                        intD(0) = CInt(bApa(0))
                        intD(1) = CInt(bApa(1))
                    Else
                        intD(0) = abObj
                    End If
                Catch ex As Exception
                    showMsgBox("所填日期格式有誤。", MsgBoxStyle.OkOnly, Nothing)
                    Return Nothing
                End Try
                ' The digit count sets the granularity: more than six digits is a full eight-digit
                ' day, five or six digits is scaled by 100, fewer by 10000. A six-digit N spans
                ' N*100 to N*100+31, and a four-digit N spans N*10000 to N*10000+1231.
                If intD(0) > 999999 Then
                    sDate = intD(0)
                ElseIf intD(0) > 9999 Then
                    sDate = intD(0) * 100
                Else
                    sDate = intD(0) * 10000
                End If
                If intD(1) = -1 Then
                    If intD(0) > 999999 Then
                        eDate = sDate
                    ElseIf intD(0) > 9999 Then
                        eDate = sDate + 31
                    Else
                        eDate = sDate + 1231
                    End If
                Else
                    If intD(1) > 999999 Then
                        eDate = intD(1)
                    ElseIf intD(1) > 9999 Then
                        eDate = intD(1) * 100 + 31
                    Else
                        eDate = intD(1) * 10000 + 1231
                    End If
                End If
                Dim waCA As Object
                If mode = 1 Then
                    waCA = MonInfo(globalVars.dTselectedInd)
                    For i = 0 To UBound(waCA)

                        ' Row indices whose first eight characters fall in the range are gathered
                        ' as strings, then one is chosen by Now.Ticks modulo the count; with no
                        ' hits the empty array is returned.
                        D8 = CInt(Mid(CStr(waCA(i)(0)), 1, 8))
                        If D8 >= sDate AndAlso D8 <= eDate Then
                            ReDim Preserve retAStr(UBound(retAStr) + 1)
                            retAStr(UBound(retAStr)) = CStr(i)
                        End If
                    Next
                    If retAStr.Length <> 0 Then
                        If retAStr.Length = 1 Then
                            retAStr = waCA(retAStr(0))
                        Else
                            retAStr = waCA(retAStr(CInt(Now.Ticks Mod retAStr.Length)))
                        End If
                    End If
                Else
                    waCA = DayInfo(globalVars.dTselectedInd)
                    For i = 0 To UBound(waCA)

                        D8 = CInt(Mid(CStr(waCA(i)(0)), 1, 8))
                        If D8 >= sDate AndAlso D8 <= eDate Then
                            ReDim Preserve retAStr(UBound(retAStr) + 1)
                            retAStr(UBound(retAStr)) = CStr(i)
                        End If
                    Next
                    If retAStr.Length <> 0 Then
                        If retAStr.Length = 1 Then
                            retAStr = waCA(retAStr(0))
                        Else
                            retAStr = waCA(retAStr(CInt(Now.Ticks Mod retAStr.Length)))
                        End If
                    End If
                End If
            Else
                While True
                    If mode = 1 Then
                        retAStr = MonInfo(globalVars.dTselectedInd)(A1(RandStart))
                    Else

                        retAStr = DayInfo(globalVars.dTselectedInd)(A1(RandStart))
                    End If
                    ' Rows whose leading eight digits compare below the fixed constant are
                    ' rejected and a new index is drawn from the clock.
                    If CStr(CInt(Mid(retAStr(0), 1, 8))) < 20080600 Then
                        RandStart = CInt(Now.Ticks Mod n1)
                        Continue While
                    End If
                    Exit While
                End While
            End If
        Else
            ' Walks A1 circularly from RandStart and stops at the first row whose column 0 is
            ' missing from A2; rN stays 1 only if every row tested was found in A2.
            For i = 0 To UBound(A1)
                rN = 0
                If mode = 1 Then
                    retAStr = MonInfo(globalVars.dTselectedInd)(A1(RandStart))
                Else
                    retAStr = DayInfo(globalVars.dTselectedInd)(A1(RandStart))
                End If
                For j = 0 To UBound(A2)
                    If A2(j) = retAStr(0) Then
                        rN = 1
                        Exit For
                    End If
                Next
                If rN = 0 Then Exit For
                RandStart += 1
                If RandStart > UBound(A1) Then
                    RandStart = 0
                End If
            Next
        End If
        If rN = 1 Then
            Return Nothing
        Else
            Return retAStr
        End If
    End Function
    ''' <summary>
    ''' Returns indices of DayInfo or MonInfo rows for mode: {0} for latestDay, every kept row for
    ''' randomDay, or rows whose getCondByInfo flag at index CInt(mode) is set. This requires
    ''' trendType values to line up with the cond indices.
    ''' </summary>
    Public Function getMatchDayOrMonByType(ByVal DayOrMon As Integer, ByVal dtind As Integer, ByVal mode As trendType) As Integer()
        Dim inablr() As Object
        Dim i As Integer
        Dim DateA() As String = {}
        Dim TrainList(63) As Integer
        Dim pi As Integer
        Dim mCh() As Boolean
        ReDim mCh(maxTypeMode)
        Dim mCh2() As String
        Dim smDate, emDate As String
        Dim akchk As Boolean = isUnreg()

        ' bgi is edi minus 100; both are digit-only numbers built from tryoutDate.
        Dim edi As Integer = CInt(tryoutDate.Replace("/", ""))
        Dim bgi As Integer = edi - 100
        Dim endIndex As Integer
        If DayOrMon = 0 Then
            inablr = DayInfo(dtind)
        Else
            inablr = MonInfo(dtind)
        End If
        If mode = trendType.latestDay Then
            TrainList(0) = 0
            pi = 1
        Else
            ' For randomDay the list is resized to one slot per row, which fits because at most
            ' one index is added per row.
            If mode = trendType.randomDay Then ReDim Preserve TrainList(UBound(inablr))
            For i = 0 To UBound(inablr)
                mCh2 = CType(inablr(i), String())
                ' When isUnreg is true and the main form is not in BT query mode, only rows inside
                ' bgi..edi are kept, and endIndex records a fallback row.
                If akchk AndAlso Not mainForm.isBTQuery Then
                    If DayOrMon = 0 Then
                        If CDbl(mCh2(0)) < bgi OrElse CDbl(mCh2(0)) > edi Then Continue For
                        ' endIndex becomes the row whose date equals this fixed constant.
                        If CDbl(mCh2(0)) = 20091218 Then
                            endIndex = i
                        End If
                    Else
                        DateA = Split(mCh2(0), "~")
                        smDate = DateA(0).Replace("/", "")
                        emDate = DateA(1).Replace("/", "")
                        ' For month rows, endIndex ends as the last row whose start lies in the
                        ' window; rows starting before bgi or ending after edi are then skipped.
                        If CDbl(smDate) >= bgi AndAlso CDbl(smDate) <= edi Then
                            endIndex = i
                        End If
                        If CDbl(smDate) < bgi OrElse CDbl(emDate) > edi Then Continue For
                    End If
                End If
                If mode = trendType.randomDay Then
                    TrainList(pi) = i
                    pi += 1
                Else
                    DateA = CType(inablr(i), String())
                    Call getCondByInfo(DayOrMon, mCh, DateA)
                    If mCh(CInt(mode)) Then
                        ' Grows by doubling from the starting 64 slots, so 64 becomes 128 when
                        ' slot 64 is needed.
                        If pi = TrainList.Length Then ReDim Preserve TrainList(TrainList.Length * 2 - 1)
                        TrainList(pi) = i
                        pi += 1
                    End If
                End If
            Next i
        End If
        ' With no matches the list falls back to {endIndex}, which is 0 unless set above; table 1
        ' with closingDay is exempt and returns an empty array.
        If pi <= 0 AndAlso Not (dtind = 1 AndAlso mode = trendType.closingDay) Then
            TrainList(0) = endIndex
            pi = 1
        End If
        ReDim Preserve TrainList(pi - 1)
        Return TrainList
    End Function

    ''' <summary>
    ''' Builds MonInfo(dtInd) from the day rows in tDISB, at most once, because a filled slot makes
    ''' it exit at once. Each month row is {"first~last", high minus low, change, close, high, low,
    ''' price, total volume}, formatted with the getpricepattern string. On any exception the slot
    ''' is reset to empty.
    ''' </summary>
    Public Sub LoadMonInfo(ByVal dtInd As Integer, ByRef tDISB() As Object)
        Dim j, k, i As Integer
        Dim ttpstr As String
        Dim pUpDown As Integer
        Dim oPrice As Integer
        Dim cmaxprice, cminprice, cCloseprice, cprice, totalVol As Integer
        Dim x As Integer
        Dim fmtStr As String
        Try
            ' Grows MonInfo so index dtInd exists; ReDim Preserve keeps other tables' slots.
            If MonInfo Is Nothing OrElse UBound(MonInfo) < dtInd Then
                ReDim Preserve MonInfo(dtInd)
            End If
            If MonInfo(dtInd) Is Nothing Then
                ReDim MonInfo(dtInd)(-1)
            Else
                If MonInfo(dtInd).Length > 0 Then Exit Sub
            End If
            j = 0
            fmtStr = getpricepattern(globalVars.dTselectedInd, 0)
            While j <= UBound(tDISB)
                ' A row ends a month segment when its column 8 is 1 and the row two places before
                ' shares its first six characters; segments run from the previous boundary x to
                ' j-1.
                If tDISB(j)(8) <> 1 Then GoTo nextDay
                If j - 2 < 0 Then GoTo nextDay
                If Mid(CStr(tDISB(j - 2)(0)), 1, 6) <> Mid(CStr(tDISB(j)(0)), 1, 6) Then GoTo nextDay
                If j - 1 < 0 Then GoTo newMonth
chkNextMonth:
                ' On the final segment j is one past the last row, so the start price comes from
                ' row j-1's column 3; otherwise from column 6 of boundary row j.
                If j > UBound(tDISB) Then
                    oPrice = CInt(tDISB(j - 1)(3))
                Else
                    oPrice = CInt(tDISB(j)(6))
                End If
                totalVol = 0
                cCloseprice = CInt(tDISB(j - 1)(3))
                cmaxprice = CInt(tDISB(j - 1)(4))
                cminprice = CInt(tDISB(j - 1)(5))
                cprice = CInt(tDISB(j - 1)(6))
                ' Walks the segment from j-1 down to x, keeping the highest column 4 and lowest
                ' column 5, summing column 7, and leaving cprice at row x's column 6.
                For i = j - 1 To x Step -1
                    If tDISB(i)(4) > cmaxprice Then
                        cmaxprice = CInt(tDISB(i)(4))
                    End If
                    If tDISB(i)(5) < cminprice Then
                        cminprice = CInt(tDISB(i)(5))
                    End If
                    cprice = CInt(tDISB(i)(6))
                    totalVol += tDISB(i)(7)
                Next i
                ' Example: high 120, low 100 and cprice 110 against a start price 105 store a
                ' range of 20 and a change of 5.
                pUpDown = cmaxprice - cminprice
                oPrice = cprice - oPrice
                k = MonInfo(dtInd).Length
                ReDim Preserve MonInfo(dtInd)(k)
                ttpstr = CStr(tDISB(j - 1)(0)) & "~" & CStr(tDISB(x)(0))
                MonInfo(dtInd)(k) = {ttpstr, Format(pUpDown, fmtStr), Format(oPrice, fmtStr), Format(cCloseprice, fmtStr),
                                           Format(cmaxprice, fmtStr), Format(cminprice, fmtStr), Format(cprice, fmtStr),
                                          Format(totalVol, fmtStr)}
' The current boundary becomes the start of the next segment.
newMonth:
                x = j
nextDay:
                j += 1
                ' After the last row, control jumps back to emit the open final segment; j then
                ' ends one past Length, so neither this jump nor the loop repeats.
                If j = tDISB.Length Then GoTo chkNextMonth
            End While
        Catch ex As Exception
            Dim str As String = ex.ToString
            sendLogStrToServer(str)
            ' A failure leaves no partial month list.
            ReDim MonInfo(dtInd)(-1)
        End Try
    End Sub
    ''' <summary>
    ''' Parses MMstr into DayInfo(dtInd), one comma-split string array per nonblank line, then sorts
    ''' the rows with getDayInfoSortByDay and builds MonInfo through LoadMonInfo. A filled slot is
    ''' kept only when the local DayInfoSortByMM file passes the same freshness rule as
    ''' getMMInfoFile; otherwise it is rebuilt.
    ''' </summary>
    Public Sub LoadDayInfo2(ByVal dtInd As Integer, ByRef MMstr As String)
        Try
            ' DayInfo must already exist as an array; it is only grown here, never created.
            If DayInfo.Length = 0 OrElse UBound(DayInfo) < dtInd Then
                miscFuncs.FLLog(miscFuncs.getCurInfo() + "LoadDayInfo2: 1")
                ReDim Preserve DayInfo(dtInd)
            End If
            If DayInfo(dtInd) Is Nothing Then
                miscFuncs.FLLog(miscFuncs.getCurInfo() + "LoadDayInfo2: 2")
                ReDim DayInfo(dtInd)(-1)
            Else
                miscFuncs.FLLog(miscFuncs.getCurInfo() + "LoadDayInfo2: 3")
                If DayInfo(dtInd).Length > 0 Then
                    Dim DayInfoByMMGzFilename As String = globalVars.decDir & miscFuncs.ind2dT(dtInd) & "\DayInfoSortByMM.enc"
                    If My.Computer.FileSystem.FileExists(DayInfoByMMGzFilename) Then
                        If My.Computer.FileSystem.GetFileInfo(DayInfoByMMGzFilename).LastWriteTime.Date = Now.Date Then
                            If My.Computer.FileSystem.GetFileInfo(DayInfoByMMGzFilename).LastWriteTime.Hour >= Now.Hour - 1 Then
                                Exit Sub
                            End If
                        End If
                    End If
                    ' The month slot is cleared too, since LoadMonInfo skips a slot that already
                    ' has rows.
                    ReDim DayInfo(dtInd)(-1)
                    If MonInfo IsNot Nothing AndAlso UBound(MonInfo) >= dtInd Then MonInfo(dtInd) = Nothing
                End If
            End If
            ' DayClosing is created when missing but is not filled here.
            If DayClosing Is Nothing Then DayClosing = New Hashtable


            Dim MMstrs() As String = Split(MMstr, vbCrLf)
            Dim ta As String

            Dim currentPointer As Integer
            ' Starts at index 1, so MMstr's first line is never parsed as a row.
            For currentPointer = 1 To UBound(MMstrs)
                ta = Trim(MMstrs(currentPointer))
                If ta = "" Then Continue For
                Dim tb() As String = Split(ta, ",")
                Dim n As Integer = DayInfo(dtInd).Length
                ReDim Preserve DayInfo(dtInd)(n)
                DayInfo(dtInd)(n) = tb
            Next currentPointer
            InputData.getDayInfoSortByDay(DayInfo(dtInd))
            LoadMonInfo(dtInd, DayInfo(dtInd))
        Catch ex As Exception
            Dim str As String = ex.ToString()
            sendLogStrToServer(str)
            ' On failure DayInfo(dtInd) is left empty rather than half-filled.
            ReDim DayInfo(dtInd)(-1)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the index of the first MonInfo row whose range start or end begins with the six
    ''' characters ym. With no match it returns the row count, one past the last valid index, which
    ''' callers must check.
    ''' </summary>
    Public Function getIndOfMInfoFromYYMM(ByRef ym As String, ByVal dti As Integer) As Integer
        Dim i As Integer
        Dim inff() As Object = MonInfo(dti)
        Dim MMinfo() As String
        For i = 0 To inff.Length - 1
            MMinfo = Split(inff(i)(0), "~")
            If Mid(MMinfo(0), 1, 6) = ym OrElse
            Mid(MMinfo(1), 1, 6) = ym Then
                Exit For
            End If
        Next i
        Return i
    End Function
    ''' <summary>
    ''' Sorts tnotes in place by repeatedly swapping a later note into position i1 when it should
    ''' come first; only notes with the same dtInd and ct are compared or swapped, so other notes
    ''' keep their positions. tagTime is either "date@time" or a plain number.
    ''' </summary>
    Public Sub sortNotes(ByRef tnotes() As Note)
        Dim i1, i2, j, jj As Integer
        Dim tt1, tt2 As String
        Dim tt11, tt12 As String
        Dim tt21, tt22 As String
        Dim ttn As Note
        Dim needswap As Boolean
        For i1 = 0 To UBound(tnotes)
            needswap = False
            ' j is the position of "@" in the current note at i1, or 0 when it has none.
            j = InStr(tnotes(i1).tagTime, "@")

            tt1 = tnotes(i1).tagTime
            For i2 = i1 + 1 To UBound(tnotes)
                needswap = False
                jj = InStr(tnotes(i2).tagTime, "@")
                tt2 = tnotes(i2).tagTime
                If tnotes(i2).dtInd = tnotes(i1).dtInd AndAlso tnotes(i2).ct = tnotes(i1).ct Then
                    If j <> 0 AndAlso jj <> 0 Then
                        tt11 = Mid(tt1, 1, j - 1)
                        tt12 = Mid(tt1, j + 1)
                        tt21 = Mid(tt2, 1, jj - 1)
                        tt22 = Mid(tt2, jj + 1)
                        ' Among tagged notes, a date part shorter than eight characters or
                        ' containing "~" always moves forward; otherwise notes order by date, then
                        ' time.
                        If tt21.Length < 8 OrElse InStr(tt21, "~") <> 0 OrElse
                    CInt(tt21) < CInt(tt11) OrElse
                    (CInt(tt21) = CInt(tt11) AndAlso CInt(tt22) < CInt(tt12)) Then
                            needswap = True
                        End If

                    ElseIf jj <> 0 Then
                        ' A tagged note moves ahead of an untagged one.
                        needswap = True
                    ElseIf j = 0 AndAlso CInt(tt2) < CInt(tt1) Then
                        ' Two untagged notes compare as whole numbers.
                        needswap = True
                    End If
                    If needswap Then
                        ttn = tnotes(i2)
                        tnotes(i2) = tnotes(i1)
                        tnotes(i1) = ttn
                        ' After a swap, comparisons continue against the note now at i1.
                        tt1 = tt2
                        j = jj
                    End If

                End If
            Next i2
        Next i1
    End Sub
End Module
