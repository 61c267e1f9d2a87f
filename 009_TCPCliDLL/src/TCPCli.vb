Partial Public Class TCPCli
    Implements IDisposable

    ' appSettings "serverIP" / "serverPort" (App.config) point the client at a chosen server, e.g. 127.0.0.1.
    Public Shared ipAddrServ As String = System.Configuration.ConfigurationManager.AppSettings("serverIP") & ""
    ''' <summary>
    ''' When the serverPort key is missing, AppSettings returns Nothing and the If() falls back to
    ''' "8004". A value that is not numeric makes CInt throw while the shared fields are being
    ''' initialised.
    ''' </summary>
    Public Shared portServ As Integer = CInt(If(System.Configuration.ConfigurationManager.AppSettings("serverPort"), "8004"))
    ''' <summary>
    ''' Cycles the shared port through serverCnt consecutive ports that start at 8004. With
    ''' serverCnt = 3: 8004 goes to 8005, 8005 to 8006, and 8006 wraps to 8004 because (2 + 1) Mod 3
    ''' = 0. It is an instance method but changes the port for every instance.
    ''' </summary>
    Public Sub chgPort()
        portServ = 8004 + (portServ - 8004 + 1) Mod serverCnt
    End Sub
    ''' <summary>
    ''' When non-empty, getPaddr returns this text as is, instead of looking up a local IPv4
    ''' address.
    ''' </summary>
    Public Shared macAddr As String = ""
    ''' <summary>
    ''' Shared across instances, so only the first TCPCli built in the process gets the time-based
    ''' port offset in New.
    ''' </summary>
    Public Shared firstTime As Boolean = True
    ''' <summary>
    ''' Number of consecutive server ports. chgPort and the first-instance offset in New both work
    ''' within this range.
    ''' </summary>
    Public Shared serverCnt As Integer = 3
    ''' <summary>
    ''' A portnum other than -1 replaces the shared port for all instances. The offset is still
    ''' added afterwards on the first construction. For example, New(9000) when Date.Now.Second is
    ''' 10 gives 9000 + (10 Mod 3) = 9001.
    ''' </summary>
    Public Sub New(Optional portnum As Integer = -1)
        If portnum <> -1 Then portServ = portnum
        If firstTime Then
            firstTime = False
            ' Mod binds tighter than +, so only the seconds value is reduced. At second 47 with
            ' the default port, 47 Mod 3 = 2 and portServ becomes 8006.
            portServ = portServ + Date.Now.Second Mod serverCnt
        End If

    End Sub

    ''' <summary>
    ''' getIPfromHostname uses this as the server address when the configured serverIP is empty.
    ''' </summary>
    Private ISP_static_ip As String = "203.0.113.30"
    ''' <summary>
    ''' getIPfromHostname resolves this name by DNS when the static address does not answer a ping.
    ''' </summary>
    Private serverHostName As String = "appserver.example"
    ''' <summary>
    ''' Returned as the result text by several request methods when reading or decoding the reply
    ''' throws.
    ''' </summary>
    Private sockErr As String = "無法連至伺服器, 請檢查您的網路或是伺服器目前無回應。"
    ''' <summary>
    ''' Background thread running ReadSocket. ReadSocket exits after one complete reply, so
    ''' connectToServer starts a new one whenever the previous thread is no longer alive.
    ''' </summary>
    Public tcpThd As System.Threading.Thread
    ''' <summary>
    ''' Receive area of 4096 bytes. connectToServer also sets the socket's ReceiveBufferSize to this
    ''' length.
    ''' </summary>
    Public readBuffer(4095) As [Byte]
    ''' <summary>
    ''' Payload of the current reply, without its 10-byte length header. ReadSocket appends to it
    ''' until its length equals fileSize.
    ''' </summary>
    Public B2(-1) As [Byte]
    ''' <summary>
    ''' waitTillreadDone keeps payload bytes here that arrived before a timeout. When it re-requests
    ''' the data it puts them in front of the resumed part.
    ''' </summary>
    Public B3(-1) As [Byte]
    ''' <summary>
    ''' Offset in readBuffer just past the last received byte. getDataFromReadBuffer and
    ''' getfilebystr use it when B2 is empty.
    ''' </summary>
    Public aftrcnt As Integer
    Public writeBuffer() As [Byte]
    Public stm As System.IO.Stream
    Public tcpclnt As System.Net.Sockets.TcpClient
    ''' <summary>
    ''' ReadSocket sets this when a reply is complete or too short to hold a header.
    ''' waitTillreadDone polls it. getDataFromReadBuffer and getfilebystr clear it.
    ''' </summary>
    Public readDone As Boolean = False
    Public loginName As String = "UnknownUser"
    ''' <summary>
    ''' Width of the ASCII decimal length header that starts every reply. It is also the zero-padded
    ''' width of the sizes this client sends.
    ''' </summary>
    Public lenSize As Integer = 10
    Public readNum As Integer
    Public fileSize As Integer
    Public curMode As Integer
    Public readCnt As Integer
    Public prevcnt As Integer
    ''' <summary>
    ''' Size from the first header seen since the last waitTillreadDone finished. -1 means no header
    ''' has arrived yet. waitTillreadDone compares resumed data against it and then resets it.
    ''' </summary>
    Public totfilesize As Integer = -1

    ''' <summary>
    ''' Reuses the existing TcpClient if there is one. Otherwise it creates a client with
    ''' keep-alive, reuse-address and linger options. It then connects and makes sure a reader
    ''' thread is running. When already connected, the inner loop is skipped, so calling this again
    ''' only restarts the reader if needed.
    ''' </summary>
    Function connectToServer(ByVal ipAddress As String, ByVal portNumber As Integer, ByVal loginName As String) As Boolean
        Dim cnt As Integer
        Do
            If tcpclnt Is Nothing Then
                tcpclnt = New Net.Sockets.TcpClient
                tcpclnt.Client.SetSocketOption(Net.Sockets.SocketOptionLevel.Socket, Net.Sockets.SocketOptionName.DontLinger, True)
                tcpclnt.Client.SetSocketOption(Net.Sockets.SocketOptionLevel.Socket, Net.Sockets.SocketOptionName.KeepAlive, True)
                tcpclnt.Client.SetSocketOption(Net.Sockets.SocketOptionLevel.Socket, Net.Sockets.SocketOptionName.ReuseAddress, True)
                tcpclnt.Client.SetSocketOption(Net.Sockets.SocketOptionLevel.Tcp, Net.Sockets.SocketOptionName.Debug, True)
            End If
            Try
                ' Connect either succeeds or throws, so this loop normally runs at most once. Each
                ' failure ends up in the Catch below, which may replace the client and try the
                ' outer loop again.
                Do Until tcpclnt.Connected
                    tcpclnt.Connect(ipAddress.Trim, portNumber)
                    ' Matches the socket receive buffer to the 4096-byte readBuffer that
                    ' ReadSocket fills.
                    tcpclnt.ReceiveBufferSize = UBound(readBuffer) + 1
                    stm = tcpclnt.GetStream
                Loop
                Exit Do
            Catch ex As Exception
                cnt += 1
                ' The third failed attempt gives up with False. Two specific exception messages
                ' discard the client first, so the next pass builds a fresh one. Any other failure
                ' retries with the same client object.
                If cnt > 2 Then
                    Return False
                ElseIf InStr(ex.Message, "對一個已連線的通訊端發出連線要求") Then
                    tcpclnt.Close()
                    tcpclnt = Nothing
                ElseIf InStr(ex.Message, "無法存取已處置的物件") Then
                    tcpclnt = Nothing
                End If
            End Try
        Loop

        ' Keeps at most one live reader per instance. A reader that has finished a reply is
        ' replaced here when the next write reconnects.
        If tcpThd Is Nothing OrElse Not tcpThd.IsAlive Then
            tcpThd = New System.Threading.Thread(AddressOf ReadSocket)
            tcpThd.IsBackground = True
            tcpThd.Start()
        End If

        ' Drops any payload left from an earlier reply so the next reply is not appended to it.
        ReDim B2(-1)
        Return True
    End Function

    ''' <summary>
    ''' Reads one reply that is framed by a 10-digit ASCII length header. The first read must hold
    ''' the whole header. Each read appends the payload bytes to B2, and the loop stops when
    ''' B2.Length equals the header value. The received bytes stay in readBuffer as well, for
    ''' callers that read it directly.
    ''' </summary>
    Sub ReadSocket()
        readNum = 0
        fileSize = 0
        curMode = 0

        Dim i As Integer
        Dim B(lenSize - 1) As Byte
        readDone = False

        prevcnt = 0
        readCnt = 0
        aftrcnt = 0
        ReDim B2(-1)
        Do
            Try
                ' Advances the write offset past the previous read, so successive reads fill
                ' readBuffer back to back.
                prevcnt += readCnt
                ' Space left in readBuffer. For example, after reads of 1000 and 2000 bytes, i =
                ' 4096 - 3000 = 1096.
                i = UBound(readBuffer) + 1 - prevcnt
                readCnt = stm.Read(readBuffer, prevcnt, i)
                ' Zero bytes means the remote side closed the stream. The thread ends without
                ' setting readDone, so waitTillreadDone runs into its timeout.
                If readCnt = 0 Then Exit Do
                aftrcnt = prevcnt + readCnt
                Dim tmp As Integer = B2.Length
                If readNum = 0 Then
                    ' A first read shorter than the header sets curMode 2 and readDone. Those
                    ' bytes are only reachable through readBuffer and aftrcnt.
                    If readCnt >= lenSize Then
                        curMode = 1
                        Array.ConstrainedCopy(readBuffer, 0, B, 0, lenSize)
                        ' Val reads the leading decimal digits. For example, the header
                        ' "0000000123" gives fileSize 123.
                        fileSize = Val(System.Text.Encoding.ASCII.GetString(B))
                        If totfilesize = -1 Then totfilesize = fileSize
                        If readCnt > lenSize Then
                            ' Grows B2 by the payload part of this first read. A 100-byte read
                            ' adds 90 bytes after the 10-byte header.
                            ReDim Preserve B2(tmp + readCnt - lenSize - 1)
                            Array.ConstrainedCopy(readBuffer, lenSize, B2, tmp, readCnt - lenSize)
                        End If
                    Else
                        curMode = 2
                        readDone = True
                        Exit Do '不應該有這種情況!
                    End If
                Else
                    ' Later reads start at prevcnt in readBuffer, so that is where the copy into
                    ' B2 begins.
                    ReDim Preserve B2(tmp + readCnt - 1)
                    Array.ConstrainedCopy(readBuffer, prevcnt, B2, tmp, readCnt)
                End If
                If B2.Length = fileSize Then
                    readDone = True
                    Exit Do
                ElseIf aftrcnt = readBuffer.Length Then
                    prevcnt = 0
                    readCnt = 0
                    aftrcnt = 0
                End If
                readNum += 1
            Catch ex As Exception
                Dim mm As String = ex.Message
                ' Cancellation, thread-abort and connection-closed messages, matched by their
                ' text, end the reader quietly. disconnectToServer aborts this thread and closes
                ' the stream, which produces such messages.
                If InStr(LCase(mm), "wsacancelblockingcall") Then
                    Exit Do
                ElseIf InStr(mm, "執行緒已經中止") Then
                    Exit Do
                ElseIf InStr(mm, "遠端主機已強制關閉一個現存的連線") Then
                    Exit Do
                ElseIf InStr(mm, "正在中止") Then
                    Exit Do
                ElseIf InStr(LCase(mm), "thread was being aborted") Then
                    Exit Do
                ElseIf InStr(LCase(mm), "連線已被您主機上的軟體中止") Then
                    'debug: 這是客戶端呼叫stm.close之後線程發生的, thd.abort會出此問題
                    Exit Do
                Else
                    ' Unexpected errors are sent straight to the server as an "Exception:" message
                    ' through writeToServer, without waiting for a reply.
                    writeToServer("Exception: " + loginName + "," + ex.ToString)
                    Exit Do
                End If

            End Try
        Loop

    End Sub

    ''' <summary>
    ''' Sends strn encoded as Big5, or the raw buffer when strn is Nothing. It first calls tcpIni,
    ''' which resolves and connects if needed and restarts the reader. It returns 0 on success, 998
    ''' when tcpIni fails, and 999 after a third failed write, each failure having closed and
    ''' rebuilt the connection.
    ''' </summary>
    Function writeToServer(Optional ByVal strn As String = Nothing, Optional ByRef buffer() As Byte = Nothing, Optional ByVal hasSize As Integer = 0) As Integer
        Dim conCnt As Integer
resnd:
        If tcpIni() Then Return 998
        Try
            Dim B() As Byte
            ' A nonzero hasSize adds "＃＆＊" and the count to the command. waitTillreadDone uses
            ' this to tell the server how many bytes it already has. It is cleared so a retry
            ' through resnd does not add it twice.
            If hasSize Then
                strn = strn + "＃＆＊" + hasSize.ToString
                hasSize = 0
            End If
            If strn Is Nothing Then
                B = buffer
            Else
                B = System.Text.Encoding.GetEncoding("Big5").GetBytes(strn)
            End If
            ' When there is no stream the write is skipped, yet 0 is still returned.
            If Not stm Is Nothing Then
                stm.Write(B, 0, B.Length)
            End If
            Return 0
        Catch ex As Exception
            If InStr(ex.Message, "無法寫入資料至傳輸連接: 遠端主機已強制關閉一個現存的連線") = 0 Then tcpSendException(loginName, ex.ToString)
        End Try
        ' conCnt counts the failed writes before this one: the first and second failures reconnect
        ' and retry, and the third returns 999.
        If conCnt > 1 Then
            Return 999
        Else
            conCnt += 1
            tcpclnt.Close()
            tcpclnt = Nothing
            GoTo resnd
        End If
    End Function

    Private Sub disableThd()
        If tcpThd IsNot Nothing Then
            ' Stops the reader before disconnectToServer closes the stream. The reader's Catch
            ' treats the abort message as a normal exit.
            tcpThd.Abort()
            tcpThd = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Stream and client are closed only when a client exists. Afterwards both fields are Nothing,
    ''' so the next writeToServer goes through connectToServer and creates a new TcpClient.
    ''' </summary>
    Sub disconnectToServer()
        disableThd()
        If Not tcpclnt Is Nothing Then
            If Not stm Is Nothing Then
                stm.Close()
                stm.Dispose()
                stm = Nothing
            End If
            tcpclnt.Close()
            tcpclnt = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Closes the connection and empties all byte buffers. Nothing else is released here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        disconnectToServer()
        ReDim readBuffer(-1)
        ReDim B2(-1)
        ReDim B3(-1)
        ReDim writeBuffer(-1)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs only while ipAddrServ is empty. It first tries the static address. If that does not
    ''' answer a ping, it uses the first DNS address of serverHostName. Any exception sets the
    ''' address back to empty, so the next call tries again.
    ''' </summary>
    Private Sub getIPfromHostname()
        If ipAddrServ = "" Then
            ipAddrServ = ISP_static_ip
            Try
                If Not My.Computer.Network.Ping(ipAddrServ) Then
                    ipAddrServ = Net.Dns.GetHostAddresses(serverHostName)(0).ToString
                End If
            Catch ex As Exception
                ipAddrServ = ""
            End Try
        Else
            Return
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 when a connection is up and 1 otherwise. Only an exception thrown here shows the
    ''' message box. A plain connect failure is just returned.
    ''' </summary>
    Public Function tcpIni() As Integer
        Try
            Call getIPfromHostname()
            If Not connectToServer(ipAddrServ, portServ, loginName) Then
                Return 1
            End If

        Catch ex As Exception
            MsgBox("無法連接至伺服器，請檢查您的網路連線。")
            Return 1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Polls readDone once a second. It returns 0 when the reply is complete. After waitTime ms
    ''' without completion it returns 1, or, when str is given, it reconnects and re-requests the
    ''' data. Each re-request passes the byte count already held, so the server can send only the
    ''' rest.
    ''' </summary>
    Private Function waitTillreadDone(ByVal waitTime As Integer, Optional ByVal str As String = Nothing) As Object
        Dim a As Integer = 0
        Dim w As Integer = 1000
        ReDim B3(-1)
        Dim rC As Integer
        Dim retVal As Integer
        Do While True
            Threading.Thread.Sleep(w)
            If readDone Then
                ' B3 holds bytes from before a resend. The resumed payload is placed after them,
                ' and B2 ends up holding the whole reply.
                If B3.Length > 0 Then
                    If B2.Length <> fileSize Then
                        ' tcpSendException resets B3 through its own waitTillreadDone, and its
                        ' write clears B2 through connectToServer. Both arrays are therefore saved
                        ' and put back around the report.
                        Dim keepB3() As Byte = B3, keepB2() As Byte = B2
                        tcpSendException(loginName, "Err@waitTillreadDone 1")
                        B3 = keepB3 : B2 = keepB2
                    End If
                    Dim l As Integer = B3.Length
                    ReDim Preserve B3(l + B2.Length - 1)
                    Array.ConstrainedCopy(B2, 0, B3, l, B2.Length)
                    B2 = B3
                End If
                retVal = 0
                Exit Do
            End If
            a += w
            If a >= waitTime Then
                ' Gives up when there is no command to resend (Nothing or empty), after more than
                ' 500 resends, or when the held bytes exceed totfilesize. While no header has
                ' arrived, totfilesize is -1, so even 0 held bytes ends the wait with 1.
                If str = Nothing OrElse rC > 500 OrElse B3.Length + B2.Length > totfilesize Then retVal = 1 : Exit Do
                ' B2 survives the disconnect, but the reconnect inside writeToServer clears it.
                ' Its bytes are therefore moved into B3 first.
                disconnectToServer() : a = 0
                rC += 1
                Dim l As Integer = B3.Length
                ReDim Preserve B3(l + B2.Length - 1)
                Array.ConstrainedCopy(B2, 0, B3, l, B2.Length)
                ' For example, with 3000 bytes held, the command is resent with "＃＆＊3000"
                ' appended. A write error code (998 or 999) is turned into 1.
                retVal = writeToServer(str, Nothing, B3.Length)
                If retVal Then
                    retVal = 1
                    Exit Do
                End If
            End If
        Loop
        ' Lets the next reply's header set totfilesize again.
        totfilesize = -1
        Return retVal
    End Function

    ''' <summary>
    ''' Sends "getNews&lt;ind&gt;: " and waits up to 10 s. It returns the write error code when
    ''' sending fails. Otherwise it returns the reply decoded as Big5, or sockErr if that throws.
    ''' The wait result is not checked, so a timeout yields whatever bytes are present.
    ''' </summary>
    Public Function tcpGetNews(ByVal ind As Integer)
        Dim s As String = ""
        s = "getNews" + CStr(ind) + ": "
        Dim retVal As Integer = writeToServer(s)
        If retVal Then Return retVal
        waitTillreadDone(10000, s)
        Try
            ' shft = lenSize only matters on the readBuffer path. There the header is still in
            ' place and is skipped. B2 already excludes it.
            Dim B() As Byte = getDataFromReadBuffer(lenSize)
            Return System.Text.Encoding.GetEncoding("Big5").GetString(B)
        Catch ex As Exception
            tcpSendException(loginName, ex.ToString)
            disconnectToServer()
            Return sockErr
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as tcpGetNews, with the fixed "getIR: " command.
    ''' </summary>
    Public Function tcpGetIssueReport()
        Dim s As String = ""
        s = "getIR: "
        Dim retVal As Integer = writeToServer(s)
        If retVal Then Return retVal
        waitTillreadDone(10000, s)
        Try
            Dim B() As Byte = getDataFromReadBuffer(lenSize)
            Return System.Text.Encoding.GetEncoding("Big5").GetString(B)
        Catch ex As Exception
            tcpSendException(loginName, ex.ToString)
            disconnectToServer()
            Return sockErr
        End Try
    End Function

    ''' <summary>
    ''' Also records uID as loginName, which later exception reports use. With disconAtOnce, the
    ''' connection is closed once the text is decoded.
    ''' </summary>
    Public Function tcpGetMsg(ByVal uID As String, Optional ByVal disconAtOnce As Boolean = False)
        loginName = uID
        Dim s As String = ""
        s = "getMsg: " + uID
        Dim retVal As Integer = writeToServer(s)
        If retVal Then Return retVal
        waitTillreadDone(10000, s)
        Try
            Dim B() As Byte = getDataFromReadBuffer(lenSize)
            Dim ss As String = System.Text.Encoding.GetEncoding("Big5").GetString(B)
            If disconAtOnce Then
                disconnectToServer()
            End If
            Return ss
        Catch ex As Exception
            tcpSendException(loginName, ex.ToString)
            disconnectToServer()
            Return sockErr
        End Try
    End Function

    ''' <summary>
    ''' Builds the Format pattern for the padded size fields. dupString("0", 10) gives "0000000000",
    ''' so a length of 123 is sent as "0000000123". A count of 0 or less gives "".
    ''' </summary>
    Shared Function dupString(ByVal pat As String, ByVal cnt As Integer)
        Dim o As String = ""
        For i As Integer = 1 To cnt
            o = o + pat
        Next
        Return o
    End Function

    ''' <summary>
    ''' Sends a header line with the 10-digit byte count and the fields separated by "□■", then the
    ''' attachment bytes, then waits up to 30 s for an ASCII reply. An exception while reading the
    ''' reply reconnects and resends header and data, up to two more times, before sockErr is
    ''' returned.
    ''' </summary>
    Function tcpUpdateCommentAttach(ByVal command As String, ByVal submitter As String, _
                                              ByVal submittime As String, ByVal attind As Integer, _
                                              ByRef writeBuffer2() As [Byte]) As Object
        Dim retval As Integer
        Dim strn As String = command + ": " + _
            Format(writeBuffer2.Length, dupString("0", lenSize)) + _
            "□■" + submitter + "□■" + submittime + "□■" + CStr(attind)
        Dim rcnt As Integer
