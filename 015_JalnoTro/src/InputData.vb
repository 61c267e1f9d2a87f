' Turns parsed price rows into chart bars, and fetches the encrypted data files those rows come
' from. Files are looked up under decDir by date and type, downloaded over a TCPCli connection
' when missing or stale, and unzipped to bytes. GetFutureValues2_2 and GetFutureValues4 split that
' ASCII text into per-row object arrays. FillData4 then takes one row index per call and either
' folds the row into the last bar of a target array or appends bars through appendNewObj; both
' share the ByRef last-index counter. getDateByOffset and getDayInfoSortByDay walk and order the
' per-day info lists, and the sort also records closing marks in DayClosing.
Imports TCPCliDLL.TCPCli
Imports drawToolDLL.drawToolDLL
Imports miscDLL.miscFuncs
Imports System.IO

Module InputData
#Region "file func"

    ''' <summary>
    ''' 填充 FVArray / tFVArray 資料
    ''' </summary>
    Public Function FillData4(ByRef dFVArInd As Integer, ByRef tFVArInd As Integer, ByRef FVArray() As Object, _
                                ByRef tFVArray() As Object, ByRef tcbCnt As Integer, ByVal ct_r As String, _
                                ByVal dTind As Integer, ByVal daystr As String, ByVal tickMode As Boolean, _
                                ByRef sMlastSec As Integer, Optional ByVal targetHMS As String = "") As Integer

        ' Folds row tcbCnt of FVArray (time, price, volume) into tFVArray, where tFVArInd is the
        ' last used slot and the bar there is the one being built. A numeric ct_r is the bar
        ' width: it is measured from the sMlastSec anchor when sMlastSec >= 0, counted in rows in
        ' tickMode, and otherwise compared between HHMM values. 日, 週 and 月 build one day, week or
        ' month bar. Bars hold time, open, high, low, close, volume and an optional elapsed field
        ' scaled by 1000; day and week bars shift these one slot right.
        Try

            ' There is nothing to read when the row index is past dFVArInd, the last filled row of
            ' FVArray.
            If tcbCnt > dFVArInd Then Return -1
            ' ct_r is replaced by rname2's result, and every later test of ct_r sees that value.
            ct_r = rname2(ct_r)

            Dim i%, k1%, k2%, k3%, rInd%
            Dim ftm%, tvol%, tHM%, stm%, svol%
            ' k2 stays -1 when no target array was passed, which forces the first-bar branch
            ' below; rInd stays -1 until a row is merged or appended.
            k2 = -1
            rInd = -1
            Dim tfv() As Object = New Object(6) {}
            ' Numeric widths other than 1, outside tick mode and with no seconds anchor, carry no
            ' elapsed field, so they use six slots; the same sizing rule is repeated where new
            ' bars are made.
            If IsNumeric(ct_r) AndAlso Not tickMode AndAlso sMlastSec = -1 AndAlso CInt(ct_r) <> 1 AndAlso _
                ct_r <> "日" AndAlso ct_r <> "週" Then

                tfv = New Object(5) {}
            End If

            Dim timeTcbCnt%
            timeTcbCnt = tcbCnt

            Dim rT2%
            Dim ttimei%
            ' In is60UpMode the first slot can be empty; time, price and volume are then read from
            ' row 1 through timeTcbCnt, while tcbCnt itself is unchanged.
            If tcbCnt = 0 AndAlso mainForm.is60UpMode AndAlso FVArray(tcbCnt) Is Nothing Then
                ttimei = FVArray(1)(0)
                timeTcbCnt += 1
            Else
                ttimei = FVArray(tcbCnt)(0)
            End If
            ' Times are HHMMSS integers, so dropping the last two digits gives HHMM: 84530 becomes
            ' 845. A result of 0 means the time is under 100, and the row is rejected.
            rT2 = Math.Floor(ttimei / 100)
            If rT2 = 0 Then Return -1
            ' Volume is halved for any dTind other than 1 outside trendType.today, except for the
            ' selected dTind in is60UpMode; a row volume of 10 is then counted as 5.
            Dim cvol# = FVArray(timeTcbCnt)(2)
            If dTind <> 1 AndAlso typeMode <> trendType.today Then
                If mainForm.is60UpMode AndAlso dTind = dTselectedInd Then
                Else
                    cvol = cvol / 2
                End If
            End If

            ' k1 and k2 both start at the last used slot, the bar that rows are merged into.
            If Not tFVArray Is Nothing Then
                k1 = tFVArInd
                k2 = k1
            End If

            ' A new series starts when there is no target array, or on row 0 for numeric and day
            ' intervals; week and month series start only when no target array exists.
            If k2 = -1 OrElse ((IsNumeric(ct_r) OrElse ct_r = "日") AndAlso tcbCnt = 0) Then
                ' An empty daystr is only reported; the bar is still built with it.
                If daystr = "" Then showMsgBox("Err@FillData4: daystr unknown?")

                Try
                    If IsNumeric(ct_r) Then
                        tfv(0) = rT2
                        tfv(1) = FVArray(timeTcbCnt)(1)
                        tfv(2) = FVArray(timeTcbCnt)(1)
                        tfv(3) = FVArray(timeTcbCnt)(1)
                        tfv(4) = FVArray(timeTcbCnt)(1)
                        tfv(5) = cvol ' vol

                        ' Width 1, tick mode and an unset seconds anchor keep the full HHMMSS time
                        ' and start the elapsed field at 0; the sizing rule above gives all three
                        ' cases seven slots.
                        If CInt(ct_r) = 1 OrElse tickMode OrElse sMlastSec = 0 Then
                            tfv(0) = FVArray(timeTcbCnt)(0)
                            tfv(6) = 0
                        End If
                        ' An anchor of 0 means not yet set; it takes the first row's time, and
                        ' later rows measure their distance from it.
                        If sMlastSec = 0 Then sMlastSec = tfv(0)

                    ElseIf ct_r = "日" Then
                        ' Day bar: the date goes in slot 0, slot 1 is left empty, prices go in 2
                        ' to 5 and volume in 6, all seeded from row 0.
                        tfv(0) = daystr
                        tfv(1) = ""
                        tfv(2) = FVArray(0)(1)
                        tfv(3) = FVArray(0)(1)
                        tfv(4) = FVArray(0)(1)
                        tfv(5) = FVArray(0)(1)
                        tfv(6) = cvol ' vol 
                    ElseIf ct_r = "週" Then ' weekly first
                        Dim tdayStr$ = getDateStrWSlashByNumStr(daystr)

                        ' Week bar: slot 1 holds a from~to range whose two ends both start as the
                        ' slashed form of daystr.
                        tfv(0) = ""
                        tfv(1) = tdayStr & "~" & tdayStr
                        tfv(2) = FVArray(0)(1)
                        tfv(3) = FVArray(0)(1)
                        tfv(4) = FVArray(0)(1)
                        tfv(5) = FVArray(0)(1)
                        tfv(6) = cvol ' vol 

                    ElseIf ct_r = "月" Then
                        ' Month bar keeps the intraday layout, but slot 0 holds characters 5 and 6
                        ' of daystr; prices sit in 1 to 4 and volume in 5.
                        tfv(0) = Mid(daystr, 5, 2)
                        tfv(1) = FVArray(0)(1)
                        tfv(2) = FVArray(0)(1)
                        tfv(3) = FVArray(0)(1)
                        tfv(4) = FVArray(0)(1)
                        tfv(5) = cvol
                    End If
                    k2 += 1
                    ' appendNewObj grows tFVArray by 1024 slots when it is full and advances
                    ' tFVArInd to the new bar.
                    appendNewObj(tFVArInd, tFVArray, tfv, 1024)
                    rInd = 0

                    FLLog(getCurInfo() & ": FillData40 - dti: " & dTind & ",daystr:" & daystr & ",ubound(tFVA)=" & tFVArInd & _
                          ", (t,o,h,l,c,v,e)=(" & tfv(0) & "," & tfv(1) & "," & tfv(2) & "," & _
                          tfv(3) & "," & tfv(4) & "," & tfv(5) & ")")
                Catch ex As Exception
                    Dim errmsg$ = ex.ToString & ": " & getCurInfo() & _
                        ": FillData4 - dti: " & dTind & ",cti: " & ct_r & ",tcbCnt:" & tcbCnt & _
                        ",daystr:" & daystr & _
                          ",tFVA.len:" & tFVArInd + 1 & ",dFVA.len:" & dFVArInd + 1 & _
                          ", (t,o,h,l,c,v,e)=(" & tfv(0) & "," & tfv(1) & "," & tfv(2) & "," & _
                          tfv(3) & "," & tfv(4) & "," & tfv(5) & ")"

                    sendLogStrToServer(errmsg)
                End Try
            ElseIf tcbCnt <= dFVArInd Then

                ' Seconds-anchor mode: sMlastSec is the time the current bar started, fSec the
                ' bar's last merged time, and cSec this row's time.
                If sMlastSec >= 0 Then
                    Dim fSec% = tFVArray(k2)(0)
                    Dim cSec% = FVArray(tcbCnt)(0)
                    Dim tflag% = getTimeDistance(sMlastSec, cSec)
                    ' A new bar starts once getTimeDistance from the anchor reaches the width;
                    ' with width 30, rows still under 30 from the anchor merge into the current
                    ' bar.
                    If tflag >= CInt(ct_r) Then
                        Try
                            tfv = New Object(6) {}
                            tfv(0) = cSec
                            For i = 1 To 4
                                tfv(i) = FVArray(tcbCnt)(1)
                            Next
                            tfv(5) = cvol

                            Dim tk%
                            ' The elapsed field is the distance from the previous bar's last time
                            ' to this row, times 1000; a negative distance drops the row and
                            ' returns -1.
                            tk = getTimeDistance(fSec, cSec)
                            If tk < 0 Then Return rInd
                            tfv(6) = tk * 1000
                            appendNewObj(tFVArInd, tFVArray, tfv, 1024)

                            ' The anchor moves only when a bar is appended, so boundaries are
                            ' measured from bar starts, not from every row.
                            sMlastSec = cSec

                        Catch ex As Exception
                            Dim errmsg$ = "T0: " & "FillData4 - dti: " & dTind & _
                                ",cti: " & ct_r & ",tcbCnt:" & tcbCnt & ",daystr:" & daystr & _
                                  ",tFVA.len:" & tFVArInd + 1 & ",dFVA.len:" & dFVArInd + 1
                            errmsg = errmsg & "fi:" & fSec & ",ti:" & cSec & ",ttm:" & ftm & _
                                  ",HM:" & rT2 & ",dis:" & k3 & ",size:" & k2 & _
                                  ",ttm:" & tvol

                            sendLogStrToServer(ex.ToString & ": " & errmsg)
                        End Try
                        rInd = k1 + 1
                    Else
                        Try
                            ' Merge: raise the high, lower the low, overwrite the close, add the
                            ' volume, then move the bar's time to this row.
                            If FVArray(tcbCnt)(1) > tFVArray(k2)(2) Then tFVArray(k2)(2) = FVArray(tcbCnt)(1)
                            If FVArray(tcbCnt)(1) < tFVArray(k2)(3) Then tFVArray(k2)(3) = FVArray(tcbCnt)(1)
                            tFVArray(k2)(4) = FVArray(tcbCnt)(1)
                            tFVArray(k2)(5) += cvol

                            tFVArray(k2)(0) = FVArray(tcbCnt)(0)

                            Dim tk%
                            tk = getTimeDistance(fSec, cSec)
                            If tk < 0 Then Return rInd
                            ' tk uses fSec as it was read before the time was moved, so slot 6 is
                            ' the distance from the bar's previous last time to this row.
                            tFVArray(k2)(6) = tk * 1000

                        Catch ex As Exception
                            Dim errmsg$ = "T1: " & "FillData4 - dti: " & dTind & _
                                ",cti: " & ct_r & ",tcbCnt:" & tcbCnt & ",daystr:" & daystr & _
                                  ",tFVA.len:" & tFVArInd + 1 & ",dFVA.len:" & dFVArInd + 1
                            errmsg = errmsg & "fi:" & fSec & ",ti:" & cSec & ",tHM:" & tHM & _
                                  ",HM:" & rT2 & ",mdis:" & k3 & ",size:" & k2

                            sendLogStrToServer(ex.ToString & ": " & errmsg)
                        End Try
                        rInd = k1
                    End If
                ElseIf tickMode Then
                    Dim fSec% = tFVArray(k2)(0)
                    Dim cSec% = FVArray(tcbCnt)(0)
                    ' Tick mode counts rows instead of time: with width 5, rows 5, 10, 15 and so
                    ' on each open a bar, and the rows between them merge.
                    If tcbCnt Mod CInt(ct_r) = 0 Then
                        Try
                            tfv = New Object(6) {}
                            tfv(0) = cSec
                            For i = 1 To 4
                                tfv(i) = FVArray(tcbCnt)(1)
                            Next
                            tfv(5) = cvol

                            Dim tk%
                            tk = getTimeDistance(fSec, cSec)
                            If tk < 0 Then Return rInd
                            tfv(6) = tk * 1000
                            appendNewObj(tFVArInd, tFVArray, tfv, 1024)

                        Catch ex As Exception
                            Dim errmsg$ = "T0: " & "FillData4 - dti: " & dTind & _
                                ",cti: " & ct_r & ",tcbCnt:" & tcbCnt & ",daystr:" & daystr & _
                                  ",tFVA.len:" & tFVArInd + 1 & ",dFVA.len:" & dFVArInd + 1
                            errmsg = errmsg & "fi:" & fSec & ",ti:" & cSec & ",ttm:" & stm & _
                                  ",HM:" & rT2 & ",dis:" & k3 & ",size:" & k2 & _
                                  ",ttm:" & svol

                            sendLogStrToServer(ex.ToString & ": " & errmsg)
                        End Try
                        rInd = k1 + 1
                    Else
                        Try
                            If FVArray(tcbCnt)(1) > tFVArray(k2)(2) Then tFVArray(k2)(2) = FVArray(tcbCnt)(1)
                            If FVArray(tcbCnt)(1) < tFVArray(k2)(3) Then tFVArray(k2)(3) = FVArray(tcbCnt)(1)
                            tFVArray(k2)(4) = FVArray(tcbCnt)(1)
                            tFVArray(k2)(5) += cvol

                            tFVArray(k2)(0) = FVArray(tcbCnt)(0)
                            Dim tk%
                            tk = getTimeDistance(fSec, cSec)
                            If tk < 0 Then Return rInd
                            tFVArray(k2)(6) = tk * 1000

                        Catch ex As Exception
                            Dim errmsg$ = "T1: " & "FillData4 - dti: " & dTind & _
                                ",cti: " & ct_r & ",tcbCnt:" & tcbCnt & ",daystr:" & daystr & _
                                  ",tFVA.len:" & tFVArInd + 1 & ",dFVA.len:" & dFVArInd + 1
                            errmsg = errmsg & "fi:" & fSec & ",ti:" & cSec & ",tHM:" & ftm & _
                                  ",HM:" & rT2 & ",mdis:" & k3 & ",size:" & k2

                            sendLogStrToServer(ex.ToString & ": " & errmsg)
                        End Try
                        rInd = k1
                    End If
                Else 'day,weekly, month 
                    Dim j%, tk%, Stf%, fSec%, cSec%


                    Try
                        ' Day, week and month rows only ever merge. tIndex points at the high slot
                        ' (3 for day and week, 2 for month), so tIndex - 1 is the open, filled
                        ' from the row while still 0, and tIndex + 3 is the volume.
                        If Not IsNumeric(ct_r) Then
                            Dim tIndex% = 3
                            If ct_r = "月" Then tIndex = 2
                            If tFVArray(k2)(tIndex - 1) = 0 Then tFVArray(k2)(tIndex - 1) = FVArray(tcbCnt)(1)

                            If FVArray(tcbCnt)(1) > tFVArray(k2)(tIndex) Then tFVArray(k2)(tIndex) = FVArray(tcbCnt)(1)
                            If FVArray(tcbCnt)(1) < tFVArray(k2)(tIndex + 1) Then tFVArray(k2)(tIndex + 1) = FVArray(tcbCnt)(1)
                            tFVArray(k2)(tIndex + 2) = FVArray(tcbCnt)(1)
                            tFVArray(k2)(tIndex + 3) += cvol
                            ' These rows never append, so the call returns -1 and tFVArInd is
                            ' unchanged.
                            Return -1
                        End If
                    Catch ex As Exception
                        Dim errmsg$ = "P1: " & "FillData4 - dti: " & dTind & _
                            ",cti: " & ct_r & ",tcbCnt:" & tcbCnt & ",daystr:" & daystr & _
                              ",tFVA.len:" & tFVArInd + 1 & ",dFVA.len:" & dFVArInd + 1
                        errmsg = errmsg & "size:" & k2 & ",tvol=" & cvol

                        sendLogStrToServer(ex.ToString & ": " & errmsg)
                    End Try

                    Try
                        fSec = tFVArray(k2)(0)
                        cSec = FVArray(tcbCnt)(0)
                        ' 1-minute bars store HHMMSS, so the bar time is cut to HHMM for the
                        ' comparison and ftm keeps the elapsed value for a merge; wider bars
                        ' already store HHMM.
                        If CInt(ct_r) = 1 Then
                            j = Math.Floor(tFVArray(k2)(0) / 100)
                            tk = getTimeDistance(fSec, cSec)
                            If tk < 0 Then Return rInd
                            ftm = tk * 1000
                        Else
                            j = tFVArray(k2)(0)
                        End If

                        Dim tmis% = rT2 Mod 100 '分鐘數
                        ' k3 is the distance from the bar's HHMM to the row's HHMM as
                        ' getTimeDistance measures it; a negative value returns -1 without
                        ' touching the bar.
                        k3 = getTimeDistance(j, rT2)
                        If k3 < 0 Then Return rInd
                    Catch ex As Exception
                        Dim errmsg$ = "P2: " & "FillData4 - dti: " & dTind & _
                               ",cti: " & ct_r & ",tcbCnt:" & tcbCnt & ",daystr:" & daystr & _
                                 ",tFVA.len:" & tFVArInd + 1 & ",dFVA.len:" & dFVArInd + 1
                        errmsg = errmsg & "fi:" & fSec & ",ti:" & cSec & ",tHM:" & j & _
                              ",HM:" & rT2 & ",mdis:" & k3 & "size:" & k2

                        sendLogStrToServer(ex.ToString & ": " & errmsg)
                    End Try
                    ' Rows still under the width from the bar's time merge, and so does every row
                    ' at or after 134500, so late rows stay in the last bar instead of opening new
                    ' ones.
                    If k3 < CInt(ct_r) OrElse cSec >= 134500 Then
                        Try
                            If FVArray(tcbCnt)(1) > tFVArray(k2)(2) Then tFVArray(k2)(2) = FVArray(tcbCnt)(1)
                            If FVArray(tcbCnt)(1) < tFVArray(k2)(3) Then tFVArray(k2)(3) = FVArray(tcbCnt)(1)
                            tFVArray(k2)(4) = FVArray(tcbCnt)(1)
                            tFVArray(k2)(5) += cvol
                            If CInt(ct_r) = 1 Then
                                tFVArray(k2)(0) = FVArray(tcbCnt)(0)
                                tFVArray(k2)(6) = ftm
                            End If
                        Catch ex As Exception
                            Dim errmsg$ = "P3: " & "FillData4 - dti: " & dTind & _
                                   ",cti: " & ct_r & ",tcbCnt:" & tcbCnt & ",daystr:" & daystr & _
                                     ",tFVA.len:" & tFVArInd + 1 & ",dFVA.len:" & dFVArInd + 1
                            errmsg = errmsg & "fi:" & fSec & ",ti:" & cSec & ",tHM:" & j & _
                                  ",HM:" & rT2 & ",mdis:" & k3 & ",size:" & k2

                            sendLogStrToServer(ex.ToString & ": " & errmsg)
                        End Try
                        rInd = k1
                    Else
                        Dim tct% = CInt(ct_r)
                        Try
                            If tct = 1 Then
                                ' getShiftTimeForm turns the bar time into Stf for this width. Stf
                                ' replaces the bar's stored time (times 100 for 1-minute bars),
                                ' and k3 is measured again from it.
                                Stf = getShiftTimeForm(Math.Floor(tFVArray(k2)(0) / 100), tct)
                            Else
                                Stf = getShiftTimeForm(tFVArray(k2)(0), tct)
                            End If
                            k3 = getTimeDistance(Stf, rT2)
                            If k3 < 0 Then Return rInd
                            tFVArray(k2)(0) = Stf
                            If CInt(ct_r) = 1 Then tFVArray(k2)(0) *= 100

                            ' New bars are appended only while Stf is at most 1330 for dTind 1, or
                            ' at most 1345 for any other dTind; past that no bar is appended for
                            ' the row.
                            If (dTind = 1 AndAlso Stf <= 1330) OrElse _
                                  (dTind <> 1 AndAlso Stf <= 1345) Then
                                ' Gaps are filled so every interval gets a bar: with width 5 and
                                ' k3 15, i runs 0, 5, 10, 15. The first three passes append flat
                                ' bars, and i = 15, the first with i + 5 > 15, appends the bar
                                ' holding this row.
                                For i = 0 To k3 Step tct
                                    ' tfv is re-created on each pass because appendNewObj stores a
                                    ' reference to the array itself; it gets seven slots for
                                    ' 1-minute bars and six otherwise.
                                    ReDim tfv(6)
                                    If CInt(ct_r) <> 1 Then ReDim tfv(5)

                                    If i + tct > k3 Then
                                        tfv(0) = rT2
                                        For j = 1 To 4
                                            tfv(j) = FVArray(tcbCnt)(1)
                                        Next
                                        tfv(5) = cvol

                                        '避免出現陣列index超過上限的問題
                                        If CInt(ct_r) = 1 Then
                                            tfv(0) = FVArray(tcbCnt)(0)
                                            tk = getTimeDistance(fSec, CInt(tfv(0)))
                                            If tk < 0 Then Return rInd
                                            tfv(6) = tk * 1000
                                        End If

                                    Else
                                        ' Filler bars repeat the current bar's close for all four
                                        ' prices, with zero volume.
                                        tfv(0) = getShiftTimeForm(Stf, i + tct)

                                        For j = 1 To 4
                                            tfv(j) = tFVArray(k2)(4)
                                        Next
                                        tfv(5) = 0

                                        If CInt(ct_r) = 1 Then
                                            tk = getTimeDistance(fSec, tfv(0) * 100)
                                            If tk < 0 Then Return rInd
                                            tfv(6) = tk * 1000
                                            ' For 1-minute bars fSec moves to each filler's HHMMSS
                                            ' time, so the next elapsed value is measured from the
                                            ' bar just appended.
                                            fSec = tfv(0) * 100
                                        End If
                                    End If
                                    appendNewObj(tFVArInd, tFVArray, tfv, 1024)
                                Next
                            End If
                        Catch ex As Exception
                            Dim errmsg$ = "P3: " & "FillData4 - dti: " & dTind & _
                                   ",cti: " & ct_r & ",tcbCnt:" & tcbCnt & ",daystr:" & daystr & _
                                     ",tFVA.len:" & tFVArInd + 1 & ",dFVA.len:" & dFVArInd + 1
                            errmsg = errmsg & "fi:" & fSec & ",ti:" & cSec & ",ttm:" & Stf & _
                                  ",HM:" & rT2 & ",dis:" & k3 & ",size:" & k2 & _
                                ",ttm:" & tct

                            sendLogStrToServer(ex.ToString & ": " & errmsg)
                        End Try
                        rInd = k1 + 1
                    End If
                    If targetHMS <> "" Then
                        ' targetHMS is converted to a number for the comparison with the row's
                        ' time. This is the only return that can yield something other than -1: k1
                        ' when the row merged, k1 + 1 when bars were appended.
                        If ttimei >= targetHMS Then Return rInd
                    End If
                End If
            End If
        Catch ex As Exception
            Dim errmsg$ = getCurInfo() & ": FillData4 - dti: " & dTind & _
                        ",cti: " & ct_r & ",tcbCnt:" & tcbCnt & ",daystr:" & daystr & _
                          ",tFVA.len:" & tFVArInd + 1 & ",dFVA.len:" & dFVArInd + 1
            FLLog(errmsg)
            sendLogStrToServer(ex.ToString & ": " & errmsg)
        End Try
        ' Every path that does not return earlier ends here with -1, including the first-bar,
        ' seconds-anchor and tick branches.
        Return -1
    End Function

    ''' <summary>
    ''' Returns the unzipped bytes of the stored .enc file for dT, date and type, or Nothing.
    ''' Numeric dates live under decDir\dT and other keys under decDir\PS\key. A file that fails to
    ''' unzip is deleted, so the next getFileByDate2 round downloads it again.
    ''' </summary>
    Public Function getFileFromZipByDate2(ByVal dT$, ByVal finddate$, Optional ByVal type$ = "0") As Byte()
        Dim fzip$ = getZipFilenameByDateType(dT, finddate, type)
        Dim fname$ = ""
        If IsNumeric(finddate) Then
            fname = decDir & dT & "\" & fzip
        Else
            fname = decDir & "PS\" & finddate & "\" & fzip
        End If

        Try
            ' An empty name means getZipFilenameByDateType found no usable file, so there is
            ' nothing to open or delete.
            If fzip = "" Then Return Nothing

            Dim teBA() As Byte
            If True Then
                teBA = Unzip2(fname, userData(0), "")
                If teBA Is Nothing Then
                    If My.Computer.FileSystem.FileExists(fname) Then
                        Kill(fname)
                    End If
                    Return Nothing
                End If
                Return teBA
            End If
        Catch ex As Exception
            Dim errmsg$ = ex.ToString
            sendLogStrToServer(errmsg)
            Kill(fname)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns only the file name, or "" when no usable file exists; getLocalFileByDate adds the
    ''' folder back.
    ''' </summary>
    Public Function getZipFilenameByDateType(ByVal dT$, ByVal txDate$, ByVal type$) As String
        Dim tFind$ = ""
        Dim ftmFolder$ = decDir & dT & "\"
        ' A non-numeric date names a folder under decDir\PS, and any name that starts with dT_type
        ' and ends in .enc matches.
        If Not IsNumeric(txDate) Then
            '檢查類型(5m, 1m,...)
            Dim tPath$ = decDir & "PS\" & txDate & "\"
            tFind = Dir(tPath & dT & "_" & type & "*.enc")
            If tFind <> "" Then
                ' Freshness check: the file must have been written today or later, and in the
                ' current or previous clock hour. At 10:xx a file written at 9:xx passes and one
                ' written at 8:xx fails.
                If (My.Computer.FileSystem.GetFileInfo(tPath & tFind).LastWriteTime.Date - Now.Date).Days >= 0 Then
                    If My.Computer.FileSystem.GetFileInfo(tPath & tFind).LastWriteTime.Hour >= Now.Hour - 1 Then
                        tFind = Dir(tPath & tFind)
                        Return tFind
                    End If
                End If
            End If
            Return ""
        End If

        ' Numeric types are per-date files named date_type.enc. Other types are one file per year,
        ' named by the first four characters of txDate, and must pass the same freshness check.
        If IsNumeric(type) Then
            tFind = Dir(ftmFolder & txDate & "_" & type & ".enc")
        Else
            Dim tYear$ = Mid(txDate, 1, 4)
            Dim tPath$ = ftmFolder & tYear & "_" & type & ".enc"
            If (My.Computer.FileSystem.GetFileInfo(tPath).LastWriteTime.Date - Now.Date).Days >= 0 Then
                If My.Computer.FileSystem.GetFileInfo(tPath).LastWriteTime.Hour >= Now.Hour - 1 Then
                    tFind = Dir(tPath)
                    Return tFind
                End If
            End If
            Return ""
        End If

        Return tFind
    End Function

    ''' <summary>
    ''' Builds the full path a download is saved to, using the same naming as
    ''' getZipFilenameByDateType but with no wildcard and no freshness check.
    ''' </summary>
    Public Function setZipFilenameByDateType(ByVal dT$, ByVal txDate$, ByVal type$) As String
        Dim tFind$ = ""
        If Not IsNumeric(txDate) Then
            tFind = decDir & "PS\" & txDate & "\" & dT & "_" & type & ".enc"
        ElseIf IsNumeric(type) Then
            tFind = decDir & dT & "\" & txDate & "_" & type & ".enc"
        Else 'non-numeric type
            tFind = decDir & dT & "\" & Mid(txDate, 1, 4) & "_" & type & ".enc"
        End If
        Return tFind
    End Function

    ''' <summary>
    ''' 輸入日期, 傳回先前下載成功的本地檔, 否則傳回 "" (空字串)
    ''' </summary>
    Public Function getLocalFileByDate(ByVal dT$, ByVal txDate$, Optional ByVal type$ = "0") As String
        Dim tFind$ = ""
        ' "" means nothing usable was found locally, and getFileViaInternetByDate then downloads
        ' the file.
        tFind = getZipFilenameByDateType(dT, txDate, type)
        If tFind = "" Then Return ""

        If IsNumeric(txDate) Then
            Return decDir & dT & "\" & tFind
        Else
            Return decDir & "PS\" & txDate & "\" & tFind
        End If
    End Function
    ''' <summary>
    ''' Returns the local path when a usable file exists, the target path after a successful
    ''' download, "-1" when the server returns a failure code and "" on an unexpected exception;
    ''' getFileByDate2 tells these apart. tcpc is ByRef, so a reconnected client replaces the
    ''' caller's.
    ''' </summary>
    Public Function getFileViaInternetByDate(ByRef tcpc As TCPCliDLL.TCPCli, ByVal dT$, ByVal txDate$, _
                                             Optional ByVal type$ = "0", _
                                             Optional ByVal hidemsgbox As Boolean = False) As String
        Try
            Dim tFind$ = getLocalFileByDate(dT, txDate, type)
            Dim teBA() As Byte = Nothing
            Dim issucc%

            '如果已有檔案則不必下載
            If tFind <> "" Then Return tFind

            Dim tfind2$ = ""
            tfind2 = setZipFilenameByDateType(dT, txDate, type)

            '發生 tcpc.tcpGetFileByDate() 發生錯誤時, 重連後再試
            Dim i%
            ' Each exception disposes the client and creates a new one; after two reconnections,
            ' three attempts in all, the loop gives up with issucc unchanged.
            While 1
                Try
                    If tcpc Is Nothing Then _
                        tcpc = New TCPCliDLL.TCPCli(-1)

                    issucc = tcpc.tcpGetFileByDate(teBA, userData(0), _
                                                   txDate, tfind2, dT, type)
                    Exit While
                Catch ex As Exception
                    If i < 2 Then
                        i += 1
                        If tcpc IsNot Nothing Then tcpc.Dispose()
                        tcpc = New TCPCliDLL.TCPCli(-1)
                    Else
                        Exit While
                    End If
                End Try
            End While

            ' Messages are shown only for numeric dates, and only when hidemsgbox is False; an
            ' unlisted code also disconnects from the server.
            If issucc <> RT_SUCC Then
                If IsNumeric(txDate) Then
                    If issucc = ER_SENDFILE_NOTFILE Then
                        If Not hidemsgbox Then showMsgBox("伺服器找不到檔案: " & dT & "," & txDate & "," & type)
                    ElseIf issucc = ER_TRIAL_ACCOUNT Then
                        If Not hidemsgbox Then showMsgBox("目前帳號為試用帳號，無法從伺服器取得檔案")
                    ElseIf issucc = ER_DEMOMODE Then
                        If Not hidemsgbox Then showMsgBox("目前為 Demo 模式，無法從伺服器下載資料。")
                    Else
                        If Not hidemsgbox Then showMsgBox(sockErrStr & ": " & issucc)
                        tcpc.disconnectToServer()
                    End If
                End If
                Return "-1"
            End If

            Return tfind2
        Catch ex As Exception
            '若為 thread.abort()造成的例外, 不必寫入 log
            If InStr(ex.ToString, "執行緒已經中止") = 0 Then
                Dim errmsg$ = ex.ToString
                Call sendLogStrToServer(errmsg)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Downloads when needed and then unzips, in at most two rounds: a file that will not unzip has
    ''' already been deleted by getFileFromZipByDate2, so the second round fetches it again.
    ''' </summary>
    Public Function getFileByDate2(ByRef tcpc As TCPCliDLL.TCPCli, ByVal dT$, ByVal txDate$, _
                                Optional ByVal type$ = "0", Optional ByVal hidemsgbox As Boolean = False) As Byte()
        Dim i%
        While 1
            Dim tfind2$ = getFileViaInternetByDate(tcpc, dT, txDate, type, hidemsgbox)
            ' Only "" gets the network message here, because "-1" has already shown a specific
            ' message unless messages were hidden.
            If tfind2 = "" OrElse tfind2 = "-1" Then
                If tfind2 = "" Then showMsgBox("無法從伺服器取得資料，請檢查網路狀況或稍後再試。")
                Return Nothing
            End If

            Dim tmpsarr() As Byte = getFileFromZipByDate2(dT, txDate, type)

            If Not tmpsarr Is Nothing Then Return tmpsarr
            If i < 1 Then
                i += 1
            Else
                Return Nothing
            End If
        End While
        Return Nothing
    End Function
#End Region

#Region "創建陣列物件"
    ''' <summary>
    ''' realInd is the last used index of fva, not a count. When it reaches UBound, fva grows by
    ''' addoft and keeps its contents: with realInd and UBound both 1023 and addoft 1024, fva is
    ''' resized to 2047 and the new object goes to slot 1024.
    ''' </summary>
    Public Sub appendNewObj(ByRef realInd As Integer, ByRef fva()() As Object, _
                            ByRef nobj() As Object, ByVal addoft%)
        Try
            If realInd >= UBound(fva) Then ReDim Preserve fva(realInd + addoft)
            realInd += 1
            fva(realInd) = nobj

        Catch ex As Exception
            Dim errmsg$ = ex.ToString & "=>rind=" & realInd & ",fva.lens=" & _
                            fva.Length & ",nobj.lens=" & nobj.Length & ",addoft=" & addoft & _
                            ",ps=" & practiceSpeed
            sendLogStrToServer(errmsg)
        End Try
    End Sub
