Imports System.IO
Imports System.Threading
Imports System.Windows.Forms.Application

''' <summary>
''' Form that checks tmp\LU.txt, downloads and unpacks each file it lists on a worker thread, copies
''' the results into the current folder and then starts the main program. The worker writes
''' numFilesIsUpdated and curDLfn, and ttimer_Tick reads them on the UI thread to draw progress. The
''' call order is Shown, then Button1_Click, then doUpdate, which starts getprogramfile and waits
''' for it.
''' </summary>
Public Class liveupdate
    Dim ttimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Count of finished files seen on the last tick that found the current file on disk. Starting
    ''' at -99 makes the first such tick see a change and reset ProgressBar2.
    ''' </summary>
    Dim tnumFilesIsUpdated As Integer = -99

    Dim ISP_static_ip As String = globalVars.serverHostName
    Dim serverHostName As String = globalVars.serverHostName & ":" & portServ

    ''' <summary>
    ''' Written by the worker thread and read by the timer. As Single, the percentage divisions in
    ''' ttimer_Tick and doUpdate are floating point.
    ''' </summary>
    Dim numFilesToUpdate, numFilesIsUpdated, bytesToUpdate, bytesIsUpdated As Single
    ''' <summary>
    ''' Taken once when the form is created. Every tmp and target path is built from it, while FLLog
    ''' reads CurDir() again on its first call.
    ''' </summary>
    Dim ccurdir As String = CurDir()

    Dim tcpc1 As TCPCli = New TCPCli(portServ)

    ''' <summary>
    ''' Name from LU.txt that the worker is fetching now. The timer uses it to find the file in tmp
    ''' and to label ProgressBar2.
    ''' </summary>
    Dim curDLfn As String
    Dim outDN As String
    Dim progName As String = "FutureLearning.exe"
    Dim thrd As Thread

    Public FLlogDir As String = ""
    Public FLlogFN As String = ""
    ''' <summary>
    ''' Centres the form on the primary screen. For example, a 1920-wide screen and a 400-wide form
    ''' give x = 960 - 200 = 760; fractional results are rounded on assignment to Integer.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim w, h As Integer
        w = Screen.PrimaryScreen.Bounds.Width
        h = Screen.PrimaryScreen.Bounds.Height
        Dim toX As Integer = w / 2 - Me.Width / 2
        Dim toY As Integer = h / 2 - Me.Height / 2
        Me.SetDesktopLocation(toX, toY)
    End Sub

    ''' <summary>
    ''' Must run before the worker starts, because doUpdate later calls ttimer.Stop() and needs
    ''' ttimer to be set.
    ''' </summary>
    Public Sub startProgressBar()
        ProgressBar1.Value = 0
        ProgressBar2.Value = 0

        ttimer = New System.Windows.Forms.Timer()
        AddHandler ttimer.Tick, AddressOf ttimer_Tick
        ttimer.Interval = 200
        ttimer.Start()
        ttimer.Enabled = True
    End Sub

    ''' <summary>
    ''' The timer is stopped on entry and restarted at the end, so the 200 ms interval counts from
    ''' the end of each tick.
    ''' </summary>
    Private Sub ttimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.[Stop]()
        Dim tval As Single
        ' ProgressBar1 shows the share of files done and only moves forward. For example, 3 of 12
        ' gives 25; once the counts are equal it is set to 100.
        If ProgressBar1.Value < 100 Then
            If numFilesToUpdate = numFilesIsUpdated Then
                ProgressBar1.Value = 100
            Else
                tval = 100.0F * numFilesIsUpdated / numFilesToUpdate
                If tval > 100 Then
                    ProgressBar1.Value = 100
                ElseIf tval > ProgressBar1.Value Then
                    ProgressBar1.Value = tval
                End If
            End If
        End If
        Label2.Text = "完成 " + numFilesIsUpdated.ToString + " 個 / " + numFilesToUpdate.ToString + " 個檔案 (" + (Math.Floor(numFilesIsUpdated * 100.0F / numFilesToUpdate)).ToString + " ％)"

        ' ProgressBar2 does not measure bytes. While the current file exists in tmp it gains 2 per
        ' tick, which is 10 per second, and so reaches 100 after about 10 seconds.
        If My.Computer.FileSystem.FileExists(outDN & "\" & curDLfn) Then
            ' A change in the finished count means a new file has started, so ProgressBar2 starts
            ' again from 0.
            If tnumFilesIsUpdated <> numFilesIsUpdated Then
                ProgressBar2.Value = 0
                Label3.Text = "0 ％"
                Me.Update()
            End If

            tval = ProgressBar2.Value + 2
            If tval > 100 Then
                ProgressBar2.Value = 100
            ElseIf tval > ProgressBar2.Value Then
                ProgressBar2.Value = tval
            End If
            Label3.Text = ProgressBar2.Value.ToString + " ％" + " (" + curDLfn + ")"
            ' Centres the label again, because its width follows the text.
            Label3.Location = New Point(Me.Width / 2 - Label3.Width / 2, Label3.Location.Y)
            tnumFilesIsUpdated = numFilesIsUpdated
            Me.Update()
        End If
        sender.Start()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Each non-empty name in LU.txt gets at most two attempts (j = 0
    ''' and j = 1). A second failure logs the error, sets errflag and abandons the rest of the list.
    ''' The second loop then copies the files or only cleans up.
    ''' </summary>
    Private Sub getprogramfile()

        outDN = ccurdir & "\tmp\"
        Dim ServURL As String = "http://" + serverHostName + "/liveupdate2/FutureLearning/"
        Dim TGfn As String = ""
        Dim bpname As String = "liveupdate.exe"
        Dim mainprogname As String = outDN + progName
        Dim errflag As Boolean = False
        Dim l() As String = Split(My.Computer.FileSystem.ReadAllText(outDN & "LU.txt"), ",")

        ' UBound of the split equals the number of commas. For example, "a.dll,b.exe," gives 2,
        ' and its empty last entry is skipped below.
        numFilesToUpdate = UBound(l)
        For i = 0 To UBound(l)
            TGfn = Trim(l(i))
            If TGfn = "" Then
                Continue For
            End If
            Dim j As Integer = 0
            While True
                If j >= 2 Then
                    FLLog(getCurInfo() + ": update failed.")
                    errflag = True
                    Exit For
                End If
                curDLfn = TGfn

                Try
                    ' The server zip is named after the part before the last dot, so "sub\a.dll"
                    ' becomes "sub\a.zip". It is saved under the target name with no credentials,
                    ' no UI, a 10 second timeout and overwrite on. A name without a dot makes Mid
                    ' get length -1 and throw, which is counted as a failed attempt.
                    My.Computer.Network.DownloadFile(ServURL + Mid(TGfn, 1, TGfn.LastIndexOf(".")) + ".zip", outDN & "\" & TGfn, "", "", False, 1000 * 10, True)

                    ' A zero-length download is a failed attempt. Every failure path drops and
                    ' recreates tcpc1 before retrying.
                    If My.Computer.FileSystem.ReadAllBytes(outDN & "\" & TGfn).Length > 0 Then
                        FLLog(getCurInfo() + ": " + l(i) + " downloaded. ")

                        ' Names with subfolders need their parent directory under tmp before the
                        ' unpacked file is written.
                        Dim z As String = Directory.GetParent(outDN & TGfn).ToString

                        If Not My.Computer.FileSystem.DirectoryExists(z) Then
                            My.Computer.FileSystem.CreateDirectory(z)
                        End If
                        ' A Nothing result from Unzip2 also counts as a failed attempt.
                        Dim bty() As Byte = Unzip2(outDN & "\" & TGfn, commonPWD, "")
                        If bty Is Nothing Then
                            FLLog(getCurInfo() + ": " + l(i) + " isnot decodable. ")
                            tcpc1.disconnectToServer()
                            tcpc1 = New TCPCli(portServ)
                            j += 1
                            Continue While
                        End If

                        ' File.Create truncates the downloaded zip and writes the unpacked bytes
                        ' over it, so the tmp file ends up holding the final content.
                        Dim fs As System.IO.FileStream = File.Create(outDN & TGfn)
                        fs.Write(bty, 0, bty.Length)
                        fs.Close()
                        ' Only counted after the file is written. The timer's bars read this
                        ' value.
                        numFilesIsUpdated += 1
                        FLLog(getCurInfo() + ": " + outDN & TGfn + " created. ")
                    Else
                        tcpc1.disconnectToServer()
                        tcpc1 = New TCPCli(portServ)
                        j += 1
                        Continue While
                    End If
                Catch ex As Exception
                    FLLog(getCurInfo() + ": " + l(i) + " download failed, Ex=" + ex.ToString)
                    tcpc1.disconnectToServer()
                    tcpc1 = New TCPCli(portServ)
                    j += 1
                    Continue While
                End Try

                ' Reached only on success, so the retry loop ends for this name.
                Exit While
            End While
        Next

        tcpc1.disconnectToServer()

        FLLog(vbCrLf + getCurInfo() + ": do file copy")

        ' Runs over the whole list even when errflag is set. In that case nothing is copied, but
        ' the tmp copies are still deleted.
        For i = 0 To UBound(l) '##process update
            Try
                TGfn = Trim(l(i))
                If TGfn = "" Then
                    Continue For
                End If
                ' Without an error, the updater's own exe is skipped entirely, so it is neither
                ' copied nor deleted from tmp.
                If LCase(TGfn) = bpname AndAlso Not errflag Then
                    Continue For
                End If
                If Not My.Computer.FileSystem.FileExists(outDN & TGfn) AndAlso Not errflag Then
                    ' After this message FileCopy throws and the Catch logs it, so the loop goes
                    ' on with the next entry.
                    MsgBox("Err@LiveUpdate: " & mainprogname & " not found.")
                End If
                If Not errflag Then
                    FileSystem.FileCopy(outDN & TGfn, ccurdir + "\" + TGfn)
                    FLLog(getCurInfo() + ": " + outDN & TGfn + " is copied to " + ccurdir + "\" + TGfn)
                End If
                If My.Computer.FileSystem.FileExists(outDN & TGfn) Then
                    My.Computer.FileSystem.DeleteFile(outDN & TGfn)
                    FLLog(getCurInfo() + ": " + outDN & TGfn + " is deleted.")
                End If

            Catch ex As Exception
                ' Catching per entry keeps one bad file from stopping the copy of the rest.
                FLLog(getCurInfo() + ": Do " + outDN & l(i) + ", Ex=" + ex.ToString)
            End Try

        Next i

    End Sub

    ''' <summary>
    ''' Selects "yes" and clicks Button1 in code, so the update starts as soon as the form appears,
    ''' without user input.
    ''' </summary>
    Private Sub liveupdate_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        Label1.Text = ""
        Label1.Location = New Point(Me.Width / 2 - Label1.Width / 2, Label1.Location.Y)
        RadioButton1.Checked = True
        Me.TopMost = True
        Button1.PerformClick()
    End Sub
    ''' <summary>
    ''' Runs on the UI thread. Without LU.txt it only closes the form. The DoEvents loop keeps the
    ''' form painting and the timer ticking until the worker ends. The background flag keeps the
    ''' thread from holding the process open.
    ''' </summary>
    Private Sub doUpdate()
        Try
            Dim ttmpdir As String = ccurdir & "\tmp\"

            If My.Computer.FileSystem.FileExists(ttmpdir & "LU.txt") Then
                Dim l As String = My.Computer.FileSystem.ReadAllText(ccurdir & "\tmp\LU.txt")
                numFilesToUpdate = UBound(Split(l, ","))
                Label2.Text = "完成 0 個 / " + numFilesToUpdate.ToString + " 個檔案 (0 ％)"
                Label2.Location = New Point(Me.Width / 2 - Label2.Width / 2, Label2.Location.Y)

                Label3.Text = "0 ％"
                startProgressBar()
                thrd = New Thread(New ThreadStart(AddressOf getprogramfile))
                thrd.IsBackground = True
                thrd.SetApartmentState(ApartmentState.STA)
                thrd.Start()
                While thrd.IsAlive
                    System.Windows.Forms.Application.DoEvents()
                End While

                ' Sets the final display and holds it for 2 seconds. It then deletes LU.txt so the
                ' next start does not repeat the update, and starts the main program.
                ttimer.Stop()
                ProgressBar1.Value = 100
                ProgressBar2.Value = 100
                Label2.Text = "完成 " + numFilesIsUpdated.ToString + " 個 / " + numFilesToUpdate.ToString + " 個檔案 (" + (Math.Floor(numFilesIsUpdated * 100.0F / numFilesToUpdate)).ToString + " ％)"
                Label3.Text = "100 ％" + " (" + curDLfn + ")"
                Me.Update()
                Thread.Sleep(2000)
                If My.Computer.FileSystem.FileExists(ttmpdir & "LU.txt") Then
                    My.Computer.FileSystem.DeleteFile(ttmpdir & "LU.txt")
                    FLLog(getCurInfo() + ": " + ttmpdir & "LU.txt is deleted.")
                End If
                FLLog(getCurInfo() + ": doMainFile().")
                doMainFile()
            End If

            ' Reached whether or not an update ran.
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.ToString)
            FLLog(getCurInfo())
        End Try
    End Sub

    ''' <summary>
    ''' Starts progName maximized, so it depends on the working directory being the program folder.
    ''' </summary>
    Private Sub doMainFile()

        Dim procDrawing As System.Diagnostics.Process
        procDrawing = New System.Diagnostics.Process()
        ' By name in the current (program) folder: under Mono a path joined with "\" gives the started exe a wrong base folder.
        procDrawing.StartInfo.FileName = progName
        'http://msdn.microsoft.com/zh-tw/library/system.diagnostics.processwindowstyle(v=vs.71).aspx
        '   Hidden = 1, Maximized = 3, Minimized = 2, Normal = 0, 
        procDrawing.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Maximized
        procDrawing.Start()

    End Sub
    ''' <summary>
    ''' Builds "A-&gt;B-&gt;C" from frame levels down to toLevel, outermost first, then drops the
    ''' trailing "-&gt;". A levels value beyond the stack's depth makes GetFrame return Nothing and
    ''' the call throw.
    ''' </summary>
    Public Function getCurMethod(ByVal levels As Integer, Optional ByVal toLevel As Integer = 1)
        Dim strTraceInfo As String = ""
        Dim objStackTrace As System.Diagnostics.StackTrace
        Dim objStackFrame As System.Diagnostics.StackFrame

        objStackTrace = New System.Diagnostics.StackTrace(True)

        For iLoop As Integer = levels To toLevel Step -1
            objStackFrame = objStackTrace.GetFrame(iLoop)
            strTraceInfo &= objStackFrame.GetMethod.Name & "->"
        Next

        Return Mid(strTraceInfo, 1, strTraceInfo.Length - 2)
    End Function
    Public Function getCurInfo() As String

        'Returns current class, method chain and line number
        Dim lineNumber As Integer
        Dim strTraceInfo As String = ""
        Try


            Dim objStackTrace As New System.Diagnostics.StackTrace(True)
            Dim upLevels As Integer = 5
            Dim objStackFrame As Diagnostics.StackFrame


            If objStackTrace.GetFrames.GetLength(0) - 1 < upLevels Then
                upLevels = objStackTrace.GetFrames.GetLength(0) - 1
            End If

            Dim className As String = objStackTrace.GetFrame(upLevels).GetMethod().ReflectedType.FullName()
            Dim methodName As String = getCurMethod(upLevels, 2)

            objStackFrame = objStackTrace.GetFrame(1)
            ' GetFileLineNumber gives 0 when no debug symbols are available.
            lineNumber = objStackFrame.GetFileLineNumber()
            objStackFrame.GetFileName()

            strTraceInfo = "@ " + className + "->" + methodName
            strTraceInfo = strTraceInfo + ": Line " & lineNumber

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return strTraceInfo
    End Function
    ''' <summary>
    ''' On its first call it fixes the log at CurDir()\tmp\Log.txt and creates tmp if needed. Both
    ''' threads call it. The file is opened and closed each time, so every line is on disk when the
    ''' call returns; failures only show a message.
    ''' </summary>
    Public Sub FLLog(ByVal str As String)
        Try
            If FLlogDir = "" Then
                FLlogDir = CurDir()
                FLlogFN = "Log.txt"
                If Not My.Computer.FileSystem.DirectoryExists(FLlogDir & "\tmp\") Then
                    My.Computer.FileSystem.CreateDirectory(FLlogDir & "\tmp\")
                End If
            End If

            Dim objWriter As StreamWriter = File.AppendText(FLlogDir + "\tmp\" + FLlogFN)
            objWriter.WriteLine(str)
            objWriter.Flush()
            objWriter.Close()
            objWriter.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Aborts the worker if one was started, so closing the form during a download stops it.
    ''' </summary>
    Private Sub liveupdate_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not thrd Is Nothing Then
                thrd.Abort()
                thrd = Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' "Yes" swaps the choice controls for the progress display and runs doUpdate, which closes the
    ''' form itself. "No" starts the main program without updating.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim t1, t2 As Boolean
        t1 = Me.RadioButton1.Checked
        t2 = Me.RadioButton2.Checked

        ' With neither option chosen, it prompts and returns without closing.
        If Not t1 AndAlso Not t2 Then
            MsgBox("請選擇 ""是"" 或 ""否""")
            Exit Sub
        End If
        If t1 Then
            RadioButton1.Visible = False
            RadioButton2.Visible = False
            Button1.Visible = False
            Label1.Text = "程式更新中... 請稍候"

            Label1.Location = New Point(Me.Width / 2 - Label1.Width / 2, Label1.Location.Y)
            Label2.Visible = True
            Label3.Visible = True
            ProgressBar1.Visible = True
            ProgressBar2.Visible = True
            doUpdate()
        ElseIf t2 Then
            doMainFile()
        End If
        ' An empty skipLU.txt is written to tmp in both branches, even after doUpdate has already
        ' closed the form.
        System.IO.File.WriteAllText(ccurdir & "\tmp\skipLU.txt", "")
        Me.Close()
    End Sub

End Class
