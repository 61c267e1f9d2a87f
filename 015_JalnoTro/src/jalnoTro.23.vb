' Parses one futures or index quote out of a fetched HTML page and records it as a tick. The
' caller picks the instrument with rnd and the page layout with ind, and each layout branch yields
' a time, a price and a cumulative volume, or gives up on this poll. A tick that is new and passes
' the time check becomes a per-tick volume. It is appended to the main chart buffer dFVArray and
' to any of the five tkchart charts whose data type matches, then written as a line to a per-day
' file. State kept between polls lives in the lasttime, lastprice, lastvol and prevorivol arrays
' and in ai, while isfinish stops file output after the close. The function returns True whether
' or not a tick was taken, and failures are only logged with a numbered getprice tag.
Imports util
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports introDLL
Imports sDIndicDLL
Imports misDLL
Imports tranRelatedDlls
Imports miscDLL
Imports dataAnalysisDll

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts the polls seen after the close; isfinish is set only once it passes 5, and then it is
    ''' reset to 0.
    ''' </summary>
    Private ai As Integer

    Private Function getprice_20230619(ByVal html As String, ByVal rnd As Integer, ByVal ind As Integer) As Boolean
        Dim tstr As String, tstr2 As String, startInd As Integer, i As Integer, ii1 As Object, ii2 As Object
        Dim temp() As String, SART As Integer, str As String
        Dim nowtime As Integer, np As Single, realdate As Integer, tv As Integer, strArray As String
        Dim filename As String, tmpP As Integer
        ' Base folder for the per-instrument day files written at the end.
        strArray = decDir
        ' Leaves the buffer as an empty array rather than Nothing when nothing has allocated it
        ' yet.
        If dFVArray Is Nothing Then ReDim dFVArray(-1)

        ' Codes indexed by the instrument index i. They are matched against chart data types and
        ' also used as folder names, and they cover more indexes than tt, which only the first
        ' three layouts search.
        Dim pr As String() = {"TX", "MTX", "TE", "TF", "TW", "DIF"}
        Dim tt() As String = {"台指期", "小型台指", "電子期", "金融期"}
        ' Holds one page slice per tt entry; the INDEX_TWSE layout does not use it.
        Dim ss(UBound(tt)) As String
        Try
            ' The loop runs exactly once, for i = rnd, so each Continue For below drops the tick
            ' and falls through to Return True.
            For i = rnd To rnd
                If ind = 0 Then
                    Try
                        SART = InStr(html, tt(i))
                        ' The instrument name is missing from the page, so there is nothing to
                        ' parse; this returns the same True as a successful poll.
                        If SART = 0 Then Return True
                        ss(i) = Mid(html, SART)
                        Dim tmp(2) As String
                        For ii As Integer = 0 To 1
                            If ii = 0 Then
                                ' The price span is searched first and the slice is then cut
                                ' there, so the volume marker is only found if it comes after the
                                ' price.
                                startInd = InStr(ss(i), "Price1_lbTPrice")
                            Else
                                startInd = InStr(ss(i), "Price1_lbTVolume")
                            End If
                            ss(i) = Mid(ss(i), startInd)
                            ii1 = InStr(ss(i), "<span")
                            ii2 = InStr(ss(i), "</span")
                            ' Keeps the text from the opening span tag up to just before its
                            ' closing tag; RemoveTag then strips the markup, leaving the number.
                            tmp(ii) = Mid(ss(i), ii1, ii2 - ii1)
                            RemoveTag(tmp(ii), "", 1)
                        Next
                        ' This layout has no time cell, so the tick is stamped with the local
                        ' clock as HHMMSS, e.g. 13:05:09 gives 130509.
                        nowtime = Now.Hour * 10000 + Now.Minute * 100 + Now.Second
                        ' These are implicit string-to-number conversions; a non-numeric cell
                        ' throws and ends in the getprice1 log.
                        np = tmp(0)
                        tv = tmp(1)
                        ' A zero time, price or volume is treated as no data.
                        If nowtime = 0 OrElse np = 0 OrElse tv = 0 Then
                            Continue For
                        End If
                    Catch ex As Exception
                        sendLogStrToServer("getprice1: " & ex.ToString, False, False)
                        Continue For
                    End Try
                ElseIf ind = 1 Then
                    Try
                        ' The search starts after the previous-settlement heading, so the
                        ' instrument name is matched in the table rather than earlier on the page.
                        ss(i) = Mid(html, InStr(html, "前日結算"))
                        ss(i) = Mid(ss(i), InStr(ss(i), tt(i)))
                        ss(i) = Mid(ss(i), InStr(ss(i), tt(i)))
                        ss(i) = Mid(ss(i), 1, InStr(ss(i), "</tr>") - 1)
                        ' Each table cell becomes one entry: its tags are stripped and line breaks
                        ' and tabs removed, so the fixed column indexes below can be read
                        ' directly.
                        temp = Split(ss(i), "</td>")
                        For ii As Integer = 0 To UBound(temp)
                            RemoveTag(temp(ii), "", 1)
                            CleanTxt(temp(ii), temp(ii), vbCrLf, vbLf, vbTab)
                        Next
                        ' Time cells such as 13:45:00 become 134500, matching the HHMMSS integer
                        ' used by the clock-based layouts.
                        temp(1) = temp(1).Replace(":", "")
                        ' In this layout column 1 is the time, column 4 the price and column 8 the
                        ' volume; if any of them is not numeric, the row is skipped.
                        If IsNumeric(temp(1)) AndAlso IsNumeric(temp(4)) AndAlso IsNumeric(temp(8)) Then
                            nowtime = temp(1)
                            np = temp(4)
                            tv = temp(8)
                        Else
                            Continue For
                        End If
                    Catch ex As Exception
                        sendLogStrToServer("getprice2: " & ex.ToString, False, False)
                        Continue For
                    End Try
                ElseIf ind = 2 Then
                    Try
                        ' The page is cut from the low-price heading on, so the instrument row
                        ' below is looked up inside that table.
                        html = Mid(html, InStr(html, "最低"))
                        ss(i) = Mid(html, InStr(html, tt(i)))
                        ss(i) = Mid(ss(i), 1, InStr(ss(i), "</tr>") - 1)
                        temp = Split(ss(i), "</td>")
                        For ii As Integer = 0 To UBound(temp)
                            RemoveTag(temp(ii), "", 1)
                            CleanTxt(temp(ii), temp(ii), vbCrLf, vbLf, vbTab)
                        Next
                        temp(1) = temp(1).Replace(":", "")
                        ' Same as the layout above, but here the price is in column 2 and the
                        ' volume in column 6.
                        If IsNumeric(temp(1)) AndAlso IsNumeric(temp(2)) AndAlso IsNumeric(temp(6)) Then
                            nowtime = temp(1)
                            np = temp(2)
                            tv = temp(6)
                        Else
                            Continue For
                        End If
                    Catch ex As Exception
                        sendLogStrToServer("getprice3: " & ex.ToString, False, False)
                        Continue For
                    End Try
                Else
                    Try
                        tstr = "" : tstr2 = "" : str = ""
                        str = "id=INDEX_TWSE>"
                        startInd = InStr(html, str)
                        If startInd <> 0 Then
                            ' Reads up to 800 characters after the index marker and keeps only
                            ' what comes before the trade-quantity label, which holds the index
                            ' value and the turnover.
                            tstr = Mid(html, startInd + str.Length, 800)
                            ii1 = InStr(tstr, "成交數量")
                            tstr = Mid(tstr, 1, ii1 - 1)
                            startInd = InStr(tstr, "</LABEL>")
                            If startInd <> 0 Then
                                ' The text before the closing label tag is the index value, which
                                ' becomes the price.
                                tstr2 = Mid(tstr, 1, startInd - 1)
                                tstr = Mid(tstr, startInd)
                                ii1 = InStr(tstr, "成交金額")
                                ' Skips the four-character trade-value label, so only the turnover
                                ' figure is left once the tags are removed.
                                tstr = Mid(tstr, ii1 + 4)
                                RemoveTag(tstr, "", 1)
                                If Not IsNumeric(tstr) Then Continue For
                                tstr = Single.Parse(tstr) * 100000000
                            Else
                                Continue For
                            End If
                        Else
                            Continue For
                        End If
                        If IsNumeric(tstr) AndAlso IsNumeric(tstr2) Then
                            tv = CSng(tstr) / 1000000
                            np = tstr2
                        Else
                            Continue For
                        End If

                        nowtime = Now.Hour * 10000 + Now.Minute * 100 + Now.Second
                        ' Index ticks stamped before 09:00:00 are dropped.
                        If nowtime < 90000 Then
                            Continue For
                        End If
                    Catch ex As Exception
                        sendLogStrToServer("getprice4: " & ex.ToString, False, False)
                        Continue For
                    End Try
                End If

                Dim nowhourmin As Integer = Now.Hour * 100 + Now.Minute
                ' The market counts as closed once the tick time is at least 134459 and the clock
                ' is past 13:45, or on a closing day past 13:30. For example, tick 134500 at 13:46
                ' qualifies.
                If (nowtime >= 134459 AndAlso nowhourmin > 1345) OrElse (isDateClosingDay(TXdataDate, True) AndAlso nowhourmin > 1330) Then
                    If ai > 5 Then  '避免因時間同步問題，造成超過13:45還存取資料的問題
                        isfinish = True
                        ai = 0
                    Else
                        ai = ai + 1
                    End If
                End If

                ' The tick is a repeat when time, price and volume all equal the last recorded
                ' values for this instrument.
                Dim getupdate As Boolean = lasttime(i) = nowtime AndAlso lastprice(i) = np AndAlso lastvol(i) = tv
                ' Any hour value gap above 1 counts as a feed error, along with time going
                ' backwards. The division here is floating-point, so 093000 to 104500 gives 10.45
                ' - 9.3 = 1.15 and the tick is rejected. A jump clears the last time, so the next
                ' tick is taken rather than every later one being rejected.
                Dim urecerr As Boolean = lasttime(i) > nowtime OrElse (lasttime(i) <> 0 AndAlso nowtime / 10000 - lasttime(i) / 10000 > 1)
                If urecerr AndAlso lasttime(i) < nowtime Then lasttime(i) = 0
                ' A tick is recorded only if it has a time, is not a repeat and passed the
                ' time-order check.
                If nowtime <> 0 AndAlso getupdate = False AndAlso urecerr = False Then
                    Try
                        ' tmpP keeps the cumulative volume reported by the page; realdate is reset
                        ' to it before each buffer turns it into a per-tick volume.
                        tmpP = tv
                        If Not isLoading Then
                            ' The main buffer only takes ticks for the instrument whose code
                            ' matches the selected data type.
                            If miscFuncs.ind2dT(dTselectedInd) = pr(i) Then
                                realdate = tmpP
                                If dFVArray Is Nothing Then
                                    miscFuncs.FLLog(miscFuncs.getCurInfo & _
                                                      ": dFVA=nothing, (i,time,price,tvol)=(" & i & "," & nowtime & "," & np & "," & realdate & ")")
                                    ReDim Preserve dFVArray(2047)
                                ElseIf dFVArealInd >= 0 Then
                                    ' With no earlier cumulative volume, the per-tick volume is
                                    ' the total minus everything already stored, e.g. 1500 minus
                                    ' stored ticks summing to 1000 gives 500. Otherwise it is the
                                    ' total minus the previous total, e.g. 1500 - 1200 = 300.
                                    If prevorivol(i) = 0 Then
                                        For ii As Integer = 0 To dFVArealInd
                                            realdate = realdate - dFVArray(ii)(2)
                                        Next
                                        miscFuncs.FLLog(miscFuncs.getCurInfo & _
                                                          ": ubound(dFVA)=" & dFVArealInd & ", (i,time,price,tvol)=(" & i & "," & nowtime & "," & np & "," & realdate & ")")
                                    Else
                                        realdate = realdate - prevorivol(i)
                                        miscFuncs.FLLog(miscFuncs.getCurInfo & _
                                                          ": ubound(dFVA)=" & dFVArealInd & ", (i,time,price,tvol,prevorivol)=(" & i & "," & nowtime & "," & np & "," & realdate & "," & prevorivol(i) & ")")
                                    End If
                                End If
                                ' Appends a {time, price, volume} triple; the 2048 passed matches
                                ' the 2048-slot allocation above.
                                InputData.appendNewObj(dFVArealInd, dFVArray, New Object() {nowtime, np, realdate}, 2048)
                            End If

                            For ii As Integer = 0 To 4
                                ' The CompareExchange succeeds only for the caller that claims the
                                ' chart, so two threads never fill the same chart at once. It is
                                ' paired with the Decrement below.
                                If kcLayout(ii + 1).showStatus <> 1 AndAlso Not tkchart(ii).isLoading AndAlso tkchart(ii).doFillData AndAlso
                                    tkchart(ii).isUseFillData <= 0 AndAlso Interlocked.CompareExchange(tkchart(ii).isUseFillData, 1, 0) = 0 Then
                                    ' Each chart starts again from the cumulative volume, because
                                    ' the main buffer has already changed realdate.
                                    realdate = tmpP
                                    ' A chart takes this tick when its data type matches the
                                    ' instrument but is not the main selection, which was filled
                                    ' above. A type-2 chart also takes instrument 0 while the main
                                    ' selection is not 0.
                                    If (miscFuncs.ind2dT(tkchart(ii).dTind) = pr(i) AndAlso tkchart(ii).dTind <> dTselectedInd) OrElse
                                        (tkchart(ii).dTind = 2 AndAlso i = 0 AndAlso dTselectedInd <> 0) Then
                                        If tkchart(ii).dFVArray Is Nothing Then
                                            ReDim Preserve tkchart(ii).dFVArray(2047)
                                        ElseIf tkchart(ii).dFVArealInd >= 0 Then
                                            If prevorivol(i) = 0 Then
                                                For z As Integer = 0 To tkchart(ii).dFVArealInd
                                                    realdate = realdate - tkchart(ii).dFVArray(z)(2)
                                                Next
                                            Else
                                                realdate = realdate - prevorivol(i)
                                            End If
                                        End If
                                        InputData.appendNewObj(tkchart(ii).dFVArealInd, tkchart(ii).dFVArray, New Object() {nowtime, np, realdate}, 2048)
                                    End If
                                    ' A type-2 chart keeps a second series fed from instrument 4,
                                    ' and its volume is computed the same way against dFVArray2.
                                    If tkchart(ii).dTind = 2 AndAlso i = 4 Then
                                        realdate = tmpP
                                        If tkchart(ii).dFVArray2 Is Nothing Then
                                            ReDim Preserve tkchart(ii).dFVArray2(2047)
                                        ElseIf tkchart(ii).dFVArray2.Length > 0 Then
                                            If prevorivol(i) = 0 Then
                                                For z As Integer = 0 To tkchart(ii).dFVA2realInd
                                                    realdate = realdate - tkchart(ii).dFVArray2(z)(2)
                                                Next
                                            Else
                                                realdate = realdate - prevorivol(i)
                                            End If
                                        End If
                                        InputData.appendNewObj(tkchart(ii).dFVA2realInd, tkchart(ii).dFVArray2, New Object() {nowtime, np, realdate}, 2048)
                                    End If
                                    ' Releases the claim taken by the CompareExchange, so the
                                    ' chart can be filled on later polls.
                                    Interlocked.Decrement(tkchart(ii).isUseFillData)
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        sendLogStrToServer("getprice5: " & ex.ToString, False, False)
                        ' The last values are left unchanged on failure, so the same tick is not
                        ' seen as a repeat and is tried again on the next poll.
                        Continue For
                    End Try

                    ' The last values change once the tick has been recorded, so the same tick
                    ' is not appended again on the next poll.
                    lasttime(i) = nowtime
                    lastprice(i) = np
                    lastvol(i) = tv
                    ' The cumulative volume is kept so the next tick's per-tick volume is a simple
                    ' difference.
                    prevorivol(i) = tmpP

                    Try
                        ' After the close has been detected, ticks still reach the buffers but no
                        ' longer reach the day file.
                        If Not isfinish Then
                            tstr = nowtime & "," & np & "," & tv
                            filename = getNowDayStr() & ".tmp"
                            ' The path is decDir, then the instrument code folder, then the day
                            ' name with a .tmp extension, and the line holds time, price and
                            ' volume separated by commas.
                            str = strArray & pr(i) & "\" & filename
                            ' The parent folder is created if it does not exist yet, before the
                            ' write.
                            tstr2 = Directory.GetParent(str).ToString & "\"
                            If Not My.Computer.FileSystem.DirectoryExists(tstr2) Then
                                My.Computer.FileSystem.CreateDirectory(tstr2)
                            End If
                            writeTM8files(str, tstr, True)
                        End If
                    Catch ex As Exception
                        sendLogStrToServer("getprice6: " & ex.ToString, False, False)
                    End Try
                End If
            Next
        Catch ex As Exception
            ' Exceptions whose localized message reports a file used by another process, an
            ' aborted thread or an invalid conversion are dropped quietly; all others are logged.
            If InStr(ex.Message, "由於另一個處理序正在使用檔案") = 0 AndAlso InStr(ex.Message, "執行緒已經中止") = 0 AndAlso InStr(ex.Message, "的轉換是無效的") = 0 Then
                sendLogStrToServer("getprice7: " & ex.ToString, False, False)
            End If
        End Try
        Return True
    End Function
End Class