#End Region

#Region "解析 Futures Data"
    ''' <summary>
    ''' 字串分段, 放入 txsa, 字串開頭為第一個數字
    ''' </summary>
    Private Sub getArrListFromTxt(ByRef txstr$, ByRef txsa As ArrayList)
        Dim i, st As Integer
        st = 1
        Try
            Dim tmp$

            ' Splits at each carriage return. A Char never equals the two-character vbCrLf, so
            ' vbCr alone ends a line. Each later segment starts with that CR and any LF after it,
            ' which Trim removes.
            For i = 0 To txstr.Length - 1
                If txstr(i) = vbCrLf OrElse txstr(i) = vbCr Then
                    txsa.Add(Mid(txstr, st, i - st + 1).Trim)
                    st = i + 1
                End If
            Next
            ' After the loop i equals the text length; a last line with no trailing CR is added
            ' when it has content.
            tmp = Mid(txstr, st).Trim
            If st < i AndAlso tmp <> "" Then txsa.Add(Mid(txstr, st))

            ' Everything before the first digit of the first line is cut off, so "ab123,..."
            ' becomes "123,..."; a first line with no digit is reported. Empty text makes txsa(0)
            ' fail, and that exception is logged.
            tmp = txsa(0)
            For i = 0 To tmp.Length - 1
                If IsNumeric(tmp(i)) Then Exit For
            Next
            If i <= tmp.Length - 1 Then
                txsa(0) = Mid(tmp, i + 1)
            Else
                showMsgBox("Err@getArrListFromTxt:" & txstr)
            End If

        Catch ex As Exception
            Dim errmsg$ = ex.ToString
            sendLogStrToServer(errmsg)

        End Try
    End Sub
    ''' <summary>
    ''' Parses ASCII lines of time,price,volume into three-slot rows: time and volume as Integer,
    ''' price as Single. tFVA is reallocated without its contents when it is too small. tsize ends
    ''' as the last filled index, -1 when there are no rows, and blank lines are skipped without
    ''' leaving gaps.
    ''' </summary>
    Public Sub GetFutureValues2_2(ByRef tsize%, ByRef B() As Byte, ByRef tFVA()() As Object)
        Dim tstr$

        Dim z% = -1
        Dim i%

        Dim tmps$ = System.Text.ASCIIEncoding.GetEncoding("ascii").GetString(B)
        Dim arrList As New ArrayList
        Try

            getArrListFromTxt(tmps, arrList)
            tmps = ""

            If UBound(tFVA) < arrList.Count - 1 Then _
                ReDim tFVA(arrList.Count - 1)
            For i = 0 To arrList.Count - 1
                tstr = Trim(arrList(i))
                If tstr = "" Then Continue For


                Dim k%, st%, ts$

                Dim tmp(2) As Object
                Dim whProp As Integer = 0
                st = 1
                ' Only the first two comma fields are stored, and the text after the last comma is
                ' taken as volume, so any middle fields beyond the second are ignored.
                For k = 0 To tstr.Length - 1
                    If tstr(k) = "," Then
                        ts = Mid(tstr, st, k - st + 1)

                        If whProp = 0 Then
                            tmp(0) = CInt(ts)
                        ElseIf whProp = 1 Then
                            tmp(1) = CSng(ts)
                        End If
                        whProp += 1
                        ' Mid is 1-based and k is 0-based, so k + 2 is the first character after
                        ' the comma.
                        st = k + 2
                    End If
                Next
                ts = Mid(tstr, st)
                tmp(2) = CInt(ts)

                z += 1
                tFVA(z) = tmp
            Next
            tsize = z

            arrList.Clear()
        Catch ex As Exception
            Dim errmsg$ = ex.ToString
            sendLogStrToServer(errmsg)

        End Try
    End Sub
    ''' <summary>
    ''' Appends parsed rows after index tsize instead of replacing the array, and leaves tsize at
    ''' the new last index. Each line holds up to seven delimit-separated fields: the first as
    ''' Integer, other numeric fields as Single and non-numeric ones as text; an empty field stays
    ''' Nothing but still takes its slot.
    ''' </summary>
    Public Sub GetFutureValues4(ByRef tsize%, ByRef B() As Byte, ByRef tFVA()() As Object, _
                Optional ByRef tdayinfo() As Single = Nothing, Optional ByVal delimit$ = ",")
        Try
            Dim tstr$

            Dim z% = -1
            Dim i%

            Dim tmps$ = System.Text.ASCIIEncoding.GetEncoding("ascii").GetString(B)
            Dim arrList As New ArrayList

            getArrListFromTxt(tmps, arrList)
            tmps = ""

            Dim tcbtsize% = tsize + 1
            If UBound(tFVA) < tcbtsize + arrList.Count - 1 Then _
                ReDim Preserve tFVA(tcbtsize + arrList.Count - 1)

            For i = 0 To arrList.Count - 1
                tstr = Trim(arrList(i))
                If tstr = "" Then Continue For


                Dim k%, st%, ts$

                Dim tmp(6) As Object
                Dim whProp As Integer = 0
                st = 1
                For k = 0 To tstr.Length - 1
                    If tstr(k) = delimit Then
                        ts = Mid(tstr, st, k - st + 1)

                        If ts.Trim <> "" Then
                            If IsNumeric(ts) Then
                                If whProp = 0 Then
                                    tmp(whProp) = CInt(ts)
                                Else
                                    tmp(whProp) = CSng(ts)
                                End If
                            Else
                                tmp(whProp) = ts
                            End If
                        End If
                        whProp += 1
                        st = k + 2
                    End If
                Next
                ts = Mid(tstr, st)
                tmp(whProp) = CSng(ts)

                If Not tdayinfo Is Nothing Then
                    If i = 0 Then tdayinfo(0) = tmp(1)
                    If tmp(2) > tdayinfo(1) Then tdayinfo(1) = tmp(2)
                    If tmp(3) < tdayinfo(2) Then tdayinfo(2) = tmp(3)
                    tdayinfo(3) = tmp(4)
                    tdayinfo(4) += tmp(5)
                End If

                z += 1

                tFVA(tcbtsize + z) = tmp
            Next
            tsize = tcbtsize + z

            If Not tdayinfo Is Nothing Then
                ' Change is close minus open and range is high minus low: open 100, close 105,
                ' high 107 and low 98 give 5 and 9.
                tdayinfo(5) = tdayinfo(3) - tdayinfo(0)
                tdayinfo(6) = tdayinfo(1) - tdayinfo(2)
            End If

            arrList.Clear()
        Catch ex As Exception
            Dim errmsg$ = ex.ToString
            sendLogStrToServer(errmsg)

        End Try
    End Sub

#End Region

#Region "DateInfo func"
    ''' <summary>
    ''' Returns the trading day ofst entries away from tdate in a DayInfo list; it returns tdate
    ''' unchanged when ofst is 0 or on an exception. Positive offsets move to higher list indexes
    ''' and, in the calendar fallback, to earlier days; the two agree for a newest-first list, the
    ''' order getDayInfoSortByDay leaves.
    ''' </summary>
    Public Function getDateByOffset(ByVal tdate$, ByVal ofst%) As String
        Dim i%, j%
        Dim d1 As Date

        Dim tDISB() As Object = Nothing
        Try
            Dim tcpc As TCPCliDLL.TCPCli = Nothing
            checkDayInfoExist(0, tcpc)
            tDISB = globalVars.DayInfo(0)

            ' When list 0 is empty, the first non-empty list is used; if the loop ends without a
            ' match, i is left at the list count, and that case is reported.
            If tDISB Is Nothing OrElse tDISB.Length = 0 Then
                For i = 0 To UBound(globalVars.DayInfo)
                    If globalVars.DayInfo(i).Length <= 0 Then Continue For
                    tDISB = globalVars.DayInfo(i)
                    Exit For
                Next
                If i = globalVars.DayInfo.Length Then
                    showMsgBox("Err@getDateByOffset: Nothing exist?")
                    Return ""
                End If
            End If

            If ofst = 0 Then Return tdate

            ' Looks tdate up by slot 0 of each entry; a match jumps to L1, and otherwise control
            ' falls into L0.
            For i = 0 To UBound(tDISB)
                If tdate = tDISB(i)(0) Then Exit For
            Next
            If i <= UBound(tDISB) Then GoTo L1
L0:
            ' Calendar fallback: moves one weekday in the offset's direction, skipping Saturday
            ' and Sunday, whatever the size of ofst; from a Friday with a negative ofst it lands
            ' on the next Monday.
            Dim tofstDir%
            If ofst < 0 Then tofstDir = 1
            If ofst > 0 Then tofstDir = -1

            d1 = Date.Parse(getDateStrWSlashByNumStr(tdate)).AddDays(tofstDir)
            While d1.DayOfWeek = DayOfWeek.Saturday OrElse d1.DayOfWeek = DayOfWeek.Sunday
                d1 = d1.AddDays(tofstDir)
            End While
            tdate = Format(d1.Year, "0000") & Format(d1.Month, "00") & Format(d1.Day, "00")
            GoTo L2

L1:
            If j > 0 Then
                If i > UBound(tDISB) Then Return ""
                Return tDISB(i)(0)
            End If
            ' An offset that leaves the list falls back to the one-weekday step from tdate.
            If i + ofst > UBound(tDISB) OrElse i + ofst < 0 Then
                j += 1
                GoTo L0
            End If
            Return tDISB(i + ofst)(0)
        Catch ex As Exception
            Dim errmsg$ = ex.ToString & "=> d1:" & d1.ToString & ",i:" & i & _
                ",ofst:" & ofst & ",tDISB.lens:" & tDISB.Length
            sendLogStrToServer(errmsg)
            GoTo L2
        End Try
        Return Nothing
L2:
        Return tdate
    End Function
    ''' <summary>(增強) 將 DayInfo 按時間順序排序
    ''' </summary>
    Public Sub getDayInfoSortByDay(ByRef DayInfo() As Object) ' sort by date

        Dim len% = UBound(DayInfo)
        Dim i%, j%
        Dim ti$, tj$
        Dim tarr1() As String = New String(len) {}
        Dim tarr2() As String = New String(len) {}
        Dim tarr3() As String = New String(len) {}

        ' Sorts in place by slot 0, compared as strings, largest first; for same-length numeric
        ' date strings that puts the newest day at index 0. Each pass swaps any larger entry into
        ' position i, and ti tracks the key now held there.
        For i = 0 To UBound(DayInfo)
            tarr1 = DayInfo(i)
            ti = tarr1(0)
            For j = i + 1 To UBound(DayInfo)
                tarr2 = DayInfo(j)
                tj = tarr2(0)
                If tj > ti Then
                    tarr3 = tarr1
                    DayInfo(i) = tarr2
                    DayInfo(j) = tarr1
                    tarr1 = tarr2
                    tarr2 = tarr3

                    tarr3 = Nothing
                    Dim t$ = ti
                    ti = tj
                    tj = t
                End If
            Next

            ' Once position i holds its final entry, an entry whose slot 8 is 1 and that has no
            ' DayClosing mark yet gets one: "2" when the entry two places earlier, a later day,
            ' differs in its first six characters, otherwise "1".
            If CInt(DayInfo(i)(8)) = 1 AndAlso _
                DayClosing(Trim(DayInfo(i)(0))) Is Nothing Then
                If i - 2 >= 0 AndAlso Mid(DayInfo(i)(0), 1, 6) <> Mid(DayInfo(i - 2)(0), 1, 6) Then
                    '最後一筆量為 0 者, 表開高只成交部份一口, 首交量
                    DayClosing.Add(Trim(DayInfo(i)(0)), "2") ' 前收的標記為 "2"
                Else
                    '最後一筆量為 0 者, 表前收但未收盤, 所以不能以此來判斷是否缺前收
                    DayClosing.Add(Trim(DayInfo(i)(0)), "1")
                End If
            End If
        Next

        ' Today's key, built as the year plus a two-digit month and day, gets mark "1" when
        ' futureTXCloseDay equals it and no mark exists yet.
        If futureTXCloseDay = Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") AndAlso _
            DayClosing(futureTXCloseDay) Is Nothing Then
            '充實日收盤資料型別
            DayClosing.Add(futureTXCloseDay, "1") ' 用來記錄當日盤後的行為
        End If

    End Sub

#End Region


End Module
