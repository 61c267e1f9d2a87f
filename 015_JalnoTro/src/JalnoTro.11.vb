Imports System.ComponentModel
Imports System.Threading
Imports TCPCliDLL
Imports tranRelatedDLL
Imports miscDLL.miscFuncs

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    'Public dFVArray()(), tFVArray()() As Object

    'Private dFVArray2()(), tFVArray2()(), tFVArray3()() As Object

    Public Sub updatetranDetail()      '20120507 add ind
        ' Returns at once when the detail window is absent or already disposed, so rows are only
        ' pushed into a live window.
        If tranDetail_M.tranDetail Is Nothing OrElse tranDetail_M.tranDetail.IsDisposed Then Exit Sub
        ' The Static flag persists across calls and blocks re-entry while a pass is running. The
        ' Finally block clears it, so an exception cannot leave it stuck at 1.
        Static isEntering As Integer = 0
        If isEntering = 1 Then
            Exit Sub
        Else
            isEntering = 1
        End If
        Try
        Dim tmpdarray() As Object, t2darray()() As Object
        ' The scan resumes one past the last row already sent (tDtcbcnt) and runs up to tcbCnt.
        ' The time label loses its colons, so "13:45:00" becomes 134500. The close label is
        ' converted to Single.
        Dim mainindStarti As Integer = tranDetail_M.tDtcbcnt + 1, mainindEndi As Integer = tcbCnt, refdtdstr As Integer = timeLabel.Text.Replace(":", ""), adatadP As Single = daycloseLabel.Text
        Dim dobreaki As Boolean
        Dim i As Integer
        Dim toProcess As Integer = 1
        ' toProcess stays 1 for dTselectedInd 1 or the today trend. It becomes 2 when neither
        ' holds and is60UpMode is False. Mode 2 sends previous/current row pairs instead of the
        ' whole array.
        If globalVars.dTselectedInd = 1 OrElse globalVars.typeMode = globalVars.trendType.today Then
        ElseIf is60UpMode = False OrElse globalVars.dTselectedInd <> globalVars.dTselectedInd Then
            toProcess = 2
        End If
        If mainindStarti < mainindEndi Then
            ' Example: start 5 and end 250 gives start 150, so at most 101 rows are replayed in
            ' one call.
            If mainindEndi - mainindStarti > 100 Then mainindStarti = mainindEndi - 100      '避免長期間縮小的問題
            ' Clamping to dFVArealInd keeps the loop inside the rows actually loaded.
            If mainindEndi > dFVArealInd Then mainindEndi = dFVArealInd       'updatetranDetail是不是跟時間一起走就不對了
            For i = mainindStarti To mainindEndi
                Dim curDTInt As Integer
                tmpdarray = dFVArray(i)
                curDTInt = tmpdarray(0)        '20120507這樣搜尋會有問題,因為圖不一定有依照此陣列,所以這邊要做對照,看有無相對應的五分鐘資料才加入, 如果5分鐘價格與數字不合格(舊式資料)就不加入
                ' Rows are in time order, so the first row later than the displayed time ends the
                ' scan.
                If curDTInt > refdtdstr Then
                    Exit For
                ElseIf toProcess = 2 Then
                    ' In mode 2 each step sends a two-point segment from the previous row to the
                    ' current one, with the third field halved. When i is 1, slot 0 is seeded
                    ' first with the previous row repeated at the current time.
                    Dim tmpipreArray() As Object = dFVArray(i - 1)
                    If i = 1 Then
                        t2darray = {New Object() {tmpipreArray(0), tmpipreArray(1), tmpipreArray(2) / 2}, New Object() {curDTInt, tmpipreArray(1), tmpipreArray(2) / 2}}
                        tranDetail_M.filltranDetail(0, t2darray, True)
                    End If
                    t2darray = {New Object() {tmpipreArray(0), tmpipreArray(1), tmpipreArray(2) / 2}, New Object() {curDTInt, tmpdarray(1), tmpdarray(2) / 2}}
                    tranDetail_M.filltranDetail(1, t2darray, True)
                Else
                    ' In the other mode the full array is passed with the row index, and
                    ' filltranDetail picks the row itself. Slot 0 is filled once when i is 1.
                    If i = 1 Then tranDetail_M.filltranDetail(0, dFVArray, True)
                    tranDetail_M.filltranDetail(i, dFVArray, True)
                End If
                ' Recording i here lets the next call start after this row, even if the loop exits
                ' early.
                tranDetail_M.tDtcbcnt = i
                ' A row matching both the displayed time and the displayed close means the detail
                ' is current, and dobreaki marks this.
                If curDTInt = refdtdstr AndAlso dFVArray(i)(1) = adatadP Then
                    dobreaki = True
                    Exit For
                End If
            Next
            If dobreaki = False Then
                ' After the loop, i-1 is the last row handled. The direction is its third field
                ' Mod 4, with 0 mapped to 2: 8 gives 2 and 5 gives 1. The pair runs from that row
                ' to the current time and close.
                Dim tmpdirect As Integer = dFVArray(i - 1)(2) Mod 4
                If tmpdirect = 0 Then tmpdirect = 2
                t2darray = New Object()() {New Object() {refdtdstr, dFVArray(i - 1)(1), dFVArray(i - 1)(2)}, New Object() {refdtdstr, adatadP, tmpdirect}}
            End If
        End If
        Finally
            isEntering = 0
        End Try
    End Sub

    ''' <summary>
    ''' Appends a copy of tobj as a new last row of ttp. Because ttp is ByRef, the caller's array
    ''' grows. Example: 3 rows become 4, and row 3 gets tobj.Length slots.
    ''' </summary>
    Public Sub addTranToTranStatus(ByRef tobj As Object(), ByRef ttp()() As Object)
        inittStatus()
        Dim i2 As Integer = ttp.Length
        ReDim Preserve ttp(i2)
        ' The new row must be allocated before ConstrainedCopy can fill it. The copy puts the
        ' element references into the new row.
        ReDim Preserve ttp(i2)(UBound(tobj))
        System.Array.ConstrainedCopy(tobj, 0, ttp(i2), 0, tobj.Length)
    End Sub

    Public Sub checkTranStatusNShow()
        ' Tabs at index 3 and above get a gain analysis fed with capitalUB times 10000 and the two
        ' gain labels as Single. Lower tabs just refill their grid.
        If tStatus.SelectedIndex >= 3 Then
            tStatus.doGainAnalysis(New Single() {globalVars.capitalUB * 10000, mainForm.gain1Label.Text, mainForm.gain2Label.Text})
        Else
            tStatus.dofilldgv()
        End If
    End Sub

    Private Function getProgressBar()
        ' The array holds the control named tempPB, and interfaceMode is used as the index into
        ' it. Access is late-bound through Object.
        Dim mpba() As Object = {PanelChart.Controls("tempPB")}
        getProgressBar = mpba(globalVars.interfaceMode)
    End Function

    Private Function getProgressBarValue() As Integer
        Dim mpba() As Object = {PanelChart.Controls("tempPB")}
        Return mpba(globalVars.interfaceMode).value
    End Function

    ''' <summary>
    ''' Only the value is set. Nothing is assigned to the result, so the function returns the
    ''' default 0.
    ''' </summary>
    Private Function setProgressBarValue(ByVal pos As Integer) As Integer
        Dim mpba() As Object = {PanelChart.Controls("tempPB")}
        mpba(globalVars.interfaceMode).value = pos
    End Function

    Private Sub setProgressBarVisible(ByVal status As Boolean)
        Dim mpba() As Object = {PanelChart.Controls("tempPB")}
        ' In interface mode 1 a request to hide is ignored, so the bar stays visible. In mode 0 it
        ' is also brought to the front on every call.
        If (globalVars.interfaceMode = 1 AndAlso status = False) = False Then
            mpba(globalVars.interfaceMode).visible = status
            If globalVars.interfaceMode = 0 Then mpba(globalVars.interfaceMode).bringtofront()
        End If
    End Sub


    Private Sub setProgressBar()
    End Sub

    Public Sub setUserFiles()
        ' Every path is built from SYS_CurrDir and userData(0), so setDirNFileNames must set
        ' SYS_CurrDir before this runs. SysPara.txt stays in the shared data folder, not the
        ' per-user one.
        globalVars.decDir = globalVars.SYS_CurrDir & "\data\" & globalVars.userData(0) & "\"
        globalVars.bacDir = globalVars.SYS_CurrDir & "\data\" & globalVars.userData(0) & "\bak\"
        globalVars.PracticeHis_FN = globalVars.decDir & globalVars.tPracticeHis_FN
        globalVars.Para_FN = globalVars.decDir & "Para.txt"
        globalVars.SYSPara_FN = globalVars.SYS_CurrDir & "\data\SysPara.txt"
    End Sub

    Public Sub setDirNFileNames()
        ' The current directory is captured at this moment. Without a user id, decDir stays at the
        ' shared data folder and no per-user folder is created.
        globalVars.SYS_CurrDir = CurDir()
        globalVars.decDir = globalVars.SYS_CurrDir & "\data\"
        If globalVars.userData(0) <> "" Then
            setUserFiles()
            If My.Computer.FileSystem.DirectoryExists(globalVars.decDir) = False Then MkDir(globalVars.decDir)
        End If
    End Sub

    Private Sub checkNsetBlink()
        ' First fetches any pending server message for the user. Blank replies, "nodata" and
        ' replies containing the connection-failure text are not stored. A failed fetch is logged,
        ' and the blink state is still computed.
        Using mTcpClient As New TCPCli(-1)
            Dim uid As String = globalVars.userData(0)
            Dim tstr As String
            Try
                tstr = mTcpClient.tcpGetMsg(uid, False)
                If Trim(tstr) <> "" AndAlso Trim(tstr) <> "nodata" AndAlso InStr(tstr, "無法連至伺服器") = 0 Then
                    globalVars.writeNewMsg(globalVars.userData(0), tstr)
                End If
            Catch ex As Exception
                sendLogStrToServer("checkNsetBlink: " & ex.ToString, False, False)
            End Try
            ' blinkStatus adds 2 for new comment replies (only when newCmtInform is set) and 1
            ' when <uid>.enc exists in decDir, so it ranges from 0 to 3.
            Dim blinkStatus As Integer = 0
            If globalVars.newCmtInform = True Then
                '看有無新回應
                If globalVars.checkNewCmtBBFromUserFuncsById(globalVars.decDir, uid, 0) OrElse globalVars.checkNewCmtBBFromUserFuncsById(globalVars.decDir, uid, 1) Then blinkStatus += 2
            End If
            If My.Computer.FileSystem.FileExists(globalVars.decDir & uid & ".enc") Then blinkStatus += 1
            blink(blinkStatus)
        End Using
    End Sub

    Private Sub showLoginForm()
        FLLog(getCurInfo)
        Dim loginf1 As New LoginForm1(tcpc1)
        ' Notify threads are stopped before the modal login and restarted in both branches after
        ' it.
        abortNotifyThd()
        LoginForm1.lf.ShowDialog()
        ' Without a login, the user becomes the placeholder id "test123" and the other user fields
        ' are cleared, so per-user paths point at that id.
        If globalVars.isAuthenticated = -1 Then       'no login user
            globalVars.userData(0) = "test123"
            For i As Integer = 1 To UBound(globalVars.userData)
                globalVars.userData(i) = ""
            Next
            iniNotifyThds()
            setDirNFileNames()
        Else
            ' The live update check runs before anything else. If an update is found, it ends the
            ' process.
            checkNdoLiveUpdate()
            iniNotifyThds()
            Dim str As String = "登出 " & globalVars.userData(0)
            If isTextButton Then Button21.Text = str
            checkNAddOrModifyHash(panel1ButtonTexts, Button21.Name, str)
            ToolTip1.SetToolTip(Button21, str)
            setDirNFileNames()
            ' swVerType is converted to Boolean, so 0 disables every control in GroupBox5 and any
            ' other value enables them.
            For i2 As Integer = 0 To GroupBox5.Controls.Count - 1
                GroupBox5.Controls(i2).Enabled = globalVars.swVerType
            Next

            If globalVars.swVerType = 0 Then           'set below only in free version
                ' Removing before adding leaves exactly one subscription, however many times the
                ' user logs in.
                RemoveHandler GroupBox5.Click, AddressOf GroupBox5_Clicked
                AddHandler GroupBox5.Click, AddressOf GroupBox5_Clicked
            Else                          'false        reg > 0
                RemoveHandler GroupBox5.Click, AddressOf GroupBox5_Clicked
            End If
            ' Either the encrypted or the plain parameter file counts as an existing profile. Only
            ' when both are missing is this treated as a first login.
            If My.Computer.FileSystem.FileExists(globalVars.decDir & "Para.enc") OrElse My.Computer.FileSystem.FileExists(globalVars.Para_FN) Then
                loadParasFromFile()
                checkNsetBlink()
                setInterfaceParameters(0)
            Else        '第一次開機
                isFirstTimeLogin = True
                ' Answering No clears isFirstTimeLogin. Otherwise the intro message is shown and
                ' the flag stays True.
                If CInt(showMsgBox("您好，這是您第一次登入，是否要進行簡介模式？", MsgBoxStyle.YesNo, Nothing)) = MsgBoxResult.No Then
                    isFirstTimeLogin = False
                Else
                    showMsgBox("這是軟體主畫面，上方有許多控制區域，右邊則是交易相關資訊，中間為 K 線圖區域。" & vbCrLf & vbCrLf & _
                                "請先將滑鼠移至左上方 ""選擇類別""。", MsgBoxStyle.OkOnly, Nothing)
                End If
            End If
            If globalVars.isAuthenticated <> 1 Then
                ' Runs on a background thread so deletion does not hold up the UI and cannot keep
                ' the process alive.
                Dim DelFileThd As New Thread(AddressOf delFilesForUnreg)
                DelFileThd.IsBackground = True
                DelFileThd.Start()
            End If
        End If
        FLLog(getCurInfo)
    End Sub

    ''' <summary>
    ''' In each of five symbol folders under decDir, .enc files are read by the prefix before the
    ''' first "_". Files with no "_" are kept. A prefix of 2009, or an 8-character prefix starting
    ''' 200912, is kept; others are deleted. Example: 20091201_a.enc is kept, 20100105_a.enc is
    ''' deleted.
    ''' </summary>
    Public Sub delFilesForUnreg()
        Dim ocurrdir As String = CurDir()
        Dim ti As Integer
        Dim wkdir As String, f As String = "", ot As String
        Dim tdir As String = decDir
        Dim delAry() As String = {"TX", "MTX", "TW", "TE", "TF"}
        Try
            For i As Integer = 0 To UBound(delAry)
                wkdir = tdir & delAry(i)
                If My.Computer.FileSystem.DirectoryExists(wkdir) Then
                    ' Dir and Kill work on relative names, so the process current directory is
                    ' switched into each folder. The original is restored after the loop, even
                    ' when an exception was logged.
                    ChDir(wkdir)
                    f = Dir("*.enc")
                    While f <> ""
                        ti = InStr(f, "_")
                        If ti > 0 Then
                            ot = Mid(f, 1, ti - 1)
                            '先跳年
                            If ot.Length = 4 AndAlso IsNumeric(Mid(ot, 1, 4)) Then
                                If CDbl(ot) = 2009 Then GoTo nextFile
                            Else        '處理年月
                                If ot.Length = 8 AndAlso IsNumeric(Mid(ot, 1, 6)) AndAlso CInt(Mid(ot, 1, 6)) = 200912 Then GoTo nextFile
                            End If
                            Kill(f)     '刪掉檔案.     
                        End If
