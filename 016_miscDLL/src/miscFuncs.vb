Imports System.IO
Imports System.Text
Imports Ionic.Zip

''' <summary>
''' Shared helpers of the program: zip files (*.enc), the local log, time steps, control helpers,
''' and the product tables indexed by the product index dti
''' (0 台指期 TX, 1 加權指數 TW, 2 價差圖 DIF, 3 小台指 MTX, 4 電子期 TE, 5 金融期 TF).
''' </summary>
Public Module miscFuncs

#Region "product tables"
    ' Entry 6 is no product: 量價走勢, the preset of five charts (applyToKchart2) that the chart's
    ' product menu offers last (KChart.tsBtn_Clicked, tsBtn_TextChanged).
    Public combo1items() As String = {"台指期", "加權指數", "價差圖", "小台指", "電子期", "金融期", "量價走勢"}
    ' Chart periods: minutes, then day, week and month (PatternSearch takes the last three as
    ' the day/week/month choices).
    Public combo2items() As String = {"1", "5", "10", "15", "30", "60", "日", "週", "月"}
    ' Folder, file-name part and request code of each product.
    Public ind2dT() As String = {"TX", "TW", "DIF", "MTX", "TE", "TF"}
    ' First day with data (yyyymmdd); 小台指 started on 2001/04/09.
    Public minDataDay() As Integer = {20000104, 20000104, 20000104, 20010409, 20000104, 20000104}
    ' Price tick: index futures 1 point, 電子期 0.05, 金融期 0.2; the index has two decimals.
    Public MinTick() As Single = {1, 0.01, 1, 1, 0.05, 0.2}
    ' Money per point of price (the callers multiply a price difference by it): TX 200, MTX 50,
    ' TE 4000, TF 1000; the index and the spread are valued like TX.
    Public pricePerMinTick() As Integer = {200, 200, 200, 50, 4000, 1000}
    ' Futures transaction tax on stock-index futures, in 1/100000 of the contract value (十萬分之, as
    ' the settings dialog's TextBox13 shows and takes it, default "2").
    Public taxRate As Double = 2
    ' Divisor: tax per contract = Round(price / taxPerTran(dti)); see setTaxPerTran.
    Public taxPerTran() As Double = {250, 250, 250, 1000, 12.5, 50}

    ''' <summary>
    ''' Recomputes taxPerTran from taxRate: price * pricePerMinTick * taxRate / 100000 = price / taxPerTran.
    ''' </summary>
    Public Sub setTaxPerTran()
        For i As Integer = 0 To UBound(taxPerTran)
            taxPerTran(i) = 100000 / (taxRate * pricePerMinTick(i))
        Next
    End Sub
#End Region

