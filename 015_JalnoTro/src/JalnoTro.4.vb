' Runs the main form's resize handling, its close-and-logout teardown, and a background thread
' that keeps the session alive with the server. Closing goes from FuturePractice_FormClosing to
' either logout or formcloseNlogoutWrapUp, which saves settings, backs up and prunes files, and
' then calls closeAllTcpConnect and abortNotifyThd. iniNotifyThds starts NotifyAlive, which first
' fills futureTXCloseDay through getFutureClosingDays and getFCD (web page first, server as
' fallback) and then pings every six seconds. Between pings it keeps the per-chart "today" worker
' threads running during trading hours. The thread name "waitDone" is shared state: NotifyAlive
' sets it on itself before requesting logout, so abortNotifyThd leaves that thread alone and the
' abort handler leaves the outer loop.
Imports System.Threading
Imports TCPCliDLL
Imports miscDLL.miscFuncs
Imports miscDLL.fileDirFuncs
Imports miscDLL.TWSEFUTFuncs
Imports miscDLL.drawFuncs
Imports miscDLL.timerFuncs
Imports tranRelatedDLL
Imports indicCal
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs
Imports JalnoTro.JalnoTro

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared client that closeAllTcpConnect disconnects, but only when its tcpclnt is set.
    ''' </summary>
    Public Shared tcpc1 As TCPCli

    Private Sub FuturePractice_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Static, so the flag survives between events: it is set while minimized so that the first
        ' size change after restoring is swallowed instead of reaching doFormSizeChanged.
        Static shouldReturn As Boolean = False

        'avoid re-entrance. Occurs when double-click on title bar.
        If Me.WindowState = FormWindowState.Minimized Then
            shouldReturn = True
        Else
            If shouldReturn Then
                shouldReturn = False
                Exit Sub
            End If
            ' Layout work runs only once isMeCreated is set, so size events raised during
            ' construction do nothing.
            If isMeCreated Then doFormSizeChanged()
        End If
    End Sub

    Private Sub abortNotifyThd()
        ' A thread already named "waitDone" has marked itself as ending, so it is not aborted
        ' again.
        If (notifyThds Is Nothing) OrElse (notifyThds.Name = "waitDone") Then Exit Sub
        ' Thread.Name can be assigned only once, so an empty name is set to "waitDone" before
        ' Abort; NotifyAlive's abort handler checks that name and leaves its outer While instead
        ' of looping.
        If notifyThds.Name = "" Then
            notifyThds.Name = "waitDone"
        End If
        notifyThds.Abort()
        ' Cleared so that later calls stop at the Nothing check.
        notifyThds = Nothing
    End Sub

    Public Sub formcloseNlogoutWrapUp()
        Try
            Dim aDT As Date = Me.DTP1.Value
            ' Builds an eight-digit yyyyMMdd key from the picker; month 3 and day 5 are padded to
            ' "03" and "05".
            Dim curDT As String = aDT.Year & Format(aDT.Month, "00") & Format(aDT.Day, "00")
            ' Settings are saved only for a logged-in session (isAuthenticated >= 0), and never
            ' while a live update is running.
            If isAuthenticated >= 0 Then
                Me.TXdataDate = curDT
                If Not isDoingLiveUpdate Then
                    參數設定.saveParaToConfigFile2()
                    saveSysParaToConfigFile()
                End If
            End If

            If Me.tStatus IsNot Nothing Then
                If Not Me.tStatus.IsDisposed Then
                    ' Emptying tArray makes UBound -1, so getUnclosedContractInfo's loop runs zero
                    ' times and returns zero counts afterwards.
                    ReDim Me.tStatus.tArray(-1)
                End If
            End If

            If Me.contractStatus IsNot Nothing Then
                Me.contractStatus.Dispose()
                Me.contractStatus.Close()
            End If

            If Not ltForm Is Nothing Then
                ltForm.Dispose()
                ltForm.Close()
            End If

            blink(0)

            ' Aborting the message thread stops any NewMsg/NewCmt blink loop, which would
            ' otherwise spin until its flag is cleared.
            If handleMsgFromServerThd IsNot Nothing Then handleMsgFromServerThd.Abort()
            StopTimer(2)
            If Not practiceHistory Is Nothing Then practiceHistory.nf.Close()

            Dim j As Integer
            Dim rr As Random = New Random
            ' The backup directory is created only when one is configured (non-empty bacDir).
            If Not My.Computer.FileSystem.DirectoryExists(bacDir) AndAlso bacDir <> "" Then MkDir(bacDir)
            Dim fn As String
            Dim cDT As Date
            Dim hasHisEnc As Boolean = My.Computer.FileSystem.FileExists(decDir & tPracHisEnc_FN)
            Dim hasParaEnc As Boolean = My.Computer.FileSystem.FileExists(decDir & "Para.enc")
            If hasHisEnc OrElse hasParaEnc Then
                If bacDir <> "" Then
                    If hasHisEnc Then
                        ' The backup name is the part before the first dot, then "_", a random
                        ' non-negative integer and ".enc"; "X.enc" becomes "X_123456.enc". Each
                        ' shutdown therefore adds a copy instead of replacing the last one.
                        FileCopy(decDir & tPracHisEnc_FN, bacDir & Mid(tPracHisEnc_FN, 1, InStr(tPracHisEnc_FN, ".") - 1) & "_" & rr.Next() & ".enc")
                    End If
                    If hasParaEnc Then
                        FileCopy(decDir & "Para.enc", bacDir & Mid("Para.enc", 1, InStr("Para.enc", ".") - 1) & "_" & rr.Next() & ".enc")
                    End If

                    ' Dir with a pattern starts the scan and each Dir() call returns the next
                    ' match; any backup last written more than 90 days ago is deleted.
                    fn = Dir(bacDir & "*.*", FileAttribute.Normal)
                    While fn <> ""
                        cDT = My.Computer.FileSystem.GetFileInfo(bacDir & fn).LastWriteTime
                        If (Now - cDT).Days > 90 Then Kill(bacDir & fn)
                        fn = Dir()
                    End While
                End If
                ' When encrypted copies exist, the plain history file is removed for every user
                ' except "sysop".
                If My.Computer.FileSystem.FileExists(PracticeHis_FN) AndAlso LCase(userData(0)) <> "sysop" Then
                    My.Computer.FileSystem.DeleteFile(PracticeHis_FN)
                End If
            Else
                ' With no encrypted files, the plain history is read, from PracticeHis_FN first or
                ' else from the data folder, and handed to writebackPracHis; the file is deleted
                ' only when that call returns non-zero.
                Dim tempS As String = ""
                Dim tStr As String = globalVars.PracticeHis_FN
                If My.Computer.FileSystem.FileExists(tStr) Then
                    tempS = My.Computer.FileSystem.ReadAllText(tStr)
                ElseIf My.Computer.FileSystem.FileExists(decDir & tPracticeHis_FN) Then
                    tStr = globalVars.SYS_CurrDir & "\data\" & tPracticeHis_FN
                    tempS = My.Computer.FileSystem.ReadAllText(tStr)
                End If

                If tempS <> "" AndAlso writebackPracHis(tempS) <> 0 Then
                    My.Computer.FileSystem.DeleteFile(tStr)
                End If
            End If
            Dim dataDir As String = decDir
            Dim tDir As String
            ' Each ind2dT subfolder of decDir is swept, and .tmp files older than 7 days are
            ' deleted.
            For j = 0 To UBound(ind2dT)
                tDir = dataDir & "\" & ind2dT(j) & "\"
                If My.Computer.FileSystem.DirectoryExists(tDir) Then
                    fn = Dir(tDir & "\*.tmp", FileAttribute.Normal)
                    While fn <> ""
                        cDT = My.Computer.FileSystem.GetFileInfo(tDir & fn).LastWriteTime
                        If (Now - cDT).Days > 7 Then Kill(tDir & fn)
                        fn = Dir()
                    End While
                End If
            Next
            ' Connections are closed before the notify thread is aborted and the other windows are
            ' closed.
            closeAllTcpConnect()
            abortNotifyThd()
            closeAllFormByName("JalnoTro", False)

            If My.Computer.FileSystem.FileExists(CurDir() & "\tmp\skipLU.txt") Then
                System.IO.File.Delete(CurDir() & "\tmp\skipLU.txt")
            End If
        Catch ex As Exception
            ' Any exception skips all remaining teardown steps; it is only logged to the server.
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    Private Sub closeAllTcpConnect()
        Try
            Dim i As Integer
            ' Only the first five tkchart entries are disconnected here, whereas forceDrawAll
            ' walks up to UBound(tkchart).
            For i = 0 To 4
                If Not tkchart(i).ktcpc Is Nothing Then tkchart(i).ktcpc.disconnectToServer()
            Next
            If Not tcpc1.tcpclnt Is Nothing Then tcpc1.disconnectToServer()
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    Private Sub FuturePractice_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A return value of 7 is the No button of a Yes/No message box, which cancels the close.
        Dim ans As Integer = CInt(showMsgBox("確定要離開嗎?", MsgBoxStyle.YesNo, Nothing))
        If ans = 7 Then
            e.Cancel = True
            Exit Sub
        Else
            ' A logged-in session goes through logout. Otherwise the wrap-up runs directly and the
            ' disconnect is repeated after it.
            If isAuthenticated >= 0 Then
                logout()
            Else
                formcloseNlogoutWrapUp()
                closeAllTcpConnect()
            End If
        End If
    End Sub

    Private Sub forceDrawAll()
        For i As Integer = 0 To UBound(tkchart)
            ' Setting forceDraw on every chart requests a full redraw of each one.
            tkchart(i).forceDraw = 1
        Next i
    End Sub

    Public Sub ClearTranNRT()
        ResetDayLongShortRecord()
        Me.RichTextBox1.Text = ""
    End Sub

    Private WithEvents tStatus As TranStatus
    Private WithEvents contractStatus As Form
    ''' <summary>
    ''' Sums the still-open quantity (ary(5) - ary(6), counted only when positive) of each tStatus
    ''' row, split by ary(1): 0 goes to nlc and tp, anything else to nsc and tco. avgp is the
    ''' quantity-weighted mean of ary(3). For example, rows with 5/3 open at 100 and 2/0 at 110 give
    ''' tm 2 and 2, tp 420, cnt 4 and avgp 105. If both sides are open, it returns -1 and leaves cnt
    ''' and avgp untouched.
    ''' </summary>
    Private Function getUnclosedContractInfo(ByRef cnt As Single, ByRef avgp As Single) As Integer
        Dim retVal As Integer
        Dim i As Integer
        Dim ary() As Object
        Dim tp, tco As Single
        Dim nlc, nsc As Single

        If Me.tStatus IsNot Nothing Then
            If Not Me.tStatus.IsDisposed Then
                Dim tm As Single
                For i = 0 To UBound(Me.tStatus.tArray)
                    ary = Me.tStatus.tArray(i)
                    If ary(5) > ary(6) Then
                        If ary(1) = 0 Then
                            tm = ary(5) - ary(6)
                            tp = tp + ary(3) * tm
                            nlc = nlc + tm
                        Else
                            tm = ary(5) - ary(6)
                            tco = tco + ary(3) * tm
                            nsc = nsc + tm
                        End If
                    End If
                Next
            End If
        End If
        If nlc <> 0 AndAlso nsc <> 0 Then
            sendLogStrToServer("Err@getUnclosedContractInfo: only one exist.", False, False)
            retVal = -1
        ElseIf nlc > 0 Then
            cnt = nlc
            avgp = tp / nlc
        ElseIf nsc > 0 Then
            cnt = nsc
            avgp = tco / nsc
        Else
            cnt = 0
            avgp = 0
        End If
        Return retVal
    End Function

    Private Sub iniNotifyThds()
        ' The thread is made a background thread so it does not keep the process alive. It uses an
        ' STA apartment because the WebBrowser control created in getFutureClosingDays requires
        ' one.
        notifyThds = New Thread(AddressOf NotifyAlive)
        notifyThds.IsBackground = True
        notifyThds.SetApartmentState(ApartmentState.STA)
        notifyThds.Start()
    End Sub

    ''' <summary>
    ''' Loads a page in a hidden WebBrowser and finds the CSS classes whose rule contains the
    ''' background colour in fs. It then reads the table rows and collects each highlighted numeric
    ''' cell as an "MMDD" string, which it passes to getFCD.
    ''' </summary>
    Private Sub getFutureClosingDays()
        'http://www.taifex.com.tw/chinese/4/4_2.htm
        Dim ary() As String
        Dim cs, fs, bd As String
        Dim wb As WebBrowser = Nothing
        Try
            ' The closingDaysUrl app setting overrides the built-in address.
            cs = If(System.Configuration.ConfigurationManager.AppSettings("closingDaysUrl"), "www.taifex.com.tw/chinese/4/4_2.htm")
            fs = LCase("background:#00ccff")

            wb = New WebBrowser
            wb.ScriptErrorsSuppressed = True
            wb.Navigate(cs)
            Dim i As Integer
            ' The wait is capped at 1000 DoEvents passes with no sleep. On timeout,
            ' futureTXCloseDay is left empty so that NotifyAlive falls back to the server.
            While wb.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
                i = i + 1
                If i > 1000 Then Exit While
            End While
            If wb.ReadyState <> WebBrowserReadyState.Complete Then
                wb.Dispose()
                futureTXCloseDay = ""
                Exit Sub
            End If

            Dim doc As String = wb.Document.Body.InnerHtml
            Dim tColl As HtmlElementCollection = wb.Document.GetElementsByTagName("STYLE")
            bd = doc
            Dim s As String
            Dim colHead As String = ""
            Dim col(-1) As String
            Dim catchCol As Boolean = False
            ' Only the first STYLE element is parsed, line by line on CRLF.
            ary = Split(tColl(0).OuterHtml, vbCrLf)
            wb.Dispose()
            For i = 0 To UBound(ary)
                s = LCase(Trim(ary(i)))
                If s <> "" Then
                    ' A selector line starting ".x" opens a rule, and the line holding "}" closes
                    ' it. If the colour appears inside the rule, the class name without its dot is
                    ' kept.
                    If s.Chars(0) = "." AndAlso s.Chars(1) = "x" Then catchCol = True : colHead = s
                    If catchCol Then
                        If InStr(s, fs) <> 0 Then
                            ReDim Preserve col(UBound(col) + 1)
                            col(UBound(col)) = Mid(colHead.Trim(), 2)
                        End If
                        If InStr(s, "}") <> 0 Then
                            catchCol = False
                        End If
                    End If
                End If
            Next
            bd = Mid(doc, InStr(doc, "下載檔案"))
            bd = Mid(bd, InStr(bd, "<TR") - 1)
            bd = Mid(bd, 1, InStr(bd, "TABLE"))

            Dim bAry() As String
            bAry = Split(doc, "</TR>")
            Dim pMonth As Integer = -2

            Dim rAry(-1) As String
            Dim j, k As Integer
            Dim tS As String
            For i = 0 To UBound(bAry)
                s = Trim(bAry(i))
                ' Each row holding the month marker advances pMonth by 3, so it goes -2, then 1,
                ' 4, 7 and 10; a header therefore covers three months side by side.
                If InStr(s, ">月<") <> 0 Then
                    pMonth = pMonth + 3
                ElseIf pMonth >= 0 Then
                    ary = Split(s, "</TD>")
                    For j = 0 To UBound(col)
                        For k = 0 To UBound(ary)
                            If InStr(Trim(ary(k)), col(j)) <> 0 Then
                                tS = ary(k)
                                RemoveTag(tS, "", 1)
                                If IsNumeric(tS) Then
                                    ReDim Preserve rAry(UBound(rAry) + 1)
                                    ' Every seven cells move to the next month of the block. Under
                                    ' pMonth 4, a highlighted cell at k 9 holding "17" gives
                                    ' Int(9/7) = 1, so the result is "05" & "17" = "0517".
                                    rAry(UBound(rAry)) = Format(pMonth + Int(k / 7), "00") & Format(CInt(tS), "00")
                                End If
                            End If
                        Next
                    Next
                End If
            Next
            If rAry.Length > 0 Then
                ' Zero-padded "MMDD" strings sort chronologically within the year.
                Array.Sort(rAry)
                getFCD(rAry)
            Else
                futureTXCloseDay = ""
                sendLogStrToServer("no data for future closing days?", False, False)
            End If
        Catch ex As Exception
            ' On any error, futureTXCloseDay keeps its previous value.
            If wb IsNot Nothing Then wb.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Joins all entries into futureClosingDays, trimming the last comma, so callers must pass at
    ''' least one element. It picks the first entry that is in the current month on or after today,
    ''' or in the next month, and prefixes it with the year; on day 20 of month 5, "0517" is skipped
    ''' and "0621" is chosen.
    ''' </summary>
    Private Sub getFCD(ByRef ba() As String)
        Dim i, fMonth As Integer
        Dim cs As String = ""
        For i = 0 To UBound(ba)
            cs &= ba(i) & ","
            fMonth = CInt(Mid(ba(i), 1, 2))
            If (fMonth = Now.Month AndAlso CInt(Mid(ba(i), 3, 2)) >= Now.Day OrElse fMonth = Now.Month + 1) Then
                futureTXCloseDay = Now.Year.ToString() & ba(i)
                Exit For
            End If
        Next
        futureClosingDays = Mid(cs, 1, cs.Length - 1)
    End Sub

    Private Sub NotifyAlive()
        Dim state As System.Threading.ThreadState
        Dim sleepTime As Integer = 6000
        Dim i As Integer
        Dim rByte() As Byte, rStr As String, w1 As String

        While 1
            Try
                ' The Using block disposes the client whenever an exception leaves the inner loop,
                ' and the outer While then builds a new one.
                Using tcpc As New TCPCli(-1)
                    ' The closing day is fetched only while it is still empty: web scrape first,
                    ' then the server's comma list.
                    If futureTXCloseDay = "" Then
                        getFutureClosingDays()
                        If futureTXCloseDay = "" Then
                            Dim fClosingTXs As String = tcpc.tcpGetFCDs()
                            Dim fcd() As String = Split(fClosingTXs, ",")
                            If fClosingTXs <> "" Then getFCD(fcd)
                        End If
                    End If
                    While 1
                        ' The server answers a Notify only when it has a notice; that reply is read
                        ' during the sleep and looked at before the next Notify starts a new reader.
                        tcpc.tcpNotifyAlive(userData(0))
                        System.Threading.Thread.Sleep(sleepTime)
                        ' A reply of tcpc.lenSize bytes is decoded as Big5.
                        If tcpc.readDone Then
                            rByte = tcpc.getDataFromReadBuffer(tcpc.lenSize)
                            rStr = System.Text.Encoding.GetEncoding("Big5").GetString(rByte)
                            ' For "multiple" or "logout", the thread names itself "waitDone" and
                            ' then synchronously invokes Button21's click on the UI thread. That
                            ' makes abortNotifyThd skip this thread while it waits inside Invoke,
                            ' and it then exits.
                            If rStr = "multiple" Then
                                w1 = "帳號：" & userData(0) & " 重複登入，本次使用將自動登出。"
                                showMsgBox(w1, MsgBoxStyle.OkOnly, Nothing)
                                Thread.CurrentThread.Name = "waitDone"
                                Me.Invoke(New MethodInvoker(AddressOf Me.Button21.PerformClick))
                                Exit Sub
                            ElseIf rStr = "logout" Then
                                w1 = "帳號：" & userData(0) & " 閒置過久，本次使用將自動登出。"
                                showMsgBox(w1, MsgBoxStyle.OkOnly, Nothing)
                                Thread.CurrentThread.Name = "waitDone"
                                Me.Invoke(New MethodInvoker(AddressOf Me.Button21.PerformClick))
                                Exit Sub
                            Else
                                ' Any other reply goes to a new thread that carries the text in
                                ' its Name. Only the latest such thread is referenced, so only
                                ' that one is aborted at shutdown.
                                handleMsgFromServerThd = New Thread(AddressOf Me.handleMsgFromServer)
                                handleMsgFromServerThd.Name = rStr
                                handleMsgFromServerThd.IsBackground = True
                                handleMsgFromServerThd.Start()
                                tcpc.tcpIni()
                            End If
                        End If
                        ' Workers are managed only in today mode while practicing, not loading,
                        ' and between startTimeTX and endTimeTX, compared as HHMM integers (13:45
                        ' becomes 1345).
                        For i = 0 To UBound(thdsToday)
                            If typeMode = trendType.today AndAlso isPracticing Then
                                If Now.Hour * 100 + Now.Minute >= startTimeTX Then
                                    If Now.Hour * 100 + Now.Minute <= endTimeTX Then
                                        If Not isLoading Then
                                            ' Thread 1 serves charts 0 to 4. The first chart whose
                                            ' kcLayout(j+1).showStatus is not 1 and whose dTind is
                                            ' 1 or 2 makes sure the thread runs (started, resumed
                                            ' or left as is) and leaves j below 5. If no chart
                                            ' matches, j reaches 5 and the thread is suspended.
                                            If i = 1 Then
                                                Dim j As Integer = -1
                                                Do While j < 5
                                                    j = j + 1
                                                    If j >= 5 Then Exit Do
                                                    If kcLayout(j + 1).showStatus <> 1 Then
                                                        If tkchart(j).dTind = 1 OrElse tkchart(j).dTind = 2 Then
                                                            If IsNothing(thdsToday(1)) Then
                                                                startThdForToday(1)
                                                            ElseIf thdsToday(1).IsAlive AndAlso (thdsToday(1).ThreadState And Threading.ThreadState.Suspended) = 0 Then
                                                            ElseIf (thdsToday(1).ThreadState And Threading.ThreadState.Suspended) <> 0 Then
                                                                thdsToday(1).Resume()
                                                            ElseIf thdsToday(1).ThreadState = Threading.ThreadState.Unstarted Then
                                                                thdsToday(1).Start()
                                                            End If
                                                            Exit Do
                                                        End If
                                                    End If
                                                Loop
                                                If j = 5 Then suspendThdForToday(1)
                                            Else
                                                ' Every other worker is restarted when it is missing
                                                ' or no longer alive.
                                                If IsNothing(thdsToday(i)) OrElse Not thdsToday(i).IsAlive Then
                                                    stopThdForToday(i)
                                                    startThdForToday(i)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End While
                End Using
            Catch ex1 As System.Threading.ThreadAbortException
                ' An abort that abortNotifyThd labelled "waitDone" ends the outer loop.
                If Thread.CurrentThread.Name = "waitDone" Then Exit While
                state = Threading.ThreadState.Unstarted
                If i <= UBound(thdsToday) AndAlso thdsToday(i) IsNot Nothing Then
                    state = thdsToday(i).ThreadState
                End If
                Dim abortMsg As String = ex1.ToString()
                ' The standard abort text, in either language, is not logged. Other errors are
                ' logged with the loop index i and the state of thdsToday(i) for context.
                If InStr(abortMsg, "執行緒已經中止") = 0 AndAlso InStr(abortMsg, "Thread was being aborted") = 0 Then
                    Dim w As String = ex1.ToString() & "=>" & "i=" & i & ",state=" & state

                    sendLogStrToServer(w, False, False)
                End If
            Catch ex As Exception
                state = Threading.ThreadState.Unstarted
                If i <= UBound(thdsToday) AndAlso thdsToday(i) IsNot Nothing Then
                    state = thdsToday(i).ThreadState
                End If
                Dim abortMsg As String = ex.ToString()
                If InStr(abortMsg, "執行緒已經中止") = 0 AndAlso InStr(abortMsg, "Thread was being aborted") = 0 Then
                    Dim w As String = ex.ToString() & "=>" & "i=" & i & ",state=" & state
                    sendLogStrToServer(w, False, False)
                End If
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Reads the server text from the thread's own Name. "NewMsg" blinks button 1 once a second
    ''' until hasNewMail is cleared elsewhere. "NewCmt" does the same for button 2, but only when
    ''' newCmtInform is set. Any other text is shown in a message box.
    ''' </summary>
    Private Sub handleMsgFromServer()
        Dim tStr As String = Thread.CurrentThread.Name
        If InStr(tStr, "NewMsg") Then
            hasNewMail = True
            While hasNewMail
                Thread.Sleep(1000)
                doBlinkButton(1)
            End While
            resetMailButton()
        ElseIf InStr(tStr, "NewCmt") AndAlso newCmtInform Then
            hasNewCmt = True
            While hasNewCmt
                Thread.Sleep(1000)
                doBlinkButton(2)
            End While
            resetCmtButton()
        Else
            showMsgBox(tStr, MsgBoxStyle.OkOnly, "伺服器訊息通知")
        End If
    End Sub

End Class
