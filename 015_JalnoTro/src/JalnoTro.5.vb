' Handles a trading chart form's day-to-day actions: filling today's chart arrays and a running
' summary of the day, blocking button clicks while data is loading or absent, blinking the mail
' and comment buttons, drawing the charts, writing to the text log, logging out, and restoring
' saved fonts and settings. Every per-chart setting lives in globalVars.kcLayout, where chart i of
' tkchart uses slot i + 1 and slot 0 holds shared settings. handletoday must run after the chart
' exists, because it reads the chart's kcInd and arrays. Errors in handletoday and logout are sent
' to the server log and are not raised again.
Imports System.ComponentModel
Imports System.Data
Imports System.Net.Sockets
Imports System.Data.OleDb
Imports System.Threading
Imports TCPCliDLL.TCPCli
Imports System.IO
Imports ImageRenderer
Imports miscDLL.miscFuncs
Imports introDLL.introFuncs
Imports indicCal.Indicator
Imports miscfuncsDLL.JalnoTro_funcs
Imports drawToolDLL.drawToolFuncs
Imports UIComp
Imports UIComp.ProgressBarC
Imports userFuncDLL.userFuncs
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs
Imports tranRelatedDLL.tranRelatedFuncs
Imports dataAnalysisDLL.dataAnalysisFuncs
Imports dataAnalysisDLL.dailyQuickHistory
Imports FTConst
Imports miscfuncsDLL
Imports NoteDLL.Note
Imports fastTranDLL.fastTranFuncs

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    Public Sub handletoday(ByRef kc As KChart, Optional ByRef tdayinfo As Single() = Nothing, Optional ByVal dTind As Integer = 0, Optional ByRef tFVA As Object()() = Nothing, Optional ByRef tfvarind As Integer = Nothing)
        Dim i As Integer = 0
        Dim j As Single
        Dim taFVAray(-1)() As Object
        Try

            ' Today's file is loaded first so that dFVArray and dFVArealInd below hold today's
            ' rows.
            loadTodayFile(kc, 0)

            FLLog(getCurInfo() & ": handletoday: " & dTind & ",charttype:" & kc.chartType & ",tFVA:" & tFVArealInd + 1)

            taFVAray = kc.dFVArray
            Dim lastInd As Integer = kc.dFVArealInd
            Dim tickMode As Object = globalVars.kcLayout(kc.kcInd).tickMode

            Do While i <= lastInd

                ' If the caller passes its own target array, FillData4 writes into it and its
                ' index tfvarind; otherwise it writes into the chart's own tFVArray.
                If Not tFVA Is Nothing Then
                    FillData4(lastInd, tfvarind, taFVAray, tFVA, i, kc.chartType, dTind, kc.txdatestr, CBool(tickMode), globalVars.kcLayout(kc.kcInd).sMlastSec, "")
                Else
                    FillData4(lastInd, kc.tFVArealInd, taFVAray, kc.tFVArray, i, kc.chartType, dTind, kc.txdatestr, CBool(tickMode), globalVars.kcLayout(kc.kcInd).sMlastSec, "")
                End If

                ' tdayinfo gathers first, high, low and last of column 1 and the sum of column 2.
                ' For example, values 10, 12, 9, 11 give 10, 12, 9, 11, and slots 5 and 6 below
                ' become 1 and 3.
                If Not tdayinfo Is Nothing Then
                    ' Row 0 is read on every pass, but j is only used when i is 0.
                    j = CSng(taFVAray(0)(1))

                    If i = 0 Then
                        tdayinfo(0) = j
                        tdayinfo(1) = j
                        tdayinfo(2) = j
                        tdayinfo(3) = j
                        tdayinfo(4) = CLng(taFVAray(0)(2))
                    Else
                        If CSng(taFVAray(i)(1)) > tdayinfo(1) Then tdayinfo(1) = CSng(taFVAray(i)(1))
                        If CSng(taFVAray(i)(1)) < tdayinfo(2) Then tdayinfo(2) = CSng(taFVAray(i)(1))
                        tdayinfo(3) = CSng(taFVAray(i)(1))
                        tdayinfo(4) += CLng(taFVAray(i)(2))
                    End If
                End If

                i += 1

            Loop

            ' A chart of this kind has a second array pair, filled with the fixed chart type "1"
            ' and dTind 1.
            If kc.dTind = 2 Then
                taFVAray = kc.dFVArray2
                i = 0
                lastInd = kc.dFVA2realInd
                Do While i <= lastInd
                    FillData4(lastInd, kc.tFVA2realInd, taFVAray, kc.tFVArray2, i, "1", 1, kc.txdatestr, CBool(tickMode), globalVars.kcLayout(kc.kcInd).sMlastSec, "")
                    i += 1
                Loop
            End If
            If Not tdayinfo Is Nothing Then
                tdayinfo(5) = tdayinfo(3) - tdayinfo(0)
                tdayinfo(6) = tdayinfo(1) - tdayinfo(2)
                FLLog(getCurInfo() & ": " & CStr(tdayinfo(4)) & "," & CStr(tdayinfo(5)))
            End If

        Catch ex As Exception
            Dim str As String = ex.ToString()
            sendLogStrToServer(str, False, False)
        End Try
    End Sub
    Public Function checkAuthBeforePerformClick() As Boolean
        ' Always returns False, so this check never blocks a click.
        Return False
    End Function
    ''' <summary>
    ''' True means the click should be blocked. A busy worker running the "Load2" job does not count
    ''' as loading.
    ''' </summary>
    Public Function checkLoadingBeforePerformClick() As Boolean

        If (bw.IsBusy AndAlso jobname <> "Load2") OrElse globalVars.isLoading OrElse _
            ((Me.isEnterLoadButton)) Then

            showMsgBox("資料尚在載入中..... 請稍待", MsgBoxStyle.OkOnly, Nothing)
            Return True

        End If
        Return False
    End Function
    Public Function checkBeforePerformButtonClick() As Boolean
        If checkLoadingBeforePerformClick() Then
            Return True
        End If

        ' The test depends on the mode: in 60Up mode the second array's total index is checked,
        ' otherwise dFVArealInd. A value of -1 means nothing is loaded.
        If Not isTXDateSelected() OrElse (Not is60UpMode AndAlso dFVArealInd = -1) OrElse (is60UpMode AndAlso tFVA2TotInd = -1) Then
            showMsgBox("尚未載入任何資料。", MsgBoxStyle.OkOnly, Nothing)
            Return True
        End If

        Return False
    End Function
    Private Sub resetMailButton()
        ' A fresh Button supplies the default colours, which undo the blink colouring.
        Dim tb As New Button()
        Button22.BackColor = tb.BackColor
        Button22.ForeColor = tb.ForeColor
    End Sub
    Private Sub resetCmtButton()
        Dim tb As New Button()
        Button24.BackColor = tb.BackColor
        Button24.ForeColor = tb.ForeColor
    End Sub
    Private Sub inittimer3()
        If ttimer3 Is Nothing Then
            ttimer3 = New System.Windows.Forms.Timer
            ' Removing the handler before adding it keeps Tick from being subscribed twice.
            RemoveHandler ttimer3.Tick, AddressOf ttimer3_Tick
            AddHandler ttimer3.Tick, AddressOf ttimer3_Tick
        End If
    End Sub

    Public Sub blink(ByVal mode As Integer)

        inittimer3()
        With ttimer3

            ' Mode sets the blink period above one second. Mode 500 gives a 1500 ms tick and
            ' starts blinking; mode 0 or less stops the timer and restores both buttons.
            .Interval = 1000 + mode
            If .Interval > 1000 Then
                If Not .Enabled Then .Start()
            Else
                .Stop()
                .Enabled = False
                resetMailButton()
                resetCmtButton()
            End If
        End With

    End Sub

    Public Sub sendMsg(type As Integer, Optional title As String = "", Optional ByRef msg As String = "", Optional ByRef attach As String = "")

        Dim newForm As sendMessage = Nothing

        ' Type 0 sends no attachment and type 1 passes attach. The dialog is modal.
        If type = 0 Then
            newForm = New sendMessage(userData(0), title, msg, "")
        ElseIf type = 1 Then
            newForm = New sendMessage(userData(0), title, msg, attach)
        End If
        newForm.ShowDialog()


    End Sub
    Public Function intellectualAdvice(ByRef kc As KChart) As String
        Return "Coming soon..."
    End Function
    Public Sub DrawAll(ByVal sethscroll As Boolean, Optional ByVal ind As Integer = -1)
        Dim fromind As Integer = 0
        Dim toind As Integer = UBound(tkchart)
        ' Passing ind draws just that chart. Otherwise every chart is drawn except those whose
        ' layout slot has showStatus 1 or whose dTind is 6.
        If ind <> -1 Then
            fromind = ind
            toind = ind
        End If
        For i = fromind To toind
            If kcLayout(i + 1).showStatus <> 1 AndAlso tkchart(i).dTind <> 6 Then
                tkchart(i).DrawAll(sethscroll, Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only box 1 is handled. Append 0 replaces the text; otherwise str is added at the end. Either
    ''' way, the new text is selected so that it can be coloured. With 10 existing characters,
    ''' appending "abc" selects positions 10 to 12.
    ''' </summary>
    Public Sub WriteRTBox(rtb As Integer, ByRef str As String, append As Integer, Optional txtColor As String = "", Optional scrollTocaret As Integer = 1)
        Dim tstr() As String, textLen As Integer

        If rtb = 1 Then
            tstr = RichTextBox1.Lines
            textLen = RichTextBox1.Text.Length
            If append = 0 Then textLen = 0
            If append = 0 Then RichTextBox1.Text = str Else RichTextBox1.AppendText(str)

            RichTextBox1.Select(textLen, str.Length)
            If txtColor <> "" Then
                RichTextBox1.SelectionColor = Color.FromName(txtColor)
            End If
            If scrollTocaret = 1 Then RichTextBox1.ScrollToCaret()
        End If

    End Sub
    Public Sub logout()

        ' Both user entries must be non-empty, or logout stops after logging.
        If userData(0) = "" OrElse userData(1) = "" Then
            Dim str = "Err status1!"
            sendLogStrToServer(str, False, False)
            Exit Sub
        End If
        Dim n As Integer
        Try
            Dim retv As Integer
            ' When chkfgfiledn returns an empty string, empty files are written and the first one
            ' is backdated by 15 days.
            If chkfgfiledn() = "" Then
                Dim str As String = getfgfiledn()
                My.Computer.FileSystem.WriteAllText(str & FgSysFn, "", False)
                My.Computer.FileSystem.WriteAllText(str & OriFgSysFn, "", False)
                If My.Computer.FileSystem.FileExists(str & FgSysFn) Then
                    My.Computer.FileSystem.GetFileInfo(str & FgSysFn).CreationTime = Now.AddDays(-15)
                    ' Mono cannot set a creation time and reads the earlier of the write and change times, so the write time goes back too.
                    My.Computer.FileSystem.GetFileInfo(str & FgSysFn).LastWriteTime = Now.AddDays(-15)
                Else
                    If Not My.Computer.FileSystem.FileExists(nFgDir & nFgFn) Then
                        My.Computer.FileSystem.CreateDirectory(nFgDir)
                        My.Computer.FileSystem.WriteAllText(nFgDir & nFgFn, "", False)
                    End If
                End If
            End If
            ' The preset 999 is also the failure value, so a 999 afterwards means the logout call
            ' failed. The socket error is logged and the local teardown is skipped.
            retv = 999
            retv = tcpc1.tcpDoLogout(userData(0), userData(1))

            If retv = 999 Then
                Dim str = "logout: " & sockErrStr
                sendLogStrToServer(str, False, False)
                Exit Sub
            End If

            ' Pumps messages so the running timer handler can finish, with a counter capping the
            ' wait just below the Integer maximum.
            Do While isInTimer2
                Application.DoEvents()
                n += 1
                If n > 2147483637 Then
                    Exit Do
                End If
            Loop

            Button6.PerformClick()

            forceDestroyAllBW()
            formcloseNlogoutWrapUp()
            ResetGlobal(False, False)
            globalVars.isAuthenticated = -1
            If isTextButton Then
                Button21.Text = "登入"
            End If
            ' The login caption is also stored in the panel button text table, not just on the
            ' button.
            checkNAddOrModifyHash(panel1ButtonTexts, Button21.Name, "登入")

        Catch ex As Exception
            Dim str As String = ex.ToString()
            sendLogStrToServer(str, False, False)

        End Try

    End Sub

    Private Sub setFontGlobalVariable(ByVal attName As String, ByRef attobj() As Object)
        ' attobj holds font family, size, style, unit, GDI charset and GDI vertical flag, in the
        ' order the Font constructor takes them.
        Dim newfont As New Font(CStr(attobj(0)), CSng(attobj(1)), CType(attobj(2), FontStyle), CType(attobj(3), GraphicsUnit), CByte(attobj(4)), CBool(attobj(5)))
        Dim tind As Integer

        ' For "tpanelfontN", the character at index 10 is the digit right after the prefix, and it
        ' maps to layout slot N + 1, so "tpanelfont2" sets kcLayout(3). For names containing
        ' "tfont", the first character is used as the slot itself.
        If InStr(attName, "tpanelfont") Then
            tind = Val(attName.Chars(10))
            kcLayout(tind + 1).tfont = newfont
        ElseIf InStr(attName, "tfont") Then
            tind = Val(attName.Chars(0))
            kcLayout(tind).tfont = newfont
        ElseIf attName = "panelInfoFont" Then
            panelInfoFont = newfont
        ElseIf attName = "srFont" Then
            srFont = newfont
        ElseIf attName = "prachisFont" Then
            prachisFont = newfont
        ElseIf attName = "sdprFont" Then
            sdprFont = newfont
        ElseIf attName = "DataAnalysisFont" Then
            DataAnalysisFont = newfont
        Else
            ' An unknown name is logged and the new font is discarded.
            Dim str = "setFontGlobalVariable: Error!"
            sendLogStrToServer(str, False, False)
        End If

    End Sub
    Private Sub setattribute(ByRef attobj() As String, oldversion As Integer)

        practiceMode = CInt(attobj(0))
        typeMode = CInt(attobj(1))
        TXdataDate = (attobj(2))
        ' TXdataDate is converted to a slash-separated date before parsing. No handler is present
        ' here, so a parse failure propagates to the caller.
        DTP1.Value = DateTime.Parse(getDateStrWSlashByNumStr(TXdataDate))
        typeMode1Condition = attobj(3)
        practiceSpeed = CInt(attobj(4))
        kcLayout(1).kEmpty = CBool(attobj(5))
        kcLayout(1).vEmpty = CBool(attobj(6))
        kbarWithLastDay = CBool(attobj(7))
        transFee(0) = CInt(attobj(8))
        isShowTip = CBool(attobj(9))
        useKBMode = CBool(attobj(10))


        buyKey = CInt(attobj(11))
        sellKey = CInt(attobj(12))
        interfaceMode = CInt(attobj(13))
        zoomInKey = CInt(attobj(14))
        zoomOutKey = CInt(attobj(15))
        numContPerTran = CInt(attobj(16))
        isTextButton = CBool(attobj(17))
        dTselectedInd = CInt(attobj(18))
        kchartCnt = CInt(attobj(19))
        showTWTXforDIF = CBool(attobj(20))
        numStopLoss = CInt(attobj(21))
        numStopGain = CInt(attobj(22))

        kcLayout(0).isShowV = CBool(attobj(23))
        kcLayout(0).isShowC = CBool(attobj(24))


        ' Slot 0's eight averages come from every other entry, 25, 27 and so on up to 39, so the
        ' per-chart blocks start at 41.
        Dim ind As Integer = 25
        Dim tind As Integer
        For j As Integer = 0 To 7
            kcLayout(0).kavgLB(j) = CInt(attobj(ind + j * 2))
        Next
        ind += 16

        ' Each following block of 20 entries fills one chart slot. If UBound is 80, tmp is 39 and
        ' i takes 0 and 20, filling kcLayout(1) and kcLayout(2).
        Dim tmp As Integer = UBound(attobj) - ind

        For i As Integer = 0 To tmp Step 20
            tind = ind + i

            Dim k = CInt(i / 20)
            kcLayout(k + 1).isShowV = CBool(attobj(tind))
            kcLayout(k + 1).isShowC = CBool(attobj(tind + 1))
            kcLayout(k + 1).dti = CInt(attobj(tind + 2))
            Dim tstr As String = attobj(tind + 3)
            ' Old-format files store the chart type as a number: dayaboveindex and the next two
            ' values map to day, week and month, and any other number indexes combo2items. Newer
            ' files store the text directly.
            If oldversion = 1 Then
                If tstr = dayaboveindex Then
                    kcLayout(k + 1).ct = "日" 'dayaboveindex
                ElseIf tstr = dayaboveindex + 1 Then
                    kcLayout(k + 1).ct = "週"
                ElseIf tstr = dayaboveindex + 2 Then
                    kcLayout(k + 1).ct = "月"
                Else
                    kcLayout(k + 1).ct = combo2items(CInt(tstr))
                End If
            Else
                kcLayout(k + 1).ct = tstr
            End If

            For j As Integer = 0 To 7
                ' The averages sit at block offsets 4, 6 and so on up to 18, again taking every
                ' other entry.
                kcLayout(k + 1).kavgLB(j) = CInt(attobj(tind + 4 + j * 2))
            Next


        Next

    End Sub
End Class