resend:
        retval = writeToServer(strn)
        If retval Then Return retval
        retval = writeToServer(Nothing, writeBuffer2)
        If retval Then Return retval
        waitTillreadDone(30000, strn)
        Try
            Dim B() As Byte = getDataFromReadBuffer()
            Return System.Text.Encoding.ASCII.GetString(B)
        Catch ex As Exception
            tcpSendException(submitter, ex.ToString)
            disconnectToServer()
            If rcnt < 2 Then
                rcnt += 1
                GoTo resend
            End If
            Return sockErr
        End Try
    End Function

    ''' <summary>
    ''' The size in the header is the Big5 byte count of str2. writeToServer sends str2 with the
    ''' same encoding, so the count matches the bytes that follow.
    ''' </summary>
    Function tcpUpdateComment(ByVal command As String, ByVal submitter As String, _
                    ByVal submittime As String, ByVal cmt As String) As Object
        Dim retval As Integer
        Dim str2 As String = submitter + "□■" + submittime + "□■" + cmt
        Dim B() As Byte = System.Text.Encoding.GetEncoding("Big5").GetBytes(str2)
        Dim strn As String = command + ": " + _
            Format(B.Length, dupString("0", lenSize))
        Dim rcnt As Integer
resend:
        retval = writeToServer(strn)
        If retval Then Return retval
        retval = writeToServer(str2)
        If retval Then Return retval
        waitTillreadDone(30000, strn)
        Try
            Dim B2() As Byte = getDataFromReadBuffer()
            Return System.Text.Encoding.ASCII.GetString(B2)
        Catch ex As Exception
            tcpSendException(submitter, ex.ToString)
            disconnectToServer()
            If rcnt < 2 Then
                rcnt += 1
                GoTo resend
            End If
            Return sockErr
        End Try
    End Function

    ''' <summary>
    ''' The size header is the Big5 length of sMsg, and sMsg is then sent as Big5 text. uID appears
    ''' only in exception reports. Retries and the disconAtOnce handling work as in the comment
    ''' methods.
    ''' </summary>
    Public Function tcpSendMsg(ByVal uID As String, ByRef sMsg As String, Optional ByVal disconAtOnce As Boolean = False)
        Dim B() As Byte = System.Text.Encoding.GetEncoding("Big5").GetBytes(sMsg)
        Dim retval As Integer
        Dim strn As String = "Msg: " + Format(B.Length, dupString("0", lenSize))
        Dim rcnt As Integer
resend:
        retval = writeToServer(strn)
        If retval Then Return retval
        retval = writeToServer(sMsg)
        If retval Then Return retval
        waitTillreadDone(20000, strn)
        Try
            Dim B2() As Byte = getDataFromReadBuffer()
            Dim ss As String = System.Text.Encoding.ASCII.GetString(B2)
            If disconAtOnce Then
                disconnectToServer()
            End If
            Return ss
        Catch ex As Exception
            tcpSendException(uID, ex.ToString)
            disconnectToServer()
            If rcnt < 2 Then
                rcnt += 1
                GoTo resend
            End If
            Return sockErr
        End Try
    End Function

    Function RealGetHtml(ByRef url As String, ByRef html As String, Optional enc1 As String = Nothing) As Integer
        Try
            Dim enc As String = ""
            Dim ss As String = "http://"
            If InStr(url, ss) = 0 Then url = ss + url
            Dim req As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            req.Timeout = 5000
            req.UseDefaultCredentials = True
            Using resp As System.Net.WebResponse = req.GetResponse()
            Dim stm As System.IO.Stream = resp.GetResponseStream()

            If enc1 Is Nothing Then
                ' Without enc1, the charset is the text after "charset=" in Content-Type, to the
                ' end of that header. When the header has no charset, Big5 is used.
                Dim i As Integer = InStr(resp.ContentType, "charset=")
                If i = 0 Then
                    enc = "big5"
                Else
                    enc = Mid(resp.ContentType, i + 8)
                End If
            Else
                enc = enc1
            End If
            Dim sr As New System.IO.StreamReader(stm,
                System.Text.Encoding.GetEncoding(enc))

            html = sr.ReadToEnd()
            If InStr(html, "遠端伺服器傳回一個錯誤") Then
                Return 2
            Else
                Return 0
            End If
            End Using

        Catch ex As Exception
            html = ex.Message
            If InStr(ex.Message, "作業逾時") Then
                Return 1
            Else
                Return -1
            End If
        End Try
    End Function


    ''' <summary>
    ''' Requests a binary reply with str. After a timeout it reconnects and resends once, then gives
    ''' up with Nothing. Nothing is also returned when the write fails.
    ''' </summary>
    Private Function getfilebystr(ByVal str As String, ByVal waitTime As Integer) As Byte()
        Dim retVal, rnd As Integer
resnd:
        retVal = writeToServer(str)
        If retVal Then Return Nothing
        retVal = waitTillreadDone(waitTime, str)
        If retVal = 1 Then
            If rnd < 1 Then
                rnd += 1
                disconnectToServer()
                GoTo resnd
            Else
                Return Nothing
            End If
        End If
        Try
            Dim B2(-1) As Byte
            ' A complete reply is handed over from B2, and the field is emptied for the next
            ' request. The local B2 shadows the field, so Me.B2 names the field here.
            If Me.B2.Length > 0 Then
                B2 = Me.B2
                ReDim Me.B2(-1)
            Else
                ' Without B2 data, bytes past the 10-byte header are taken from readBuffer. For
                ' example, aftrcnt 15 gives ReDim B2(4), so 5 bytes are copied from offset 10.
                ' With 11 or fewer bytes, the whole prefix is returned, header included.
                If aftrcnt > 11 Then
                    ReDim B2(aftrcnt - 11)
                    Array.ConstrainedCopy(readBuffer, lenSize, B2, 0, aftrcnt - lenSize)
                Else
                    ReDim B2(aftrcnt - 1)
                    Array.ConstrainedCopy(readBuffer, 0, B2, 0, aftrcnt)
                End If
            End If
            readDone = False
            Return B2
        Catch ex As Exception
            tcpSendException(loginName, ex.ToString)
            disconnectToServer()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Asks for a file by name with "getCA: " and waits up to 20 s. The wrappers below differ only
    ''' in their command text.
    ''' </summary>
    Function getCMTATCH(ByVal fn As String) As Byte()
        Return getfilebystr("getCA: " + fn, 20000)
    End Function
    Function getBBATCH(ByVal fn As String) As Byte()
        Return getfilebystr("getBA: " + fn, 20000)
    End Function
    Function tcpGetUserFuncByName(ByVal funcName As String, ByVal str As String) As Byte()
        Return getfilebystr("UserFunc: " + funcName + ": " + str, 20000)
    End Function
    Function tcpGetLatestSoftware(ByVal str As String) As Byte()
        Return getfilebystr("GetSoft: " + str, 20000)
    End Function

    ''' <summary>
    ''' Sends "SofVer: " with uID, the local address from getPaddr and softwaredate, and returns the
    ''' reply as ASCII. The result is "" when getfilebystr returns Nothing.
    ''' </summary>
    Function tcpCheckSoftVersion(ByVal uID As String, ByVal softwaredate As String) As String
        loginName = uID
        Dim ipAddr As String = getPaddr()

        Dim B() As Byte = getfilebystr("SofVer: " + uID + "," + ipAddr + ":" + softwaredate, 20000)
        Dim s As String = ""
        If Not B Is Nothing Then
            s = System.Text.Encoding.ASCII.GetString(B)
        End If
        Return s
    End Function

    ''' <summary>
    ''' ContentLength is -1 when the server sends no length, and -1 &lt;&gt; 0 counts as found. Only
    ''' an empty body with a declared length of 0, or an exception, gives False.
    ''' </summary>
    Function CheckAddress(ByVal URL As String) As Boolean
        Dim bFileOrDirExists As Boolean
        Dim oURLRequest As System.Net.WebRequest
        Dim oURLResponse As System.Net.WebResponse

        Try
            ' Create a URLWebRequest object.
            oURLRequest = System.Net.WebRequest.Create(URL)

            ' Get a response to the request.
            oURLResponse = oURLRequest.GetResponse()

            ' If this code is executing, then the file or directory exists.
            bFileOrDirExists = oURLResponse.ContentLength <> 0
            ' Closing the response here releases its connection. The Catch leaves oURLResponse
            ' unclosed only when GetResponse itself threw.
            oURLResponse.Close()
        Catch exCheckFile As Exception
            ' If this code is executing, then the file or directory does not exist.
            bFileOrDirExists = False
        End Try

        ' Return the result.
        Return bFileOrDirExists
    End Function
    ''' <summary>
    ''' For "day", "week" and "month", the URL is prefix + year + ".zip" and is never checked. For
    ''' other types, a name carrying a month is built and checked with CheckAddress. If it is
    ''' missing, the previous month is tried and then the next month. When all fail, the last tried
    ''' URL is still returned after a message box.
    ''' </summary>
    Function getFileURL(ByVal dT As String, ByVal prefix As String, ByVal datestr As String, ByVal types As String)
        ' yyyy is an Object holding the four-character year. The later yyyy - 1 and yyyy + 1
        ' convert it to a number by late binding.
        Dim yyyy As Object = datestr.Substring(0, 4)
        Dim RetStr As String = ""
        Dim mm As String = ""
        Dim mmO As String = ""
        If types = "day" OrElse types = "week" OrElse types = "month" Then
            RetStr = prefix & yyyy & ".zip"
        Else
            If dT = "TW" Then
                RetStr = prefix + datestr + ".zip"
            Else
                ' For dT other than "TW", the first six characters of datestr (year and month) are
                ' appended after an underscore.
                RetStr = prefix + datestr + "_" + datestr.Substring(0, 6) + ".zip"
            End If
            mm = datestr.Substring(4, 2)
            mmO = mm
        End If
        ' mmO is set only for the non-period types, so period URLs skip these existence checks.
        If mmO <> "" AndAlso Not CheckAddress(RetStr) Then
            'can't find URL
            If mmO = "01" Then
                ' When the month digits are "01", the previous month is December of the year
                ' before.
                yyyy = yyyy - 1
                mm = "12"
            Else
                ' Format with "00" keeps two digits, so month "10" becomes "09".
                mm = Format(CDbl(mmO) - 1, "00")
            End If
            RetStr = prefix + datestr + "_" & yyyy & mm & ".zip"
            If Not CheckAddress(RetStr) Then
                If mmO = "12" Then
                    yyyy = yyyy + 1
                    mm = "01"
                Else
                    mm = Format(CDbl(mmO) + 1, "00")
                End If
                RetStr = prefix + datestr + "_" & yyyy & mm & ".zip"
                If Not CheckAddress(RetStr) Then
                    MsgBox("getFileURL: " + RetStr)
                End If
            End If
        End If
        Return RetStr
    End Function

    ''' <summary>
    ''' Asks for "Get: uID_ip_date_dT_type". A reply shorter than 20 bytes is read as status text:
    ''' "filenotfound" returns 997 and "notallow" returns 995, and anything else gets one reconnect
    ''' and resend, then a report and 997. No data at all returns 999. A full reply is unpacked into
    ''' tarB and written to outFN through the miscDLL helpers.
    ''' </summary>
    Public Function tcpGetFileByDate(ByRef tarB() As Byte, ByVal uID As String, ByVal datestr As String, ByVal outFN As String, _
                                     ByVal dT As String, Optional ByVal typestr As String = "0", Optional ByVal waitTime As Integer = 20000) As Integer
        Dim str2 As String = ""
        Dim rcnt As Integer
        loginName = uID
        Dim B() As Byte
resend:
        str2 = uID + "_" + getPaddr() + "_" + datestr + "_" + dT + "_" + typestr
        B = getfilebystr("Get: " + str2, waitTime)
        If B Is Nothing Then
            Return 999
        ElseIf B.Length < 20 Then
            Dim PLZ As String = System.Text.Encoding.ASCII.GetString(B)
            If PLZ = "filenotfound" Then
                Return 997
            ElseIf PLZ = "notallow" Then
                Return 995
            ElseIf rcnt < 1 Then
                disconnectToServer()
                rcnt += 1
                GoTo resend
            Else
                tcpSendException(uID, "Err@tcpGetFileByDate: Unknown error?? =>" + PLZ)
                Return 997
            End If
        Else
            If outFN <> "" Then
                tarB = miscDLL.miscFuncs.Unzip3(B, "")
                Dim gStr As String = System.IO.Directory.GetParent(outFN).ToString
                If Not My.Computer.FileSystem.DirectoryExists(gStr) Then My.Computer.FileSystem.CreateDirectory(gStr)
                ' When unpacking fails, the request is retried once before reporting. The method
                ' still returns 0 in that case.
                If tarB Is Nothing Then
                    If rcnt < 1 Then
                        rcnt += 1
                        GoTo resend
                    End If
                    tcpSendException(uID, "Err@tcpGetFileByDate: can't download " + str2)
                Else
                    miscDLL.miscFuncs.zip(tarB, outFN, 9, uID, 0)
                End If
            Else
                tcpSendException(uID, "Err@tcpGetFileByDate: download " + str2 + "but outFN is void")
            End If
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Expects obj to be an Object() of five elements in the order that miscDLL.miscFuncs.zip takes
    ''' them. A different shape throws on the cast or the index.
    ''' </summary>
    Private Sub zipfile(ByVal obj As Object)
        Dim params As Object() = DirectCast(obj, Object())
        miscDLL.miscFuncs.zip(params(0), CStr(params(1)), CInt(params(2)), CStr(params(3)), CInt(params(4)))
    End Sub

    ''' <summary>
    ''' Returns the finished reply and clears the state for the next one. B2 is handed over as a
    ''' copy when filled. Otherwise the bytes between shft and aftrcnt are copied from readBuffer,
    ''' and that part of readBuffer is zeroed. For example, aftrcnt 14 with shft 10 gives 4 bytes.
    ''' When aftrcnt is at most shft, an empty array is returned.
    ''' </summary>
    Public Function getDataFromReadBuffer(Optional ByVal shft As Integer = 0) As [Byte]()
        Dim B() As Byte
        ReDim B(-1)
        If B2.Length > 0 Then
            ReDim B(UBound(B2))
            B2.CopyTo(B, 0)
            ReDim B2(-1)
        Else
            If aftrcnt >= shft + 1 Then
                ReDim B(aftrcnt - shft - 1)
                Array.ConstrainedCopy(readBuffer, shft, B, 0, aftrcnt - shft)
                ' Zeroing the used part of readBuffer keeps a later short reply from picking up
                ' old bytes.
                Array.Clear(readBuffer, 0, aftrcnt)
            End If
        End If
        readDone = False
        Return B
    End Function

    ''' <summary>
    ''' Requests outFN(type):fname and stores the reply as decDir + fname + "\" + outFN(type) +
    ''' ".enc". A status reply shorter than 20 bytes returns Nothing for "filenotfound". Other
    ''' status replies are retried once, then reported and returned as they are.
    ''' </summary>
    Public Function tcpGetDayInfoFile(ByVal decDir As String, ByRef fname As String, ByVal outFN() As String, ByVal type As Integer, _
                                      Optional ByVal disconAtOnce As Boolean = False) As [Byte]()
        Dim str As String
        Dim cnt As Integer
        Dim B() As Byte
