' Fills one chart's info labels for the bar at a data index. The labels show the date or time,
' then open, high, mid, low and close, each coloured against the previous bar's close. After those
' come moving-average and indicator values, and any leftover labels are cleared. Last, a
' current-price label is placed and coloured by the close's direction. updateKinfoLabel first
' picks the shown close (kv) and builds a time string, then either hands off to
' updateKinfoLabelForDtind2 or writes labels in order. The variable forOverRun is the next free
' label slot, passed through the MA and indicator helpers, so their order sets the layout.
' setIndicLblNshow does the same slot advance for a batch of indicator styles.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.Information
Imports Microsoft.VisualBasic.Interaction
'Imports Microsoft.VisualBasic.MsgBoxStyle
Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.FileIO

Imports drawToolDLL
Imports drawToolDLL.stockDraw.KGTools
Imports drawToolDLL.KGTools.LineTool
Imports drawToolDLL.KGTools.BrushTool
Imports drawToolDLL.drawNormalLineOptv.drawContext

Imports miscDLL
Imports miscDLL.miscFuncs
Imports miscDLL.miscIndicFuncs
Imports miscDLL.miscCompFuncs


Partial Public Module KChart_funcs
#Region "畫線工具"

    ''' <summary>
    ''' 將顯示內容更新到Labels
    ''' ind是資料中的index
    ''' </summary>
    ''' <param name="kc"></param>
    ''' <param name="ind"></param>
    ''' <remarks></remarks>
    Public Sub updateKinfoLabel(ByRef kc As KChart, ind As Integer)
        Dim kv As Single
        Dim t As Integer
        Dim forOverRun As Integer 'for loop後再加1仍可運作之傳回值
        Dim showInd As Integer
        Dim dtInd As Integer
        Dim colorIndic As Boolean
        Dim lastKInd As Integer
        Dim lastDotInd As Integer
        Dim i As Integer = 0 ''無法大於最大數量 0 OHLC V F或 0 D W M or Y
        Dim dtnum As String
        Dim txByDataArray As String 'tranTime
        ' kData is the raw record of the bar being shown; ct is the chart type, numeric for minute
        ' bars or one of "日", "週", "月".
        Dim kData As Object() = kc.tFVArray(ind)
        Dim ct As String = kc.chartType
        Dim kTime As String = gettime(ct, kData)
        Dim prevKClose As Single = -1
        Dim originalRunInd As Integer
        Dim dateLabel As String = kTime 'Label上放的日期文字
        Dim kcDtInd As Integer = kc.dTind
        Dim closeV As Single
        Dim withinKCnt As Integer = 0 'kinfoLabel[0]中資料個數
        ' myFontSize is actually the number format pattern passed to Format for every price text
        ' below.
        Dim myFontSize As String = getpricepattern(kcDtInd, withinKCnt)
        Dim kclo As globalVars.KC_LAYOUT = Nothing
        Dim kinfoLabel As Label() = Nothing
        Dim kcInd As Integer
        Dim stinfo As New Text.StringBuilder(20)
        Dim indicInf As New Text.StringBuilder(20)
        Dim tickMode As Object = kcLayout(kc.kcInd).tickMode
        Dim sMlastSec As Object = kcLayout(kc.kcInd).sMlastSec '定分K每根收盤時間, 需跳空
        Dim prevDayClose As Single 'D/2的情形下用實際開盤當天的前一日收盤價
        Dim txdatestr As String '開盤日期 2之前一天用作分線比開盤顏色
        Dim valueAy() As Single
        Dim lclkc As KChart
        Dim u As String
        Dim minStr As String
        Dim limpnt As Integer
        Dim colorInd As Object
        Dim txtime As String 'tranDate
        Dim lblText As String

        Try
            lclkc = kc '因為不會被改變,可放到對應的kc層次記憶體
            kcInd = lclkc.kcInd
            txByDataArray = lclkc.getcurtime()
            kclo = kcLayout(kcInd)
            kinfoLabel = lclkc.tInfoLabel(0)
            ' When BrightEnough returns True for the first label, text uses black, Red and Green;
            ' otherwise it uses white and full-intensity red and green.
            colorIndic = miscDLL.miscFuncs.BrightEnough(kinfoLabel(0))
            dtInd = lclkc.dTind
            ' showInd is the bar's position relative to the first visible bar (curFromInd); only
            ' the indicator helpers use it.
            showInd = ind - lclkc.curFromInd
            tickMode = kclo.tickMode
            ' Only the local copy is cleared; kc itself is still used for the rest of the method.
            lclkc = Nothing
            ' Field 3 from getKValue is the bar's close and is the default for kv.
            closeV = getKValue(kData, 3, ct)
            ' The close may be overridden only for charts other than the first (kcInd <> 0) whose
            ' date type matches the selected one, with dtInd 2 also matching a selection of 0.
            If kcInd <> 0 AndAlso (dtInd = dTselectedInd OrElse (dtInd = 2 AndAlso dTselectedInd = 0)) Then
                ' CInt rounds the label text to a whole number, and empty or non-numeric text
                ' leaves d3Label at 0, so the bar's own close is used.
                Dim d3Label As Single = 0
                If IsNumeric(mainForm.daycloseLabel.Text) Then d3Label = CInt(mainForm.daycloseLabel.Text)
                If Not IsNumeric(ct) Then
                    ' For day, week or month charts the form's close is used only if it is
                    ' non-zero and dayMatch confirms the bar's day.
                    If d3Label <> 0 AndAlso dayMatch(kc, ct, txByDataArray, kTime, -1) Then
                        kv = d3Label
                    Else
                        kv = closeV
                    End If
                ElseIf ind = kc.tFVArealInd AndAlso d3Label <> 0 AndAlso
                        CInt(Mid(txByDataArray, 1, 2) & Mid(txByDataArray, 4, 2)) < getShiftTimeForm(CInt(Mid(kTime, 1, 4)), shft(ct)) Then
                    kv = d3Label
                Else
                    ' This branch reads element 4 of the raw record directly instead of going
                    ' through getKValue.
                    kv = CSng(kData(4))
                End If
            Else
                kv = closeV
            End If

            If IsNumeric(ct) Then '一般數字分線
                ' kTime is a numeric time; five or more digits means seconds are included, e.g.
                ' "93000" gives Floor(93000/100) = 930.
                originalRunInd = CInt(kTime)
                If ind = kc.tFVArealInd Then '2005/08/31修改:高低價顯示加上分線顯示
                    If kTime.Length >= 5 Then
                        ' Fixed-second mode just drops the seconds without applying the chart's
                        ' time shift.
                        If CBool(tickMode) Then '固定秒顯示, 不作秒數位移
                            limpnt = Floor(originalRunInd / 100)
                        Else
                            ' A non-negative sMlastSec replaces the bar's own time, with its
                            ' seconds dropped.
                            If sMlastSec >= 0 Then '直接顯示sMlastSec之時間
                                limpnt = Floor(sMlastSec / 100)
                            Else
                                limpnt = getShiftTimeForm(Floor(originalRunInd / 100), shft(ct))
                            End If
                        End If
                    Else
                        limpnt = getShiftTimeForm(originalRunInd, shft(ct))
                    End If

                    ' Shifted times are clamped so the label never goes past endTimeTX.
                    If limpnt > endTimeTX Then
                        limpnt = endTimeTX
                    End If
                    ' Padding to four digits keeps the leading zero so the Mid calls split hours
                    ' and minutes, e.g. 905 becomes "0905", giving "09" and "05".
                    dateLabel = Format(limpnt, "0000")
                End If
                u = Mid(dateLabel, 1, 2)
                minStr = Mid(dateLabel, 3, 2)
                ' One-minute charts show one minute earlier, borrowing from the hour at the top of
                ' the hour: "1000" shows as 09:59.
                If CInt(ct) = 1 Then
                    If minStr = 0 Then
                        u = Format(CInt(u) - 1, "00")
                        minStr = "59"
                    Else
                        minStr = Format(CInt(minStr) - 1, "00")
                    End If
                End If
                stinfo.Append("時: " & u & ":" & minStr)
            End If
        Catch ex As Exception
            ' A failure here is only logged; the label filling below still runs with whatever kv
            ' and stinfo hold.
            sendLogStrToServer("updateKinfoLabel1:" & ex.ToString, False, False)
        End Try

        prevDayClose = kc.prevDayClose
        txdatestr = kc.txdatestr
        ' valueAy keeps getKValue fields 0 to 2 (open, high, low) for the price labels.
        ReDim valueAy(2)
        Try
            ' For dtInd 2 the whole layout is delegated, with kv passed as text, and the OHLC and
            ' indicator steps below are skipped.
            If dtInd = 2 Then
                updateKinfoLabelForDtind2(kc, kinfoLabel, forOverRun, stinfo, kv.ToString, ind)
            Else
                Dim hlcInfor() As String = {}
                Dim priceAry() As Single = {}

                Try
                    indicInf = New Text.StringBuilder(30)
                    ' i is the label slot cursor: minute charts use two slots (date, then time),
                    ' other types use one.
                    If IsNumeric(ct) Then
                        dtnum = chkNgetDatestr(kc, ind)
                        kinfoLabel(i).Text = indicInf.Append("日: " & getDateLabel(dtnum)).ToString
                        i += 1
                        kinfoLabel(i).Text = stinfo.ToString
                    ElseIf ct = "日" Then
                        kinfoLabel(i).Text = indicInf.Append("日: " & getDateLabel(kData(0))).ToString
                    ElseIf ct = "週" Then
                        ' Field 1 of a weekly record holds "start~end"; the start is parsed and
                        ' rewritten as yyyy/MM/dd.
                        Dim vb6arr As String() = Split(kData(1), "~")
                        Dim wkDay As DateTime = DateTime.Parse(vb6arr(0))
                        Dim wkDayinfo As New Text.StringBuilder(10)
                        wkDayinfo.Append(Format(wkDay.Year, "0000") & "/" & Format(wkDay.Month, "00") & "/" & Format(wkDay.Day, "00"))
                        ' When hideTranDate is 1 a fixed placeholder replaces the real dates.
                        If globalVars.hideTranDate = 1 Then
                            lblText = indicInf.Append("週: yyyy/mm/dd" & vbCrLf & "~ yyyy/mm/dd").ToString
                        ElseIf kc.curDataItems(kc.curDataItems.Length - 1) = kc.getcurItem(ct) AndAlso ind = kc.tFVArealInd Then
                            txtime = txdatestr
                            lblText = indicInf.Append("週: " + wkDayinfo.ToString + vbCrLf + "~" + getDateStrWSlashByNumStr(txtime)).ToString
                        Else
                            lblText = indicInf.Append("週: " & wkDayinfo.ToString & vbCrLf & "~" & vb6arr(1)).ToString
                        End If
                        kinfoLabel(i).Text = lblText
                    ElseIf ct = "月" Then
                        If globalVars.hideTranDate = 1 Then
                            lblText = "月: yyyy/mm"
                        Else
                            ' The year comes from kc.getYear(ind) and the month text from field 0
                            ' of the record.
                            lblText = indicInf.Append("月: " & kc.getYear(ind) & "/" & CStr(kData(0))).ToString
                        End If
                        kinfoLabel(i).Text = lblText
                    End If
                    i += 1
                    ' Five price labels follow; mid is the average of high and low (high 105, low
                    ' 95 gives 100) and close is kv.
                    hlcInfor = {"開", "高", "中", "低", "收"}
                    '更新開後之價格
                    For t = 0 To 2
                        valueAy(t) = getKValue(kData, t, ct)
                    Next
                    priceAry = {valueAy(0), valueAy(1), (valueAy(1) + valueAy(2)) / 2, valueAy(2), kv}
                    ' Colours compare against the previous bar's close; the first bar has none, so
                    ' its own open is used.
                    If (ind - 1) >= 0 Then '2020/01/10 記錄顯示開盤價用之前一天收盤價作漲跌Y值
                        prevKClose = getKValue(kc.tFVArray(ind - 1), 3, ct)
                    Else
                        prevKClose = valueAy(0)
                    End If

                    ''改變indic kinfo背景 字體顏色
                    withinKCnt = i - 1
                    ' The date and time labels written so far (slots 0 to i-1) get the neutral
                    ' colour only.
                    For t = 0 To withinKCnt
                        If colorIndic = False Then
                            kinfoLabel(t).ForeColor = System.Drawing.Color.White
                        Else
                            kinfoLabel(t).ForeColor = System.Drawing.Color.Black
                        End If
                    Next
                Catch ex As Exception
                    ' The log records the slot cursor, label count and array sizes to show which
                    ' index went out of range.
                    sendLogStrToServer("updateKinfoLabel3:" & ex.ToString & ",kind=" & i & ",kinfoLabel.lens=" & kinfoLabel.Length & ",i=" & t &
                                       ",ind=" & ind & ",tfvarray.lens=" & kc.tFVArray.Length & ",ct=" & ct, False, False)
                End Try
                Try
                    ' Price labels start at slot i; a price above the reference is red, below is
                    ' green, and equal keeps the neutral colour.
                    For t = 0 To UBound(priceAry)
                        colorInd = i + t
                        If colorIndic = False Then
                            kinfoLabel(colorInd).ForeColor = System.Drawing.Color.White
                            If priceAry(t) > prevKClose Then
                                kinfoLabel(colorInd).ForeColor = System.Drawing.Color.FromArgb(255, 255, 0, 0)
                            ElseIf priceAry(t) < prevKClose Then
                                kinfoLabel(colorInd).ForeColor = System.Drawing.Color.FromArgb(255, 0, 255, 0)
                            End If
                        Else
                            kinfoLabel(colorInd).ForeColor = System.Drawing.Color.Black
                            If priceAry(t) > prevKClose Then
                                kinfoLabel(colorInd).ForeColor = System.Drawing.Color.Red
                            ElseIf priceAry(t) < prevKClose Then
                                kinfoLabel(colorInd).ForeColor = System.Drawing.Color.Green
                            End If
                        End If
                        indicInf = New Text.StringBuilder(20)
                        ' Only the close label shows the change arrow and amount. lastKInd keeps
                        ' the direction (0 up, 1 down, 2 flat) for the cLabel background. The test
                        ' reads back the colour just set, so both palettes' reds and greens are
                        ' checked.
                        If t = UBound(priceAry) Then
                            If kinfoLabel(colorInd).ForeColor = System.Drawing.Color.Red OrElse kinfoLabel(colorInd).ForeColor = System.Drawing.Color.FromArgb(255, 255, 0, 0) Then
                                kinfoLabel(colorInd).Text = indicInf.Append(hlcInfor(t) & ": " & Format(priceAry(t), myFontSize) & "▲" & Format(kv - prevKClose, myFontSize)).ToString
                                lastKInd = 0
                            ElseIf kinfoLabel(colorInd).ForeColor = System.Drawing.Color.Green OrElse kinfoLabel(colorInd).ForeColor = System.Drawing.Color.FromArgb(255, 0, 255, 0) Then
                                kinfoLabel(colorInd).Text = indicInf.Append(hlcInfor(t) & ": " & Format(priceAry(t), myFontSize) & "▼" & Format(prevKClose - kv, myFontSize)).ToString
                                lastKInd = 1
                            Else
                                kinfoLabel(colorInd).Text = indicInf.Append(hlcInfor(t) & ": " & Format(priceAry(t), myFontSize)).ToString
                                lastKInd = 2
                            End If
                        Else
                            kinfoLabel(colorInd).Text = indicInf.Append(hlcInfor(t) & ": " & Format(priceAry(t), myFontSize)).ToString
                        End If
                    Next
                    ' forOverRun becomes the first slot after the five prices, e.g. a minute chart
                    ' with i = 2 gives 7.
                    forOverRun = i + priceAry.Length
                Catch ex As Exception
                    sendLogStrToServer("updateKinfoLabel4:" & ex.ToString, False, False)
                End Try
                '更新均線(空字串也一樣)
                Try
                    ' MAs are computed and placed from forOverRun only when enabled and the first
                    ' avgLineInfo entry is non-empty.
                    If kc.showAvgLine AndAlso kc.avgLineInfo(0).Length > 0 Then
                        calMA(kc, 0)
                        handleMAParaPos(kc, kclo, 0, forOverRun)
                        If kc.indicLabel(0) IsNot Nothing Then
                            ' Finds the first empty entry in indicLabel(0). If there is none, the
                            ' loop ends with t one past the last index. The result is capped at 8.
                            For t = 0 To kc.indicLabel(0).Length - 1
                                If kc.indicLabel(0)(t) Is Nothing Then
                                    Exit For
                                End If
                            Next
                            lastDotInd = t
                            If lastDotInd >= 8 Then lastDotInd = 8
                        End If
                    End If
                Catch ex As Exception
                    sendLogStrToServer("updateKinfoLabel5:" & ex.ToString, False, False)
                End Try
                ' Each indicator configured on the layout writes its labels from forOverRun
                ' onward, in the layout's order.
                For t = 0 To UBound(kclo.IndicatorInd)
                    Select Case CType(kclo.IndicatorInd(t), indicInd)
                        Case indicInd.PC
                            updateKinfoLabelForPC(kc, kinfoLabel, showInd, t, forOverRun, lastDotInd)
                        Case indicInd.BB
                            updateKinfoLabelForBB(kc, kinfoLabel, showInd, t, forOverRun, lastDotInd)
                        Case indicInd.SAR
                            updateKinfoLabelForSAR(kc, kinfoLabel, showInd, t, forOverRun, lastDotInd)
                        Case indicInd.TB
                            updateKinfoLabelForTB(kc, kinfoLabel, showInd, t, forOverRun, lastDotInd)
                        Case indicInd.sDIndicK1, indicInd.sDIndicK2, indicInd.sDIndicK3
                            Dim tlineColor() As Color = {}
                            Dim tv() As Single = {}
                            Dim txInd() As String = {}
                            Dim stylepos() As Integer = {}
                            Dim m As Integer
                            ' getIndicInfo fills parallel arrays of colours, values, names and
                            ' style positions for this bar.
                            getIndicInfo(kclo.IndicatorInd(t), kc, ind, kclo.IndiPara(t), tlineColor, tv, txInd, stylepos)
                            Dim haveShown(UBound(tlineColor)) As Boolean
                            ' Each pass picks the largest value not yet shown, so the lines are
                            ' listed from highest to lowest value.
                            For n As Integer = 0 To UBound(tlineColor)
                                ' Stops once all label slots are used, dropping the remaining
                                ' lines.
                                If forOverRun > UBound(kinfoLabel) Then
                                    Exit For
                                End If
                                Dim maxValue As Single = -999999
                                For ti As Integer = 0 To UBound(tlineColor)
                                    If (haveShown(ti) = False AndAlso tv(ti) > maxValue) Then
                                        maxValue = tv(ti)
                                        m = ti
                                    End If
                                Next ti
                                haveShown(m) = True
                                ' A line with style position 0 is marked as shown but gets neither
                                ' a label nor a slot.
                                If stylepos(m) <> 0 Then
                                    kinfoLabel(forOverRun).Text = txInd(m) & ": " & Format(tv(m), "0.0")
                                    kinfoLabel(forOverRun).ForeColor = tlineColor(m)
                                    iniIndicLblNShow(kc, 0, lastDotInd, Format(tv(m), "0.0"), tlineColor(m), stylepos(m))
                                    lastDotInd += 1
                                    forOverRun += 1
                                End If
                            Next n
                    End Select
                Next t
                ' Clears every slot after the last one written, so text from a previously shown
                ' bar with more labels does not remain.
                For t = forOverRun To UBound(kinfoLabel) '2018/09/20
                    kinfoLabel(t).Text = ""
                Next
            End If

            ' Labels are repositioned using the final count in forOverRun.
            updatekInfoLabelLocation(kc, 0, forOverRun)
            With kc
                ' The price label is shown only when isRealOverBoard is False; it is re-added to
                ' labelPanel(0) each time and brought to the front so it draws above the chart.
                If Not .isRealOverBoard Then '用replay指令時還在一盤中的資料看該資料中最後時間
                    .labelPanel(0).Controls.Add(.cLabel)
                    .cLabel.BringToFront()
                    .cLabel.Text = Format(kv, myFontSize)
                    setLblLocation(kc, .cLabel, 0, kv)
                    .cLabel.ForeColor = System.Drawing.Color.White
                    ' For dtInd 2 the direction is taken from kv against the previous day's close,
                    ' because the price-label loop that sets lastKInd did not run.
                    If .dTind = 2 Then
                        lastKInd = 2
                        If kv > prevDayClose Then
                            lastKInd = 0
                        ElseIf kv < prevDayClose Then
                            lastKInd = 1
                        End If
                    End If
                    Select Case lastKInd
                        Case 0 '現價比收盤價
                            .cLabel.BackColor = Color.Red
                        Case 1
                            .cLabel.BackColor = Color.Green
                        Case 2
                            .cLabel.BackColor = System.Drawing.Color.Black
                    End Select
                End If
            End With
        Catch ex As Exception
            sendLogStrToServer("updateKinfoLabel7:" & ex.ToString, False, False)
        End Try
    End Sub

#End Region

#Region "VOL, SAR and MA common Functions"
    ''' <summary>
    ''' Shows a batch of indicator styles starting at slot withinKCnt, then moves withinKCnt past
    ''' them (ByRef) so the caller continues after the batch.
    ''' </summary>
    Private Sub setIndicLblNshow(ByRef kc As KChart, ByRef styleind() As Integer, ByRef pobj() As Object,
                                 ByRef withinKCnt As Integer, ByRef tv() As Single,
                                 si As Integer, Optional ByRef tobj() As Color = Nothing)
        Dim i As Integer
        Dim sb As String = ""

        Try
            For i = 0 To UBound(styleind)
                ' getStrByPosNDelit with position 3 fills sb from the style entry; sb is later
                ' converted with CInt to the style number.
                getStrByPosNDelit(pobj(styleind(i)), 3, sb)

                ' Colours come from tobj when it is supplied, otherwise from pobj starting at
                ' offset si.
                If tobj IsNot Nothing Then
                    iniIndicLblNShow(kc, 0, withinKCnt + i, tv(i), tobj(i), CInt(sb))
                Else
                    iniIndicLblNShow(kc, 0, withinKCnt + i, tv(i), pobj(si + i), CInt(sb))
                End If
            Next i
            ' If any CInt or index fails, the exception skips this line, so withinKCnt is not
            ' advanced and the error is only logged.
            withinKCnt += styleind.Length
        Catch ex As Exception
            sendLogStrToServer("setIndicLblNshow:" & ex.ToString, False, False)
        End Try
    End Sub

#End Region

End Module
