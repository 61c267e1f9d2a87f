Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Client for a length-prefixed TCP protocol: commands go out as Big5 text, and a background thread
''' gathers each reply into B2 while callers poll readDone.
''' </summary>
Public Class TCPCli
    Private ipAddrServ As String = ""
    Private portServ As Integer = globalVars.portServ
    Private serverHostName As String = globalVars.serverHostName
    Private sockErr As String = ("無法連至伺服器, 請檢查您的網路或是伺服器目前無回應。")
    Public tcpThd As Threading.Thread
    ''' <summary>
    ''' Holds 16384 bytes and also sets the socket receive buffer size; reads fill it from offset
    ''' prevcnt and restart at 0 once it is full.
    ''' </summary>
    Public readBuffer(16383) As Byte
    ''' <summary>
    ''' B2 collects reply payload without its length header; B3 keeps bytes already received before
    ''' a resend so they can be put back in front of the new reply.
    ''' </summary>
    Public B2() As Byte = {}
    Public B3() As Byte = {}
    Public aftrcnt As Integer
    Public writeBuffer() As Byte
    Public stm As System.IO.Stream
    Public tcpclnt As System.Net.Sockets.TcpClient

    Public readDone As Boolean = False
    Public loginName As String = "UnknownUser"
    ''' <summary>
    ''' Width of the ASCII decimal length header at the start of a reply, read with Val; for example
    ''' "0000001234" gives 1234.
    ''' </summary>
    Public lenSize As Integer = 10
    ''' <summary>
    ''' totfilesize is -1 until the first header of a request sets it, and waitTillreadDone puts it
    ''' back to -1 when that request ends.
    ''' </summary>
    Public readNum, fileSize, curMode, readCnt, prevcnt, totfilesize As Integer

    ''' <summary>
    ''' The default -1 keeps the port taken from globalVars.
    ''' </summary>
    Sub New(Optional ByVal portnum As Integer = -1)
        totfilesize = -1
        If portnum <> -1 Then
            portServ = portnum
        End If
    End Sub
    ''' <summary>
    ''' Gives up after the fifth exception. On success it starts the reader thread if none is
    ''' running and empties B2, so the caller must send only after this returns.
    ''' </summary>
    Public Function connectToServer(ByVal ipAddress As String, ByVal portNumber As Integer, ByVal loginName As String) As Boolean
        Dim netErr As Integer
        Do
            If tcpclnt Is Nothing Then
                tcpclnt = New System.Net.Sockets.TcpClient()
                tcpclnt.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.DontLinger, True)
                tcpclnt.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.KeepAlive, True)
                tcpclnt.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
                tcpclnt.Client.SetSocketOption(SocketOptionLevel.Tcp, SocketOptionName.Debug, True)
            End If

            Try
                Do
                    If Not tcpclnt.Connected Then
                        tcpclnt.Connect(ipAddress.Trim, portNumber)
                        tcpclnt.ReceiveBufferSize = UBound(readBuffer) + 1
                        stm = tcpclnt.GetStream()
                    Else
                        Exit Do
                    End If
                Loop
                Exit Do
            Catch ex As Exception
                netErr = netErr + 1
                If netErr > 4 Then
                    Return False
                End If

                ' These two localized socket messages mean the client cannot be reused, so it is
                ' dropped and rebuilt on the next pass; any other error retries with the same
                ' client.
                If InStr(ex.Message, "對一個已連線的通訊端發出連線要求") Then
                    tcpclnt.Close()
                    tcpclnt = Nothing
                End If
                If InStr(ex.Message, "無法存取已處置的物件") Then
                    tcpclnt = Nothing
                End If
            End Try
        Loop

        ' A reader thread that is still alive is reused, so one connection never gets two readers.
        If tcpThd Is Nothing OrElse Not tcpThd.IsAlive Then
            tcpThd = New System.Threading.Thread(AddressOf ReadSocket)
            tcpThd.IsBackground = True
            tcpThd.Start()
        End If
        ReDim B2(-1)
        Return True
    End Function

    ''' <summary>
    ''' Parses the header only on this thread's first read. For example, a first read of 110 bytes
    ''' with header "0000000200" gives fileSize 200 and puts 100 bytes in B2; a later read of 100
    ''' bytes makes B2.Length 200, which sets readDone.
    ''' </summary>
    Public Sub ReadSocket()
        readNum = 0 : fileSize = 0 : curMode = 0
        Dim secBlocktmp As Integer
        Dim lengByte(lenSize - 1) As Byte
        readDone = False
        prevcnt = 0
        readCnt = 0
        aftrcnt = 0
        ReDim B2(-1)
        Do
            Try
                ' Moving prevcnt forward by the last count puts each read right after earlier
                ' data, and secBlocktmp is the space left in readBuffer.
                prevcnt += readCnt
                secBlocktmp = UBound(readBuffer) + 1 - prevcnt
                readCnt = stm.Read(readBuffer, prevcnt, secBlocktmp)
                ' A zero-length read means the peer closed the stream, and the thread ends without
                ' setting readDone.
                If readCnt = 0 Then
                    Exit Do
                End If

                aftrcnt = prevcnt + readCnt
                Dim sizrtuen As Integer = B2.Length

                If readNum = 0 Then
                    If readCnt >= lenSize Then
                        curMode = 1
                        Array.ConstrainedCopy(readBuffer, 0, lengByte, 0, lenSize)
                        fileSize = Val(System.Text.Encoding.ASCII.GetString(lengByte))
                        If totfilesize = -1 Then
                            totfilesize = fileSize
                        End If
                        If readCnt > lenSize Then
                            ReDim Preserve B2(sizrtuen + readCnt - lenSize - 1)
                            Array.ConstrainedCopy(readBuffer, lenSize, B2, sizrtuen, readCnt - lenSize)
                        End If
                    Else
                        ' A first read shorter than the header counts as a finished reply, and
                        ' getfilebystr then copies the raw bytes from readBuffer.
                        curMode = 2
                        readDone = True
                        Exit Do
                    End If
                Else
                    ReDim Preserve B2(sizrtuen + readCnt - 1)
                    Array.ConstrainedCopy(readBuffer, prevcnt, B2, sizrtuen, readCnt)
                End If

                ' Completion needs an exact match, so a reply that goes past fileSize keeps the
                ' loop reading.
                If B2.Length = fileSize Then
                    readDone = True
                    Exit Do
                End If

                ' Every byte is already in B2, so the buffer can start again from offset 0.
                If aftrcnt = readBuffer.Length Then
                    prevcnt = 0
                    readCnt = 0
                    aftrcnt = 0
                End If
                readNum += 1
                Continue Do

            Catch ex As Exception
                Dim str As String = ex.Message
                ' Aborts, cancelled calls and a forced close by the remote host end the thread
                ' quietly; any other exception is sent to the server as an Exception command.
                If InStr(LCase(str), "wsacancelblockingcall") Then
                    Exit Sub
                ElseIf InStr(str, "執行緒已經中止") Then
                    Exit Sub
                ElseIf InStr(str, "遠端主機已強制關閉一個現存的連線") Then
                    Exit Sub
                ElseIf InStr(str, "正在中止") Then
                    Exit Sub
                ElseIf InStr(LCase(str), "thread was being aborted") Then
                    Exit Sub
                Else
                    Call writeToServer("Exception: " + loginName + "," + ex.ToString())
                    Exit Sub
                End If
            End Try
        Loop
    End Sub

    '正常狀況下 strn + buffer 只需傳一項即可
    '若session資訊還在 用strn傳"Exception: " + userid + "," + exStr
    '若session資訊還在 用strn傳cmd 用hasSize傳入fileSize
    '傳檔案 用buffer傳檔案data 
    Public Function writeToServer(Optional ByVal strn As String = Nothing, Optional ByRef buffer() As Byte = Nothing, Optional ByVal hasSize As Integer = 0) As Integer
        ' Returns 0 on success, 998 if tcpIni fails, and 999 after three failed writes. Each pass
        ' calls tcpIni, so a closed client is reconnected first.
        Dim cnt As Integer = 0

        Do
            If tcpIni() <> 0 Then
                Return 998
            End If

            Try
                If hasSize <> 0 Then
                    ' The size goes after a separator and hasSize is then cleared, so a retry does
                    ' not add it twice.
                    strn = strn & "＃＆＊" & hasSize.ToString
                    hasSize = 0
                End If
                Dim writeBuffer() As Byte
                ' A non-Nothing strn wins over buffer.
                If strn Is Nothing Then
                    writeBuffer = buffer
                Else
                    writeBuffer = System.Text.Encoding.GetEncoding("Big5").GetBytes([strn])
                End If
                If stm IsNot Nothing Then
                    stm.Write(writeBuffer, 0, writeBuffer.Length)
                End If
                Return 0
            Catch ex As Exception
                If InStr(ex.Message, "無法寫入資料至傳輸連接: 遠端主機已強制關閉一個現存的連線") = 0 Then
                    MsgBox(ex.Message & " - " & ex.StackTrace)
                End If
            End Try
            If cnt > 1 Then
                Return 999
            End If
            cnt += 1
            ' Closing and dropping the client makes the next pass's tcpIni build and connect a new
            ' one.
            tcpclnt.Close()
            tcpclnt = Nothing
        Loop

    End Function

    ''' <summary>
    ''' Stops the reader before the socket is closed in disconnectToServer.
    ''' </summary>
    Private Sub disableThd()
        If tcpThd IsNot Nothing Then
            tcpThd.Abort()
            tcpThd = Nothing
        End If
    End Sub

    Public Sub disconnectToServer()
        Call disableThd()
        If tcpclnt IsNot Nothing Then
            If stm IsNot Nothing Then stm.Close()
            tcpclnt.Close()
            tcpclnt = Nothing
        End If
    End Sub

    Private Sub getIPfromHostname()
        ' Only the first resolved address is tried.
        Dim ipAddress = Dns.GetHostAddresses(serverHostName)
        ipAddrServ = ipAddress(0).ToString()
    End Sub

    ''' <summary>
    ''' Returns 0 when connected and 1 on any failure, including a DNS error.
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
    ''' Checks readDone once per second. With waitTime 3000, three checks fail before a timeout. On
    ''' timeout it disconnects, moves the bytes received so far into B3, and resends str along with
    ''' B3.Length.
    ''' </summary>
    Private Function waitTillreadDone(ByVal waitTime As Integer, Optional ByVal str As String = Nothing)
        Dim actTime As Integer = 0
        Dim sleep As Integer = 1000
        Dim resend, sizertn, rtn As Integer
        ReDim B3(-1)
        Do
            Thread.Sleep(sleep)
            If readDone Then
                ' When earlier bytes were kept, they are put in front of the new payload and B2 is
                ' replaced by the joined array.
                If B3.Length > 0 Then
                    If B2.Length <> fileSize Then
                        MsgBox("Err@waitTillreadDone 1")
                    End If
                    sizertn = B3.Length
                    ReDim Preserve B3(sizertn + B2.Length - 1)
                    Array.ConstrainedCopy(B2, 0, B3, sizertn, B2.Length)
                    B2 = B3
                End If
                rtn = 0
                GoTo finish
            Else
                actTime = actTime + sleep
            End If
            If actTime >= waitTime Then
                ' In VB, = Nothing is also true for an empty string. The wait also stops after
                ' more than 500 resends, or when the bytes held exceed the first announced size.
                If str = Nothing OrElse resend > 500 OrElse B3.Length + B2.Length > totfilesize Then
                    rtn = 1
                    GoTo finish
                End If
                Call disconnectToServer()
                actTime = 0
                resend = resend + 1 : sizertn = B3.Length
                ReDim Preserve B3(sizertn + B2.Length - 1)
                Array.ConstrainedCopy(B2, 0, B3, sizertn, B2.Length)
                rtn = writeToServer(str, Nothing, B3.Length)
                If rtn <> 0 Then
                    Exit Do
                End If
            End If
        Loop
        ' Reached only when a resend write fails.
        rtn = 1
finish:
        totfilesize = -1
        Return rtn
    End Function

    ''' <summary>
    ''' Waits up to 8 seconds for a reply but ignores that result, so it returns only the write
    ''' status.
    ''' </summary>
    Public Function tcpSendException(ByVal userid As String, ByRef exStr As String) As Integer
        Dim str As String = "Exception: " + userid + "," + exStr
        Dim rtn As Integer = writeToServer(str)
        If rtn Then Return rtn
        Call waitTillreadDone(8000, "Exception: " + userid + "," + exStr)
        Return 0
    End Function

    Public Function tcpGetLatestSoftware(ByVal str As String) As Byte()
        ' Waits 3000 ms per poll cycle for a reply to a GetSoft command.
        Return getfilebystr("GetSoft: " & str, 3000)
    End Function
    ''' <summary>
    ''' Makes two tries: after the first timeout it disconnects and sends again, and it returns
    ''' Nothing after a second timeout or on any write failure.
    ''' </summary>
    Private Function getfilebystr(ByVal str As String, ByVal waitTime As Integer) As Byte()
        Dim done As Integer
        Do
            If writeToServer(str) Then
                Return Nothing
            ElseIf waitTillreadDone(waitTime, str) = 1 Then
                If done < 1 Then
                    done += 1
                    Call disconnectToServer()
                Else
                    Return Nothing
                End If
            Else
                Exit Do
            End If
        Loop
        Try
            Dim B As Byte()
            ReDim B(-1)
            If B2.Length > 0 Then
                B = B2
                ReDim B2(-1)
            ElseIf aftrcnt > 11 Then
                ReDim B(aftrcnt - 11)
                Array.ConstrainedCopy(readBuffer, lenSize, B, 0, aftrcnt - lenSize)
            Else
                ReDim B(aftrcnt - 1)
                Array.ConstrainedCopy(readBuffer, 0, B, 0, aftrcnt)
            End If
            ' B2 and readDone are cleared here, so the next request starts empty.
            readDone = False
            Return B
        Catch ex As Exception
            Call tcpSendException(loginName, ex.ToString())
            disconnectToServer()
            Return Nothing
        End Try
    End Function
End Class