resnd:
        str = outFN(type) + ":" + fname

        Dim retVal As Integer = writeToServer(str)
        If retVal Then Return Nothing
        retVal = waitTillreadDone(10000, outFN(type) + ":" + fname)
        If retVal = 1 Then
            Return Nothing
        End If
        B = getDataFromReadBuffer(lenSize)
        If B.Length < 20 Then
            Dim PLZ As String = System.Text.Encoding.ASCII.GetString(B)
            If PLZ = "filenotfound" Then
                Return Nothing
            ElseIf cnt < 1 Then
                disconnectToServer()
                cnt += 1
                GoTo resnd
            Else
                tcpSendException(loginName, "Err@tcpGetDayInfoFile: Unknown error?? =>" + PLZ)
            End If
        Else
            Dim gStr As String = decDir + fname
            Dim ggf As String = gStr + "\" + outFN(type) + ".enc"
            ' An empty decDir means the current directory. The full target path must begin with
            ' this full base path. For example, a fname such as "..\x" resolves outside the base,
            ' so nothing is written and Nothing is returned.
            Dim baseFull As String = IO.Path.GetFullPath(If(decDir = "", ".", decDir))
            If Not IO.Path.GetFullPath(ggf).StartsWith(baseFull, StringComparison.OrdinalIgnoreCase) Then
                If disconAtOnce Then disconnectToServer()
                Return Nothing
            End If
            If Not My.Computer.FileSystem.DirectoryExists(gStr) Then My.Computer.FileSystem.CreateDirectory(gStr)
            Dim wr As System.IO.FileStream = IO.File.Create(ggf)
            wr.Write(B, 0, B.Length)
            wr.Close()
        End If
        If disconAtOnce Then disconnectToServer()

        Return B

    End Function

    ''' <summary>
    ''' Sends the credentials with the local address and maps the reply: "correct" gives 1,
    ''' "overmax" 2, "unreg" 3, and a reply containing "no" gives 0. Substring matches are checked
    ''' in that order. cnt starts at -1, so unrecognised replies get three attempts in all before -1
    ''' is returned. Write errors are returned as they are.
    ''' </summary>
    Function tcpDoAuth(ByVal userid As String, ByVal userpwd As String, ByRef rets As String) As Integer
        loginName = userid

        Dim retVal As Integer = -1
        Dim line() As Byte
        Dim cnt As Integer = -1
        Do
            retVal = writeToServer("Aut: " + userid + "," + userpwd + "," + getPaddr())
            If retVal Then Return retVal
            waitTillreadDone(10000, "Aut: " + userid + "," + userpwd + "," + getPaddr())
            line = getDataFromReadBuffer()
            rets = System.Text.Encoding.GetEncoding("Big5").GetString(line)
            If InStr(rets, "correct") Then
                Return 1
            ElseIf InStr(rets, "overmax") Then
                Return 2
            ElseIf InStr(rets, "unreg") Then
                Return 3
            ElseIf InStr(rets, "no") Then
                Return 0
            ElseIf cnt > 0 Then
                Exit Do
            Else
                'resend
                disconnectToServer()
                cnt += 1
            End If
        Loop
        Return -1
    End Function

    ''' <summary>
    ''' An empty uID sends "AUF: " and a non-empty one sends "GUF: " with the ID. The reply bytes
    ''' are returned undecoded, or Nothing when sending fails.
    ''' </summary>
    Function tcpGetUserFunc(ByVal uID As String) As [Byte]()
        Dim s As String
        If uID = "" Then
            s = "AUF: " + uID
        Else
            s = "GUF: " + uID
        End If
        Dim retVal As Integer = writeToServer(s)
        If retVal Then Return Nothing
        waitTillreadDone(10000, s)
        Dim B() As Byte = getDataFromReadBuffer()
        Return B
    End Function

    ''' <summary>
    ''' Submits ts and returns the reply as ASCII text, or the write error code when sending fails.
    ''' </summary>
    Function tcpSubmitUserFunc(ByVal ts As String)
        Dim retVal As Integer
        Dim s As String = "SUF: " + ts
        retVal = writeToServer(s)
        If retVal Then Return retVal
        waitTillreadDone(10000, s)
        Dim B() As Byte = getDataFromReadBuffer()
        Return System.Text.Encoding.ASCII.GetString(B)
    End Function

    ''' <summary>
    ''' Same choice between the "ABT: " and "GBT: " commands as tcpGetUserFunc makes. It returns raw
    ''' bytes, or Nothing when sending fails.
    ''' </summary>
    Function tcpGetBBTopic(ByVal uID As String)
        Dim s As String
        If uID = "" Then
            s = "ABT: " + uID
        Else
            s = "GBT: " + uID
        End If
        Dim retVal As Integer = writeToServer(s)
        If retVal Then Return Nothing
        waitTillreadDone(10000, s)
        Dim B() As Byte = getDataFromReadBuffer()
        Return B
    End Function

    Function tcpSubmitBBTopic(ByVal ts As String)
        Dim retVal As Integer
        Dim s As String = "SBT: " + ts
        retVal = writeToServer(s)
        If retVal Then Return retVal
        waitTillreadDone(10000, s)
        Dim B() As Byte = getDataFromReadBuffer()
        Return System.Text.Encoding.ASCII.GetString(B)
    End Function

    ''' <summary>
    ''' Joins sa with commas and removes the trailing comma with Mid. sa must hold at least one
    ''' element, because an empty array leaves s empty and Mid would be asked for length -1.
    ''' </summary>
    Function tcpDoCreateAccount(ByRef sa() As String, Optional ByVal doUpdate As Boolean = False) As String
        Dim s As String = ""
        For i As Integer = 0 To UBound(sa)
            s += sa(i) + ","
        Next
        s = Mid(s, 1, s.Length - 1)
        If doUpdate Then s = "Upd: " + s Else s = "Cre: " + s

        Dim retVal As Integer = writeToServer(s)
        If retVal Then Return retVal
        waitTillreadDone(15000, s)
        Dim B() As Byte = getDataFromReadBuffer()
        Return System.Text.Encoding.ASCII.GetString(B)
    End Function

    ''' <summary>
    ''' Returns 1 when the reply is exactly "ok". Otherwise it aborts the reader, reconnects and
    ''' tries again. cnt starts at -1, so four attempts run before 0 is returned.
    ''' </summary>
    Function tcpDoLogout(ByVal userid As String, ByVal userpwd As String) As Integer
        Dim s As String = "Logout: " + userid + "," + userpwd + "," + getPaddr()
        Dim retVal As Integer
        Dim cnt As Integer = -1
        Do
            retVal = writeToServer(s)
            If retVal Then Return retVal
            waitTillreadDone(10000, s)
            Dim B() As Byte = getDataFromReadBuffer()
            If System.Text.Encoding.ASCII.GetString(B) = "ok" Then
                Return 1
            Else
                tcpThd.Abort()
                If cnt >= 2 Then
                    Exit Do
                Else
                    cnt += 1
                    disconnectToServer()
                End If
            End If
        Loop
        Return 0
    End Function

    ''' <summary>
    ''' Sends the report and waits up to 10 s, so the server's answer is consumed before the
    ''' caller's next request.
    ''' </summary>
    Function tcpSendException(ByVal userid As String, ByRef exStr As String) As Integer
        Dim s As String = "Exception: " + userid + "," + exStr
        Dim retVal As Integer = writeToServer(s)
        If retVal Then Return retVal
        waitTillreadDone(10000, s)
        Return 0
    End Function

    ''' <summary>
    ''' On a send failure the numeric error code is returned converted to a string, for example
    ''' "998".
    ''' </summary>
    Public Function tcpGetFCDs() As String
        Dim s As String = "FCD:"
        Dim retVal As Integer = writeToServer(s)
        If retVal Then Return retVal
        waitTillreadDone(10000, "FCD:")
        Dim B() As Byte = getDataFromReadBuffer()
        Return System.Text.Encoding.ASCII.GetString(B)
    End Function

    ''' <summary>
    ''' Sends the alive notice and returns without waiting for or reading a reply.
    ''' </summary>
    Public Function tcpNotifyAlive(ByVal userID As String) As Integer
        Dim ipAddr As String = getPaddr()
        Dim s As String = "Notify: " + userID + "," + ipAddr
        Dim retVal As Integer = writeToServer(s)
        If retVal Then Return retVal
        Return 0
    End Function

    ''' <summary>
    ''' Sends a header with uID, txt and the 10-digit buffer length separated by "＃＠", then the raw
    ''' buffer, then waits up to 30 s for an ASCII reply. Any exception is reported and sockErr is
    ''' returned.
    ''' </summary>
    Public Function tcpSendIssueReport(ByVal uID As String, ByRef txt As String, ByRef buffer() As Byte) As Object
        loginName = uID
        Dim rs As String = ""
        Dim s As String = ""
        Dim retVal As Integer
        Try
            s = "IR: " + uID + "＃＠" + txt + "＃＠" + Format(buffer.Length, dupString("0", lenSize))
            retVal = writeToServer(s)
            If retVal Then Return retVal
            retVal = writeToServer(Nothing, buffer)
            If retVal Then Return retVal
            waitTillreadDone(30000, s)
            Dim B() As Byte = getDataFromReadBuffer()
            rs = System.Text.Encoding.ASCII.GetString(B)
        Catch ex As Exception
            tcpSendException(uID, ex.ToString)
            Return sockErr
        End Try
        Return rs
    End Function

    ''' <summary>
    ''' Returns macAddr when it is set. Otherwise it returns the last IPv4 address of this host
    ''' whose four dotted parts are at most three characters long, or "" when there is none. The
    ''' result is sent inside the Aut, Logout, Notify, Get and SofVer commands.
    ''' </summary>
    Function getPaddr() As String
        Dim myIP As String
        Dim return1 As String = ""
        Dim thisAddr As Net.IPAddress
        If macAddr = "" Then
            For Each thisAddr In Net.Dns.GetHostEntry(Net.Dns.GetHostName()).AddressList
                myIP = thisAddr.ToString
                If thisAddr.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                    Dim arr() As String = Split(myIP, ".")
                    If arr(0).Length <= 3 AndAlso arr(1).Length <= 3 AndAlso arr(2).Length <= 3 AndAlso arr(3).Length <= 3 Then
                        return1 = myIP
                    End If
                End If
            Next
        Else
            return1 = macAddr
        End If
        Return return1
    End Function


End Class
