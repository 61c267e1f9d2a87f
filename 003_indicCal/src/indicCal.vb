' Computes chart indicators one output row at a time and writes them into jagged Single arrays.
' The inputs are either price rows (dt, read through getKValue) or one column (indicSrcVI) of
' another indicator's rows (indicSrc). Each public calculator receives a para_struct ByRef and
' writes its result at row ind - tstarti of indic. Many calculators read the row before the
' current one (KD, DMI, volume index, RSI, TB, SAR, ACU, SUM), so callers must fill rows in
' ascending order. Moving averages go through calOneMAByType for price rows and
' calOneMAByTypeIndic for indicator rows. Every failure is caught and passed to
' sendLogStrToServer, which throttles the module-level sendTime, msgStr and msgCnt state before
' sending over TCP.
Imports miscDLL, TCPCliDLL

Public Module indicCal
    ''' <summary>
    ''' Time of the last successful send, packed as HHMMSS into an Integer, for example 93015 for
    ''' 09:30:15.
    ''' </summary>
    Private sendTime As Integer
    ''' <summary>
    ''' Text of the last message that was actually sent. It stays Nothing until the first success.
    ''' </summary>
    Private msgStr As String
    ''' <summary>
    ''' Counts consecutive successful sends whose first half matches the previous message. It is
    ''' reset to 1 when a different message goes out.
    ''' </summary>
    Private msgCnt As Integer
    ''' <summary>
    ''' Sends str to the log server unless it comes too soon after the last send or repeats a recent
    ''' message. Optionally shows str in a message box first. Module state changes only after a
    ''' successful send, so a failed send is retried on the next call.
    ''' </summary>
    Public Sub sendLogStrToServer(ByRef str As String, Optional showMSG As Boolean = False, Optional ByVal discon As Boolean = False)
        ' Assigning the Double quotient to an Integer rounds it, so the leading half of a
        ' 7-character string is 4 characters long.
        Dim compareLen As Integer = (str.Length / 2)
        ' Builds the current time as zero-padded HHMMSS text, for example "090507", so CInt gives
        ' 90507.
        Dim nowStr As String = Format(Now.Hour, "00") & Format(Now.Minute, "00") & Format(Now.Second, "00")
        ' Calls less than 5 apart, as getTimeDistance measures from the last successful send,
        ' are dropped without logging; its -1 past midnight is not.
        Dim timeDist As Integer = miscFuncs.getTimeDistance(sendTime, CInt(nowStr))
        If timeDist >= 0 AndAlso timeDist < 5 Then Exit Sub
        ' Sends while msgCnt is 0 or 1, or when the new text's leading half differs from the
        ' stored one. Once the same leading half has gone out twice in a row, later repeats are
        ' dropped silently. While msgCnt is 0, OrElse stops before msgStr.Length is read, so the
        ' Nothing initial value is never dereferenced.
        If msgCnt <= 1 OrElse msgStr.Length < compareLen OrElse Mid(str, 1, compareLen) <> Mid(msgStr, 1, compareLen) Then
            If showMSG Then MsgBox(str)
            ' A fresh client is opened for each message, and Using closes it even when the send
            ' throws.
            Using cli As New TCPCli(TCPCli.portServ)
                ' A True result is handled as a failed send. The user is told the server cannot be
                ' reached, and none of the throttle state is updated.
                If cli.tcpSendException("indicCalDLL", str) Then
                    MsgBox("無法連至伺服器, 請檢查您的網路或是伺服器目前無回應。")
                Else
                    ' Only a delivered message restarts the time gap.
                    sendTime = CInt(nowStr)
                    If Mid(str, 1, compareLen) = Mid(msgStr, 1, compareLen) Then
                        msgCnt += 1
                    Else
                        msgCnt = 1
                    End If
                    msgStr = str
                End If
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Returns one field of a price row as a number. ind selects the field (1 high, 2 low, 3 close
    ''' and 4 volume, going by how the calculators below use it), and cT shifts it to a column
    ''' index. Any other cT leaves the index at 0. A Nothing row, an index past the row's end or a
    ''' non-numeric cell gives the Double default 0. An exception also gives 0 after it is logged.
    ''' </summary>
    Public Function getKValue(ByRef dr() As Object, ByVal ind As Integer, ByVal cT As String) As Double
        Try
            Dim dind As Integer
            If IsNumeric(cT) Then
                If cT = "0" Then
                    ' For cT "0", every field except 4 maps to column 1, so high, low and close
                    ' all read the same cell.
                    If ind = 4 Then dind = 2 Else dind = 1
                Else
                    ' Any other numeric cT puts the field one column after its number, so close
                    ' (3) comes from column 4.
                    dind = 1 + ind
                End If
            ElseIf cT = "日" Then
                ' Rows of type "日" and "週" carry one extra leading column, so close (3) comes from
                ' column 5.
                dind = 2 + ind
            ElseIf cT = "週" Then
                dind = 2 + ind
            ElseIf cT = "月" Then
                dind = 1 + ind
            End If

            If Not dr Is Nothing Then
                If dind <= UBound(dr) Then
                    If IsNumeric(dr(dind)) Then
                        ' The cell passes through CSng first, so the returned Double carries only
                        ' single precision.
                        Return CSng(dr(dind))
                    Else
                        ' Leaves without a Return, so the caller gets 0 for text such as a blank
                        ' cell.
                        Exit Function
                    End If
                End If
            End If
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Function
    ''' <summary>
    ''' Inputs and outputs passed ByRef to every calculator. ind is the current dt row, and tstarti
    ''' is subtracted from it to get the output row in indic. pObj is a parameter list whose layout
    ''' is specific to each indicator. ct is the period type handed to getKValue, and mode is a
    ''' field number used by the generic calculators. tFVArealInd is the last real data row. lbase,
    ''' lma, k and tdt3 drive calSingleMA. When indicSrc is set, column indicSrcVI of it is used
    ''' instead of dt.
    ''' </summary>
    Public Structure para_struct
        Public bef As Boolean, ind As Integer, tstarti As Integer, tendi As Integer
        Public lbase As Integer, mode As Integer, lma As Integer, k As Integer, tFVArealInd As Integer
        Public ypos2 As Integer, numkbars As Integer, ofst As Integer, indicVI As Integer, indicSrcVI As Integer
        Public x As Single, uph As Single, tH As Single
        Public tdt3() As Single, indic()() As Single, indicSrc()() As Single
        Public ct As String, dt() As Object, pObj() As Object
        Public cp As baseClassPaint, indictype As Integer
        Public prevVarAssignOp As Integer, tickMode As Boolean
    End Structure


    ''' <summary>
    ''' Computes a three-value stochastic row. rsv places the close (or source value) within the
    ''' highest and lowest values of the last pObj(0) rows, scaled 0 to 100. k smooths rsv over
    ''' pObj(1), j smooths k over pObj(2), and d = w1*k - w2*j, where w1 and w2 come from the comma
    ''' text in pObj(12). The row is stored as {k, j, d}, and the next row reads its slots 0 and 1.
    ''' </summary>
    Public Sub calSingleKD(ByRef paras As para_struct)
        Dim pObj(-1) As Object, dt() As Object, ind As Integer, indic()() As Single, cT As String
        Dim indicSrc()() As Single = Nothing, indicSrcVI As Integer = -1
        Try
            pObj = paras.pObj : dt = paras.dt : ind = paras.ind : indic = paras.indic : cT = paras.ct
            If paras.indicSrc IsNot Nothing Then indicSrcVI = paras.indicSrcVI : indicSrc = paras.indicSrc
            ' Rows before tstarti have no output slot and are skipped.
            Dim tind As Integer = ind - paras.tstarti : If tind < 0 Then Exit Sub
            Dim lens As Integer = pObj(0), lenk As Integer = pObj(1), lend As Integer = pObj(2)
            ' pObj(12) must hold at least two comma-separated numbers. Otherwise the index error
            ' is caught and logged, and no row is written.
            Dim cs() As String = Split(pObj(12), ","), wkOSC As Single = cs(0), wkEMA As Single = cs(1), colorArr(-1) As String
            Dim tind2 As Integer, v1 As Double, v2 As Double, wTind As Integer, wSng As Single, wk As Single, wkMaxV As Double = 0, wkMinV As Double = 9999999
            Dim k As Single, d As Single, j As Single, wk1 As Single, k1 As Single, d1 As Single, j1 As Single
            Dim rsv As Single = 0
            Dim tDta() As Object = dt(ind)
            If indicSrcVI <> -1 Then
                ' In the source-column path, window rows below 0 clamp to row 0, and one column
                ' feeds both the maximum and the minimum.
                For i = tind To tind - lens + 1 Step -1
                    tind2 = i : If tind2 < 0 Then tind2 = 0
                    If indicSrc(tind2) IsNot Nothing Then
                        wTind = tind2
                        wk = indicSrc(wTind)(indicSrcVI)
                        wSng = wk
                        If wk > wkMaxV Then wkMaxV = wk
                        If wSng < wkMinV Then wkMinV = wSng
                    End If
                Next
            Else
                ' In the price path, rows below 0 reuse dt(0), and rows past the end or holding
                ' Nothing are skipped. The high (field 1) feeds the maximum and the low (field 2)
                ' feeds the minimum.
                For i = ind To ind - lens + 1 Step -1
                    If i < 0 Then
                        tDta = dt(0)
                    Else
                        If Not i <= UBound(dt) OrElse (i <= UBound(dt) AndAlso dt(i) Is Nothing) Then Continue For
                        tDta = dt(i)
                    End If
                    wSng = getKValue(tDta, 1, cT) : wk = getKValue(tDta, 2, cT)
                    If wSng > wkMaxV Then wkMaxV = wSng
                    If wk < wkMinV Then wkMinV = wk
                Next
            End If
            ' A flat window would divide by zero, so rsv is pinned to the midpoint 50.
            If wkMaxV = wkMinV Then
                rsv = 50
            Else
                If indicSrcVI <> -1 Then
                    rsv = (indicSrc(tind)(indicSrcVI) - wkMinV) / (wkMaxV - wkMinV) * 100
                Else
                    ' Example: close 105, low 100 and high 110 give rsv = 5 / 10 * 100 = 50.
                    rsv = (getKValue(dt(ind), 3, cT) - wkMinV) / (wkMaxV - wkMinV) * 100
                End If
            End If
            ' The first output row has no history, so both smoothings start from 50. With rsv 80,
            ' lenk 3 and lend 3, k = 60 and j = 50 + 10/3 ≈ 53.33.
            If tind < 1 Then
                k = 50 + (rsv - 50) / lenk
                j = 50 + (k - 50) / lend
            Else
                ' A missing previous row is replaced by {50, 50, 50} and stored, so smoothing
                ' restarts from the midpoint.
                If indic(tind - 1) Is Nothing Then indic(tind - 1) = {50, 50, 50}
                ' k moves one lenk-th of the way from the previous k toward rsv. Example: previous
                ' k 60, rsv 90 and lenk 3 give 70. j then moves from the previous slot 1 toward
                ' the new k.
                wk1 = indic(tind - 1)(0) : k = wk1 + (rsv - wk1) / lenk
                k1 = indic(tind - 1)(1) : j = k1 + (k - k1) / lend
            End If
            ' Example: weights 3 and 2 with k 70 and j 60 give d = 210 - 120 = 90.
            d = wkOSC * k - wkEMA * j
            If tind >= 0 Then indic(tind) = {k, j, d}
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Computes one %R-style (WRoRSV 0) or RSV-style (WRoRSV 1) value from price rows over the last
    ''' pObj(0) rows. The value is 100 * (field pObj(6) - base) / (high - low), where base is the
    ''' high for %R and the low for RSV. Example: high 110, low 100, close 104 gives -60 for %R and
    ''' 40 for RSV.
    ''' </summary>
    Private Sub calOneWRByDt(ByRef paras As para_struct, ByVal ind As Integer, ByVal WRoRSV As Integer)
        ' The extremes start at -99999 and 99999 before the window scan.
        Dim lens As Integer, tind2 As Integer, ti As Integer, v1 As Single, v2 As Single, maxV As Single = -99999, minV As Single = 99999
        Try
            Dim tind As Integer = ind - paras.tstarti
            Dim pObj() As Object = paras.pObj, dt() As Object = paras.dt, ct As String = paras.ct, indic()() As Single = paras.indic
            lens = pObj(0) : Dim kind As Integer = pObj(6)
            Dim tdata() As Object
            ' Rows below 0 repeat dt(0), and rows past the end or holding Nothing are left out of
            ' the range.
            For i As Integer = ind To ind - lens + 1 Step -1
                If i < 0 Then
                    tdata = dt(0)
                Else
                    If i > UBound(dt) OrElse dt(i) Is Nothing Then Continue For
                    tdata = dt(i)
                End If
                v1 = getKValue(tdata, 1, ct) : v2 = getKValue(tdata, 2, ct)
                If v1 > maxV Then maxV = v1
                If v2 < minV Then minV = v2
            Next
            ' ReDim Preserve works on the struct's array and the local is then pointed at it
            ' again, so later writes land in paras.indic.
            If tind >= indic.Length Then ReDim Preserve paras.indic(tind) : indic = paras.indic
            ' A new row holds one slot.
            If indic(tind) Is Nothing Then ReDim indic(tind)(0)
            ' A flat range or a missing current row stores -50 for %R or 50 for RSV instead of
            ' dividing.
            If maxV = minV OrElse ind > UBound(dt) OrElse dt(ind) Is Nothing Then
                Dim defaultv As Single = -50
                If WRoRSV = 1 Then defaultv = 50
                indic(tind)(0) = defaultv
            Else
                Dim bsHA As Single = maxV : If WRoRSV = 1 Then bsHA = minV
                indic(tind)(0) = 100 * (getKValue(dt(ind), kind, ct) - bsHA) / (maxV - minV)
            End If
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Same %R/RSV calculation as calOneWRByDt, but the window comes from column indicSrcVI of
    ''' indicSrc, and tind is already an output row. One column supplies both extremes and the
    ''' current value.
    ''' </summary>
    Private Sub calOneWRByIndic(ByRef paras As para_struct, ByVal tind As Integer, ByVal WRoRSV As Integer)
        Dim lens As Integer, tind2 As Integer, ti As Integer, v1 As Single, v2 As Single, maxV As Single = -99999, minV As Single = 99999
        Try
            Dim pObj() As Object = paras.pObj, indic()() As Single = paras.indic, indicSrc()() As Single = paras.indicSrc, indicSrcVI As Integer = paras.indicSrcVI
            lens = pObj(0) : Dim wTrinO As Single = pObj(6), wTrinH As Single, wrIndic() As Single
            ' Negative window rows read indicSrc(0).
            For i As Integer = tind To tind - lens + 1 Step -1
                If i < 0 Then
                    wTrinH = indicSrc(0)(indicSrcVI)
                Else
                    wTrinH = indicSrc(i)(indicSrcVI)
                End If
                If wTrinH > maxV Then maxV = wTrinH
                If wTrinH < minV Then minV = wTrinH
            Next
            ' Grows paras.indic when tind is past its end, then points the local at the new array.
            If tind >= indic.Length Then ReDim Preserve paras.indic(tind) : indic = paras.indic
            If indic(tind) Is Nothing Then ReDim indic(tind)(0)
            ' wrIndic is the same array as the stored row, so writing it updates indic.
            wrIndic = indic(tind)
            If maxV = minV Then
                Dim defaultv As Single = -50
                If WRoRSV = 1 Then defaultv = 50
                wrIndic(0) = defaultv
            Else
                Dim bsHA As Single = maxV : If WRoRSV = 1 Then bsHA = minV
                wrIndic(0) = 100 * (indicSrc(tind)(indicSrcVI) - bsHA) / (maxV - minV)
            End If
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Routes %R to the price or source-column version. The source version receives the output row,
    ''' ind - tstarti, rather than ind.
    ''' </summary>
    Public Sub calSingleWR(ByRef paras As para_struct, ByVal ind As Integer)
        Try
            If paras.indicSrc Is Nothing Then
                calOneWRByDt(paras, ind, 0)
            Else
                Dim tind As Integer = ind - paras.tstarti : calOneWRByIndic(paras, tind, 0)
            End If
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Computes one CCI value per group of four pObj entries: the window length at the group's
    ''' start and the divisor constant at the next entry. The typical price (h + l + c) / 3 is
    ''' gathered for 2 * lens rows back from ind. The result is (newest typical price - its lens-row
    ''' average) / (constant * mean deviation), stored at slot CCIIndx of the output row.
    ''' </summary>
    Public Sub calSingleCCI(ByRef paras As para_struct, ByVal ind As Integer)
        Dim v1 As Single, v2 As Single, v3 As Single, pObj(-1) As Object, dt() As Object, ct As String, indic()() As Single
        Dim j As Integer = 0, i As Integer = 0, tps(-1) As Single, mas(-1) As Single, mds As Single = 0, ind2 As Integer, tdt() As Object, lens As Integer, CCIcf As Single, si As Integer = 0
        Try
            pObj = paras.pObj : dt = paras.dt : ct = paras.ct : indic = paras.indic
            ' Example: 8 pObj entries give CCInum = 1, so groups 0 and 1 are computed.
            Dim CCInum As Integer = pObj.Length / 4 - 1
            For CCIIndx As Integer = 0 To CCInum 'If CCI3
                si = CCIIndx * 4
                lens = pObj(si) : CCIcf = pObj(si + 1)
                ' ReDim clears both buffers for each group, so sums do not carry over between
                ' groups. tps(0) is the newest row.
                ReDim tps(lens * 2 - 1) : ReDim mas(lens * 2 - 1)
                j = 0 : mds = 0
                ' Rows below 0 reuse dt(0). A Nothing row yields 0 for all three fields through
                ' getKValue.
                For i = ind To ind - 2 * lens + 1 Step -1 '.取TP
                    If i < 0 Then
                        tdt = dt(0)
                    Else
                        tdt = dt(i)
                    End If
                    v1 = getKValue(tdt, 1, ct) : v2 = getKValue(tdt, 2, ct) : v3 = getKValue(tdt, 3, ct)
                    tps(j) = (v1 + v2 + v3) / 3
                    j += 1
                Next
                ' mas(i) averages tps(i) through tps(i + lens - 1), the moving average ending i
                ' rows back. mds averages the gaps between each of those averages and tps(i).
                ' Example with lens 2 and tps = 10, 12, 14, 16: mas 11 and 13, mds = (1 + 1) / 2 =
                ' 1. With constant 0.015 this gives CCI = -1 / 0.015 ≈ -66.67.
                For i = 0 To lens - 1 ' 計算MA(N) , N=lean=1,2,.....tps.len
                    For j = 0 To lens - 1 'j 1 ---> n
                        mas(i) += tps(j + i)
                    Next : mas(i) /= lens '===> 第1個是實際的MA...其他都是多的...why?
                    mds += Math.Abs(mas(i) - tps(i))
                Next : mds /= lens
                j = ind - paras.tstarti
                ' A missing row is created with one slot per group.
                If j >= indic.Length OrElse indic(j) Is Nothing Then ReDim indic(j)(CCInum)
                indic(j)(CCIIndx) = (tps(0) - mas(0)) / (CCIcf * mds)
            Next
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Computes one directional-movement row: {smoothed DX, +DI, -DI, smoothed +DM, smoothed -DM,
    ''' smoothed TR}. Slots 0 and 3 to 5 of the previous row are the running values that each new
    ''' row smooths over pObj(0). The previous row must therefore be filled first.
    ''' </summary>
    Public Sub calSingleDMI(ByRef paras As para_struct, ByVal ind As Integer)
        Dim v1 As Single, v2 As Single, v1p As Single, v2p As Single, v3p As Single
        Dim pxm As Single, pmm As Single, ptr As Single, maxUD As Single, mDi As Single, pDi As Single
        Dim oxm As Single, omm As Single, otr As Single, mDip As Single, pDip As Single
        Dim tTR As Single, dTR As Single, dmx As Single, dmm As Single, DX As Single, lens As Integer
        Dim pObj(-1) As Object, dt() As Object, ct As String, indic()() As Single
        Dim tdt() As Object, pdt() As Object, tind As Integer = 0, ind1 As Integer
        Try
            pObj = paras.pObj : dt = paras.dt : ct = paras.ct : indic = paras.indic
            lens = pObj(0)
            If indic.Length = 0 Then ReDim indic(1)(6)
            tind = ind - paras.tstarti
            If tind >= indic.Length OrElse indic(tind) Is Nothing Then ReDim Preserve indic(tind)(6)
            Dim ind2 As Integer = ind - lens + 1
            Dim tdt2() As Object '.找此 ind 的DT, 若值不足(找不到則conti)...
            ind1 = ind
            ' A negative ind reads dt(0) as the current row.
            If ind < 0 Then ' 啊...ind < 0  = -9 30分鐘 => = -2...而 indicesValueCollect(-9) = 1490(09:00:00=0900)
                tdt2 = dt(0)
            Else
                tdt2 = dt(ind1)
            End If
            Dim pind As Integer = ind1 - 1
            If pind < 0 Then
                tdt = dt(0)
            Else
                tdt = dt(pind)
            End If
            Dim h As Single = getKValue(tdt2, 1, ct) '.找出 High
            Dim l As Single = getKValue(tdt2, 2, ct) '.找出 Low

            ' The first output row uses itself as its previous row.
            Dim pTind As Integer = tind - 1
            If pTind < 0 Then pTind = 0
            pxm = indic(pTind)(3)
            pmm = indic(pTind)(4)
            ptr = indic(pTind)(5)
            mDip = indic(pTind)(0)

            Dim ph As Single = getKValue(tdt, 1, ct) '.找出 High
            Dim pl As Single = getKValue(tdt, 2, ct) '.找出 Low
            Dim pc As Single = getKValue(tdt, 3, ct) '.找出 Clode
            ' Up-move = rise of the high over the previous high; down-move = drop of the low below
            ' the previous low. Only the larger of the two is kept, and a tie keeps neither.
            ' Example: high 105 against 100 and low 98 against 99 give +DM 5 and -DM 0.
            If h > ph Then v1p = h - ph
            If pl > l Then v2p = pl - l
            If v1p > v2p Then
                v3p = v1p
            ElseIf v1p < v2p Then
                dmm = v2p
            Else
                v3p = 0
                dmm = 0
            End If

            ' True range is the largest of high - low and the two gaps to the previous close.
            ' Example: high 105, low 98, previous close 100 give 7.
            v1 = h - l : v2 = Math.Abs(h - pc)
            Dim v3 As Single = Math.Abs(l - pc)
            tTR = Math.Max(v1, Math.Max(v2, v3))

            ' Each running value moves one lens-th of the way toward the new value. Example:
            ' previous +DM 4, new 5, lens 14 give about 4.071.
            oxm = pxm + (v3p - pxm) / lens
            omm = pmm + (dmm - pmm) / lens
            otr = ptr + (tTR - ptr) / lens

            ' The DIs are plain ratios to the smoothed true range, not percentages. DX = |+DI -
            ' -DI| * 100 / |+DI + -DI|, so +DI 0.3 and -DI 0.1 give DX 50. Zero movement on both
            ' sides sets DX to 0.
            pDi = oxm / otr : mDi = omm / otr
            If oxm = 0 AndAlso omm = 0 Then
                dx = 0
            Else
                dx = Math.Abs(pDi - mDi) * 100 / Math.Abs(pDi + mDi)
            End If

            ' Slot 0 smooths DX with the same one-lens-th step.
            mDip = mDip + (dx - mDip) / lens

            indic(tind)(0) = mDip : indic(tind)(1) = pDi
            indic(tind)(2) = mDi : indic(tind)(3) = oxm
            indic(tind)(4) = omm : indic(tind)(5) = otr
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Computes a volume-gated index. PorN 0 counts rows where volume (field 4) rose against the
    ''' previous row; PorN 1 counts rows where it fell. On a counted row the previous index is
    ''' scaled by the close's relative change; otherwise it carries over. pObj(0) is the starting
    ''' value, and slot 1 is a simple average of slot 0 over pObj(3) rows.
    ''' </summary>
    Public Sub calSinglePNVI(ByRef paras As para_struct, ByVal ind As Integer, ByVal PorN As Integer)
        Dim oindV As Single, pindV As Single, v2 As Double, vor As Double, oPv As Single, lens As Integer, paraObj() As Object
        Dim dt() As Object, ct As String, indic()() As Single, tind As Integer = 0
        Dim tdtnow() As Object, tdtpre() As Object, ind1 As Integer
        Try
            paraObj = paras.pObj : dt = paras.dt : ct = paras.ct : indic = paras.indic
            Dim initV As Integer = paraObj(0) : lens = paraObj(3)
            If indic.Length = 0 Then
                ReDim indic(1)(1)
                ' An empty array gets a first row seeded with the starting value.
                indic(0)(0) = initV : indic(0)(1) = initV
            End If
            tind = ind - paras.tstarti
            If tind >= indic.Length OrElse indic(tind) Is Nothing Then ReDim Preserve indic(tind)(1)
            Dim ind2 As Integer = ind - lens + 1
            Dim tdt2() As Object, pdt2() As Object
            ind1 = ind
            If ind < 0 Then
                tdtnow = dt(0)
            Else
                tdtnow = dt(ind1)
            End If
            Dim pind As Integer = ind1 - 1
            If pind < 0 Then
                tdtpre = dt(0)
            Else
                tdtpre = dt(pind)
            End If

            Dim v1 As Single = getKValue(tdtnow, 3, ct) : oindV = getKValue(tdtnow, 4, ct)
            pindV = getKValue(tdtpre, 3, ct) : oPv = getKValue(tdtpre, 4, ct)
            Dim bl As Boolean
            If PorN = 0 Then
                bl = (oindV > oPv)
            Else
                bl = (oindV < oPv)
            End If

            ' Example: previous index 1000, close 100 to 102 on a counted row gives 1000 * 1.02 =
            ' 1020.
            If tind > 0 Then
                If bl = True Then
                    indic(tind)(0) = indic(tind - 1)(0) * (1 + (v1 - pindV) / pindV)
                Else
                    indic(tind)(0) = indic(tind - 1)(0)
                End If
            Else
                ' The first output row always restarts both slots at the starting value.
                indic(0)(0) = initV : indic(0)(1) = initV
            End If
            Dim tv As Single = 0
            ' Averages slot 0 of the last lens output rows. Rows before 0 count as the current
            ' row's value, because calOneSMAForIndic substitutes the value at rInd for them.
            calOneMAByTypeIndic(tind, indic, 0, tind - lens + 1, tind, 0, tv)
            indic(tind)(1) = tv
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Computes a force-index row: slot 0 = volume * (close - previous close). Slot 1 = EMA of slot
    ''' 0 over pObj(0) rows, filled only when that length is at least 1.
    ''' </summary>
    Public Sub calSingleFI(ByRef paras As para_struct, ByVal ind As Integer)
        Dim clens() As Integer, v As Single, v1 As Single, v2 As Single
        Dim pObj(-1) As Object, dt() As Object, ct As String, indic()() As Single
        Dim tdt() As Object, pdt() As Object, tind As Integer = 0, ind1 As Integer = 0, pind As Integer, ind2 As Integer, fi(-1)() As Single, lens As Integer, value As Single
        Try
            ' FI = (close - pClose)*V
            pObj = paras.pObj : dt = paras.dt : ct = paras.ct : indic = paras.indic
            tind = ind - paras.tstarti
            ' A missing row is created with two slots.
            If tind >= indic.Length OrElse indic(tind) Is Nothing Then ReDim indic(tind)(1)
            ind1 = ind
            If ind < 0 Then ' 啊...ind < 0  = -9 30分鐘 => = -2...而 indicesValueCollect(-9) = 1490(09:00:00=0900)
                tdt = dt(0)
            Else
                tdt = dt(ind1)
            End If
            pind = ind1 - 1
            If pind < 0 Then
                pdt = dt(0)
            Else
                pdt = dt(pind)
            End If
            v1 = getKValue(tdt, 3, ct)
            v2 = getKValue(tdt, 4, ct)
            value = getKValue(pdt, 3, ct)
            ' Example: volume 500 and close 102 against 100 give 1000.
            indic(tind)(0) = v2 * (v1 - value)
            ' The loop runs once, so only pObj(0) is read as a length.
            For i As Integer = 0 To 0
                lens = pObj(i)
                If lens >= 1 Then
                    ' The EMA runs on slot 0 of earlier output rows, so they must already be
                    ' filled.
                    calOneMAByTypeIndic(tind, indic, 0, tind - lens + 1, tind, 2, v)
                    indic(tind)(i + 1) = v
                End If
            Next
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Routes RSV (WRoRSV 1) to the price or source-column version, like calSingleWR.
    ''' </summary>
    Public Sub calSingleRSV(ByRef paras As para_struct, ByVal ind As Integer)
        Try
            If paras.indicSrc Is Nothing Then
                calOneWRByDt(paras, ind, 1)
            Else
                Dim tind As Integer = ind - paras.tstarti : calOneWRByIndic(paras, tind, 1)
            End If
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the up and down moves of two windows to the caller's upSum and dnSum. Index 0 is the
    ''' shorter of pObj(1) and pObj(2), and index 1 is the longer. Nothing is cleared first, so
    ''' callers pass zeroed arrays. The price path reads field pObj(10) for the short pass and
    ''' pObj(11) for the long pass.
    ''' </summary>
    Public Sub calSingleRSI(ByVal ind As Integer, ByRef paras As para_struct, ByRef upSum() As Single, ByRef dnSum() As Single)
        Dim j As Integer, tind2 As Integer, ti As Integer, v1 As Single, v2 As Single, v3 As Single, twc As Integer
        Dim pndta() As Object, paraObj() As Object, nCnt1 As Integer, nCnt2 As Integer, dt() As Object, ct As String
        Dim indic()() As Single = Nothing, indicSrcVI As Integer = -1
        Try
            paraObj = paras.pObj : nCnt1 = paraObj(1) : nCnt2 = paraObj(2) : dt = paras.dt : ct = paras.ct
            If paras.indicSrc IsNot Nothing Then
                indicSrcVI = paras.indicSrcVI : indic = paras.indicSrc
                ' In the source-column path, ind is converted to an output row (ind - tstarti).
                ind = paras.ind - paras.tstarti + (ind - paras.ind)
            End If
            ' Swaps the lengths so nCnt1 is always the shorter.
            If nCnt1 > nCnt2 Then twc = nCnt2 : nCnt2 = nCnt1 : nCnt1 = twc
            ' With equal lengths only the short pass runs, and the long totals become a copy of
            ' it.
            Dim forLenC As Integer = 1 : If nCnt1 = nCnt2 Then forLenC = 0
            For c = 0 To forLenC
                ' Example with lengths 3 and 6: pass 0 covers ind to ind-2 and pass 1 covers ind-3
                ' to ind-5. Together they span six rows.
                If c = 0 Then ti = ind : tind2 = ind - nCnt1 + 1
                If c = 1 Then ti = ind - nCnt1 : tind2 = ind - nCnt2 + 1
                If indicSrcVI = -1 Then
                    v1 = paraObj(10 + c)
                    For i = ti To tind2 Step -1
                        ' Rows below 0 reuse dt(0). A row is skipped when it or the row before it
                        ' is past the end or Nothing.
                        If i < 0 Then
                            pndta = dt(0)
                        ElseIf i > UBound(dt) OrElse dt(i) Is Nothing Then
                            Continue For
                        Else
                            pndta = dt(i)
                        End If
                        Dim prevta As Object()
                        If i - 1 < 0 Then
                            prevta = dt(0)
                        ElseIf i - 1 > UBound(dt) OrElse dt(i - 1) Is Nothing Then
                            Continue For
                        Else
                            prevta = dt(i - 1)
                        End If
                        v2 = getKValue(pndta, CInt(v1), ct)
                        v3 = getKValue(prevta, CInt(v1), ct)
                        If v2 > v3 Then
                            upSum(c) += (v2 - v3)
                        ElseIf v2 < v3 Then
                            dnSum(c) += (v3 - v2)
                        End If
                    Next
                Else
                    For i = ti To tind2 Step -1
                        If i < 0 Then
                            v2 = indic(0)(indicSrcVI)
                        Else
                            v2 = indic(i)(indicSrcVI)
                        End If
                        If i - 1 < 0 Then
                            v3 = indic(0)(indicSrcVI)
                        Else
                            v3 = indic(i - 1)(indicSrcVI)
                        End If
                        If v2 > v3 Then
                            upSum(c) += (v2 - v3)
                        ElseIf v2 < v3 Then
                            dnSum(c) += (v3 - v2)
                        End If
                    Next
                End If
                ' The long totals start from the short pass, so pass 1 only adds the older rows.
                If c = 0 Then upSum(1) += upSum(0) : dnSum(1) += dnSum(0)
            Next
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the two RSI values for output row tind. If pObj(0) is 0, each value is 100 * up / (up
    ''' + down) from the sums passed in. Otherwise each value smooths this row's single move into
    ''' averages built from calSingleRSI on the previous row. pObj(5) = 1 turns each result into 100
    ''' minus itself.
    ''' </summary>
    Public Sub calRSI(ByVal ind As Integer, ByVal tind As Integer, ByRef paras As para_struct, ByRef upSum() As Single, ByRef dnSum() As Single)
        Dim up As Single, dn As Single
        Dim rsiv As Single
        Dim paraObj() As Object, indic()() As Single, dt() As Object, ct As String
        Dim indicSrcVI As Integer = -1, indicSrc()() As Single = Nothing
        Try
            paraObj = paras.pObj : indic = paras.indic : dt = paras.dt : ct = paras.ct
            If paras.indicSrc IsNot Nothing Then
                indicSrcVI = paras.indicSrcVI : indicSrc = paras.indicSrc
                ind = paras.ind - paras.tstarti + (ind - paras.ind)
            End If
            ' Grows paras.indic and creates a two-slot row as needed.
            If tind >= paras.indic.Length Then ReDim Preserve paras.indic(tind) : indic = paras.indic
            If paras.indic(tind) Is Nothing Then ReDim paras.indic(tind)(1)
            If paraObj(0) = 0 Then
                For i = 0 To 1
                    ' No movement at all stores the neutral 50. Example: up 6 and down 2 give 75,
                    ' or 25 when inverted.
                    If dnSum(i) + upSum(i) = 0 Then
                        indic(tind)(i) = 50
                    Else
                        rsiv = 100 * upSum(i) / (dnSum(i) + upSum(i))
                        If paraObj(5) = 1 Then rsiv = 100 - rsiv
                        indic(tind)(i) = rsiv
                    End If
                    If indic(tind)(i) = 0 Then i = i
                Next
                Exit Sub
            End If
            Dim prevSum() As Single = {0, 0}, prevDnSum() As Single = {0, 0}, prevUp As Single, prevDn As Single, dnnD As Single, upnD As Single, prevX As Single, prevY As Single
            If indicSrcVI = -1 Then
                Dim v1 As Single = getKValue(dt(ind), 3, ct)
                Dim v2 As Single
                If ind - 1 < 0 Then
                    v2 = getKValue(dt(0), 3, ct)
                ElseIf ind - 1 > UBound(dt) OrElse dt(ind - 1) Is Nothing Then
                    ' A missing previous price row gives both values 50 and skips the smoothing.
                    indic(tind) = {50, 50} : Exit Sub
                Else
                    v2 = getKValue(dt(ind - 1), 3, ct)
                End If
                ' Only one of up and dn gets a value, and an unchanged close leaves both at 0.
                If v1 > v2 Then up = v1 - v2 Else dn = v2 - v1
            Else
                Dim v1 As Single = indicSrc(ind)(indicSrcVI)
                Dim v2 As Single
                If ind - 1 < 0 Then
                    v2 = indicSrc(0)(indicSrcVI)
                Else
                    v2 = indicSrc(ind - 1)(indicSrcVI)
                End If
                If v1 > v2 Then up = v1 - v2 Else dn = v2 - v1
            End If

            ' The first output row has no previous averages, so both values are 50.
            If tind - 1 < 0 Then
                indic(tind) = {50, 50}
                Exit Sub
            End If

            ' Makes sure the previous row has two slots and keeps its values.
            ReDim Preserve indic(tind - 1)(1)

            ' For the source path, tstarti is added back because calSingleRSI converts its ind to
            ' an output row itself. The sums are taken one row earlier so that they form the
            ' previous averages.
            calSingleRSI(If(indicSrc Is Nothing, ind, ind + paras.tstarti) - 1, paras, prevSum, prevDnSum)
            Dim lens() As Integer = {Math.Min(paraObj(1), paraObj(2)), Math.Max(paraObj(1), paraObj(2))}
            For i = 0 To 1
                ' Example: previous up sum 6 over length 3 gives 2; today's up 5 gives 2 + 3/3 =
                ' 3. Previous down 4/3 with today's 0 gives 0.889, so RSI ≈ 100 * 3 / 3.889 ≈
                ' 77.1.
                prevUp = prevSum(i) / lens(i)
                upnD = prevUp + (up - prevUp) / lens(i)
                prevDn = prevDnSum(i) / lens(i)
                dnnD = prevDn + (dn - prevDn) / lens(i)
                If dnnD + upnD = 0 Then
                    indic(tind)(i) = 50
                Else
                    rsiv = 100 * upnD / (dnnD + upnD)
                    If paraObj(5) = 1 Then rsiv = 100 - rsiv
                    indic(tind)(i) = rsiv
                End If
            Next
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Reads field mode of row rind, stepping back to the nearest earlier non-Nothing row when rind
    ''' is past the end or empty.
    ''' </summary>
    Private Sub getLastValue(ByRef dt() As Object, ByVal rind As Integer, ByRef lastv As Single, ByVal mode As Integer, ByRef ct_r As String)
        If rind > UBound(dt) OrElse dt(rind) Is Nothing Then
            Dim ri As Integer = rind
            Do Until ri <= UBound(dt) AndAlso dt(ri) IsNot Nothing : ri -= 1 : Loop
            lastv = getKValue(dt(ri), mode, ct_r)
        Else
            lastv = getKValue(dt(rind), mode, ct_r)
        End If
    End Sub
    ''' <summary>
    ''' Simple average of field mode over rows fi to ti. Rows below 0 use dt(0), and rows after rInd
    ''' use the last real value from getLastValue. The divisor is always the full window length.
    ''' Example: fi 8, ti 10, rInd 9 with values 10 and 12 gives (10 + 12 + 12) / 3 ≈ 11.33.
    ''' </summary>
    Private Sub calOneSMAForDt(ByRef dt() As Object, ByVal fi As Integer, ByVal ti As Integer, ByVal rInd As Integer, _
        ByVal mode As Integer, ByRef ct_r As String, ByRef retv As Single)
        Dim Lens As Integer = ti - fi + 1, lastv As Single
        Try
            retv = 0
            getLastValue(dt, rInd, lastv, mode, ct_r)
            For i = fi To ti
                If i < 0 Then
                    retv += getKValue(dt(0), mode, ct_r)
                ElseIf i <= rInd Then
                    retv += getKValue(dt(i), mode, ct_r)
                Else
                    retv += lastv
                End If
            Next
            retv /= Lens : Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ' formula = wr = n * last + (n -1) * last - 1....
    Private Sub calOneWMAForDt(ByRef dt() As Object, ByVal fi As Integer, ByVal ti As Integer, ByVal rInd As Integer, _
         ByVal mode As Integer, ByRef ct_r As String, ByRef retv As Single)
        ' Linear weighted average over rows fi to ti. Row i gets weight Lens - ti + i, so the
        ' newest row gets Lens and the oldest gets 1. Example: Lens 3 with values 12, 11, 10 from
        ' newest gives (36 + 22 + 10) / 6 ≈ 11.33. Rows after rInd or holding Nothing take the
        ' last real value, and rows below 0 take dt(0).
        Dim Lens As Integer = ti - fi + 1, firstv As Single, v As Single, lastv As Single, tClen As Single, slen As Single = 0
        Try
            retv = 0
            firstv = getKValue(dt(0), mode, ct_r)
            getLastValue(dt, rInd, lastv, mode, ct_r)
            For i = ti To fi Step -1
                If i > rInd Then
                    v = lastv
                ElseIf i < 0 Then
                    v = firstv
                Else
                    If dt(i) IsNot Nothing Then
                        v = getKValue(dt(i), mode, ct_r)
                    Else
                        v = lastv
                    End If
                End If
                tClen = Lens - ti + i
                slen += tClen
                retv += v * tClen
            Next
            retv /= slen : Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ' WMA ---------------------------------------------------------------------------
    Private Sub calOneEMAForDt(ByRef dt() As Object, ByVal fi As Integer, ByVal ti As Integer, ByVal rInd As Integer, _
        ByVal mode As Integer, ByRef ct_r As String, ByRef retv As Single)
        ' Exponential average built as a weighted sum going back from ti: the newest row has
        ' weight c = 2 / (Lens + 1), and each older row has weight c * (1 - c)^k. The sum is not
        ' normalised. With Lens 9, c = 0.2 and the assigned 34.5 rounds to 34 rows, whose weights
        ' add to about 0.9995.
        Dim Lens As Integer = ti - fi + 1, cntLens As Integer, ci As Integer, c As Double, tv1 As Single, tempEMA As Single, lcr As Single, eSumV As Single, lastv As Single, tempVP As Single, firstv As Single
        Try
            retv = 0
            ' .計算可用Lens = 3.45*( N + 1 )  .Ex:(N)Lens 為 9 (9+1)*3.45=34...過了34天前的DT收斂掉了。
            cntLens = 3.45 * (Lens + 1)
            c = 2.0# / (Lens + 1)
            lcr = 1 - c
            firstv = getKValue(dt(0), mode, ct_r)
            ' Reads dt(rInd) directly, without the walk back that getLastValue does.
            lastv = getKValue(dt(rInd), mode, ct_r)
            ' The window runs cntLens rows back from ti, independent of fi. fi only sets Lens.
            For ci = ti To ti - cntLens + 1 Step -1
                If ci > rInd Then
                    tv1 = lastv
                ElseIf ci < 0 Then
                    tv1 = firstv
                Else
                    If dt(ci) IsNot Nothing Then
                        tv1 = getKValue(dt(ci), mode, ct_r)
                    Else
                        tv1 = lastv
                    End If
                End If
                ' The newest row gets c, and each older row's weight is the previous weight times
                ' 1 - c.
                If ci = ti Then
                    tempVP = c
                Else
                    tempVP = tempVP * lcr
                End If
                tempEMA = tv1 * tempVP
                retv += tempEMA
            Next : Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ' EMA -------------------------------------------------------------------------
    Private Function calOneMAByType(ByVal rInd As Integer, ByVal dt() As Object, ByVal fi As Integer, ByVal ti As Integer, _
        ByVal mode As Integer, ByVal ct_r As String, ByVal matype As Integer, ByRef retv As Single) As Integer
        ' Picks the average by matype: 0 simple, 1 linear weighted, 2 exponential. Any other type
        ' shows a message and leaves retv as the caller set it. The result comes back through
        ' retv.
        Try
            If matype = 0 Then
                calOneSMAForDt(dt, fi, ti, rInd, mode, ct_r, retv)
            ElseIf matype = 1 Then
                calOneWMAForDt(dt, fi, ti, rInd, mode, ct_r, retv)
            ElseIf matype = 2 Then
                calOneEMAForDt(dt, fi, ti, rInd, mode, ct_r, retv)
            Else
                MsgBox("Err@Unsupported MA type: " & matype)
            End If
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Function
    ''' <summary>
    ''' Simple average of column indicSrcVI over rows fi to ti. Rows past rInd or below 0 count as
    ''' the value at rInd (0 if that row is Nothing). Missing rows add nothing but still count in
    ''' the divisor.
    ''' </summary>
    Private Sub calOneSMAForIndic(ByRef indicSrc()() As Single, ByVal indicSrcVI As Integer, ByVal fi As Integer, ByVal ti As Integer, ByVal rInd As Integer, ByRef retv As Single)
        Dim lens As Integer = ti - fi + 1, lastv As Single
        Try
            retv = 0
            If indicSrc(rInd) IsNot Nothing Then lastv = indicSrc(rInd)(indicSrcVI)
            For i = fi To ti
                If i > rInd OrElse i < 0 Then
                    retv += lastv
                Else
                    If indicSrc(i) IsNot Nothing Then retv += indicSrc(i)(indicSrcVI)
                End If
            Next
            retv /= lens : Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Same linear weighting as calOneWMAForDt, using an indicator column. Rows below 0 use row 0.
    ''' A missing row reuses v from the newer row handled just before it.
    ''' </summary>
    Private Sub calOneWMAForIndic(ByRef indicSrc()() As Single, ByVal indicSrcVI As Integer, ByVal fi As Integer, ByVal ti As Integer, ByVal rInd As Integer, ByRef retv As Single)
        Dim lens As Integer = ti - fi + 1, v As Single, firstv As Single, lastv As Single, tClen As Single, slen As Single = 0
        Try
            retv = 0
            If indicSrc(rInd) IsNot Nothing Then lastv = indicSrc(rInd)(indicSrcVI)
            firstv = indicSrc(0)(indicSrcVI)
            For i = ti To fi Step -1
                If i > rInd Then
                    v = lastv
                ElseIf i < 0 Then
                    v = firstv
                Else
                    If indicSrc(i) IsNot Nothing Then v = indicSrc(i)(indicSrcVI)
                End If
                tClen = lens - ti + i
                slen += tClen
                retv += v * tClen
            Next
            retv /= slen : Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Exponential sum like calOneEMAForDt, using an indicator column. A missing row is skipped
    ''' before its weight is applied, so the next older row receives the weight it would have had.
    ''' </summary>
    Private Sub calOneEMAForIndic(ByRef indicSrc()() As Single, ByVal indicSrcVI As Integer, ByVal fi As Integer, ByVal ti As Integer, ByVal rInd As Integer, ByRef retv As Single)
        Dim cLens As Integer = ti - fi + 1, cntLens As Integer, ci As Integer, c As Double, tv1 As Single, tempEMA As Single, lcr As Single, lastv As Single, tempVP As Single
        Try
            retv = 0
            ' .計算可用Lens = 3.45*( N + 1 )  .Ex:(N)Lens 為 9 (9+1)*3.45=34...過了34天前的DT收斂掉了。
            cntLens = 3.45 * (cLens + 1)
            c = 2.0# / (cLens + 1)
            lcr = 1 - c
            If indicSrc(rInd) IsNot Nothing Then lastv = indicSrc(rInd)(indicSrcVI)
            Dim firstV As Single = indicSrc(0)(indicSrcVI)
            For ci = ti To ti - cntLens + 1 Step -1
                If ci > rInd Then
                    tv1 = lastv
                ElseIf ci < 0 Then
                    tv1 = firstV
                Else
                    If indicSrc(ci) Is Nothing Then Continue For
                    tv1 = indicSrc(ci)(indicSrcVI)
                End If
                If ci = ti Then
                    tempVP = c
                Else
                    tempVP = tempVP * lcr
                End If
                tempEMA = tv1 * tempVP
                retv += tempEMA
            Next : Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the indicator-column average by matype: 0 simple, 1 weighted, 2 exponential. The value
    ''' comes back through retv.
    ''' </summary>
    Private Function calOneMAByTypeIndic(ByVal rInd As Integer, ByRef indicSrc()() As Single, ByVal indicSrcVI As Integer, _
        ByVal fi As Integer, ByVal ti As Integer, ByVal matype As Integer, ByRef retv As Single) As Integer
        If matype = 0 Then
            calOneSMAForIndic(indicSrc, indicSrcVI, fi, ti, rInd, retv)
        ElseIf matype = 1 Then
            calOneWMAForIndic(indicSrc, indicSrcVI, fi, ti, rInd, retv)
        ElseIf matype = 2 Then
            calOneEMAForIndic(indicSrc, indicSrcVI, fi, ti, rInd, retv)
        Else
            MsgBox("Err@Unsupported MA type: " & matype)
        End If
    End Function
    ''' <summary>
    ''' Exponential sum over slot 0 of the rows ending at ti, in Double, with the same weights and
    ''' 3.45 * (lens + 1) window as calOneEMAForDt. Rows below 0 use row 0's value. A Nothing row 0
    ''' gives 0.
    ''' </summary>
    Public Sub calOneEMA(ByVal dt()() As Single, ByVal lens As Integer, ByVal ti As Integer, ByRef retv As Double)
        Dim ci As Integer, c As Double, tv1 As Double, tempEMA As Double, lcr As Double, firstv As Double, lastv As Double, tempVP As Double
        ' .計算可用Lens = 3.45*( N + 1 )  .Ex:(N)Lens 為 9 (9+1)*3.45=34...過了34天前的DT收斂掉了。
        Dim cntLens As Integer = 3.45 * (lens + 1)
        c = 2.0# / (lens + 1)
        lcr = 1 - c
        Try
            retv = 0
            If dt(0) Is Nothing Then Exit Sub
            firstv = dt(0)(0)
            For ci = ti To ti - cntLens + 1 Step -1
                If ci < 0 Then
                    tv1 = firstv
                Else
                    ' The first missing row ends the sum early, and the partial total is kept in
                    ' retv.
                    If dt(ci) Is Nothing Then Exit Sub
                    tv1 = dt(ci)(0)
                End If
                If ci = ti Then
                    tempVP = c
                Else
                    tempVP *= lcr
                End If
                tempEMA = tv1 * tempVP
                retv += tempEMA
            Next
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Writes {simple average of the close over pObj(0) rows, mean of four simple averages of the
    ''' close}. The four lengths come from the comma text in pObj(1), which needs at least four
    ''' entries. Values are computed only from price rows; with indicSrc set, the row gets zeros.
    ''' Returns 1, or -1 after a logged exception.
    ''' </summary>
    Public Function calSingleBBI(ByVal ind As Integer, ByRef paras As para_struct)
        Dim ma As Single, v As Single, v1 As Single, dt() As Object
        Dim dis(3) As Single, ct As String
        Try
            Dim indic()() As Single = paras.indic, tstarti As Integer = paras.tstarti
            ct = paras.ct : dt = paras.dt
            Dim beginP As Integer = paras.pObj(0), indV() As String = Split(paras.pObj(1), ",")
            Dim indexDisV(UBound(indV)) As Integer
            For i = 0 To UBound(indV) : indexDisV(i) = CInt(indV(i)) : Next
            Dim tind As Integer = ind - tstarti, tfvind As Integer = paras.tFVArealInd
            ' An output row past the array's end is left alone, and the function still returns 1.
            If tind <= UBound(indic) Then
                If paras.indicSrc Is Nothing Then
                    calOneMAByType(tfvind, dt, ind - beginP + 1, ind, 3, ct, 0, ma)
                    For i = 0 To UBound(dis) : calOneMAByType(tfvind, dt, ind - indexDisV(i) + 1, ind, 3, ct, 0, dis(i)) : Next
                    v1 = (dis(0) + dis(1) + dis(2) + dis(3)) / 4
                End If
                If indic(tind) Is Nothing Then
                    indic(tind) = {ma, v1}
                Else
                    indic(tind)(0) = ma : indic(tind)(1) = v1
                End If
            End If
            Return 1
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Writes {DIF, DEA}. DIF is the exponential average over the shorter of pObj(0) and pObj(1)
    ''' minus the one over the longer. In the price path those averages read fields pObj(8) and
    ''' pObj(9). DEA is calOneEMA over pObj(2) rows of the stored DIF values. Example: EMA12 105 and
    ''' EMA26 103 give DIF 2. Returns 1 or -1.
    ''' </summary>
    Public Function calSingleMACD(ByVal ind As Integer, ByRef paras As para_struct)
        Dim dif As Single, v As Single, v1 As Single, v12 As Single, v13 As Single, dt() As Object, dea As Single, macd As Single, ct As String
        Try
            '.｛DIF = 收盤價項12天EMA—26天EMA｝DEA = 9天 DIF       03.MAC = ( DIF — DEA ) * 2
            Dim indic()() As Single = paras.indic, tstarti As Integer = paras.tstarti
            ct = paras.ct : dt = paras.dt
            Dim l1 As Integer = paras.pObj(0), l2 As Integer = paras.pObj(1), l3 As Integer = paras.pObj(2), tfvind As Integer = paras.tFVArealInd
            Dim vm12 As Integer = paras.pObj(8), vm13 As Integer = paras.pObj(9)
            Dim tind As Integer = ind - tstarti
            If tind <= UBound(indic) Then
                If paras.indicSrc Is Nothing Then
                    calOneMAByType(tfvind, dt, ind - l1 + 1, ind, vm12, ct, 2, v12)
                    calOneMAByType(tfvind, dt, ind - l2 + 1, ind, vm13, ct, 2, v13)
                Else
                    ' The last real row is converted to an output row before being used as rInd
                    ' against indicSrc.
                    calOneMAByTypeIndic(tfvind - tstarti, paras.indicSrc, paras.indicSrcVI, tind - l1 + 1, tind, 2, v12)
                    calOneMAByTypeIndic(tfvind - tstarti, paras.indicSrc, paras.indicSrcVI, tind - l2 + 1, tind, 2, v13)
                End If
                If l1 < l2 Then dif = v12 - v13 Else dif = v13 - v12
                If indic(tind) Is Nothing Then
                    ' -999 only holds slot 1 until DEA is computed just below.
                    indic(tind) = {dif, -999}
                Else
                    indic(tind)(0) = dif : indic(tind)(1) = -999
                End If
                If tind <= UBound(indic) Then
                    ' calOneEMA reads slot 0 of earlier rows, so their DIF must already be stored.
                    ' A missing earlier row ends the sum early.
                    dea = 0 : calOneEMA(indic, l3, tind, dea) : indic(tind)(1) = dea
                End If
            End If
            Return 1
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Fills tdt3 with moving averages of lenbase rows, using the type in lma. When tind equals
    ''' lenbase - 1, the first full window is written there. Every call also writes the window
    ''' ending at ind + 1 into tdt3(tind + 1). The field is mode when k is 0, else field 4. Returns
    ''' -1 when dt has fewer than lenbase rows.
    ''' </summary>
    Public Function calSingleMA(ByVal ind As Integer, ByRef paras As para_struct)
        Dim dINDI As Double = 0.0, lenbase As Integer, elen As Integer
        Dim dt() As Object, cT As String, mLens As Integer, tdt3() As Single, tstarti As Integer = 0, tfvind As Integer = 0
        Try
            lenbase = paras.lbase
            dt = paras.dt : cT = paras.ct : mLens = paras.lma : tdt3 = paras.tdt3 : tstarti = paras.tstarti
            tfvind = paras.tFVArealInd
            If paras.k = 0 Then elen = paras.mode Else elen = 4
            If lenbase > 300 Then lenbase = lenbase
            ' Rows before tstarti are written at the first slot.
            Dim tind As Integer = ind - tstarti : If tind < 0 Then tind = 0
            If UBound(dt) < lenbase - 1 Then Return -1
            If tind = lenbase - 1 Then calOneMAByType(tfvind, dt, ind + 1 - lenbase, ind, elen, cT, mLens, dINDI) : tdt3(tind) = dINDI
            Dim ind12 As Integer = tind + 1
            ' Example: lenbase 5, ind 10, tstarti 0 averages rows 7 to 11 into tdt3(11). Rows past
            ' tFVArealInd take the last real value inside the averaging routines.
            If ind12 <= UBound(tdt3) Then calOneMAByType(tfvind, dt, ind + 2 - lenbase, ind + 1, elen, cT, mLens, dINDI) : tdt3(ind12) = dINDI
            Return 1
        Catch ex As Exception
            ' The logged text adds ind, tstarti and the tdt3 length for diagnosis.
            Dim exStr As String = ex.ToString & "=>ind=" & ind & ",tstarti=" & tstarti & ",tdt3.lens=" & tdt3.Length
            sendLogStrToServer(exStr)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Price channel from price rows: slot 0 keeps the highest high and slot 1 the lowest low over
    ''' pObj(0) rows. A new row starts at 0 and 9999999. An existing row is compared against what it
    ''' already holds, not reset.
    ''' </summary>
    Private Sub calOnePCByDt(ByRef paras As para_struct, ByVal ind As Integer)
        Try
            Dim dt() As Object = paras.dt, lenbase As Integer = paras.pObj(0), ti As Integer, v As Single
            Dim tind As Integer = ind - paras.tstarti
            If paras.indic(tind) Is Nothing Then ReDim paras.indic(tind)(1) : paras.indic(tind)(1) = 9999999
            For ti = ind To ind - lenbase + 1 Step -1
                ' The scan stops at the first row below 0, so early rows cover fewer rows.
                If ti < 0 Then Exit Sub
                Dim tdata() As Object
                ' Rows past the end reuse the last row.
                If ti > UBound(dt) Then
                    tdata = dt(UBound(dt))
                Else
                    tdata = dt(ti)
                End If
                v = getKValue(tdata, 1, paras.ct)
                If paras.indic(tind)(0) < v Then paras.indic(tind)(0) = v
                v = getKValue(tdata, 2, paras.ct)
                If paras.indic(tind)(1) > v Then paras.indic(tind)(1) = v
            Next
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Channel from one indicator column, into a row that must already exist. Rows past tFVArealInd
    ''' use the value at that row. The same value updates both the highest and lowest slots.
    ''' </summary>
    Private Sub calOnePCByIndic(ByRef paras As para_struct, ByVal tind As Integer)
        Try
            Dim lenbase As Integer = paras.pObj(0), ti As Integer, v As Single
            Dim indic() As Single = paras.indic(tind)
            For ti = tind To tind - lenbase + 1 Step -1
                If ti < 0 Then Exit Sub
                If ti > paras.tFVArealInd Then v = paras.indicSrc(paras.tFVArealInd)(paras.indicSrcVI) Else v = paras.indicSrc(ti)(paras.indicSrcVI)
                If indic(0) < v Then indic(0) = v
                If indic(1) > v Then indic(1) = v
            Next : Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Routes the channel to the price or source-column version. The source version receives the
    ''' output row.
    ''' </summary>
    Public Sub calSinglePC(ByRef paras As para_struct, ByVal ind As Integer)
        Try
            If paras.indicSrc Is Nothing Then
                calOnePCByDt(paras, ind)
            Else
                calOnePCByIndic(paras, ind - paras.tstarti)
            End If
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Computes %B = (close - lower band) / (upper band - lower band) into slot 3 of the Bollinger
    ''' row.
    ''' </summary>
    Public Sub calSinglePB(ByRef paras As para_struct, ByVal ind As Integer)
        Dim dt() As Object, off As Integer, ct As String, bbpbINDIC() As Single, v As Single
        Try
            ' The row gets its four slots before calSingleBB, which would make only three; calSingleBB
            ' then brings slots 0 to 2 up to date before %B reads them.
            ct = paras.ct : off = ind - paras.tstarti : dt = paras.dt
            If paras.indic(off) Is Nothing Then ReDim paras.indic(off)(3) : paras.indic(off)(1) = -1 : paras.indic(off)(2) = 9999999 : paras.indic(off)(3) = 9999999
            calSingleBB(paras, ind)
            bbpbINDIC = paras.indic(off) : v = getKValue(dt(ind), 3, ct)
            ' Example: close 104 with bands 110 and 100 gives 0.4.
            bbpbINDIC(3) = (v - bbpbINDIC(2)) / (bbpbINDIC(0) - bbpbINDIC(2))
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Writes {mean + K * sd, mean, mean - K * sd} over pObj(0) rows, with K = pObj(1) and sd the
    ''' population standard deviation. Example: mean 100, sd 2, K 2 give 104, 100, 96.
    ''' </summary>
    Public Sub calSingleBB(ByRef paras As para_struct, ByVal ind As Integer)
        Dim dt() As Object, ct As String, v As Single = 0, sd As Single = 0, bbINDIC() As Single, lens As Integer, K As Single
        Try
            ' A new row gets three slots filled with placeholder values that are overwritten
            ' below.
            Dim tind As Integer = ind - paras.tstarti : If paras.indic(tind) Is Nothing Then ReDim paras.indic(tind)(2) : paras.indic(tind)(1) = -1 : paras.indic(tind)(2) = 9999999
            bbINDIC = paras.indic(tind)
            ct = paras.ct : dt = paras.dt : lens = paras.pObj(0) : K = paras.pObj(1)
            If paras.indicSrc IsNot Nothing Then
                ' v and sd start at 0 here, which the standard-deviation helpers need because they
                ' add into the mean.
                calSTDForIndic(paras, tind, lens, v, sd)
            Else
                calSTDForDT(paras, ind, lens, v, sd)
            End If
            bbINDIC(0) = v + K * sd : bbINDIC(1) = v : bbINDIC(2) = v - K * sd
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Writes five lines: a center that moves toward the close by 2 / (1 + pObj(0)), plus bands at
    ''' ±1 and ±2 times the largest true range of the last pObj(3) rows. Example: pObj(0) 9 gives a
    ''' factor of 0.2; previous center 100 and close 105 give 101, and a largest range of 3 gives
    ''' 104, 107, 98, 95.
    ''' </summary>
    Public Sub calSingleTB(ByRef paras As para_struct, ByVal ind As Integer)
        Dim prevD(), tarD(), dArry() As Object, ct As String, t As Integer
        Dim high As Single, low As Single, prevC As Single, tarC As Single, trueR As Single, MTR As Single, RLenD As Single
        Dim day1 As Integer, tmTp1 As Integer, shi As Integer, si As Integer, midd As Single, prevMidd As Single
        Dim tarPB1 As Single, tarPB2 As Single, tarPB3 As Single, tarPB4 As Single, tarPB5 As Single
        Dim tarClo As Single = Nothing, prevClo As Single = Nothing, tdol As Single = Nothing
        Try
            Dim tmTp As Integer = ind - paras.tstarti : dArry = paras.dt : ct = paras.ct
            If paras.indic(tmTp) Is Nothing Then
                ReDim paras.indic(tmTp)(4)
                ' A new row starts with -1 in every slot.
                For i = 0 To 4 : paras.indic(tmTp)(i) = -1 : Next
            End If
            Dim indicArry()() As Single = paras.indic
            day1 = paras.pObj(0) : tmTp1 = paras.pObj(3)
            ' Stops at the first negative row. For row 0 the row is compared with itself, since
            ' the previous row is clamped to 0.
            For i = ind To ind - tmTp1 + 1 Step -1
                If i < 0 Then Exit For
                tarD = dArry(i) : shi = i - 1 : If shi < 0 Then shi = 0
                prevD = dArry(shi)
                high = getKValue(tarD, 1, ct) : low = getKValue(tarD, 2, ct) : tarC = getKValue(tarD, 3, ct) : prevC = getKValue(prevD, 3, ct)
                trueR = Math.Max(Math.Max(high - low, Math.Abs(prevC - high)), Math.Abs(prevC - low))
                If i = ind Then prevClo = prevC : tarClo = tarC
                ' Keeps the largest true range; MTR starts at 0.
                MTR = If(MTR > trueR, MTR, trueR)
            Next
            si = tmTp - 1 : If si < 0 Then si = 0
            ' A previous center that is at or below 0 (including the -1 placeholder), or no
            ' previous row, is replaced by the previous close.
            tarPB1 = indicArry(si)(0) : If tarPB1 <= 0 OrElse tmTp = si Then tarPB1 = prevClo
            tarPB1 = 2.0# / (1 + day1) * (tarClo - tarPB1) + tarPB1
            tarPB2 = tarPB1 + MTR : tarPB3 = tarPB1 + 2 * MTR : tarPB4 = tarPB1 - MTR : tarPB5 = tarPB1 - 2 * MTR
            indicArry(tmTp)(0) = tarPB1 : indicArry(tmTp)(1) = tarPB2 : indicArry(tmTp)(2) = tarPB3 : indicArry(tmTp)(3) = tarPB4 : indicArry(tmTp)(4) = tarPB5
            Exit Sub

        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Parabolic SAR from price rows, stored as {acceleration, SAR, extreme, trend}, where trend is
    ''' 0 for up and 1 for down. Output rows 0 to 5 are seeded from the closes of up to five rows.
    ''' Later rows step from the previous row through calSARValue, using this row's high and low.
    ''' </summary>
    Private Sub calOneSARByDt(ByVal ind As Integer, ByRef paras As para_struct)
        Dim initL As Integer = 5
        Dim pObj() As Object, dt() As Object, ct As String, sar()() As Single, tind As Integer, lens As Single, H As Single, L As Single, tH As Single
        Dim MaxH As Single = -1, MinL As Single = 999999
        Dim v1 As Double
        Try
            pObj = paras.pObj : tind = ind - paras.tstarti : dt = paras.dt : sar = paras.indic : ct = paras.ct
            If tind <= initL Then
                lens = pObj(0) : Dim mltv As Single = pObj(1)
                For i = ind To ind - initL + 1 Step -1 : If i < 0 Then Exit For
                    v1 = getKValue(dt(i), 3, ct)
                    If v1 > MaxH Then MaxH = v1
                    If v1 < MinL Then MinL = v1
                    tH += v1
                Next
                v1 = getKValue(dt(ind), 3, ct)
                ' The sum is always divided by 5, even when fewer rows were read. A close at or
                ' above that average seeds an up trend, with SAR and extreme at the highest close;
                ' otherwise a down trend at the lowest close. Slot 0 is seeded with pObj(0).
                If v1 >= tH / initL Then
                    sar(tind) = {lens, MaxH, MaxH, 0}
                Else
                    sar(tind) = {lens, MinL, MinL, 1}
                End If
            Else
                v1 = getKValue(dt(ind), 1, ct) : H = v1
                v1 = getKValue(dt(ind), 2, ct) : L = v1
                calSARValue(pObj, sar, tind, H, L)
            End If
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Steps the SAR from row tind - 1. In the code, ep holds the acceleration and af holds the
    ''' SAR. A new extreme raises the acceleration by pObj(0), capped at pObj(1). Then SAR +=
    ''' acceleration * (extreme - SAR). Example: SAR 95, acceleration 0.02, extreme 100 and new high
    ''' 102 give extreme 102, acceleration 0.04 and SAR 95.28.
    ''' </summary>
    Private Sub calSARValue(ByRef paraObj() As Object, ByRef sar()() As Single, ByVal tind As Integer, ByVal H As Single, ByVal L As Single)
        Dim ChOT As Boolean
        Try
            Dim afl As Single = paraObj(0), alm As Single = paraObj(1), af As Single, ep As Single, prevSA() As Single = sar(tind - 1)
            ep = prevSA(0) : af = prevSA(1) : Dim v1 As Single = prevSA(2), v2 As Single = prevSA(3)
            If v2 = 0 Then
                If H > v1 Then
                    v1 = H : ep += afl
                    If ep > alm Then ep = alm
                End If
            Else
                If L < v1 Then
                    v1 = L : ep += afl
                    If ep > alm Then ep = alm
                End If
            End If
            af += ep * (v1 - af)
            If v2 = 0 Then
                ' When an up trend's SAR rises above the low (or a down trend's falls below the
                ' high), the trend flips and SAR jumps to the extreme.
                If af > L Then
                    af = v1 : ChOT = True : v2 = 1
                End If
            Else
                If af < H Then
                    af = v1 : ChOT = True : v2 = 0
                End If
            End If
            ' After a flip the acceleration restarts at its step size.
            If ChOT Then ep = afl
            If sar(tind) Is Nothing Then
                sar(tind) = {ep, af, v1, v2}
            Else
                sar(tind)(0) = ep : sar(tind)(1) = af : sar(tind)(2) = v1 : sar(tind)(3) = v2
            End If
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Same SAR as calOneSARByDt, using one indicator column that serves as high, low and close.
    ''' tind is already an output row.
    ''' </summary>
    Private Sub calOneSARByIndic(ByVal tind As Integer, ByRef paras As para_struct)
        Dim initL As Integer = 5, v1 As Single
        Dim pObj() As Object, indic()() As Single, lens As Single, H As Single, L As Single, v11 As Single, tH As Single
        Dim MaxH As Single = -1, MinL As Single = 999999
        Dim srcInd()() As Single, srcIndVI As Single
        Try
            pObj = paras.pObj : indic = paras.indic : srcInd = paras.indicSrc : srcIndVI = paras.indicSrcVI
            If tind <= initL Then
                lens = pObj(0) : Dim mltv As Single = pObj(1)
                For i = tind To tind - initL + 1 Step -1 : If i < 0 Then Exit For
                    v11 = srcInd(i)(srcIndVI)
                    If v11 > MaxH Then MaxH = v11
                    If v11 < MinL Then MinL = v11
                    tH += v11
                Next
                If srcInd(tind)(srcIndVI) >= tH / initL Then
                    indic(tind) = {lens, MaxH, MaxH, 0}
                Else
                    indic(tind) = {lens, MinL, MinL, 1}
                End If
            Else
                v1 = srcInd(tind)(srcIndVI) : H = v1
                L = v1
                calSARValue(pObj, indic, tind, H, L)
            End If
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Routes SAR to the price or source-column version. The source version receives the output
    ''' row.
    ''' </summary>
    Public Sub calSingleSAR(ByVal ind As Integer, ByRef paras As para_struct)
        Try
            If paras.indicSrc Is Nothing Then
                calOneSARByDt(ind, paras)
            Else
                calOneSARByIndic(ind - paras.tstarti, paras)
            End If
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Stores tv in slot 0 of row ind, creating a one-slot row when it is missing. Other slots of
    ''' an existing row are kept.
    ''' </summary>
    Private Sub saveToSArray(ByRef sarray()() As Single, ByVal ind As Integer, ByVal tv As Single)
        If sarray(ind) Is Nothing Then
            sarray(ind) = {tv}
        Else
            sarray(ind)(0) = tv
        End If
    End Sub

    Public Sub calACU(ByRef tparas As para_struct)
        Dim tv As Single, pv() As Single, pVBs As Single, dta() As Object
        Try
            Dim tind As Integer = tparas.ind - tparas.tstarti
            ' The previous total is added from tind 1 on, so only row 0 holds just its
            ' own value.
            If tind > 0 Then
                pv = tparas.indic(tind - 1)
                ' A missing previous row counts as 0, so the total restarts from the current
                ' value.
                If pv IsNot Nothing Then pVBs = pv(0)
            End If

            If tparas.indicSrc IsNot Nothing Then
                ' The source path reads the current output row; the price path reads field mode of
                ' row ind.
                tv = pVBs + tparas.indicSrc(tind)(tparas.indicSrcVI)
            Else
                dta = tparas.dt(tparas.ind)
                tv = pVBs + getKValue(dta, tparas.mode, tparas.ct)
            End If
            saveToSArray(tparas.indic, tind, tv)
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the largest value over the last tlens rows, with the window start clamped at row 0
    ''' and missing rows skipped. If every row is missing, Single.MinValue is stored.
    ''' </summary>
    Public Sub calMAX(ByRef tparas As para_struct, ByVal tlens As Integer)
        Dim pdarr() As Object, ti As Integer, tv As Single, pdarr2() As Single, maxV As Single = Single.MinValue
        Try
            Dim tind As Integer = tparas.ind - tparas.tstarti
            If tparas.indicSrc IsNot Nothing Then
                Dim ind As Integer = tind, ind2 As Integer = ind - tlens + 1
                If ind2 < 0 Then ind2 = 0
                For i = ind To ind2 Step -1
                    pdarr2 = tparas.indicSrc(i)
                    If pdarr2 IsNot Nothing Then
                        tv = pdarr2(tparas.indicSrcVI)
                        If tv > maxV Then maxV = tv
                    End If
                Next
            Else
                Dim ind As Integer = tparas.ind, ind2 As Integer = ind - tlens + 1
                If ind2 < 0 Then ind2 = 0
                For i = ind To ind2 Step -1
                    pdarr = tparas.dt(i)
                    If pdarr IsNot Nothing Then
                        tv = getKValue(pdarr, tparas.mode, tparas.ct)
                        If tv > maxV Then maxV = tv
                    End If
                Next
            End If
            saveToSArray(tparas.indic, tind, maxV)
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of calMAX. Stores the smallest value, or Single.MaxValue when every row is missing.
    ''' </summary>
    Public Sub calMIN(ByRef tparas As para_struct, ByVal tlens As Integer)
        Dim pdarr() As Object, ti As Integer, tv As Single, pdarr2() As Single, MinV As Single = Single.MaxValue
        Try
            Dim tind As Integer = tparas.ind - tparas.tstarti
            If tparas.indicSrc IsNot Nothing Then
                Dim ind As Integer = tind, ind2 As Integer = ind - tlens + 1
                If ind2 < 0 Then ind2 = 0
                For i = ind To ind2 Step -1
                    pdarr2 = tparas.indicSrc(i)
                    If pdarr2 IsNot Nothing Then
                        tv = pdarr2(tparas.indicSrcVI)
                        If tv < MinV Then MinV = tv
                    End If
                Next
            Else
                Dim ind As Integer = tparas.ind, ind2 As Integer = ind - tlens + 1
                If ind2 < 0 Then ind2 = 0
                For i = ind To ind2 Step -1
                    pdarr = tparas.dt(i)
                    If pdarr IsNot Nothing Then
                        tv = getKValue(pdarr, tparas.mode, tparas.ct)
                        If tv < MinV Then MinV = tv
                    End If
                Next
            End If
            saveToSArray(tparas.indic, tind, MinV)
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Median over the last tlens rows, with the window start clamped at row 0 and missing rows
    ''' left out. With an even count the upper of the two middle values is taken: four values give
    ''' index 2.
    ''' </summary>
    Public Sub calMEDIUM(ByRef tparas As para_struct, ByVal tlens As Integer)
        Dim pdarr() As Object
        Try
            Dim arlist As New ArrayList(tlens), ind2 As Integer
            Dim tind As Integer = tparas.ind - tparas.tstarti
            If tparas.indicSrc IsNot Nothing Then
                Dim ind As Integer = tind
                ind2 = ind - tlens + 1 : If ind2 < 0 Then ind2 = 0
                For i = ind To ind2 Step -1
                    Dim tarry() As Single = tparas.indicSrc(i)
                    If tarry IsNot Nothing Then arlist.Add(tarry(tparas.indicSrcVI))
                Next
            Else
                Dim ind As Integer = tparas.ind
                ind2 = ind - tlens + 1 : If ind2 < 0 Then ind2 = 0
                For i = ind To ind2 Step -1
                    pdarr = tparas.dt(i)
                    If pdarr IsNot Nothing Then arlist.Add(getKValue(pdarr, tparas.mode, tparas.ct))
                Next
            End If
            ' Values are sorted and index Count \ 2 is the middle: 5
            ' values pick index 2, 3 values index 1. With no values the lookup throws, which
            ' is logged, and nothing is stored.
            arlist.Sort() : saveToSArray(tparas.indic, tind, CSng(arlist(arlist.Count \ 2)))
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Rolling sum over tlens rows: the previous total, minus the row leaving the window, plus the
    ''' current row. Example: tlens 3, previous 30, leaving 8 and current 12 give 34. The full
    ''' window is re-added when there is no previous total or the leaving row is missing.
    ''' </summary>
    Public Sub calSUM(ByRef tparas As para_struct, ByVal tlens As Integer)
        Dim dI As Integer, pdarr() As Object, pdarr2() As Single, tv As Single, calRe As Boolean
        Try
            Dim tind As Integer = tparas.ind - tparas.tstarti
            ' Only from tind = tlens on does a previous total exist with a leaving row at index 0
            ' or later.
            If tind >= tlens Then pdarr2 = tparas.indic(tind - 1)
            If pdarr2 IsNot Nothing Then
                tv = pdarr2(0)
                If tparas.indicSrc IsNot Nothing Then
                    dI = tind - tlens
                    If tparas.indicSrc(dI) IsNot Nothing Then
                        tv = tv - tparas.indicSrc(dI)(tparas.indicSrcVI) + tparas.indicSrc(tind)(tparas.indicSrcVI)
                    Else
                        calRe = True
                    End If
                Else
                    dI = tparas.ind - tlens
                    If tparas.dt(dI) IsNot Nothing Then
                        tv = tv - getKValue(tparas.dt(dI), tparas.mode, tparas.ct) + getKValue(tparas.dt(tparas.ind), tparas.mode, tparas.ct)
                    Else
                        calRe = True
                    End If
                End If
            Else
                calRe = True
            End If

            If calRe Then
                Dim ind As Integer
                tv = 0
                If tparas.indicSrc IsNot Nothing Then
                    ' The re-added window is clamped at row 0, and missing rows are skipped.
                    ind = tind - tlens + 1 : If ind < 0 Then ind = 0
                    For i = tind To ind Step -1
                        pdarr2 = tparas.indicSrc(i)
                        If pdarr2 IsNot Nothing Then tv += pdarr2(tparas.indicSrcVI)
                    Next
                Else
                    ind = tparas.ind - tlens + 1 : If ind < 0 Then ind = 0
                    For i = tparas.ind To ind Step -1
                        pdarr = tparas.dt(i)
                        If pdarr IsNot Nothing Then tv += getKValue(pdarr, tparas.mode, tparas.ct)
                    Next
                End If
            End If
            saveToSArray(tparas.indic, tind, tv)
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Simple average of the last tlens rows. Near the start the window is clamped at row 0, so it
    ''' averages fewer rows. Rows past tFVArealInd use the last real value. The source path passes
    ''' that row as an output-row index.
    ''' </summary>
    Public Sub calSMA(ByRef tparas As para_struct, ByVal tlens As Integer)
        Dim fi As Integer, v As Single
        Try
            Dim tind As Integer = tparas.ind - tparas.tstarti
            If tparas.indicSrc IsNot Nothing Then
                fi = tind - tlens + 1 : If fi < 0 Then fi = 0
                calOneSMAForIndic(tparas.indicSrc, tparas.indicSrcVI, fi, tind, tparas.tFVArealInd - tparas.tstarti, v)
            Else
                fi = tparas.ind - tlens + 1 : If fi < 0 Then fi = 0
                calOneSMAForDt(tparas.dt, fi, tparas.ind, tparas.tFVArealInd, tparas.mode, tparas.ct, v)
            End If
            saveToSArray(tparas.indic, tind, v)
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Linear weighted average of the last tlens rows, clamped at row 0 like calSMA, so the weights
    ''' run from 1 up to the clamped window length.
    ''' </summary>
    Public Sub calWMA(ByRef tparas As para_struct, ByVal tlens As Integer)
        Dim fi As Integer, v As Single
        Try
            Dim tind As Integer = tparas.ind - tparas.tstarti
            If tparas.indicSrc IsNot Nothing Then
                fi = tind - tlens + 1 : If fi < 0 Then fi = 0
                calOneWMAForIndic(tparas.indicSrc, tparas.indicSrcVI, fi, tind, tparas.tFVArealInd - tparas.tstarti, v)
            Else
                fi = tparas.ind - tlens + 1 : If fi < 0 Then fi = 0
                calOneWMAForDt(tparas.dt, fi, tparas.ind, tparas.tFVArealInd, tparas.mode, tparas.ct, v)
            End If
            saveToSArray(tparas.indic, tind, v)
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
    ''' <summary>
    ''' Copies field mode of row ind + shft into slot 0 of the output row. The row is clamped
    ''' between 0 and tFVArealInd. Example: shft -2 at ind 1 reads row 0.
    ''' </summary>
    Public Function calGV(ByRef tparas As para_struct, ByVal shft As Integer) As Single
        Dim iIndex As Integer, v As Single
        Try
            Dim tind As Integer = tparas.ind - tparas.tstarti
            iIndex = tparas.ind + shft
            If iIndex < 0 Then iIndex = 0
            If iIndex > tparas.tFVArealInd Then iIndex = tparas.tFVArealInd

            v = getKValue(tparas.dt(iIndex), tparas.mode, tparas.ct)
            saveToSArray(tparas.indic, tind, v)
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Function
    ''' <summary>
    ''' Exponential sum of the last tlens rows. Clamping the start to row 0 also shortens the length
    ''' that sets c. Example: tlens 9 at row 3 gives length 4 and c = 0.4 instead of 0.2.
    ''' </summary>
    Public Sub calEMA(ByRef tparas As para_struct, ByVal tlens As Integer)
        Dim fi As Integer, v As Single
        Try
            Dim tind As Integer = tparas.ind - tparas.tstarti
            If tparas.indicSrc IsNot Nothing Then
                fi = tind - tlens + 1 : If fi < 0 Then fi = 0
                calOneEMAForIndic(tparas.indicSrc, tparas.indicSrcVI, fi, tind, tparas.tFVArealInd - tparas.tstarti, v)
            Else
                fi = tparas.ind - tlens + 1 : If fi < 0 Then fi = 0
                calOneEMAForDt(tparas.dt, fi, tparas.ind, tparas.tFVArealInd, tparas.mode, tparas.ct, v)
            End If
            saveToSArray(tparas.indic, tind, v)
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Mean and population standard deviation of the present values in the last tlens rows. The
    ''' values are stored in avg from its end downward, and nnl counts them. The mean is added into
    ''' ma, so callers pass 0. Example: 2, 4, 4, 4, 5, 5, 7, 9 give mean 5 and std 2.
    ''' </summary>
    Private Sub calSTDForIndic(ByRef paras As para_struct, ByVal ti As Integer, ByVal tlens As Integer, ByRef ma As Single, ByRef std As Single)
        Dim tsti As Integer, v As Single, v1 As Single, avg(tlens - 1) As Single, avgi As Integer = avg.Length - 1, nnl As Integer
        Try
            tsti = ti - tlens + 1 : If tsti < 0 Then tsti = 0
            For i = ti To tsti Step -1
                If i <= UBound(paras.indicSrc) AndAlso paras.indicSrc(i) IsNot Nothing Then
                    avg(avgi) = paras.indicSrc(i)(paras.indicSrcVI)
                    ma += avg(avgi) : avgi -= 1
                End If
            Next
            ' nnl is the number of slots filled. Missing rows are not counted.
            nnl = avg.Length - 1 - avgi : ma /= nnl
            avgi = avg.Length - 1
            ' The second pass walks the same rows in the same order, so avgi lines up with the
            ' values stored in the first pass.
            For i = ti To tsti Step -1
                If i <= UBound(paras.indicSrc) AndAlso paras.indicSrc(i) IsNot Nothing Then
                    v += (avg(avgi) - ma) ^ 2 : avgi -= 1
                End If
            Next
            std = Math.Sqrt(v / nnl)
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Same calculation as calSTDForIndic, using field mode of the price rows. No rows are skipped;
    ''' the divisor is the number of rows in the clamped window.
    ''' </summary>
    Private Sub calSTDForDT(ByRef paras As para_struct, ByVal ti As Integer, ByVal tlens As Integer, ByRef ma As Single, ByRef std As Single)
        Dim v As Single, tsti As Integer, avg(tlens - 1) As Single, avgi As Integer = avg.Length - 1, nnl As Integer
        Try
            Dim cT As String = paras.ct, dt() As Object = paras.dt, mode As Integer = paras.mode
            tsti = ti - tlens + 1 : If tsti < 0 Then tsti = 0
            For i = ti To tsti Step -1
                avg(avgi) = getKValue(dt(i), mode, cT) : ma += avg(avgi) : avgi -= 1
            Next
            nnl = ti - tsti + 1 : ma /= nnl
            avgi = avg.Length - 1
            For i = ti To tsti Step -1
                v += (avg(avgi) - ma) ^ 2 : avgi -= 1
            Next

            std = Math.Sqrt(v / nnl)
            Exit Sub
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the population standard deviation of the last tlens rows in slot 0 of the output row,
    ''' choosing the source column or the price rows.
    ''' </summary>
    Public Sub calSTD(ByRef tparas As para_struct, ByVal tlens As Integer)
        Dim ma As Single, std As Single
        Try
            Dim tind As Integer = tparas.ind - tparas.tstarti
            If tparas.indicSrc IsNot Nothing Then
                calSTDForIndic(tparas, tind, tlens, ma, std)
            Else
                calSTDForDT(tparas, tparas.ind, tlens, ma, std)
            End If
            saveToSArray(tparas.indic, tind, std)
        Catch ex As Exception
            Dim exStr As String = ex.ToString
            sendLogStrToServer(exStr)
        End Try
    End Sub
End Module
