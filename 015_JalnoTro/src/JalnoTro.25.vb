' Loads one trading day's tick data for the main view and for up to five KChart panels, then
' replays it into each chart's display arrays. tm8loaddataBydTind downloads a file per data kind
' over TCP, keeps it only if it is new or larger, rewrites its first field and parses lines into
' {id, num, time} records whose time is a delta from the previous line. typemode8loaddata first
' tries to copy records another visible chart already holds, and downloads only when none is
' found. fillDataByCT feeds records to FillData4 up to the clock shown in timeLabel, and
' loadTodayFile chooses the trading date and drives loading for every panel.
Option Explicit On

Imports DrawToolDLL

Imports System.Drawing.Text
Imports System.IO
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports System.Threading
Imports TCPCliDLL.TCPCli
Imports miscDLL
Imports sDIndicDLL
Imports userFuncDLL
Imports System.Text

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills kc's display arrays for data kind dTind. When dTind is the kind the main form shows,
    ''' the chart reuses the main form's dFVArray. Otherwise the chart loads its own records,
    ''' starting the today threads in today mode, and then replays them. Any exception is sent to
    ''' the server log and the chart stays partly filled.
    ''' </summary>
    Public Sub fillDataByCT(dTind As Integer, cT As String, ByRef kc As KChart)
        Try
            ' The clock text loses its colons and becomes a number, so "09:30:15" gives 93015.
            ' Records whose first field is at most this value are replayed.
            Dim timeval As Integer = CInt(Trim(timeLabel.Text).Replace(":", ""))
            ' tickMode is read as an Object and turned into a Boolean with CBool for each
            ' FillData4 call.
            Dim is60Up As Object = kcLayout(kc.kcInd).tickMode
            Dim tcbCnt0 As Integer, tmpcbCnt0 As Integer
            ' The chart's own record array is emptied because it draws from the main form's
            ' arrays. tcbCnt is the main form's count of records already replayed.
            If dTind = dTselectedInd Then
                kc.dFVArray = {}
                tmpcbCnt0 = tcbCnt
                If is60UpMode Then
                    ' In 60-up mode an empty first slot is skipped by starting at 1. In every
                    ' other case the start is 0.
                    If dFVArray(0) Is Nothing Then tcbCnt0 = 1
                Else
                    tcbCnt0 = 0
                End If
                ' Only indexes up to dFVArealInd hold parsed records, so a tcbCnt past that bound
                ' cannot read an empty slot.
                For i As Integer = tcbCnt0 To tmpcbCnt0 - 1
                    If i <= dFVArealInd Then
                        FillData4(dFVArealInd, kc.tFVArealInd, dFVArray, kc.tFVArray,
                                            i, cT, dTind, kc.txdatestr, CBool(is60Up), kcLayout(kc.kcInd).sMlastSec, "")
                    End If
                Next
                ' The chart's counter matches the main form's, so later ticks carry on from the
                ' same place.
                kc.tcbCnt = tmpcbCnt0
            Else
                If typeMode = trendType.today Then
                    typemode8loaddata(dTind, kc)
                    ' Thread slot 0 serves every kind except 1, and slot 1 serves kinds 1 and 2.
                    ' Kind 2 needs both, because it holds kind-0 data in dFVArray and kind-1 data
                    ' in dFVArray2.
                    If dTind <> 1 Then
                        If thdsToday(0) Is Nothing Then
                            startThdForToday(0)
                        End If
                    End If
                    If dTind = 1 OrElse dTind = 2 Then
                        If thdsToday(1) Is Nothing Then
                            startThdForToday(1)
                        End If
                    End If
                Else
                    ' Outside today mode, kind 2 loads both underlying kinds into the chart's two
                    ' arrays.
                    If dTind = 2 Then
                        Call checkNgetNload(0, kc.dFVArray, kc, TXdataDate, kc.dFVArealInd)
                        Call checkNgetNload(1, kc.dFVArray2, kc, TXdataDate, kc.dFVA2realInd)
                    Else
                        Call checkNgetNload(dTind, kc.dFVArray, kc, TXdataDate, kc.dFVArealInd)
                    End If
                End If
                ' Replay restarts from the first record after a fresh load.
                kc.tcbCnt = 0
                If dTind = 2 Then
                    ' When the main form shows kind 0, the chart's kind-0 half is replayed from
                    ' the main form's array, like the first branch, with cT "1" and index 0.
                    If dTselectedInd = 0 Then
                        tmpcbCnt0 = tcbCnt
                        If is60UpMode Then
                            If dFVArray(0) Is Nothing Then tcbCnt0 = 1
                        Else
                            tcbCnt0 = 0
                        End If

                        For i As Integer = tcbCnt0 To tmpcbCnt0 - 1
                            If i <= dFVArealInd Then
                                FillData4(dFVArealInd, kc.tFVArealInd, dFVArray, kc.tFVArray,
                                            i, "1", 0, kc.txdatestr, CBool(is60Up), kcLayout(kc.kcInd).sMlastSec, "")
                            End If
                        Next
                        kc.tcbCnt = tmpcbCnt0
                    Else
                        ' Records are fed while their first field is at most timeval. Once
                        ' isDataComplete is set, every record up to dFVArealInd is fed.
                        While kc.tcbCnt <= kc.dFVArealInd AndAlso (kc.dFVArray(kc.tcbCnt)(0) <= timeval OrElse isDataComplete)
                            Call FillData4(kc.dFVArealInd, kc.tFVArealInd,
                                        kc.dFVArray, kc.tFVArray, kc.tcbCnt, "1", 0, kc.txdatestr, CBool(is60Up), kcLayout(kc.kcInd).sMlastSec, "")
                            kc.tcbCnt += 1
                        End While
                    End If
                    kc.tcbCnt2 = 0
                    ' The kind-1 half of a kind-2 chart goes through dFVArray2 with its own
                    ' counter tcbCnt2 and index 1.
                    While kc.tcbCnt2 <= kc.dFVA2realInd AndAlso (kc.dFVArray2(kc.tcbCnt2)(0) <= timeval OrElse isDataComplete)
                        Call FillData4(kc.dFVA2realInd, kc.tFVA2realInd,
                                        kc.dFVArray2, kc.tFVArray2, kc.tcbCnt2, "1", 1, kc.txdatestr, CBool(is60Up), kcLayout(kc.kcInd).sMlastSec, "")
                        kc.tcbCnt2 += 1
                    End While
                Else
                    While kc.tcbCnt <= kc.dFVArealInd AndAlso (kc.dFVArray(kc.tcbCnt)(0) <= timeval OrElse isDataComplete)
                        Call FillData4(kc.dFVArealInd, kc.tFVArealInd, kc.dFVArray, kc.tFVArray, kc.tcbCnt, cT, dTind, kc.txdatestr, CBool(is60Up), kcLayout(kc.kcInd).sMlastSec, "")

                        kc.tcbCnt += 1
                    End While
                End If
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes str as one line to fn under a lock on the form. mode True appends and False
    ''' overwrites, and str is only read despite being ByRef.
    ''' </summary>
    Private Sub writeTM8files(fn As String, ByRef str As String, mode As Boolean)
        SyncLock Me
            Using sw As StreamWriter = New StreamWriter(fn, mode)
                sw.WriteLine(str)
            End Using
        End SyncLock
    End Sub

    ''' <summary>
    ''' Brings the day file for kind dTind up to date and parses it into dFVA. It returns 0 on
    ''' success, 998 when no local file exists, or another code from the download. Load failures are
    ''' logged and not thrown.
    ''' </summary>
    Private Function tm8loaddataBydTind(ByVal dTind As Integer,
                                        ByRef dFVA As Object()(),
                                        Optional ByRef kc As KChart = Nothing,
                                        Optional firsttime As Boolean = False) As Integer
        Dim odDir As String = CurDir()
        Dim outdn As String = "", tf As String = "", out2 As String = "", finfoA As FileInfo = Nothing, B() As Byte = {}, sB As String, realf2 As String = "", realf As String = ""
        Dim i As Integer, isNewFile As Boolean, oldClock As Integer, errc As Integer
        Dim kcName As String

        Try
            errc = -1
            ' realf2 is the kept file "<date>.tmp" and realf is the download target "<date>b.tmp",
            ' both in the kind's folder under decDir.
            outdn = decDir & ind2dT(dTind) & "\"
            tf = TXdataDate & ".tmp"
            realf2 = outdn & tf
            finfoA = Nothing
            B = Nothing
            out2 = TXdataDate & "b" & ".tmp"
            realf = outdn & out2 : isNewFile = False
        Catch ex As Exception
            Dim tmpstr As String
            tmpstr = ex.ToString & "=>tm8loaddataBydTind0: dTind=" & dTind & ",outdn=" & outdn & ",tf=" & tf & ",out2=" & out2 & ",decDir:" & decDir
            sendLogStrToServer(tmpstr, False, False)
        End Try

        Try
            ' At most two passes. A second pass runs only when the file was replaced and neither
            ' the download nor Unzip2 produced bytes.
            For i = 0 To 1
                ' With a chart, its own date txdatestr names the file, so a chart can show a day
                ' other than TXdataDate.
                If kc IsNot Nothing Then
                    tf = kc.txdatestr & ".tmp"
                    realf2 = outdn & tf
                End If
                ' The download is requested with a timeout argument of 20000. On success B may
                ' hold the bytes and realf the file.
                errc = tcpc1.tcpGetFileByDate(B, userData(0), tf, realf, ind2dT(dTind), "-1", 20000)
                If errc = 0 Then
                    ' RenameFile is given the bare names out2 and tf, so the current directory is
                    ' moved to the kind's folder. It is restored at the end.
                    ChDir(Directory.GetParent(realf).ToString)
                    If B IsNot Nothing AndAlso B.Length > 0 AndAlso My.Computer.FileSystem.FileExists(realf2) Then
                        finfoA = My.Computer.FileSystem.GetFileInfo(realf2)
                        ' An existing file is replaced only by a strictly larger download. An
                        ' equal or smaller one leaves the local copy as is.
                        If B.Length > finfoA.Length Then
                            My.Computer.FileSystem.DeleteFile(realf2)
                            My.Computer.FileSystem.RenameFile(out2, tf)
                            isNewFile = True
                        End If
                    Else
                        My.Computer.FileSystem.RenameFile(out2, tf)
                        isNewFile = True
                    End If
                End If

                ' When nothing new arrived, the existing file is parsed unchanged below.
                If Not isNewFile Then Exit For
                If Not My.Computer.FileSystem.FileExists(realf2) Then errc = 998
                Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("ascii")
                If B Is Nothing Then
                    ' When the download gave no bytes, the content is taken from the stored file
                    ' with Unzip2.
                    B = miscFuncs.Unzip2(realf2, userData(0), "", "")
                End If
                sB = ""
                If B IsNot Nothing Then
                    sB = encoding.GetString(B)
                    ' Leading non-digit characters are stripped from the first comma-separated
                    ' field. For example, "AB123,..." becomes "123,...".
                    kcName = Mid(sB, 1, InStr(sB, ",") - 1)
                    For j As Integer = 0 To kcName.Length - 1
                        If IsNumeric(kcName(j)) Then
                            kcName = Mid(kcName, j + 1)
                            Exit For
                        End If
                    Next
                    sB = kcName & Mid(sB, InStr(sB, ","))

                    ' The normalised text overwrites the kept file, which the parser below then
                    ' reads.
                    writeTM8files(realf2, sB, False)
                    Exit For
                End If
            Next

        Catch ex As Exception
            Dim tmpstr As String
            tmpstr = ex.ToString & "=>tm8loaddataBydTind1: retv:" & errc &
                ",B is nothing:" & (B Is Nothing) &
            ",finfo is nothing:" & (finfoA Is Nothing) & ",isNewFile:" & isNewFile
            sendLogStrToServer(tmpstr, False, False)
        End Try

        Try
            dFVA = {}
            If My.Computer.FileSystem.FileExists(realf2) Then
                Using objReader As StreamReader = New StreamReader(outdn & tf, System.Text.Encoding.[Default])
                ' Capacity starts at 2048 records and grows by 2048 at a time.
                ReDim dFVA(2047)
                Dim Arr() As String, s As String, id As Integer, num As Single, time As Integer, mth As Integer = -1, uboundC As Integer = 2048
                i = 0
                While objReader.Peek() <> -1
                    s = Trim(objReader.ReadLine)
                    If s <> "" Then
                        Dim cyi As Integer = 0
#Disable Warning BC42016
                        ' A line with no digit runs past its end and throws. That ends parsing,
                        ' and the array and index counter are reset.
                        Do While Not IsNumeric(s(cyi))
                            cyi += 1
                        Loop
#Enable Warning BC42016
                        s = Mid(s, cyi + 1)
                        Arr = Split(s, ",")
                        id = CInt(Arr(0))
                        ' Records with id 0 are dropped and do not update oldClock.
                        If id = 0 Then
                            GoTo nextLp1
                        End If
                        num = CSng(Arr(1))
                        time = CInt(Arr(2))
                        Dim oldClock2 As Integer = time
                        If mth > -1 Then
                            ' A line whose id and num equal the last kept record and whose raw
                            ' time equals the previous raw time is dropped as a duplicate.
                            If CObj(id) = CObj(dFVA(mth)(0)) AndAlso CObj(num) = CObj(dFVA(mth)(1)) AndAlso time = oldClock Then
                                GoTo nextLp1
                            End If
                            ' Every record after the first stores its time as a delta. For raw
                            ' times 90000 and then 90003, the records hold 90000 and 3.
                            time -= oldClock
                        End If
                        mth += 1
                        If mth <= UBound(dFVA) Then
                            dFVA(mth) = New Object() {id, num, time}
                        Else
                            ReDim Preserve dFVA(UBound(dFVA) + uboundC)
                            dFVA(mth) = New Object() {id, num, time}
                        End If
                        ' oldClock keeps the raw time, so the next delta is measured between raw
                        ' values and not between stored deltas.
                        oldClock = oldClock2
                    End If
nextLp1:
                End While
                ' mth is the last filled index, or -1 when nothing was kept. Which counter
                ' receives it depends on the chart's own dTind and on the dTind argument.
                If kc Is Nothing Then
                    dFVArealInd = mth
                Else
                    If kc.dTind = 2 AndAlso dTind = 1 Then
                        kc.dFVA2realInd = mth
                    Else
                        kc.dFVArealInd = mth
                    End If
                End If
                objReader.Close()
                End Using
            Else
                ' 998 means no local file exists. The caller treats any code of 998 or above as a
                ' connection failure.
                errc = 998
            End If
        Catch ex As Exception
            Dim tmpstr As String = ex.ToString & "=>tm8loaddataBydTind2:dti:" & dTind & ",dFVA.lens:" & dFVA.Length
            sendLogStrToServer(tmpstr, False, False)
            ' On a parse error the records are discarded and the matching counter is set to -1, so
            ' no stale index reaches fillDataByCT.
            dFVA = {}
            If kc Is Nothing Then
                dFVArealInd = -1
            ElseIf kc.dTind = 2 AndAlso dTind = 1 Then
                kc.dFVA2realInd = -1
            Else
                kc.dFVArealInd = -1
            End If
        End Try

        ' Restores the directory that the rename step changed.
        ChDir(odDir)
        Return errc
    End Function

    'tm8
    Private Function checklocaldFVA_n_copy(dti As Integer, ByRef dFVAdst As Object(), kcind As Integer, ByRef dfvarealind As Integer) As Integer
        ' Returns 1 when the chart needs no download and 0 otherwise. kcind counts from 1 for
        ' charts, where tkchart(kcind - 1) is the chart and kcLayout(ekc + 1) belongs to
        ' tkchart(ekc).
        Dim ekc As Integer, defDti As Integer
        ' When the main form already holds this kind, a chart that already has records just
        ' empties its array. fillDataByCT then replays it from the main form's data.
        If dTselectedInd = dti OrElse (dTselectedInd = 0 AndAlso tkchart(kcind - 1).dTind = 2 AndAlso dti = 0) Then
            If dfvarealind > -1 AndAlso kcind <> 0 Then
                tkchart(kcind - 1).dFVArray = {}
                Return 1
            End If
        End If
        ' Otherwise the first other chart that is shown, not loading and holding this kind gives
        ' its records.
        For ekc = 0 To 4
            If kcLayout(ekc + 1).showStatus = 1 OrElse ekc = kcind - 1 OrElse tkchart(ekc).isLoading Then Continue For
            defDti = tkchart(ekc).dTind
            ' A kind-2 chart keeps kind-0 data in dFVArray, so it can serve a request for kind 0.
            If defDti = dti OrElse (dti = 0 And defDti = 2) Then
                If tkchart(ekc).dFVArealInd > -1 Then
                    ' setKchartComp is called with False before the copy and True after it,
                    ' bracketing the source chart while its array is read.
                    setKchartComp(False, 2, ekc)
                    copydFVA_local(tkchart(ekc).dFVArray, dFVAdst)
                    setKchartComp(True, 2, ekc)
                    dfvarealind = tkchart(ekc).dFVArealInd
                    Return 1
                End If
            End If
            ' A request for kind 1 can be served from a kind-2 chart's second array.
            If dti = 1 And defDti = 2 AndAlso tkchart(ekc).dFVArray2.Length > 0 Then
                setKchartComp(False, 2, ekc)
                copydFVA_local(tkchart(ekc).dFVArray2, dFVAdst)
                setKchartComp(True, 2, ekc)
                dfvarealind = tkchart(ekc).dFVA2realInd
                Return 1
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Resizes FVAdst to FVAsrc's length and copies the outer array. The inner record arrays are
    ''' shared and not duplicated. Returns 0, or -1 after logging an error.
    ''' </summary>
    Private Function copydFVA_local(ByRef FVAsrc As Object()(), ByRef FVAdst As Object()()) As Integer
        copydFVA_local = 0
        Try
            ReDim FVAdst(UBound(FVAsrc))
            Array.ConstrainedCopy(FVAsrc, 0, FVAdst, 0, FVAsrc.Length)
        Catch ex As Exception
            Dim tmpstr As String = ex.ToString
            sendLogStrToServer(tmpstr, False, False)
            copydFVA_local = -1
        End Try
        Return copydFVA_local
    End Function

    ''' <summary>
    ''' Loads data kind dTind into kc, or into the main form when kc is Nothing. It returns the last
    ''' download code, and on 0 it sets the previous-day close from the date for offset 1.
    ''' </summary>
    Private Function typemode8loaddata(dTind As Integer, Optional ByRef kc As KChart = Nothing) As Integer
        Dim rst As Integer = 0
        Dim prevdY As String = InputData.getDateByOffset(TXdataDate, 1)
        Try
            If kc IsNot Nothing Then
                If dTind = 2 Then
                    ' A download is needed when the chart's date differs from TXdataDate or no
                    ' other panel can lend the records.
                    If kc.txdatestr <> TXdataDate OrElse 0 = checklocaldFVA_n_copy(0, kc.dFVArray, kc.kcInd, kc.dFVArealInd) Then
                        rst = tm8loaddataBydTind(0, kc.dFVArray, kc)
                    End If

                    If kc.txdatestr <> TXdataDate OrElse 0 = checklocaldFVA_n_copy(1, kc.dFVArray2, kc.kcInd, kc.dFVA2realInd) Then
                        ' For kind 2, rst keeps only the kind-1 result. When both halves are
                        ' copied locally, rst stays 0.
                        rst = tm8loaddataBydTind(1, kc.dFVArray2, kc)
                    End If
                Else
                    If kc.txdatestr <> TXdataDate OrElse 0 = checklocaldFVA_n_copy(dTind, kc.dFVArray, kc.kcInd, kc.dFVArealInd) Then
                        rst = tm8loaddataBydTind(dTind, kc.dFVArray, kc)
                    End If
                End If
                If rst = 0 Then kc.setPrevDayClose(prevdY)
            Else
                ' The main form's count is reset before loading, so a failed load leaves it at -1.
                dFVArealInd = -1
                rst = tm8loaddataBydTind(dTind, dFVArray)
                If rst = 0 Then setmainformPrevDayClose(prevdY)
            End If
        Catch ex As Exception
            Dim tmpstr As String = ex.ToString
            sendLogStrToServer(tmpstr, False, False)
        End Try

        Return rst
    End Function

    ''' <summary>
    ''' Sets the trading date when tm8mode is above 0 and loads data for the main form and every
    ''' shown chart, or only for kc. It stops at the first connection failure after a message.
    ''' </summary>
    Public Sub loadTodayFile(Optional ByRef kc As KChart = Nothing, Optional tm8mode As Integer = 0)
        Dim fullDecDir As String = decDir & ind2dT(dTselectedInd) & "\"
        Dim fn As String = TXdataDate & ".tmp"
        Dim errc As Integer, nud As Integer, dTarr() As Integer = {dTselectedInd}
        Dim uidx As Integer
        Dim d1date As Date
        Dim no1 As Integer
        ' Steps back over weekends, and over today when the time is before startTimeTX. For
        ' example, Monday at 08:00 with a start of 08:45 steps back to Friday.
        If tm8mode > 0 Then
            Dim curdate As Date
            Dim tmpdint As Integer = 0
            While True
                curdate = Now
                curdate = curdate.AddDays(tmpdint)

                If curdate.DayOfWeek = DayOfWeek.Saturday Then tmpdint -= 1 : Continue While
                If curdate.DayOfWeek = DayOfWeek.Sunday Then tmpdint -= 1 : Continue While
                curdate = Now
                If CInt(curdate.Hour * 100 + curdate.Minute) < CInt(Replace(startTimeTX, ":", "")) Then
                    If tmpdint = 0 Then tmpdint -= 1 : Continue While
                End If
                Exit While
            End While
            d1date = Now
            d1date = d1date.AddDays(tmpdint)
            ' TXdataDate is written as yyyyMMdd, and the label and TXdataFile follow it.
            TXdataDate = Format(d1date.Year, "0000") & Format(d1date.Month, "00") & Format(d1date.Day, "00")
            dateLabel.Text = getDateLabel(TXdataDate)
            fn = TXdataDate & ".tmp"
            TXdataFile = fullDecDir & fn
        End If

        ' dTarr(0) is the main form's kind and dTarr(1..5) are the kinds of charts 0..4.
        If kc Is Nothing Then
            kctfvarray_init(True)

            For uidx = 0 To 4
                ReDim Preserve dTarr(dTarr.Length)
                dTarr(uidx + 1) = tkchart(uidx).dTind
            Next
            no1 = 0
            nud = UBound(dTarr)
        Else
            ' With a chart, bounds 3..3 give exactly one pass, which runs the kc branch.
            no1 = 3
            nud = 3
        End If

        setPrevDayClose()

        ' Without a chart and with tm8mode 0, nothing is loaded here.
        If kc Is Nothing OrElse kc.kcInd = 0 OrElse tm8mode <> 0 Then
            If tm8mode > 0 OrElse kc IsNot Nothing Then
                For uidx = no1 To nud
                    If uidx = 0 Then
                        errc = typemode8loaddata(dTarr(uidx))
                    ElseIf kc IsNot Nothing Then
                        errc = typemode8loaddata(kc.dTind, kc)
                    Else
                        ' Hidden charts are skipped, and each loaded chart is marked so that it
                        ' refills.
                        If kcLayout(uidx).showStatus = 1 Then Continue For
                        errc = typemode8loaddata(dTarr(uidx), tkchart(uidx - 1))
                        tkchart(uidx - 1).doFillData = True
                    End If
                    ' The message says the remote server cannot be reached and gives the time from
                    ' which data will be shown.
                    If errc >= 998 Then
                        If dFVArealInd > -1 Then
                            showMsgBox("遠端伺服器網路無法接通，資料將由 " & Format(dFVArray(0)(0), "000000") & " 開始顯示。", MsgBoxStyle.OkOnly, Nothing)
                        Else
                            Dim startStr As String
                            ' Before the session start the fixed text 08:45:00 is shown. Otherwise
                            ' the current time is shown.
                            If Now.Hour * 10000 + Now.Minute * 100 + Now.Second < startTimeTX * 100 Then
                                startStr = "08:45:00"
                            Else
                                startStr = Format(Now.Hour, "00") & ":" & Format(Now.Minute, "00") & ":" & Format(Now.Second, "00")
                            End If
                            showMsgBox("遠端伺服器網路無法接通，資料將由 " & startStr & " 開始顯示。", MsgBoxStyle.OkOnly, Nothing)
                        End If
                        ' Returning here leaves the remaining charts unloaded.
                        Exit Sub
                    End If
                Next
            End If
        End If

    End Sub

#Disable Warning BC42105, BC42105
    ''' <summary>
    ''' Pressing Enter in TextBox8 clicks Button15.
    ''' </summary>
    Private Sub TextBox8_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox8.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button15.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Handles TextBox6 despite its name: pressing Enter clicks Button2.
    ''' </summary>
    Private Sub TextBox5_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button2.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Applies the width and height ratios as Singles to each direct child of ctrl through
    ''' setControl2FormWHL.
    ''' </summary>
    Private Sub setCtrlSizeByMeSizeChange(ByRef ctrl As Control, wratio As Double, hratio As Double)
        For Each ctx As Control In ctrl.Controls
            setControl2FormWHL(ctx, CSng(wratio), CSng(hratio))
        Next
    End Sub
#Enable Warning BC42105, BC42105
End Class