nextFile:
                        f = Dir()
                    End While
                End If
            Next
        Catch ex As Exception
            Dim tstr As String = ex.ToString
            sendLogStrToServer(tstr, False, False)
        End Try
        ChDir(ocurrdir)
    End Sub

    Private Sub checkNdoLiveUpdate()
        Try
            FLLog(getCurInfo)
            ' For each non-empty entry in lucheckArray, the last write time is sent as
            ' yyyy/MM/dd_HHmmss plus "|". A file written at 09:03:04 on 7 May 2012 gives
            ' "2012/05/07_090304|". A missing file sends "2000/1/1_000000|".
            Dim currDir As String = CurDir() & "\"
            Dim updateFile As String = currDir & "\tmp\" & luProgName
            Dim FileDT As DateTime
            Dim Lupara As String = "", fname As String = ""
            For i As Integer = 0 To UBound(lucheckArray)
                If lucheckArray(i) <> "" Then
                    fname = currDir & "\" & lucheckArray(i)
                    If My.Computer.FileSystem.FileExists(fname) = True Then
                        FileDT = My.Computer.FileSystem.GetFileInfo(fname).LastWriteTime
                        Lupara = Lupara & Format(FileDT.Year, "0000") & "/" & Format(FileDT.Month, "00") & "/" & Format(FileDT.Day, "00") & "_" & Format(FileDT.Hour, "00") & Format(FileDT.Minute, "00") & Format(FileDT.Second, "00") & "|"
                    Else
                        Lupara &= "2000/1/1_000000|"
                    End If
                End If
            Next
            FLLog(Lupara)
            Using mTcpClient As New TCPCli(-1)
                Dim tstr As String = mTcpClient.tcpCheckSoftVersion(globalVars.userData(0), Lupara)
                ' A reply starting with "0" has its first 10 characters dropped. An empty reply or
                ' "none" means no update.
                If tstr.Length > 0 AndAlso tstr(0) = "0" Then tstr = Mid(tstr, 11)
                globalVars.isDoingLiveUpdate = True
                If tstr = "" OrElse tstr = "none" Then
                    globalVars.isDoingLiveUpdate = False
                Else
                    ' The user is logged out and the reply is saved to tmp\LU.txt. The updater is
                    ' then started, and after a one-second pause End terminates this program.
                    logout()
                    If My.Computer.FileSystem.DirectoryExists("tmp") = False Then
                        My.Computer.FileSystem.CreateDirectory("tmp")
                    End If
                    My.Computer.FileSystem.WriteAllText("tmp\LU.txt", tstr, False)
                    Dim p As New System.Diagnostics.Process
                    ' By name in the current (program) folder: under Mono a path joined with "\" gives the started exe a wrong base folder.
                    p.StartInfo.FileName = luProgName
                    p.StartInfo.CreateNoWindow = True
                    p.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    p.Start()
                    Thread.Sleep(1000)
                    End
                End If
            End Using
        Catch ex As Exception
            Dim tstr As String = ex.ToString
            sendLogStrToServer(tstr, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Resets chart i's tick data and sets its previous close. It returns -1 only when loading the
    ''' previous day fails. Exceptions are logged and still return 0.
    ''' </summary>
    Public Function kcharttfvarray_init(ByVal i As Integer) As Integer
        Try
            With tkchart(i)
                Dim apdType As String = .chartType
                Dim tnt As Integer
                If .tFVArealInd <> -1 Then ReDim .tFVArray(-1)
                .setMaxhScrollValue()
                .scrollToMax = True
                If .kbarWithLastDay Then
                    If getLatestdataFromPreviousDay(tkchart(i), -999) <> 0 Then
                        Return -1
                    End If
                    ' The close is in column 4, or column 5 for the day and week types. Numeric
                    ' and day charts read the row before kcbaseInd, and other types read kcbaseInd
                    ' itself. Each read is skipped unless the row is within tFVArealInd.
                    tnt = 4
                    If IsNumeric(apdType) OrElse apdType = "日" Then
                        If apdType = "日" Then tnt = 5
                        If Not (.kcbaseInd < 1 OrElse .tFVArealInd < .kcbaseInd - 1) Then
                            .prevDayClose = .tFVArray(.kcbaseInd - 1)(tnt)
                        End If
                    Else
                        If apdType = "週" Then tnt = 5
                        If Not (.kcbaseInd < 0 OrElse .tFVArealInd < .kcbaseInd) Then
                            .prevDayClose = .tFVArray(.kcbaseInd)(tnt)
                        End If
                    End If
                    ' The form's own previous close is taken from this chart only while it is
                    ' still 0 and the chart shows the selected data type.
                    If prevDayClose = 0 AndAlso .dTind = globalVars.dTselectedInd Then
                        prevDayClose = .prevDayClose
                    End If
                ElseIf Not (apdType = "週" OrElse apdType = "月") Then
                    ' Non-week, non-month charts without the last day get a single data item. That
                    ' item is the year (the first four characters of TXdataDate) for the day type,
                    ' or the full date otherwise, with base 0 and close 0.
                    ReDim .curDataItems(0), .curDataItemSize(0)     '20111001 for free  day , mintue .var 
                    If apdType = "日" Then
                        .curDataItems(0) = Mid(TXdataDate, 1, 4)
                    Else
                        .curDataItems(0) = TXdataDate
                    End If
                    .kcbaseInd = 0
                    .prevDayClose = 0

                Else
                    .prevDayClose = getDayCloseByDatetypeNDate(tkchart(i).ktcpc, tkchart(i).dTind, InputData.getDateByOffset(TXdataDate, 1))
                End If
                initHscrollNwindow(tkchart(i))
            End With
        Catch ex As Exception
            Dim tstr As String = ex.ToString
            sendLogStrToServer(tstr, False, False)
        End Try
        Return 0
    End Function

    Private Sub checkNAddOneDay(ByRef kc As KChart)      '20120605 新加
        With kc
            Dim bounInt As Integer = UBound(.curDataItems)
            Dim kcidate As Date = Date.Parse(getDateStrWSlashByNumStr(.txdatestr))
            ' For numeric chart types, the new day starts at the next unfilled row. With
            ' tFVArealInd at 119, kcbaseInd becomes 120 and a zero-size item for txdatestr is
            ' appended.
            Dim tbaseInd As Integer = .tFVArealInd + 1
            ' Type 2 charts are reset to a single item for TXdataDate instead of being appended
            ' to.
            If .dTind = 2 Then
                ReDim .curDataItems(0), .curDataItemSize(0)
                .curDataItems(0) = TXdataDate
                .curDataItemSize(0) = 0
                .kcbaseInd = 0
            ElseIf IsNumeric(.chartType) Then
                ReDim Preserve .curDataItems(bounInt + 1), .curDataItemSize(bounInt + 1)
                .curDataItems(bounInt + 1) = .txdatestr
                .curDataItemSize(bounInt + 1) = 0
                .kcbaseInd = tbaseInd
            Else
                checkNotNumericCtAddOneDay(.curDataItems, .curDataItemSize, .dTind, .chartType, .txdatestr, .tFVArealInd, .kcbaseInd, .tFVArray)
            End If
        End With
    End Sub

    Private Sub kcAddOneDay()
        For i As Integer = 0 To 4
            ' Chart i is tied to kcLayout(i + 1). Slots whose showStatus is 1 are skipped.
            If kcLayout(i + 1).showStatus <> 1 Then
                tkchart(i).txdatestr = TXdataDate
                checkNAddOneDay(tkchart(i))
            End If
        Next
    End Sub

    Private Sub kctfvarray_init_byKcind(ByVal i As Integer, ByVal wChecking As Boolean)
        tkchart(i).txdatestr = TXdataDate
        tkchart(i).doFillData = True
        If wChecking Then tkchart(i).tcbCnt = 0
        ' The chart for the selected type shares the form's dFVArray reference.
        If tkchart(i).dTind = globalVars.dTselectedInd Then tkchart(i).dFVArray = dFVArray         '20120106 避免分享時,dFVArray未副值
        If tkchart(i).dTind <> 2 Then
            If wChecking Then
                kcharttfvarray_init(i)
            End If
        Else    'tkchart(i).dTind = 2
            ' The gap setting is applied before the type 2 arrays are reset. Only when wChecking
            ' is set are both tick arrays emptied and the item list reduced to TXdataDate.
            setKGapRelated(tkchart(i), 2)       '20091003 加入  免得農曆轉回西元後會在底下跳成跳空
            If wChecking Then
                tkchart(i).tcbCnt2 = 0
                ReDim tkchart(i).tFVArray(-1), tkchart(i).tFVArray2(-1)  '20110408 modi  讓原來的產生新的
                ReDim tkchart(i).curDataItems(0), tkchart(i).curDataItemSize(0)
                tkchart(i).curDataItems(0) = TXdataDate
            End If
        End If
    End Sub

    Private Sub kctfvarray_init(Optional ByVal wChecking As Boolean = True)
        For i As Integer = 0 To 4
            If kcLayout(i + 1).showStatus <> 1 Then kctfvarray_init_byKcind(i, wChecking)
        Next
    End Sub

    Private Sub setmainformPrevDayClose(ByVal dstr As String)
        ' The server is asked only when the form shows the last day or has no rows. If the result
        ' is still 0, the second field of the first row is used.
        If kbarWithLastDay OrElse dFVArealInd = -1 Then
            If prevDayClose = 0 Then prevDayClose = getDayCloseByDatetypeNDate(tcpc1, dTselectedInd, dstr)
        End If
        If prevDayClose = 0 Then prevDayClose = dFVArray(0)(1)
    End Sub

    Private Sub setPrevDayClose()
        Try
            ' One date, at offset 1 from TXdataDate, is used for the form and for every shown
            ' chart except type 6.
            Dim prevdateStr As String = InputData.getDateByOffset(TXdataDate, 1)
            setmainformPrevDayClose(prevdateStr)
            For i As Integer = 0 To 4
                If kcLayout(i + 1).showStatus <> 1 AndAlso tkchart(i).dTind <> 6 Then tkchart(i).setPrevDayClose(prevdateStr)
            Next
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    Private Sub bw_TM8()
        checkDayInfoExist(dTselectedInd, tcpc1)
        Dim togkc As KChart = Nothing
        ' togkc starts as Nothing and is passed ByRef to loadTodayFile. The two setKchartComp
        ' calls then run before the date label is refreshed.
        loadTodayFile(togkc, tm8mode)
        setKchartComp(True, 0, -1)
        setKchartComp(False, 2, -1)
        dateLabel.Text = getDateLabel(TXdataDate)
    End Sub

    Private Sub bw_Load2()
        Try
            checkDayInfoExist(dTselectedInd, tcpc1)
            ' The current date is used when it matches the latest DayInfo date, or for
            ' unregistered use on the trial date with the slashes removed. Otherwise TXdataDate2
            ' is at offset -1 and two files are fetched: "0" is parsed into dFVArray2 and "1" into
            ' tFVArray3 with comma separators.
            If DayInfo(dTselectedInd)(0)(0) = TXdataDate OrElse (isUnreg() AndAlso TXdataDate = tryoutDate.Replace("/", "")) Then        '20120430add isunreg
                TXdataDate2 = TXdataDate       '10102das已來不及處理==今天才用TM8   ,對其他只見該天開盤的圖       改正在shownewpicbtn09()  .  tm8是用tm0
            Else        '舊
                TXdataDate2 = InputData.getDateByOffset(TXdataDate, -1)
                Dim phKCdataSource() As Byte
                For i2 As Integer = 0 To 1
                    If (i2 = 0) Then
                        phKCdataSource = InputData.getFileByDate2(tcpc1, ind2dT(dTselectedInd), TXdataDate2, "0", False)        '20120918 mod
                    Else        '0 1 2      dFVArray2及 tFVArray2(0-last day)
                        phKCdataSource = InputData.getFileByDate2(tcpc1, ind2dT(dTselectedInd), TXdataDate2, "1", False)
                    End If
                    ' A missing file sets isLoadingErr. If the worker supports cancellation, it
                    ' also cancels and stops before parsing.
                    If phKCdataSource Is Nothing Then
                        isLoadingErr = True
                        If bw.WorkerSupportsCancellation = True Then
                            bw.CancelAsync()
                            Exit Sub
                        End If
                    End If
                    If (i2 = 0) Then
                        InputData.GetFutureValues2_2(dFVA2realInd, phKCdataSource, dFVArray2)
                    Else
                        InputData.GetFutureValues4(tFVA3Realind, phKCdataSource, tFVArray3, Nothing, ",")
                    End If
                Next
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
            isLoadingErr = True
        End Try
    End Sub

    Private Sub bw_Load2_2()
        Try
            ' kcAddOneDay runs first so each chart's new day item and base index are in place when
            ' fillDataByCT runs. setPrevDayClose runs last.
            kcAddOneDay()
            For i As Integer = 0 To 4
                If kcLayout(i + 1).showStatus <> 1 AndAlso tkchart(i).dTind <> 6 Then
                    fillDataByCT(tkchart(i).dTind, tkchart(i).chartType, tkchart(i))        '20120928 mod
                    tkchart(i).doFillData = True
                End If
            Next
            setPrevDayClose()
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
            isLoadingErr = True
        End Try
    End Sub

End Class
