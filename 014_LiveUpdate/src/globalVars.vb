Imports System.Text
Imports System.IO
Imports Ionic.Zip
Public Module globalVars
    Public ipAddrServ As String = ""
    Public portServ As Integer = System.Configuration.ConfigurationManager.AppSettings("updatePort")
    Public serverHostName As String = System.Configuration.ConfigurationManager.AppSettings("updateHost")
    Public disBoardUrl As String = "http://board.example/news"
    Public commonPWD As String = "YOUR_ZIP_PASSWORD"
    Public tcpc1 As TCPCli
    Public sockErr As String = "無法連至伺服器, 請檢查您的網路或是伺服器目前無回應。"

    ''' <summary>
    ''' Shows the message first when showMSG is set, then sends it through a new TCPCli on portServ
    ''' tagged "LiveUpdate"; a True result from tcpSendException brings up sockErr, and the
    ''' connection is always closed afterwards.
    ''' </summary>
    Public Sub sendLogStrToServer(ByRef str As String, Optional ByVal showMSG As Boolean = False, Optional ByVal discon As Boolean = False)
        If showMSG Then
            MsgBox(str)
        End If
        Dim objTcpt As New TCPCli(portServ)
        If (objTcpt.tcpSendException("LiveUpdate", str)) Then
            MsgBox(sockErr)
        End If
        objTcpt.disconnectToServer()
    End Sub

    ''' <summary>
    ''' Returns the extracted bytes, or Nothing if both passwords fail or the archive cannot be
    ''' read; entry names use the system default encoding.
    ''' </summary>
    Public Function UnZip(ByVal inputZip, oP, fn2, pwd)
        Dim zipReadOptions As ReadOptions = New ReadOptions
        zipReadOptions.Encoding = Encoding.Default
        Dim zipbyte As Byte() = Nothing
        Dim errc = 0
        Try
            Using zp2 As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(inputZip, zipReadOptions)
                ' The password order depends on pwd: "sysop" tries commonPWD alone first, and any
                ' other value tries commonPWD followed by pwd first.
                If (pwd = "sysop") Then
                    zp2.Password = commonPWD
                Else
                    zp2.Password = commonPWD + pwd
                End If

                ' This loop runs at most twice: once with the first password and once more with
                ' the other after a failure.
                While 1
                    Try
                        Using ms2 As MemoryStream = New MemoryStream
                            For Each entry As ZipEntry In zp2
                                entry.Extract(ms2)
                                ' ms2 is shared by all entries, so after the last entry zipbyte
                                ' holds every entry's bytes joined in order.
                                zipbyte = ms2.ToArray()
                            Next
                            ms2.Close()
                        End Using
                        Exit While
                    Catch ex As Exception
                        ' errc is 0 only on the first failure, which switches to the other
                        ' password and retries with a fresh stream.
                        If (errc = 0) Then
                            If (pwd = "sysop") Then
                                zp2.Password = commonPWD + pwd
                            Else
                                zp2.Password = commonPWD
                            End If
                            errc += 1
                            Continue While
                        Else
                            MsgBox("Err1@UnZip: " + ex.ToString())
                            Exit While
                        End If
                    End Try
                End While
            End Using
        Catch ex As Exception
            MsgBox("Err2@UnZip: " + ex.ToString())
        End Try
        Return zipbyte
    End Function

    Public Function Unzip2(ByRef zipname As String, ByVal pwd As String, Optional ByVal txDate As String = "") As Byte()
        Try
            Dim tmp = Split(zipname, "\")
            Dim op = "C:/temp/" '輸出到temp
            Dim fn2 As String = tmp(UBound(tmp)) '檔名獨立出來
            Return UnZip(zipname, op, fn2, pwd)
        Catch ex As Exception
            zipname.ToLower()
            ' When anything in the Try throws, the file at zipname is deleted and Nothing is
            ' returned.
            Kill(zipname)
        End Try
        Return Nothing
    End Function

End Module
