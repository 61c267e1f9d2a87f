' Polls a Taiwan stock exchange index page in a hidden Internet Explorer, turns each page into an
' index tick, and feeds the ticks into the main tick buffer, the visible charts and a per-day .tmp
' file. triggerforTW runs the polling loop during the session window. It recycles the browser
' process through newNgetProcess and killProblemIE, and passes each page dated today to getpriceTW
' with rnd 1. getpriceTW keeps lasttime, lastprice, lastvol and prevorivol for each series index
' k, so it can drop repeated or out-of-order ticks and turn cumulative volume into per-tick
' volume. It sets isfinish after the close, which stops both the file writes and the polling loop.
' checkNgetNload separately fills a chart buffer, either from a local copy or from a server
' download.
Imports System.IO
Imports System.Threading
Imports System.Math
Imports System.Xml.XPath
Imports Microsoft.Win32
Imports miscDLL.miscFuncs
Imports miscDLL
Imports TCPCliDLL.ClientByTCP
Imports System.Random

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tick rows are {time as HHMMSS Integer, price as Single, per-tick volume}; dFVArealInd is the
    ''' index of the last filled row, so sums run from 0 to dFVArealInd.
    ''' </summary>
    'Public dFVArray()() As Object
    'Dim dFVArray2()() As Object

    Private Function getpriceTW(ByVal html As String, ByVal rnd As Integer, ByVal ind As Integer) As Boolean
        ' Parses one page of HTML into at most one tick per series index k. With rnd 0 it walks k
        ' 0 to 3; with rnd 1 it walks only k 4, the only index whose parsing block sets a time,
        ' price and volume. A tick that is nonzero, not a repeat and not backward is appended as
        ' {time, price, per-tick volume} to the main buffer and to matching chart buffers, and is
        ' written with its cumulative volume to the day's file. Returns True in every case; errors
        ' are logged.
        Dim tmpstr, dstdir, tmpstr3, tmpstr4 As String
        ' Static, so it keeps its value between calls; it counts the calls made after the close.
        Static uj As Integer
        dstdir = decDir
        If dFVArray Is Nothing Then
            ReDim dFVArray(-1)
        End If
        ' tk(k) names both the data type matched against ind2dT and the subfolder of decDir that
        ' the tick file goes into.
        Dim tk() As String = {"TX", "TF", "TE", "MTX", "TW", "DIF"}
        Dim realtkno(UBound(New String() {"臺指", "金融", "電子", "小臺指"})) As String
        Dim tstimei, tsvoli, tsvol As Integer
        Dim tsprc As Single
        Dim pvtsvol As Integer
        Dim tline As String
        Dim i As Integer
        Dim ccind As Integer
        Dim eachLiveIssame, eachLiveIsbackward As Boolean
        Dim toa, tob As Integer
        Dim inputstr As String

        Try
            ' Any other rnd leaves toa and tob at 0, so the loop runs once with k 0.
            If rnd = 0 Then
                toa = 0
                tob = 3
            ElseIf rnd = 1 Then
                toa = 4
                tob = 4
            End If

            For k = toa To tob
                If k >= 4 Then '現在也另外抓集中市場

                    Try
                        Dim tind1 As Integer
                        Dim prevtasevalue, nowtasevalue As String
                        prevtasevalue = ""
                        nowtasevalue = ""
                        ' Finds the TWSE index element; if it or any value below is missing or not
                        ' numeric, Continue For drops this k without touching the per-k state.
                        tline = "id=""INDEX_TWSE"""
                        ccind = InStr(html, tline)

                        If (ccind <> 0) Then
                            ' The 1500-character window skips the one character right after the id
                            ' attribute; its text up to the first '<' becomes the index level
                            ' nowtasevalue.
                            tline = Mid(html, ccind + tline.Length + 1, 1500)
                            ccind = InStr(tline, """INDEX_TWSE_VALUE"">")
                            ' prevtasevalue is the text after the INDEX_TWSE_VALUE"> marker up to
                            ' the next '<'; it is used as the volume, not as a price.
                            prevtasevalue = Mid(tline, ccind + """INDEX_TWSE_VALUE"">".Length)

                            tind1 = InStr(prevtasevalue, "<")
                            If tind1 <> 0 Then
                                prevtasevalue = Mid(prevtasevalue, 1, tind1 - 1)
                            Else
                                Continue For
                            End If
                            tind1 = InStr(tline, "<")
                            If tind1 <> 0 Then
                                nowtasevalue = Mid(tline, 1, tind1 - 1)
                            Else
                                Continue For
                            End If
                            If Not IsNumeric(prevtasevalue) Then
                                Continue For
                            End If

                            prevtasevalue = CStr(Single.Parse(prevtasevalue) * 100000000)
                        Else
                            Continue For
                        End If
                        If IsNumeric(nowtasevalue) AndAlso IsNumeric(prevtasevalue) Then
                            tsvoli = CInt(CSng(prevtasevalue) / 1000000)
                            tsprc = CSng(nowtasevalue)
                        Else
                            Continue For
                        End If
                        ' The tick time is the local clock at parse time, in HHMMSS form; for
                        ' example, 13:05:09 gives 130509.
                        tstimei = Now.Hour * 10000 + Now.Minute * 100 + Now.Second
                        ' Ticks before 09:00:00 are skipped.
                        If tstimei < 90000 Then
                            Continue For
                        End If
                    Catch ex As Exception
                        sendLogStrToServer("getprice4: " + ex.ToString, False, False)
                    End Try
                End If

                Dim nowallmin As Integer
                nowallmin = Now.Hour * 100 + Now.Minute
                ' Each call counts in uj when the tick time is at least 134459 and the clock is
                ' past 13:45, or when the clock is past 13:30 on a day that isDateClosingDay
                ' reports for the field TXdataDate. Starting from 0, six such calls raise uj to 6,
                ' and the seventh sets isfinish and resets uj to 0.
                If (tstimei >= 134459 AndAlso nowallmin > 1345) OrElse (isDateClosingDay(TXdataDate, True) AndAlso nowallmin > 1330) Then
                    If uj > 5 Then
                        isfinish = True
                        uj = 0
                    Else
                        uj += 1
                    End If
                End If
                ' A tick equal in time, price and cumulative volume to the last accepted one for k
                ' is a repeat and is dropped.
                eachLiveIssame = (lasttime(k) = tstimei AndAlso lastprice(k) = tsprc AndAlso lastvol(k) = tsvoli)
                ' Uses floating division, so a jump of more than 10000 in HHMMSS counts as
                ' backward. Example: 091000 then 103000 gives 10.3 - 9.1 = 1.2 > 1, so it is
                ' rejected, and the last time is cleared so that the next tick starts afresh.
                eachLiveIsbackward = lasttime(k) > tstimei OrElse (lasttime(k) <> 0 AndAlso (tstimei / 10000 - lasttime(k) / 10000) > 1)
                If eachLiveIsbackward AndAlso lasttime(k) < tstimei Then lasttime(k) = 0
                If ((tstimei <> 0) AndAlso Not eachLiveIssame AndAlso Not eachLiveIsbackward) Then

                    Try
                        ' pvtsvol keeps the cumulative volume, because tsvol is reduced to a
                        ' per-tick delta separately for each buffer below.
                        pvtsvol = tsvoli
                        ' While isLoading is set, nothing is appended to any buffer, but the per-k
                        ' state and the file still advance.
                        If Not isLoading Then
                            Dim cind As Integer
                            ' Only the series of the selected data type feeds the main dFVArray.
                            If ind2dT(dTselectedInd) = tk(k) Then
                                tsvol = pvtsvol
                                If dFVArray Is Nothing Then
                                    FLLog(getCurInfo() + ": dFVA=nothing, (i,time,price,tvol)=(" + k.ToString + "," + tstimei.ToString + "," + tsprc.ToString + "," + tsvol.ToString + ")")
                                    ReDim Preserve dFVArray(2047)
                                Else
                                    ' Per-tick volume is the cumulative value minus prevorivol(k).
                                    ' When prevorivol(k) is 0, it is instead the cumulative value
                                    ' minus the sum of the per-tick volumes already in the buffer.
                                    ' Example: prevorivol 123400 and a new cumulative 123450 give
                                    ' 50.
                                    If dFVArealInd >= 0 Then
                                        If prevorivol(k) = 0 Then
                                            For cind = 0 To dFVArealInd
                                                tsvol -= dFVArray(cind)(2)
                                            Next
                                            FLLog(getCurInfo() + ": ubound(dFVA)=" + dFVArealInd.ToString + ", (i,time,price,tvol)=(" + k.ToString + "," + tstimei.ToString + "," + tsprc.ToString + "," + tsvol.ToString + ")")
                                        Else
                                            tsvol = tsvol - prevorivol(k)

                                            FLLog(getCurInfo() + ": ubound(dFVA)=" + dFVArealInd.ToString + ", (i,time,price,tvol,prevorivol)=(" + k.ToString + "," + tstimei.ToString + "," + tsprc.ToString + "," + tsvol.ToString + "," + prevorivol(k).ToString + ")")
                                        End If
                                    End If
                                End If
                                appendNewObj(dFVArealInd, dFVArray, New Object() {tstimei, tsprc, tsvol}, 2048)
                            End If
                            ' Each of the five charts, laid out in kcLayout(1) to kcLayout(5), is
                            ' fed only when it is shown, not loading, set to accept fill data and
                            ' not already in use.
                            For cind = 0 To 4
                                ' CompareExchange from 0 to 1 works as a try-lock: only the
                                ' caller that moved the counter from 0 fills this chart, and the
                                ' decrement below releases it.
                                If kcLayout(cind + 1).showStatus <> kcShowStatus.isHidden AndAlso Not tkchart(cind).isLoading AndAlso tkchart(cind).doFillData AndAlso tkchart(cind).isUseFillData <= 0 AndAlso Interlocked.CompareExchange(tkchart(cind).isUseFillData, 1, 0) = 0 Then

                                    ' Restores the cumulative volume, since an earlier buffer's
                                    ' delta overwrote tsvol.
                                    tsvol = pvtsvol
                                    ' A chart takes the tick when its own data type matches tk(k)
                                    ' but is not the selected one, or when it has data type index
                                    ' 2, the tick is for k 0 and the selected index is not 0. The
                                    ' per-tick volume rule is the same as for the main buffer.
                                    If (ind2dT(tkchart(cind).dTind) = tk(k) AndAlso tkchart(cind).dTind <> dTselectedInd) OrElse (tkchart(cind).dTind = 2 AndAlso k = 0 AndAlso dTselectedInd <> 0) Then
                                        If tkchart(cind).dFVArray Is Nothing Then
                                            ReDim Preserve tkchart(cind).dFVArray(2047)
                                        Else
                                            If tkchart(cind).dFVArealInd >= 0 Then
                                                If prevorivol(k) = 0 Then
                                                    For i = 0 To tkchart(cind).dFVArealInd
                                                        tsvol -= tkchart(cind).dFVArray(i)(2)
                                                    Next
                                                Else
                                                    tsvol = tsvol - prevorivol(k)
                                                End If
                                            End If
                                        End If
                                        appendNewObj(tkchart(cind).dFVArealInd, tkchart(cind).dFVArray, New Object() {tstimei, tsprc, tsvol}, 2048)
                                    End If

                                    ' For a chart with data type index 2, ticks of k 4 go into the
                                    ' second buffer dFVArray2, which has its own row index
                                    ' dFVA2realInd.
                                    If tkchart(cind).dTind = 2 AndAlso k = 4 Then
                                        tsvol = pvtsvol
                                        If tkchart(cind).dFVArray2 Is Nothing Then
                                            ReDim Preserve tkchart(cind).dFVArray2(2047)
                                        Else
                                            If tkchart(cind).dFVArray2.Length > 0 Then
                                                If prevorivol(k) = 0 Then
                                                    For i = 0 To tkchart(cind).dFVA2realInd
                                                        tsvol -= tkchart(cind).dFVArray2(i)(2)
                                                    Next
                                                Else
                                                    tsvol = tsvol - prevorivol(k)
                                                End If
                                            End If
                                        End If
                                        appendNewObj(tkchart(cind).dFVA2realInd, tkchart(cind).dFVArray2, New Object() {tstimei, tsprc, tsvol}, 2048)
                                    End If

                                    ' Releases the try-lock that CompareExchange took for this
                                    ' chart.
                                    Interlocked.Decrement(tkchart(cind).isUseFillData)
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        sendLogStrToServer("getprice5: " + ex.ToString, False, False)
                    End Try
                    ' These must be updated only after the buffers above are appended, because
                    ' the deltas there use the previous prevorivol(k); they change whether or not
                    ' the file write below succeeds, so the same tick is not appended again.
                    lasttime(k) = tstimei
                    lastprice(k) = tsprc
                    lastvol(k) = tsvoli
                    prevorivol(k) = pvtsvol

                    Try

                        ' Once isfinish is set, ticks still update the per-k state but are no
                        ' longer written.
                        If Not isfinish Then
                            ' The file line holds the time, the price and the cumulative volume
                            ' rather than the per-tick delta, for example 130509,17250.5,123450.
                            inputstr = tstimei.ToString + "," + tsprc.ToString + "," + tsvoli.ToString
                            tmpstr = getNowDayStr() + ".tmp"

                            ' One file per series and day: decDir, then tk(k) as subfolder, then
                            ' getNowDayStr plus ".tmp"; the folder is created on first use.
                            tmpstr4 = dstdir + tk(k) + "\" + tmpstr

                            tmpstr3 = System.IO.Directory.GetParent(tmpstr4).ToString + "\"
                            If Not My.Computer.FileSystem.DirectoryExists(tmpstr3) Then
                                My.Computer.FileSystem.CreateDirectory(tmpstr3)
                            End If
                            writeTM8files(tmpstr4, inputstr, True)
                        End If
                    Catch ex As Exception
                        sendLogStrToServer("getprice6: " + ex.ToString, False, False)
                    End Try

                End If
            Next

        Catch e1 As Exception
            ' Failures of the whole loop are logged, except messages about a file used by another
            ' process, an aborted thread or an invalid conversion.
            If InStr(e1.Message, "由於另一個處理序正在使用檔案") = 0 AndAlso InStr(e1.Message, "執行緒已經中止") = 0 AndAlso InStr(e1.Message, "的轉換是無效的") = 0 Then
                sendLogStrToServer("getprice7: " + e1.ToString, False, False)
            End If
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Starts a new Internet Explorer COM instance into tie and tries to return its iexplore
    ''' Process by comparing the process lists taken before and after the start. An exception allows
    ''' up to three attempts in all, and killProblemIE runs between attempts.
    ''' </summary>
    Private Function newNgetProcess(ByRef tie As SHDocVw.InternetExplorer) As Object
        Dim preP, newP As Process()
        Dim createtn As Integer
        createtn = 0

        Do
            createtn += 1
            Try
                preP = Process.GetProcessesByName("iexplore")

                tie = DirectCast(CreateObject("InternetExplorer.Application", ""), SHDocVw.InternetExplorer)

                newP = System.Diagnostics.Process.GetProcessesByName("iexplore")

                Dim i As Integer
                If newP.Length = 0 Then
                    Return Nothing
                End If

                ' With exactly one more process, the new one is the entry of newP whose Id appears
                ' nowhere in preP; if no entry is new, Nothing is returned through eep1.
                If newP.Length = preP.Length + 1 Then
                    Dim k As Integer

                    For i = 0 To newP.Length - 1
                        For k = 0 To preP.Length - 1
                            If preP(k).Id = newP(i).Id Then
                                Exit For
                            End If
                        Next
                        ' k equals preP.Length only when the inner loop ran to its end without a
                        ' match.
                        If k = preP.Length Then
                            Exit For
                        End If
                    Next
                    If i <= UBound(newP) Then
                        Return newP(i)
                    Else
                        GoTo eep1
                    End If
                ElseIf newP.Length = preP.Length AndAlso newP.Length > 0 Then
                    ' When the count did not change, no new process can be identified, so the last
                    ' one listed is returned; if there are more than 10, all the others are killed
                    ' first.
                    If preP.Length > 10 Then
                        For i = 0 To UBound(preP) - 1
                            killProcessNWaitDone(preP(i))
                        Next
                    End If
                    Return preP(UBound(preP))
                Else
                    If newP.Length = 0 Then
                        If createtn <= 2 Then
                            Continue Do
                        Else
                            Return Nothing
                        End If
                    End If
                End If
eep1:

                Return Nothing

            Catch ex As Exception
                FLLog(getCurInfo() + ": trycnt=" + CStr(createtn) + ", " + ex.ToString + vbCrLf)
                If createtn > 2 Then
                    Return Nothing
                End If
                killProblemIE()
            End Try
        Loop
    End Function
    ''' <summary>
    ''' Returns how many iexplore processes it killed. Nothing is killed while there are at most 15
    ''' of them and GetMemoryUsage("iexplore") is at most 1073741824 / 1024 = 1048576. Otherwise the
    ''' process passed as tps is killed if its reported usage exceeds 1048576 / 2 * 0.3 = 157286.4,
    ''' and if not, every listed process is killed. Access-denied errors are not logged.
    ''' </summary>
    Private Function killProblemIE() As Integer
        Dim rtn As Integer
        Dim procs() As Process
        procs = Process.GetProcessesByName("iexplore")
        rtn = 0
        Try
            If (procs.Length <= 15 AndAlso GetMemoryUsage("iexplore") <= 1073741824 / 1024) Then
                Exit Try
            End If
            Dim tps As New Process
            If GetMemoryUsage("iexplore", 1, tps) > 1073741824 / 1024 / 2 * 0.3 Then
                killProcessNWaitDone(tps)
                rtn += 1
            Else
                For k = 0 To UBound(procs)
                    killProcessNWaitDone(procs(k))
                    rtn += 1
                Next
            End If
        Catch ex As Exception
            If InStr(ex.Message, "存取被拒") = 0 Then
                sendLogStrToServer(ex.ToString, False)
            End If
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Blocks until the process has exited, pumping Windows messages with DoEvents meanwhile so the
    ''' form keeps responding; a process that has already exited is left alone.
    ''' </summary>
    Private Sub killProcessNWaitDone(ByRef tprocess As Process)
        If Not tprocess.HasExited Then
            tprocess.Kill()
            While Not tprocess.HasExited
                System.Windows.Forms.Application.DoEvents()
            End While
        End If
    End Sub

    ''' <summary>
    ''' Polls the index page until isfinish is set, the clock passes the shifted end time, or
    ''' tm8mode leaves normal and pause. While isPracticing is set and the HHMM clock lies within
    ''' startTimeTX - 1 to endTimeTX + 1, it loads the page every 3 seconds and passes it to
    ''' getpriceTW; outside that window it only sleeps.
    ''' </summary>
    Private Sub triggerforTW()
        Dim tresp, ttd As String
        Dim timi As Integer
        Dim aproc As Process
        Dim ari As Integer
        Dim sumstr As String
        Dim tstime, tetime As Integer
        Dim newPageGap As Integer
        Dim sleepGap As Integer

        Try
            tresp = ""
            aproc = Nothing
            tstime = startTimeTX - 1
            tetime = endTimeTX + 1
            ' The page address comes from the indexPageUrl app setting and falls back to the
            ' built-in address when the setting is absent.
            ttd = If(System.Configuration.ConfigurationManager.AppSettings("indexPageUrl"), "mis.twse.com.tw/stock/index.jsp")
            ' The browser is recycled about every 200 page loads, which at 3 seconds apart means
            ' at least ten minutes.
            newPageGap = 200

            Do
                Try


                    While (1 = 1)
                        ' is_thdstoday_safe(1) is False only while a page is being fetched and
                        ' parsed.
                        is_thdstoday_safe(1) = True
                        timi = Now.Hour * 100 + Now.Minute
                        If isPracticing AndAlso timi >= tstime AndAlso timi <= tetime AndAlso Not isfinish Then
                            ari += 1
                            is_thdstoday_safe(1) = False
                            ' On a recycle, a new instance is made only if killProblemIE actually
                            ' killed something; otherwise the old ie and aproc are kept. ari
                            ' restarts at 1 either way.
                            If aproc Is Nothing OrElse ari Mod newPageGap = 0 Then
                                If aproc IsNot Nothing Then

                                    If killProblemIE() > 0 Then
                                        aproc = newNgetProcess(ie)
                                    End If
                                Else
                                    aproc = newNgetProcess(ie)
                                End If
                                ari = 1
                                If ie IsNot Nothing Then
                                    ' Keeps the browser hidden and suppresses its dialog boxes.
                                    ie.Visible = 0
                                    ie.Silent = 1

                                End If

                            End If

                            ' Without a browser, the loop goes straight to its next pass without
                            ' sleeping.
                            If ie Is Nothing Then
                                Continue While
                            End If

                            ' Navigates again, with no retry limit, until the document has a body
                            ' with HTML.
                            Do
                                ie.Navigate(ttd)
                                While ie.Busy OrElse ie.ReadyState <> SHDocVw.tagREADYSTATE.READYSTATE_COMPLETE
                                    System.Windows.Forms.Application.DoEvents()
                                End While
                                If ie.Document Is Nothing OrElse ie.Document.Body Is Nothing OrElse ie.Document.Body.InnerHtml Is Nothing Then
                                    Continue Do
                                End If
                                Exit Do
                            Loop

                            tresp = ie.Document.Body.InnerHtml
                            ' Pages showing the browser's cannot-display or server-not-found text
                            ' are ignored.
                            If InStr(tresp, "無法顯示網頁") = 0 AndAlso InStr(tresp, "找不到伺服器") = 0 Then
                                Dim tstr As String = "chartTitle"
                                Dim ttind As Integer = InStr(tresp, tstr)
                                ttind = InStr(tresp, tstr)
                                If ttind > 0 Then
                                    Dim pholderstr As String = "INDEX_TWSE_VALUE"">"
                                    Dim beginind As Integer = pholderstr.Length

                                    '20200221新版網頁，後面只要10個字再加一步驟才符合過去的標準型態，再把字串刪掉然後比較date
                                    Dim beginind2 As Integer
                                    ' The 10 characters after the first '>' following chartTitle
                                    ' hold the page date once tags and &nbsp; are removed.
                                    sumstr = Mid(tresp, ttind)
                                    beginind2 = InStr(sumstr, ">")
                                    sumstr = Mid(sumstr, beginind2 + 1, 10)
                                    RemoveTag(sumstr, "", 1)
                                    sumstr = sumstr.Replace("&nbsp;", "")
                                    ' TimeSpan.Days truncates toward zero, so only today's date
                                    ' gives 0. At 10:00, a page dated today gives -10 hours and
                                    ' Days 0, while yesterday's date gives -34 hours and Days -1.
                                    If (CDate(sumstr) - Now).Days = 0 Then
                                        getpriceTW(tresp, 1, 0)
                                    End If
                                End If
                            End If

                            is_thdstoday_safe(1) = True
                            ' A 3-second wait separates page loads during the session.
                            sleepGap = 3000
                        Else
                            ' Outside the window, the loop ends when isfinish is set, when the
                            ' clock reaches getShiftTimeForm(tetime, 15), or when tm8mode is
                            ' neither normal nor pause.
                            If isfinish OrElse timi >= getShiftTimeForm(tetime, 15) OrElse (tm8mode <> tm8substate.normal AndAlso tm8mode <> tm8substate.pause) Then
                                Exit While
                            End If

                            If tm8mode = tm8substate.normal Then
                                ' In normal mode before the window, the wait shrinks as the open
                                ' nears: 30 minutes up to 07:00, 60 seconds from 07:01 to 08:40,
                                ' then 5 seconds. From getShiftTimeForm(tetime, 30) on, the wait
                                ' is 30 minutes; in every other case the previous gap is kept.
                                If timi < tstime Then
                                    If timi > 840 Then
                                        sleepGap = 5000
                                    ElseIf timi > 700 Then
                                        sleepGap = 60000
                                    Else
                                        sleepGap = 1800000
                                    End If
                                ElseIf timi >= getShiftTimeForm(tetime, 30) Then
                                    sleepGap = 1800000
                                End If
                            End If
                        End If

                        System.Threading.Thread.Sleep(sleepGap)

                    End While

                    ' Leaving the inner loop normally ends polling. An exception instead kills the
                    ' browser process, drops ie and aproc, and restarts the inner loop, which then
                    ' creates a new browser.
                    Exit Do
                Catch ex As Exception
                    If aproc IsNot Nothing Then
                        killProcessNWaitDone(aproc)
                    End If
                    ie = Nothing : aproc = Nothing
                End Try
            Loop
            ' Ends the browser process started for polling before the method returns.
            If aproc IsNot Nothing Then
                killProcessNWaitDone(aproc)
            End If
            ie = Nothing
        Catch ex2 As Exception
            ' Thread-abort, COM IDispatch and remote-procedure-call failures are not logged.
            If InStr(ex2.Message, "執行緒已經中止") = 0 AndAlso InStr(ex2.Message, "COM 目標沒有實作 IDispatch") = 0 AndAlso InStr(ex2.Message, "遠端程序呼叫失敗") = 0 AndAlso InStr(ex2.Message, "Thread was being aborted") = 0 Then
                sendLogStrToServer(ex2.ToString, False, False)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Fills dFVAdst and dFVArealInd for data type index dti. It tries a local copy first through
    ''' checklocaldFVA_n_copy, and when that returns 0, it parses the file for TXdataDate that
    ''' getFileByDate2 fetches through kc.ktcpc. The attribute keeps the JIT from inlining or
    ''' optimizing this method. The TXdataDate parameter hides the form field of the same name.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Private Sub checkNgetNload(ByVal dti As Integer, ByRef dFVAdst()() As Object, ByRef kc As KChart, ByVal TXdataDate As String, ByRef dFVArealInd As Integer)

        Try

            If checklocaldFVA_n_copy(dti, dFVAdst, kc.kcInd, dFVArealInd) = 0 Then
                Dim Rst2() As Byte
                Rst2 = getFileByDate2(kc.ktcpc, ind2dT(dti), TXdataDate, "0", False)

                ' The destination is reset to an empty array before parsing, so a failed download
                ' leaves none of the old rows behind.
                dFVAdst = New Object(-1)() {}
                If Rst2 IsNot Nothing Then
                    GetFutureValues2_2(dFVArealInd, Rst2, dFVAdst)
                End If
                ' When dFVArealInd is still -1 at this point, the local zip file for this type and
                ' date is deleted.
                If dFVArealInd = -1 Then
                    Dim filepath As String = decDir + ind2dT(dti) & "\" & getZipFilenameByDateType(ind2dT(dti), TXdataDate, "0")
                    If My.Computer.FileSystem.FileExists(filepath) Then
                        Kill(filepath)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure is only logged, so the caller keeps whatever dFVAdst and dFVArealInd
            ' hold at that point.
            Dim msgstr As String = ex.ToString
            sendLogStrToServer(msgstr, False, False)
        End Try
    End Sub
End Class
