' Maps between bar indexes and time labels across the chart's data frames, and evaluates a "not"
' term of a resolvant equation. A frame holds rows grouped into consecutive blocks, one block per
' entry of a label array, with a parallel array of block sizes. Every lookup first sums the block
' sizes to find where a block starts, then scans only that block. getIndTimeFromTfva builds a time
' label for a bar index through getIndTimeFromTfva2, and getIndOfObjDataByTime does the reverse on
' another object's frame, picking the day, week, month or numeric finder from the frame type.
' Failed finds show a message box and yield -1, and exceptions in the public functions are sent to
' the server log.
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Drawing.Drawing2D
Imports indicCal.indicCal
Imports sDIndicDLL
Imports introDLL
Imports tranRelatedDLL
Imports NoteDLL
Imports drawToolDLL
Imports dataAnalysisDLL
Imports miscfuncsDLL
Imports fastTranDLL
Imports userFuncDLL
Imports selfDefinedK_DLL

Partial Public Module classPaint_drawFuncs

    ''' <summary>
    ''' Handles only a "not" term. The operand is named like "rslvt3", and the text after "rslvt" is
    ''' the index of an earlier result in the same resolvant. Only Boolean operands, such as
    ''' trend-line results, are handled: the negation is written into bar tind of the Boolean array
    ''' at rslvtInd. Other operands only show a message.
    ''' </summary>
    Private Sub doTalCnt2(ByRef tal As ArrayList, ByRef rslvts() As Object, ByVal objInd As Integer, ByVal rslvtInd As Integer, ByVal tind As Integer, ByRef rts() As resolvant_C, ByRef paras As para_struct)
        ' rslvt refers to the array stored at rslvts(objInd), so the write to rslvt(rslvtInd)
        ' below is seen through rslvts.
        Dim rslvt() As Object = rslvts(objInd)
        Dim rt As resolvant_C = rts(objInd)
        Dim ind As Integer
        Select Case LCase(tal(0))
            Case "not" 'judgeEquation中加上count代碼后確認不用
                If InStr(tal(1), "rslvt") <> 0 Then ind = Mid(tal(1), 6)
                If InStr(tal(1), "rslvt") <> 0 Then
                    ind = Mid(tal(1), 6)
                    If TypeOf rslvt(ind) Is Boolean Then
                        '額外處理趨勢線資料.. 趨勢線結果無arr, 只有bool
                        Dim bb As Boolean() = chkBAObject(rslvt(rslvtInd), paras.numkbars - 1)
                        bb(tind) = Not rslvt(ind)
                        rslvt(rslvtInd) = bb
                        Exit Sub
                    End If
                    showMsgBox("unkonwn equation4: " & rt.equation, MsgBoxStyle.OkOnly, Nothing)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Orders two frame types. Numeric (minute) types compare by value, and any numeric type ranks
    ''' below a non-numeric one such as 日. Equal numbers give -1, never 0. When both are
    ''' non-numeric, a message is shown and the default 0 is returned. Examples: ("5","15") gives
    ''' -1, ("5","日") gives -1, ("日","15") gives 1.
    ''' </summary>
    Private Function cmpCtLvl(ByVal ct1 As String, ByVal ct2 As String) As Integer
        Dim iresult As Integer
        If IsNumeric(ct1) = True And IsNumeric(ct2) = True Then
            If CInt(ct1) > CInt(ct2) Then
                iresult = 1
            Else
                iresult = -1
            End If
            Return iresult
        End If
        If IsNumeric(ct1) = True Then
            iresult = -1
        ElseIf IsNumeric(ct2) = True Then
            iresult = 1
        Else
            showMsgBox("cmpCtLvl: unknown err. =>" & ct1 & "," & ct2, MsgBoxStyle.OkOnly, Nothing)
        End If
        Return iresult
    End Function



    ''' <summary>
    ''' ind is ByVal, so the offset and the clamp to 0 do not reach the caller. An index past the
    ''' end throws inside the Try, and the result is then "" after logging.
    ''' </summary>
    Public Function getIndTimeFromTfva2(ByRef kc As KChart, ByRef dt()() As Object, ByVal ind As Integer, ByRef ct As String, ByVal ofs As Integer) As String
        Dim rt As String = ""
        Try
            With kc
                Dim dataitems() As String = .curDataItems
                Dim dataitemsize() As Integer = .curDataItemSize

                ind += ofs
                If ind < 0 Then ind = 0

                Dim i As Integer
                ' Day frames keep their date in column 0, and week frames keep their label in
                ' column 1. Both return before the block search.
                Select Case ct
                    Case "日"
                        rt = dt(ind)(0)
                        Exit Try
                    Case "週"
                        rt = dt(ind)(1)
                        Exit Try
                End Select

                ' Finds the block that holds ind by summing block sizes until the running total
                ' passes it. Example: sizes {3,4} and ind 5 give totals 3 then 7, so i = 1.
                Dim startind As Integer
                For i = 0 To UBound(dataitemsize)
                    startind += dataitemsize(i)
                    If (startind > ind) Then
                        Exit For
                    End If
                Next
                ' Month rows get the block label joined directly to column 0. Every other type
                ' gets label@value.
                If ct = "月" Then
                    rt = dataitems(i) & dt(ind)(0)
                Else
                    rt = dataitems(i) & "@" & dt(ind)(0)
                End If

            End With
        Catch ex As Exception
            sendLogStrToServer("getIndTimeFromTfva2: " & ex.ToString, False, False)
        End Try
        Return rt
    End Function

    ''' <summary>
    ''' Takes the index, frame and type from paras and delegates to getIndTimeFromTfva2. The offset
    ''' lets callers ask for a neighbouring bar.
    ''' </summary>
    Public Function getIndTimeFromTfva(ByRef kc As KChart, ByRef paras As para_struct, ByVal ofs As Integer) As String
        Dim rt As String = ""
        Try
            Dim dt()() As Object = paras.dt
            Dim ind As Integer = paras.ind
            Dim ct As String = paras.ct

            rt = getIndTimeFromTfva2(kc, dt, ind, ct, ofs)
        Catch ex As Exception
            sendLogStrToServer("getIndTimeFromTfva: " & ex.ToString, False, False)
        End Try
        Return rt
    End Function

    ''' <summary>
    ''' Finds the bar in datestr's block whose time follows timestr. fi is the block start, and the
    ''' scan stops at the first row whose column 0 is greater than timestr. So an exact time match
    ''' returns the next row, not the matching one.
    ''' </summary>
    Private Function findIndInNumericCt(ByRef datestr As String, ByRef timestr As String, ByRef dfva()() As Object, ByRef curdis() As String, ByRef curdiss() As Integer) As Integer
        Dim di, i, fi, fii As Integer

        For di = 0 To UBound(curdis)
            If curdis(di) = datestr Then Exit For
            fi += curdiss(di)
        Next
        If di = curdis.Length Then
            showMsgBox("findIndInNumericCt1: not found " & datestr & "@" & timestr, MsgBoxStyle.OkOnly, Nothing)
            Return -1
        End If

        ' The block end is clamped to the frame's last row in case the sizes claim more rows than
        ' the frame holds.
        fii = fi + curdiss(di) - 1
        If fii > UBound(dfva) Then fii = UBound(dfva)

        For i = fi To fii
            If dfva(i)(0) > timestr Then Exit For
        Next


        ' Times at or after 1345 fall back one row. Example: a block ending at 1345 with timestr
        ' 1345 has no later row, so the scan ends one past the block, and this step returns the
        ' last row instead of failing.
        If CDbl(timestr) >= 1345 Then
            If i > fi AndAlso dfva(i - 1)(0) > 1344 Then
                i -= 1
            End If
        End If

        ' Reaching one past the block end means no bar follows the time.
        If i = fi + curdiss(di) Then
            showMsgBox("findIndInNumericCt2: not found " & datestr & "@" & timestr, MsgBoxStyle.OkOnly, Nothing)
            Return -1
        End If

        Return i
    End Function

    ''' <summary>
    ''' ByRef outputs: i is the block index of the year (the first four characters of datestr), and
    ''' fi is the sum of the sizes before that block. fi adds onto the value it is passed in with,
    ''' so callers pass 0.
    ''' </summary>
    Private Sub findIndInYearData(ByRef datestr As String, ByRef curdis() As String, ByRef curdiss() As Integer, ByRef i As Integer, ByRef fi As Integer)
        Dim dstr As String = Mid(datestr, 1, 4)

        For i = 0 To UBound(curdis)
            If curdis(i) = dstr Then Exit For
            fi += curdiss(i)
        Next

        ' When the year is missing, i is set to -1.
        If i = curdis.Length Then
            showMsgBox("findIndInYearData: not found " & datestr, MsgBoxStyle.OkOnly, Nothing)
            i = -1
        End If

    End Sub

    ''' <summary>
    ''' Needs an exact match of the full yyyymmdd string in column 0, within the year's block only.
    ''' </summary>
    Private Function findIndInDayCt(ByRef datestr As String, ByRef dfva()() As Object, ByRef curdis() As String, ByRef curdiss() As Integer) As Integer
        Dim yi, i, fi, fii As Integer
        findIndInYearData(datestr, curdis, curdiss, yi, fi)

        If yi = -1 Then
            Return -1
        End If

        fii = fi + curdiss(yi) - 1
        If fii > UBound(dfva) Then fii = UBound(dfva)

        For i = fi To fii
            If dfva(i)(0) = datestr Then Exit For
        Next

        If i = fi + curdiss(yi) Then
            showMsgBox("findIndInDayCt: not found " & datestr, MsgBoxStyle.OkOnly, Nothing)
            Return -1
        Else
            Return i
        End If

    End Function

    ''' <summary>
    ''' Column 1 of a week row holds "start~end". The first row whose range holds the date, both
    ''' ends included, is returned.
    ''' </summary>
    Private Function findIndInWeekCt(ByRef datestr As String, ByRef dfva()() As Object, ByRef curdis() As String, ByRef curdiss() As Integer) As Integer
        Dim yi, i, fi, fii As Integer
        findIndInYearData(datestr, curdis, curdiss, yi, fi)

        If yi = -1 Then
            Return -1
        End If

        Dim yearstr As String = Mid(datestr, 1, 4)
        Dim monthstr As String = Mid(datestr, 5, 2)
        Dim daystr As String = Mid(datestr, 7, 2)

        ' The date string is assumed to be in yyyymmdd form. A malformed string makes this
        ' constructor throw to the caller.
        Dim tk1 As New Date(yearstr, monthstr, daystr)
        Dim dstr As String()

        fii = fi + curdiss(yi) - 1
        If fii > UBound(dfva) Then fii = UBound(dfva)

        For i = fi To fii
            dstr = Split(dfva(i)(1), "~")

            If (tk1 - Date.Parse(dstr(0))).Days >= 0 Then
                If (tk1 - Date.Parse(dstr(1))).Days <= 0 Then
                    Exit For
                End If
            End If
        Next

        If i = fi + curdiss(yi) Then
            showMsgBox("findIndInWeekCt: not found " & datestr, MsgBoxStyle.OkOnly, Nothing)
            Return -1
        Else
            Return i
        End If

    End Function

    ''' <summary>
    ''' Month rows hold the month number in column 0. Example: "20070315" is matched against 3
    ''' within the 2007 block.
    ''' </summary>
    Private Function findIndInMonthCt(ByRef datestr As String, ByRef dfva()() As Object, ByRef curdis() As String, ByRef curdiss() As Integer) As Integer
        Dim yi, i, fi, fii As Integer
        findIndInYearData(datestr, curdis, curdiss, yi, fi)

        If yi = -1 Then
            Return -1
        End If

        Dim monthstr As String = Mid(datestr, 5, 2)

        fii = fi + curdiss(yi) - 1
        If fii > UBound(dfva) Then fii = UBound(dfva)

        For i = fi To fii
            If dfva(i)(0) = CInt(monthstr) Then Exit For
        Next

        If i = fi + curdiss(yi) Then
            showMsgBox("findIndInMonthCt: not found " & datestr, MsgBoxStyle.OkOnly, Nothing)
            Return -1
        Else
            Return i
        End If
    End Function

    'tobj已由getIndOfObjData使dataframe在1分k/5分k及15分tfva index對齊
    '所以以左側touchtime index(即ind+3+固定的sIndex)
    '但因為日週月tfva是以時間標記(kd umps/umpw/umpm permdt = 1)
    'ind只是與最多的時間頻率tfva(1分k/5分k/15分k)對齊
    ' => ind+3+sIndex/umpd+sInd..只能對齊umpf/umpd/...時間消下來的tfva
    Public Function getIndOfObjDataByTime(ByRef tobj2() As Object, ByRef indtime As String) As Object
        ' Layout of tobj2 as used here: (0) type info with the frame type at 0, (1) rows, (4)
        ' block labels, (5) block sizes. Tick frames return -2 without any lookup.
        Dim otfi() As String = tobj2(0)  '日,週,月, 開始時間, 結束時間, 數字則為分
        Dim rt As Integer = -1
        Dim timestr As String = ""
        Try
            Dim odfva() As Object = tobj2(1)
            Dim objtype As String = otfi(0)
            Dim sstype As Integer = otfi(2)  '0->yyyymmdd(mM), 1->time(mM), 2 -> (numerical)(ss,mM)
            Dim odfs() As String = tobj2(4)
            Dim odfss() As Integer = tobj2(5)
            If objtype = "tick" Then
                rt = -2
                getIndOfObjDataByTime = rt
                Exit Function
            End If

            'indtime轉入沒為yyyymmdd@hhmm(number or 日週月), 可能只有yyyymmdd(數字或日週月)
            Dim datetime() As String = Split(indtime, "@")
            Dim datestr As String = datetime(0)
            If datetime.Length > 1 Then
                timestr = datetime(1)
            End If

            If InStr(indtime, "@") <> 0 Then  '以@分開(../12 ...yyyymmdd, ss@mM, hhmm)
                If IsNumeric(objtype) = True Then '1分或5分頻tfva中數字格式日期
                    rt = findIndInNumericCt(datestr, timestr, odfva, odfs, odfss)
                ElseIf objtype = "日" Then
                    rt = findIndInDayCt(datestr, odfva, odfs, odfss)
                ElseIf objtype = "週" Then
                    rt = findIndInWeekCt(datestr, odfva, odfs, odfss)
                Else
                    rt = findIndInMonthCt(datestr, odfva, odfs, odfss)
                End If
            ElseIf indtime.Length = 8 Then  '應該只剩數字格式..indtime不含 @
                If IsNumeric(objtype) = True Then
                    Dim i As Integer
                    For i = 0 To UBound(odfs)
                        If odfs(i) = datestr Then
                            Exit For
                        End If
                    Next
                    If i = odfs.Length Then
                        Return -1
                    End If
                    Dim totalnum As Integer
                    For j As Integer = 0 To i
                        totalnum += odfss(j)
                    Next
                    rt = totalnum - 1  '目前只dataitemsize有資料，dfss沒資料, 只有datacount
                ElseIf objtype = "日" Then
                    rt = findIndInDayCt(datestr, odfva, odfs, odfss)
                ElseIf objtype = "週" Then
                    rt = findIndInWeekCt(datestr, odfva, odfs, odfss)
                Else
                    rt = findIndInMonthCt(datestr, odfva, odfs, odfss)
                End If

            ElseIf indtime.Length = 6 Then '應該只剩數字格式..indtime不含 @
                Dim yearstr As String = Mid(datestr, 1, 4)
                Dim monthstr As String = Mid(datestr, 5, 2)
                If IsNumeric(objtype) = True Then  '1分或5分頻tfva中數字格式日期
                    For i As Integer = 0 To UBound(odfs)
                        If InStr(odfs(i), datestr) <> 0 Then
                            rt = i
                        End If
                    Next
                    If rt <> -1 Then
                        Dim totalnum As Integer
                        For i As Integer = 0 To rt
                            totalnum += odfss(i)
                        Next
                        rt = totalnum - 1
                    End If
                Else
                    datestr &= "01"
                    If objtype = "日" Then
                        rt = findIndInDayCt(datestr, odfva, odfs, odfss)
                    ElseIf objtype = "週" Then
                        rt = findIndInWeekCt(datestr, odfva, odfs, odfss)
                    Else
                        rt = findIndInMonthCt(datestr, odfva, odfs, odfss)
                    End If

                End If

            Else
                '看是否為yyyymmdd~yyyymmdd
                Dim pdstrs() As String = Split(datestr, "~")
                Dim d As Date = Date.Parse(pdstrs(0))
                Dim yearstr As String = d.Year
                Dim monthstr As String = Format(d.Month, "00")
                Dim daystr As String = Format(d.Day, "00")
                Dim str As String = yearstr & monthstr & daystr '"07~20070110~0"或 "07~20070111"

                If IsNumeric(objtype) = True Then  '1分或5分頻tfva中數字格式日期
                    For i As Integer = 0 To UBound(odfs)
                        If InStr(odfs(i), str) <> 0 Then
                            rt = i
                        End If
                    Next
                    If rt <> -1 Then
                        Dim totalnum As Integer
                        For i As Integer = 0 To rt
                            totalnum += odfss(i)
                        Next
                        rt = totalnum - 1
                    End If

                Else
                    If objtype = "日" Then
                        rt = findIndInDayCt(str, odfva, odfs, odfss)
                    ElseIf objtype = "週" Then
                        rt = findIndInWeekCt(str, odfva, odfs, odfss)
                    Else
                        rt = findIndInMonthCt(str, odfva, odfs, odfss)
                    End If

                End If
            End If
        Catch ex As Exception
            sendLogStrToServer("getIndOfObjDataByTime: " & ex.ToString, False, False)
        End Try
        Return rt
    End Function


End Module
