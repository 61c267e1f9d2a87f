' At startup, pauses two seconds, warns if the main program is absent from the current directory,
' then for each listed file replaces the working copy with a newer one staged in a tmp subfolder.
' The staged file is removed afterward, and any exception is shown in a message box instead of
' stopping startup.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Try
                System.Threading.Thread.Sleep(2000)
                Dim curPath As String = CurDir() & "\"
                ' A missing main program only produces a warning; the update loop still runs.
                If Not My.Computer.FileSystem.FileExists(curPath & globalVars.progName) Then
                    globalVars.showMsgBox("Err@MyApplication_Startup: " & curPath & globalVars.progName & " not found.", MsgBoxStyle.OkOnly, Nothing)
                End If
                Dim tmpTime, curTime As DateTime
                Dim tmpFile As String = ""
                Dim curFile As String = ""
                Dim fileNames() As String = {globalVars.luProgName}
                For idx As Integer = 0 To UBound(fileNames, 1)
                    tmpFile = curPath & "\tmp\" & fileNames(idx)
                    miscDLL.miscFuncs.FLLog(miscDLL.miscFuncs.getCurInfo() & ": " & tmpFile & " exist? =>" & CStr(My.Computer.FileSystem.FileExists(tmpFile)))
                    If My.Computer.FileSystem.FileExists(tmpFile) Then
                        curFile = curPath & fileNames(idx)
                        tmpTime = My.Computer.FileSystem.GetFileInfo(tmpFile).LastWriteTime
                        curTime = My.Computer.FileSystem.GetFileInfo(curFile).LastWriteTime
                        ' Whole days are compared first, then same-day times as HHmmss integers;
                        ' e.g. staged 14:05:09 gives 140509 against 09:30:00 giving 93000, so the
                        ' staged file is copied, while fractions of a second are ignored.
                        Dim dayDiff As Integer = (tmpTime.Date - curTime.Date).Days
                        Dim tmpHms As String = Format(tmpTime.Hour, "00") & Format(tmpTime.Minute, "00") & Format(tmpTime.Second, "00")
                        Dim curHms As String = Format(curTime.Hour, "00") & Format(curTime.Minute, "00") & Format(curTime.Second, "00")
                        If dayDiff > 0 OrElse (dayDiff = 0 AndAlso CInt(tmpHms) > CInt(curHms)) Then
                            miscDLL.miscFuncs.FLLog(miscDLL.miscFuncs.getCurInfo() & ": " & tmpFile & " is copied to " & curFile)
                            FileCopy(tmpFile, curFile)
                        End If
                        ' The staged file is deleted whether or not it was copied, so an older
                        ' staged file is simply discarded.
                        My.Computer.FileSystem.DeleteFile(tmpFile)
                    End If
                Next
                ' Logs once more for the last staged file, confirming the delete took effect.
                miscDLL.miscFuncs.FLLog(miscDLL.miscFuncs.getCurInfo() & ": " & tmpFile & " exist? =>" & CStr(My.Computer.FileSystem.FileExists(tmpFile)))
            Catch ex As Exception
                globalVars.showMsgBox(ex.ToString(), MsgBoxStyle.OkOnly, Nothing)
            End Try
        End Sub

    End Class

End Namespace
