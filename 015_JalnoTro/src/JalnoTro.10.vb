' Chooses the trading date to load for a practice session and records it in TXdataDate and
' TXdataFile. It also saves the finished session into the practice history, refreshes the daily
' price labels and fills pending orders. Two pickers share the date rules: one for practice mode 1
' and one for mode 0. Each branches on typeMode, and the unregistered check in chkUnregNgetDate
' can replace the date taken from DTP1. UpdateDailyLabel must write daycloseLabel before it calls
' chkBSOrder, because chkBSOrder reads the close back from that label's text.
Imports miscDLL.miscFuncs
Imports tranRelatedDLL

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Practice-mode-1 picker. It returns False without changing TXdataDate when input is invalid,
    ''' no date is left, or the month is unknown. On success it sets TXdataDate, builds TXdataFile
    ''' as the data folder plus "\" plus the date, and moves DTP1 to that date.
    ''' </summary>
    Private Function getRandomDateByTMforPM1(Optional ByVal excludeArray() As String = Nothing) As Boolean
        Dim sa(-1) As String

        Dim unregFlag As Boolean = isUnreg()
        ' An unregistered account has its lower data bound reset here, before any branch compares
        ' dates against it.
        If unregFlag Then minDataDay(dTselectedInd) = "20091101"

        If typeMode = trendType.mmDiff Then
            ' Mode 0 validates and stores the text box condition. Mode 1 reuses the condition
            ' already stored in typeMode1Condition. Any other mode is logged and rejected.
            If interfaceMode = 0 Then
                If Not checkFilter(Trim(TextBox6.Text)) Then
                    showMsgBox("[高低差] 格式錯誤。")
                    Return False
                End If
                typeMode1Condition = Trim(TextBox6.Text)
            ElseIf interfaceMode = 1 Then
            Else
                Dim logstr As String = "Something wrong: 1"
                sendLogStrToServer(logstr)
                Return False
            End If

            ' The condition is split on single spaces, so each space-separated token reaches
            ' GetInfoSortByMM as its own item.
            sa = Split(typeMode1Condition, " ")

            Dim resultDayOrMonIA() As Integer = GetInfoSortByMM(1, sa)
            sa = GetARandomDate(resultDayOrMonIA, excludeArray, 1)
            If sa Is Nothing Then
                showMsgBox("All days are done!")
                Return False
            End If
            ' Entries have the form "date~..."; only the part before the first "~" is kept as the
            ' date.
            TXdataDate = Split(sa(0), "~")(0)
        ElseIf typeMode = trendType.specificDate Then
            Dim monInd As Integer
            Dim tX_MonInfo As Object() = MonInfo(dTselectedInd)
            Dim date1 As System.DateTime
            date1 = DTP1.Value
            Dim targetDate As String = date1.Year & Format(date1.Month, "00") & Format(date1.Day, "00")
            chkUnregNgetDate(targetDate)
            ' Implicit String-to-Integer conversion of the yyyymmdd text. It lets the date be
            ' compared numerically with the lower bound below.
            Dim targetDateInt As Integer = targetDate
            date1 = Date.Parse(getDateStrWSlashByNumStr(targetDate))
            ' DTP1 is written back because chkUnregNgetDate may have replaced the chosen date.
            DTP1.Value = date1

            If targetDateInt < getMinDataDay(dTselectedInd) Then
                showMsgBox(New System.Text.StringBuilder(combo1items(dTselectedInd) & "資料只到 " & minDataDay(dTselectedInd)).ToString, MsgBoxStyle.OkOnly)
                Return False
            End If

            Dim yyyymm As String = DTP1.Value.Year & Format(DTP1.Value.Month, "00")
            monInd = getIndOfMInfoFromYYMM(yyyymm, dTselectedInd)

            ' The returned index equals the array length when the month was not found. A future
            ' date shows a message; a past one is only logged.
            If monInd = tX_MonInfo.Length Then
                If DTP1.Value.CompareTo(Now()) > 0 Then
                    showMsgBox("所選日期是未來的日期。")
                Else
                    Dim logstr As String = "Err@getRandomDateByTMforPM1: " & yyyymm & " not found. (tM=0)"
                    sendLogStrToServer(logstr)
                End If
                Return False
            End If

            ' In this mode the date comes from the first field of the month's entry, not from the
            ' day picked in DTP1.
            sa = Split(tX_MonInfo(monInd)(0), "~")
            TXdataDate = sa(0)
        ElseIf typeMode = trendType.today Then
            If unregFlag Then
                showMsgBox("試用帳號無法使用此功能，將自動顯示 " & tryoutDate & " 的盤勢。")
                TXdataDate = tryoutDate.Replace("/", "")
            Else
                TXdataDate = getNowDayStr()
            End If
        Else
            Dim resultDayOrMonIA() As Integer

            resultDayOrMonIA = getMatchDayOrMonByType(1, dTselectedInd, typeMode)
            sa = GetARandomDate(resultDayOrMonIA, excludeArray, 1)
            ' The index array is emptied and released once the random pick has been made from it.
            Array.Resize(resultDayOrMonIA, 0)
            resultDayOrMonIA = Nothing
            ' The closing-day type is logged and rejected only after a date has already been drawn
            ' for it.
            If typeMode = trendType.closingDay Then
                Dim logstr As String = "Err@getRandomDateByTMforPM1: tM=7 ?"
                sendLogStrToServer(logstr)
                Return False
            Else
                If sa Is Nothing Then
                    showMsgBox("All days are done!")
                    Return False
                End If
                TXdataDate = Split(sa(0), "~")(0)
            End If
        End If

        TXdataFile = ind2dT(dTselectedInd) & "\" & TXdataDate

        Dim datestr As String = getDateStrWSlashByNumStr(TXdataDate)
        DTP1.Value = Date.Parse(datestr)

        Return True
    End Function

    ''' <summary>
    ''' For unregistered accounts, a date more than 100 below or above the trial date (read as
    ''' yyyymmdd numbers) is replaced. With trial date R, the allowed range is R−100 to R, and the
    ''' midpoint (R−100+R)/2 equals R−50. A date above R−50 snaps to the trial date; anything lower
    ''' snaps to the fixed start date. The caller's string is overwritten only when it contains no
    ''' "/".
    ''' </summary>
    Private Sub chkUnregNgetDate(ByRef tdate As String)
        Dim tday As Integer
        Dim reqday As Integer
        Dim reqdate As Integer
        Dim decDate As String
        Dim unregFlag As Boolean = isUnreg()
        tday = tdate.Replace("/", "")
        reqdate = tryoutDate.Replace("/", "")
        reqday = reqdate - 100
        decDate = tdate
        If unregFlag Then
            If tday < reqday OrElse tday > reqdate Then
                If tday > (reqdate + reqday) / 2 Then
                    decDate = tryoutDate
                Else
                    decDate = "2009/12/01"
                End If
                showMsgBox("目前帳號為試用帳號，只能使用 2009/12/01 ~ 2009/12/31 之間的日期，將自動設為 " & decDate)
            End If
        End If
        If InStr(tdate, "/") = 0 Then
            tdate = decDate.Replace("/", "")
        End If
    End Sub

    ''' <summary>
    ''' Practice-mode-0 picker. isLoadSameDay reports whether the newly chosen date equals the one
    ''' already loaded, so callers can tell a reload from a new day. Unlike the mode-1 picker, it
    ''' leaves DTP1 untouched on success.
    ''' </summary>
    Private Function getRandomDateByTMforPM0(Optional ByVal excludeArray() As String = Nothing) As Boolean
        Dim ia() As Integer
        Dim sa(-1) As String
        Dim unregFlag As Boolean = isUnreg()

        ' Lower data bounds are set on every call. Unregistered accounts get the trial bound,
        ' index 3 gets its own start, and every other index shares a common start.
        If unregFlag Then
            minDataDay(dTselectedInd) = "20091101"
        Else
            If dTselectedInd = 3 Then
                minDataDay(dTselectedInd) = 20010409
            Else
                minDataDay(dTselectedInd) = 20000104
            End If
        End If

        isLoadSameDay = False
        If typeMode = trendType.mmDiff Then
            If interfaceMode = 0 Then
                If Not checkFilter(Trim(TextBox6.Text)) Then
                    showMsgBox("[高低差] 格式錯誤。")
                    Return False
                End If
                typeMode1Condition = Trim(TextBox6.Text)
            ElseIf interfaceMode = 1 Then
            Else
                Dim logstr As String = "Something wrong: 1"
                sendLogStrToServer(logstr)
            End If

            sa = Split(typeMode1Condition, " ")

            Dim resultDayOrMonIA() As Integer = GetInfoSortByMM(0, sa)
            sa = GetARandomDate(resultDayOrMonIA, excludeArray, 0)
            If sa Is Nothing Then
                showMsgBox("All days are done!")
                Return False
            End If
            If sa(0) = TXdataDate Then isLoadSameDay = True
            TXdataDate = sa(0)
        ElseIf typeMode = trendType.specificDate Then
            Dim date1 As System.DateTime
            date1 = DTP1.Value
            Dim targetDate As String = date1.Year & Format(date1.Month, "00") & Format(date1.Day, "00")
            chkUnregNgetDate(targetDate)
            Dim targetDateInt As Integer = targetDate
            date1 = Date.Parse(getDateStrWSlashByNumStr(targetDate))
            DTP1.Value = date1

            If targetDateInt < getMinDataDay(dTselectedInd) Then
                showMsgBox(New System.Text.StringBuilder(combo1items(dTselectedInd) & "資料只到 " & minDataDay(dTselectedInd)).ToString, MsgBoxStyle.OkOnly)
                Return False
            End If

            ' A specific date is accepted only if day data exists for this index and the date is
            ' among the selectable ones. Otherwise it fails, and shows a message only when no date
            ' was loaded before.
            If checkDayInfoExist(dTselectedInd, tcpc1) AndAlso
                checkDateSelected(date1.Year.ToString, Format(date1.Month, "00"), Format(date1.Day, "00")) Then
                TXdataDate = targetDate
            Else
                If TXdataDate = "" Then
                    showMsgBox("尚未選擇日期。")
                End If

                Return False
            End If
        ElseIf typeMode = trendType.today AndAlso
                unregFlag = True Then
            showMsgBox("試用帳號無法使用此功能，將自動顯示 " & tryoutDate & " 的盤勢。")
            TXdataDate = tryoutDate.Replace("/", "")
        ElseIf typeMode = trendType.today Then
            TXdataDate = getNowDayStr()
        Else
            ia = getMatchDayOrMonByType(0, dTselectedInd, typeMode)
            sa = GetARandomDate(ia, excludeArray, 0)
            Array.Resize(ia, 0)
            ia = Nothing

            ' A Nothing result fails without a message. An empty array means the chosen day had no
            ' trading session and shows a message.
            If Not sa Is Nothing Then
                If sa.Length = 0 Then
                    showMsgBox("所選日期沒有開盤。")
                    Return False
                End If

                If sa(0) = TXdataDate Then isLoadSameDay = True
                TXdataDate = sa(0)
            Else
                Return False
            End If
        End If

        TXdataFile = ind2dT(dTselectedInd) & "\" & TXdataDate
        Return True
    End Function

    Private Function isTXDateSelected() As Boolean
        Return TXdataDate <> ""
    End Function

    ''' <summary>
    ''' Serialises one chart's session as a bracketed, colon-separated header line, followed by the
    ''' transaction record and notes. A supplied dataarray becomes the header fields as they are.
    ''' Otherwise the header holds the practice mode, the chart's date, the data index, today's date
    ''' and the day type.
    ''' </summary>
    Public Function saveCurPrac2Str(ByRef kc As KChart, Optional ByVal dataarray() As String = Nothing) As String
        Dim retstr As String = ""
        Dim i As Integer

        Dim curDayStr As String = getNowDayStr()
        If dataarray IsNot Nothing Then
            retstr &= "["
            For i = 0 To UBound(dataarray)
                retstr &= dataarray(i) & ":"
            Next
            ' Mid drops the trailing colon left by the loop; for example, ["a","b"] gives "[a:b]".
            retstr = Mid(retstr, 1, retstr.Length - 1) & "]" & vbCrLf
        Else
            Dim dateData As String = getTypeFromDataArray(kc.ktcpc, dTselectedInd, TXdataDate)
            retstr &= "[" & practiceMode & ":" & kc.txdatestr & ":" & dTselectedInd & ":" & curDayStr & ":" & dateData & "]" & vbCrLf
        End If

        retstr &= getCurPrac2StrByTran(kc.DayLongShortRecord)

        ' A nonzero kcInd collects notes from all five charts. Chart 0 contributes only its own
        ' notes and free-text notestr.
        If kc.kcInd <> 0 Then
            For i = 0 To 4
                retstr &= getNoteStr(tkchart(i))
            Next
        Else
            If kc.notes IsNot Nothing AndAlso UBound(kc.notes) > -1 Then
                retstr &= getNoteStr(kc)
            End If
            If kc.notestr <> "" Then
                retstr &= kc.notestr
            End If
        End If

        Return retstr
    End Function

    ''' <summary>
    ''' Saves the current session to the practice history and then clears every chart's notes, combo
    ''' items and long/short records. askFirst proceeds only on Yes; No and Cancel both abort.
    ''' </summary>
    Private Sub savecurrentDay(ByVal askFirst As Boolean)
        Dim i As Integer
        Dim j As Integer
        Dim tkc As KChart

        If askFirst Then
            Dim ret As Integer = showMsgBox("如按 ""是""，將儲存交易記錄/註解等資料並清除。" & vbCrLf & vbCrLf &
                "儲存後可在 ""學習歷程"" 中點選日期載入今日相關資料，重新檢視。", MsgBoxStyle.YesNoCancel)
            If ret <> vbYes Then Exit Sub
        End If

        Dim hisdec As String = decDir & tPracHisEnc_FN
        Dim lsaa() As String = Nothing
        ' The history is read from the decrypted file first. If that returns Nothing, it falls
        ' back to the plain history file.
        If getPracHis(hisdec, lsaa) Is Nothing Then
            lsaa = Nothing
            getPracHis(PracticeHis_FN, lsaa)
        End If

        Dim retstr As String = ""
        ' kcLayout is offset by one from tkchart. Hidden charts (showStatus 1) are skipped, and
        ' retstr keeps the string of the last chart that was visible.
        For i = 0 To UBound(tkchart)
            If kcLayout(i + 1).showStatus = 1 Then Continue For
            retstr = saveCurPrac2Str(tkchart(i))
        Next

        If retstr = "" Then
            showMsgBox("kc" & i & ": no data? txdate=" & TXdataDate)
            Exit Sub
        End If

        retstr &= "gain: " & transLabel.Text & "," & gain1Label.Text & "," & unclosedtransLabel.Text & "," & gain2Label.Text & vbCrLf
        For j = 0 To 4
            tkc = tkchart(j)
            If tkc.notes IsNot Nothing Then
                ' Each note is hidden, detached from the chart's picture box and disposed before
                ' the array is reset. Leaving it attached would keep it on screen.
                For i = 0 To UBound(tkc.notes)
                    Dim tnote As Note = tkc.notes(i)
                    tnote.Visible = False
                    tkc.pbx(0).Controls.Remove(tnote)
                    tnote.Dispose()
                Next
                ReDim tkc.notes(-1)
            End If
            If tkc.ComboBox1 IsNot Nothing Then tkc.ComboBox1.Items.Clear()

            ReDim tkc.DayLongShortRecord(-1)
        Next

        Dim tstr As String = ""
        ' Previous entries are re-emitted with a leading "[" and the new record is appended after
        ' them. pracHis is then emptied so the next save starts from the file again.
        If pracHis.Length <> 0 Then
            For i = 0 To UBound(pracHis)
                If Trim(pracHis(i)) <> "" Then
                    ' In mode 1 "today" sessions, older mode-1 entries are dropped when their date
                    ' is after the first closing day in DayInfo and no later than validEndDay.
                    ' validEndDay defaults to Dec 31 of the current year when no future close day
                    ' is known.
                    If practiceMode = 1 AndAlso typeMode = trendType.today Then
                        Dim ntlstArray() As Object = DayInfo(dTselectedInd)
                        Dim ntDate As String = ""
                        For j = 0 To ntlstArray.Length - 1
                            If DayClosing(Trim(ntlstArray(j)(0))) = "1" Then
                                ntDate = Trim(ntlstArray(j)(0))
                                Exit For
                            End If
                        Next
                        Dim validEndDay As String = futureTXCloseDay
                        If validEndDay = "" Then
                            validEndDay = Format(Now.Year, "0000") & "1231"
                        End If

                        Dim hisFields() As String
                        Dim str As String = pracHis(i)
                        ' Only the header before the first "]" is split on ":"; field 0 is the
                        ' mode and field 1 the date.
                        str = Mid(str, 1, InStr(str, "]") - 1)
                        hisFields = Split(str, ":")
                        If Trim(hisFields(0)) = "1" AndAlso CInt(Trim(hisFields(1))) > CInt(ntDate) AndAlso CInt(Trim(hisFields(1))) <= CInt(validEndDay) Then
                            Continue For
                        End If
                    End If
                    tstr &= "[" + pracHis(i)
                End If
            Next
            tstr &= retstr
            ReDim pracHis(-1)
        Else
            tstr = retstr
        End If
        writebackPracHis(tstr)
    End Sub

    Public Sub setDateToControls(ByRef td As Date)
        Dim year As String, month As String, day As String
        year = Format(td.Year, "0000")
        month = Format(td.Month, "00")
        day = Format(td.Day, "00")

        ' Rebuilding the date from its formatted parts drops the time of day from td.
        DTP1.Value = Date.Parse(year & "/" & month & "/" & day)
    End Sub

    ''' <summary>
    ''' Sets a price label's text and colour. tcBSE holds the up, down and flat colours in that
    ''' order. The price is compared against the previous close, or against co when that is zero.
    ''' </summary>
    Private Sub setLabel(ByRef lab As Label, ByVal p As Single, ByVal po As Single, ByVal co As Single, ByRef tcBSE() As Color)
        Dim base As Single
        Dim pricepattern As Object

        If lab.Name = "daymidLabel" Then
            ' The midpoint can fall between ticks; for example, high 101 and low 100 give 100.5,
            ' so this label always shows two decimals.
            pricepattern = "0.00"
        Else
            pricepattern = getpricepattern(dTselectedInd, 0)
        End If

        lab.Text = Format(p, pricepattern)
        If po <> 0 Then
            ' A zero previous close falls back to the open.
            base = po
        Else
            base = co
        End If

        If p > base Then
            lab.ForeColor = tcBSE(0)
        ElseIf p < base Then
            lab.ForeColor = tcBSE(1)
        Else
            lab.ForeColor = tcBSE(2)
        End If
    End Sub

    Private Sub UpdateDailyLabel(ByVal timeShow As Integer, Optional ByVal ShowTimeOnly As Boolean = Nothing, Optional ByVal prevMode As Boolean = Nothing)
        Dim tstr As Object
        Dim dif As Single
        Dim pricepattern As String

        ' Padding to six digits turns 93005 into "093005", which displays as "09:30:05".
        tstr = Format(timeShow, "000000")
        timeLabel.Text = Mid(tstr, 1, 2) & ":" & Mid(tstr, 3, 2) & ":" & Mid(tstr, 5, 2)

        If ShowTimeOnly Then
            Exit Sub
        End If

        Dim tcBSE(2) As Color
        ' Dim panels get softer red/green and white text; bright panels use plain red, green and
        ' black.
        If Not BrightEnough(PanelInfo) Then
            tcBSE(0) = Color.FromArgb(240, 240, 0, 0)
            tcBSE(1) = Color.FromArgb(240, 0, 240, 0)
            tcBSE(2) = Color.White
        Else
            tcBSE(0) = Color.Red
            tcBSE(1) = Color.Green
            tcBSE(2) = Color.Black
        End If
        pricepattern = getpricepattern(dTselectedInd, 0)

        setLabel(dayopenLabel, dayOpen, prevDayClose, dayOpen, tcBSE)
        setLabel(daycloseLabel, dayClose, prevDayClose, dayOpen, tcBSE)
        setLabel(dayhighLabel, dayHigh, prevDayClose, dayOpen, tcBSE)
        setLabel(daylowLabel, dayLow, prevDayClose, dayOpen, tcBSE)
        setLabel(daymidLabel, (dayHigh + dayLow) / 2, prevDayClose, dayOpen, tcBSE)

        dayvolumeLabel.Text = dayVolume

        dayMMLabel.Text = Format(dayHigh - dayLow, pricepattern)

        ' The change shown is measured from the previous close or from the open, depending on
        ' kbarWithLastDay. Its sign then recolours the close label, overriding the colour setLabel
        ' gave it.
        If kbarWithLastDay Then
            dif = dayClose - (prevDayClose)
        Else
            dif = dayClose - (dayOpen)
        End If

        If dif > 0 Then
            daydiffLabel.Text = "▲" & Format(dif, pricepattern)
            daydiffLabel.ForeColor = tcBSE(0)
            daycloseLabel.ForeColor = tcBSE(0)
        ElseIf dif < 0 Then
            daydiffLabel.Text = "▼" & Format(Math.Abs(dif), pricepattern)
            daydiffLabel.ForeColor = tcBSE(1)
            daycloseLabel.ForeColor = tcBSE(1)
        Else
            daydiffLabel.Text = Format(dif, pricepattern)
            daydiffLabel.ForeColor = tcBSE(2)
            daycloseLabel.ForeColor = tcBSE(2)
        End If

        ' Must run after daycloseLabel is updated, since chkBSOrder parses the close from that
        ' label.
        chkBSOrder()

        updatetranDetail()
    End Sub

    ''' <summary>
    ''' Fills pending orders for the selected index against the displayed close. It does nothing
    ''' when tStatus is missing, has no entries, or ltForm is open. Entries are handled only when
    ''' element 4 exceeds element 5. Each fill is sent through doTranClickWSnd and then removed from
    ''' tStatus; the status display is refreshed once if anything filled.
    ''' </summary>
    Private Sub chkBSOrder()
        Dim j As Integer
        ' The close is read back from the label text, so it carries the label's rounding.
        Dim daycloseval As Single = daycloseLabel.Text
        Dim minTickVal As Single = MinTick(dTselectedInd)
        Dim dataArray()() As Object = Nothing
        Dim vArray() As Object
        Dim chkReleaseOrder As Boolean

        If tStatus Is Nothing Then Exit Sub
        dataArray = tStatus.tArray
        If dataArray.Length = 0 Then Exit Sub

        If Not ltForm Is Nothing AndAlso Not ltForm.IsDisposed Then Exit Sub

        For j = 0 To dataArray.Length - 1
            vArray = dataArray(j)
            If vArray(0) = dTselectedInd AndAlso vArray(4) - vArray(5) > 0 Then
                Dim tval As Single

                ' Side 0 fills once close is at or below the order price. On the first update it
                ' fills at the open. Otherwise it fills at the order price, capped at close plus one tick,
                ' less one tick. For example, with close 100, order 105 and tick 1, the fill is
                ' 101 - 1 = 100.
                If vArray(1) = 0 AndAlso vArray(3) >= daycloseval Then
                    chkReleaseOrder = True
                    If updatecnt = 0 Then
                        tval = dayOpen
                    Else
                        tval = vArray(3)
                        If tval > daycloseval Then
                            tval = daycloseval + minTickVal
                        End If
                    End If
                    tval -= minTickVal
                    doTranClickWSnd(True, 5, Nothing, Nothing, tval, vArray(4))
                    tStatus.deleteOneEntry(dTselectedInd, 0, vArray(3), vArray(4))
                ElseIf vArray(1) = 1 AndAlso vArray(3) <= daycloseval Then
                    chkReleaseOrder = True
                    If updatecnt = 0 Then
                        tval = dayOpen
                    Else
                        tval = vArray(3)
                        If tval < daycloseval Then
                            tval = daycloseval - minTickVal
                        End If
                    End If
                    tval += minTickVal
                    doTranClickWSnd(False, 6, Nothing, Nothing, tval, vArray(4))
                    tStatus.deleteOneEntry(dTselectedInd, 1, vArray(3), vArray(4))
                End If
            End If
        Next

        If chkReleaseOrder Then
            checkTranStatusNShow()
        End If
    End Sub

End Class