#Region "zip"
    ' The program's common zip password; a file's password is commonPWD & pwd (pwd is the user
    ' id or ""), and "sysop" uses commonPWD alone, as LiveUpdate's UnZip reads them.
    Private commonPWD As String = "YOUR_ZIP_PASSWORD"

    Private Function zipPassword(ByVal pwd As String) As String
        If pwd = "sysop" Then Return commonPWD
        Return commonPWD + pwd
    End Function

    ''' <summary>
    ''' Writes data as a password-protected zip outFile (*.enc) holding one entry named after the
    ''' file. level is the compression level (9 = best); mode is kept for the callers (all pass 0).
    ''' </summary>
    Public Sub zip(ByVal data As Byte(), ByVal outFile As String, ByVal level As Integer, ByVal pwd As String, ByVal mode As Integer)
        Using zp As New ZipFile(Encoding.Default)
            zp.Password = zipPassword(pwd)
            zp.CompressionLevel = CType(level, Ionic.Zlib.CompressionLevel)
            zp.AddEntry(Path.GetFileNameWithoutExtension(outFile.Replace("\", "/")), data)
            zp.Save(outFile)
        End Using
    End Sub

    ' As LiveUpdate's UnZip: the first entry with commonPWD & pwd, then with the other password.
    Private Function UnZip(ByVal zp As ZipFile, ByVal pwd As String, ByRef innerName As String) As Byte()
        Dim pwds() As String = {zipPassword(pwd), If(pwd = "sysop", commonPWD + pwd, commonPWD)}
        For Each p As String In pwds
            Try
                Using ms As New MemoryStream
                    Dim entry As ZipEntry = zp(0)
                    entry.ExtractWithPassword(ms, p)
                    innerName = entry.FileName
                    Return ms.ToArray()
                End Using
            Catch ex As Exception
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the bytes of the zip file's entry (its name in innerName), or Nothing when the file
    ''' is missing, damaged or the password is wrong; callers then delete it and download it again.
    ''' </summary>
    Public Function Unzip2(ByVal zipPath As String, ByVal pwd As String, ByRef innerName As String, Optional ByVal txDate As String = "") As Byte()
        Try
            Dim ro As New ReadOptions With {.Encoding = Encoding.Default}
            Using zp As ZipFile = ZipFile.Read(zipPath, ro)
                Return UnZip(zp, pwd, innerName)
            End Using
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Unzips a server reply in memory; Nothing when it cannot be decompressed.
    ''' </summary>
    Public Function Unzip3(ByVal data As Byte(), ByVal pwd As String) As Byte()
        Try
            Using ms As New MemoryStream(data), zp As ZipFile = ZipFile.Read(ms)
                Return UnZip(zp, pwd, "")
            End Using
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
#End Region

#Region "log (as LiveUpdate's liveupdate.vb)"
    Public FLlogDir As String = ""
    Public FLlogFN As String = ""

    Private Function getCurMethod(ByVal levels As Integer, Optional ByVal toLevel As Integer = 1)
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

    ''' <summary>The caller's place for the log: "@ Class->Method: Line n".</summary>
    Public Function getCurInfo() As String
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
            lineNumber = objStackFrame.GetFileLineNumber()

            strTraceInfo = "@ " + className + "->" + methodName
            strTraceInfo = strTraceInfo + ": Line " & lineNumber
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return strTraceInfo
    End Function

    ''' <summary>Appends a line to CurDir\tmp\Log.txt.</summary>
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
#End Region

#Region "time"
    ' The next HHMMSS (or HHMM) value: 60 seconds carry into the minute, 60 minutes into the hour
    ' (as sDIndicForm.getTimeForm).
    Public Function getTimeForm(ByVal src As Integer) As Integer
        If src Mod 100 >= 60 Then
            src = CInt((Math.Floor(src / 100) + 1) * 100 + src Mod 100 - 60)
        End If
        If src Mod 10000 >= 6000 Then
            src = CInt((Math.Floor(src / 10000) + 1) * 10000 + src Mod 10000 - 6000)
        End If
        Return src
    End Function

    ''' <summary>
    ''' Counts the getTimeForm steps from fromi to targi; -1 when targi is earlier (as globalVars and
    ''' sDIndicForm have it).
    ''' </summary>
    Public Function getTimeDistance(ByVal fromi As Integer, ByVal targi As Integer) As Integer
        Dim i As Object = 0, timeInd As Object
        If targi < fromi Then
            Return -1
        End If
        For timeInd = fromi To targi
            timeInd = getTimeForm(timeInd)
            If timeInd = targi Then Exit For
            i += 1
        Next
        Return i
    End Function
#End Region

#Region "controls"
    ''' <summary>Finds a control by Name among parent's controls, nested ones included.</summary>
    Public Function getCtrl(ByVal parent As Control, ByVal name As String) As Control
        Dim found() As Control = parent.Controls.Find(name, True)
        If found.Length > 0 Then Return found(0)
        Return Nothing
    End Function

    ''' <summary>
    ''' Rescales a control's location and size, and those of its children, by the ratios of a form
    ''' resize. A SplitterPanel's own size belongs to its SplitContainer; only its children scale.
    ''' </summary>
    Public Sub setControl2FormWHL(ByVal c As Control, ByVal ratioW As Single, ByVal ratioH As Single)
        If Not TypeOf c Is SplitterPanel Then
            c.SetBounds(CInt(c.Left * ratioW), CInt(c.Top * ratioH), CInt(c.Width * ratioW), CInt(c.Height * ratioH))
        End If
        For Each cc As Control In c.Controls
            setControl2FormWHL(cc, ratioW, ratioH)
        Next
    End Sub

    ''' <summary>True when the control's BackColor is light enough for dark text and pens.</summary>
    Public Function BrightEnough(ByVal c As Control) As Boolean
        Dim bc As Color = c.BackColor
        Return 0.299 * bc.R + 0.587 * bc.G + 0.114 * bc.B >= 128
    End Function

    ''' <summary>Gives a control on a dark BackColor (and, with recurse, its children) white text.</summary>
    Public Sub setForeColorWhenBackColorTooDark(ByVal c As Control, ByVal recurse As Boolean)
        If Not BrightEnough(c) Then c.ForeColor = Color.White
        If recurse Then
            For Each cc As Control In c.Controls
                setForeColorWhenBackColorTooDark(cc, True)
            Next
        End If
    End Sub
#End Region

#Region "misc"
    ''' <summary>
    ''' Checks a condition such as "> 100", "&lt; 200", "> 100 and &lt; 300" or "&lt; 200 or > 400":
    ''' at most one "and"/"or", and each part is > or &lt; followed by a number (the rule of
    ''' dataAnalysisModule.do_combine_criteria).
    ''' </summary>
    Public Function checkFilter(ByVal s As String) As Boolean
        Dim tbstr As String = LCase(s.Trim)
        Dim Ar() As String = {tbstr}
        If InStr(tbstr, "and") <> 0 Then
            Ar = Split(tbstr, "and")
        ElseIf InStr(tbstr, "or") <> 0 Then
            Ar = Split(tbstr, "or")
        End If
        If Ar.Length > 2 Then Return False
        For Each part As String In Ar
            Dim tar As String = part.Trim
            If (Left(tar, 1) <> ">" AndAlso Left(tar, 1) <> "<") OrElse IsNumeric(Mid(tar, 2)) = False Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Loads the user's read-state records from decDir (mode 0: feature requests and comments,
    ''' funcReadDone.enc; 1: board topics, bbReadDone.enc). Each line of the Big5 text is one
    ''' record "submitter○●submit time○●last read time"; rd gets one Object() per record, or
    ''' stays empty when there is no file.
    ''' </summary>
    Public Sub init_ReadDone(ByVal decDir As String, ByRef rd() As Object, ByVal mode As Integer)
        ReDim rd(-1)
        Dim fn As String = decDir & If(mode = 0, "funcReadDone.enc", "bbReadDone.enc")
        If Not File.Exists(fn) Then Return
        Dim b() As Byte = Unzip2(fn, "", "")
        If b Is Nothing Then Return
        For Each ln As String In Split(Encoding.GetEncoding("Big5").GetString(b), vbCrLf)
            If ln.Trim = "" Then Continue For
            Dim f() As String = Split(ln, "○●")
            ReDim Preserve f(2)
            ReDim Preserve rd(rd.Length)
            rd(rd.Length - 1) = New Object() {If(f(0), ""), If(f(1), ""), If(f(2), "")}
        Next
    End Sub

    ''' <summary>
    ''' Sends a mail to toAddr (the new user's mailbox) with a blind copy to bcc, which is also the
    ''' sender, through the SMTP host and port of the appSettings keys "smtpHost" and "smtpPort"
    ''' (default 127.0.0.1:8025). priority "high"/"low" sets the mail priority; cc is copied when it
    ''' is an address.
    ''' </summary>
    Public Sub doSendEmail(ByVal bcc As String, ByVal toAddr As String, ByVal title As String, ByVal content As String, ByVal priority As String, ByVal cc As String)
        Try
            Dim host As String = If(System.Configuration.ConfigurationManager.AppSettings("smtpHost"), "127.0.0.1")
            Dim port As Integer = CInt(If(System.Configuration.ConfigurationManager.AppSettings("smtpPort"), "8025"))
            Using m As New System.Net.Mail.MailMessage(bcc, toAddr, title, content), smtp As New System.Net.Mail.SmtpClient(host, port)
                m.Bcc.Add(bcc)
                If InStr(cc, "@") > 0 Then m.CC.Add(cc)
                If LCase(priority) = "high" Then m.Priority = System.Net.Mail.MailPriority.High
                If LCase(priority) = "low" Then m.Priority = System.Net.Mail.MailPriority.Low
                smtp.Send(m)
            End Using
        Catch ex As Exception
            MsgBox("Err@doSendEmail: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The exe of the default web browser from the registry (without one, as under Mono, the system's
    ''' xdg-open), or "" when the system gives none (the caller then falls back to fixed paths).
    ''' </summary>
    Public Function getDefaultBrowser() As String
        Try
            Dim pid As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\Shell\Associations\UrlAssociations\http\UserChoice", "ProgId", Nothing)
            Dim cmd As String = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & If(pid, "http") & "\shell\open\command", "", Nothing)
            If cmd Is Nothing Then
                ' No registry entry (Mono on Linux): the system's URL opener xdg-open from PATH, the one Mono's own shell execute uses.
                Dim dir As String = Array.Find(Split(Environment.GetEnvironmentVariable("PATH"), Path.PathSeparator), Function(d) File.Exists(d & "/xdg-open"))
                Return If(dir Is Nothing, "", dir & "/xdg-open")
            End If
            If cmd.StartsWith("""") Then Return Split(cmd, """")(1)
            Return Split(cmd, " ")(0)
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region

End Module
