Partial Public Module globalVars

    ''' <summary>
    ''' The field argument of getKValue: 0 open, 1 high, 2 low, 3 close (4 is the volume).
    ''' </summary>
    Public Enum kcFld
        open = 0
        high = 1
        low = 2
        close = 3
    End Enum
    ''' <summary>
    ''' para_struct.prevVarAssignOp: -1 means no earlier assignment, as classPaint_drawFuncs.5 tests.
    ''' </summary>
    Public Enum ENUM_OP
        NOP = -1
    End Enum
    ''' <summary>
    ''' calRslvant's indicOrfunc: 0 selects an indicator, any other value a series function.
    ''' </summary>
    Public Enum rslvantType
        indic = 0
        func = 1
    End Enum
    ''' <summary>
    ''' tm8mode values in which today mode keeps polling (JalnoTro.22.vb tests 0 and 4).
    ''' </summary>
    Public Enum tm8substate
        normal = 0
        pause = 4
    End Enum
    ''' <summary>
    ''' practiceMode 1 (波段) keeps several days, so trade times carry the date.
    ''' </summary>
    Public Enum practModes
        tdxdailyAll = 1
    End Enum
    ''' <summary>
    ''' NineLinePat 0 is the first radio button's pattern, the one the settings dialog starts with.
    ''' </summary>
    Public Enum nineLine
        Bytouch = 0
    End Enum
    ''' <summary>
    ''' A record opened from a message has no practice-history index, so it is never written back.
    ''' </summary>
    Public Enum transacStatus
        sealed = -1
    End Enum

    ' Results of TCPCli.tcpGetFileByDate: 0 ok, 997 file not found, 995 "notallow" (trial account).
    ' Nothing in the client produces a demo-mode code; 996 is free.
    Public Const RT_SUCC As Integer = 0
    Public Const ER_SENDFILE_NOTFILE As Integer = 997
    Public Const ER_TRIAL_ACCOUNT As Integer = 995
    Public Const ER_DEMOMODE As Integer = 996

    ''' <summary>
    ''' Names of a chart's two type buttons (product, period), which took the place of two combo boxes.
    ''' </summary>
    Public comboboxname() As String = {"ComboBox1", "ComboBox2"}
    ''' <summary>
    ''' Old parameter files store a chart type as its index in combo2items; 日 and the two after it
    ''' are the day, week and month charts.
    ''' </summary>
    Public dayaboveindex As Integer = Array.IndexOf(miscDLL.miscFuncs.combo2items, "日")
    ''' <summary>
    ''' Margin per contract by product index, -1 where transFee marks the product as not traded. TX
    ''' is the 184000 of JalnoTro.18.vb:151; MTX is a quarter of it, TE and TF follow contract size.
    ''' </summary>
    Public depositPerTran() As Integer = {184000, -1, -1, 46000, 184000, 92000}
    ''' <summary>
    ''' The last chart index: five charts, 0 to 4.
    ''' </summary>
    Public maxKCharti As Integer = 4
    ''' <summary>
    ''' The self-defined indicator window of each chart, by its kcLayout index.
    ''' </summary>
    Public sdform(5) As Form

    ''' <summary>
    ''' The number of mstep-minute bars from openhhmm up to the one hhmm falls in, counted from 1
    ''' (updateCurBarForSdindic2 adds it to the index before the day's first bar): 845, 5, 912
    ''' gives 6.
    ''' </summary>
    Function getbarcnt(ByVal openhhmm As Integer, ByVal mstep As Integer, ByVal hhmm As Integer) As Integer
        Return Math.Floor(getTimeDistance(openhhmm, hhmm) / mstep) + 1
    End Function

    ''' <summary>
    ''' True when f is alive. Its state changes only for a False second argument, the one the
    ''' buttons pass: a minimized form is restored and brought to the front. doFastTranClick passes
    ''' -1 from the contract-status window, where the ladder must stay as it is.
    ''' </summary>
    Function checkFormExistNChangeState(ByVal f As Form, ByVal userClick As Boolean) As Boolean
        If f Is Nothing OrElse f.IsDisposed Then Return False
        If Not userClick Then
            If f.WindowState = FormWindowState.Minimized Then f.WindowState = FormWindowState.Normal
            f.Show()
            f.BringToFront()
        End If
        Return True
    End Function

    ''' <summary>
    ''' A copy of the screen rectangle at (x, y) of size w × h.
    ''' </summary>
    Function CaptureScreen(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Bitmap
        Dim bmp As New Bitmap(w, h)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.CopyFromScreen(x, y, 0, 0, New Size(w, h))
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Working set in KB of the processes named procName: their sum, or with mode 1 the largest one,
    ''' which is handed back in proc.
    ''' </summary>
    Function GetMemoryUsage(ByVal procName As String, Optional ByVal mode As Integer = 0, Optional ByRef proc As Process = Nothing) As Long
        Dim total As Long = 0, most As Long = -1
        For Each p As Process In Process.GetProcessesByName(procName)
            total += p.WorkingSet64 \ 1024
            If p.WorkingSet64 \ 1024 > most Then most = p.WorkingSet64 \ 1024 : proc = p
        Next
        If mode = 1 Then Return Math.Max(most, 0)
        Return total
    End Function
End Module
