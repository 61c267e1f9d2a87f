' Module-level helpers that paint a K-line (candlestick) chart panel. handleMMofSomeIndic sets the
' vertical value range of an indicator panel. clearCurBar and clearCurBar2 paint background over
' bar slots before a redraw. DrawOne1KLine2 draws one candle and its extras: conditional-K
' overrides taken from a user-defined indicator object, the max/min price labels, a DrawTranType
' call and pattern-search marker lines through drawOne1KLineForPatternSearch. Candle drawing
' shares a cache of resolved condition entries with its caller through paras.pObj(7), and
' pattern-search state lives in pattern_search, which the marker code both reads and resets.
Imports indicCal.indicCal
Imports interfaceLib
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports dataAnalysis
Imports System.Drawing.Imaging
Imports fastTran
Imports userFuncDLL
Imports tranRelatedDLL
Imports KFT.KF
Imports miscDLL
Imports miscUIDLL

Partial Public Module classPaint_drawFuncs

    ''' <summary>
    ''' Resets tMax/tMin to the sentinels -99999/99999, then widens them over each row of tIndic,
    ''' using the columns chosen by indicType, and finally reshapes the range by type. dMax/dMin are
    ''' ByRef accumulators used only for type 13 and are not reset here, so a caller passing its own
    ''' variables carries them across calls. The call ends by flipping drawAgain, unless practice
    ''' mode is on outside the today trend type.
    ''' </summary>
    Private Sub handleMMofSomeIndic(ByRef tMax As Single, ByRef tMin As Single, ByRef tIndic()() As Single,
                                    ByVal indicType As Integer, ByRef drawAgain As Boolean,
                                    ByRef paraObj() As Object, _
                                    ByVal fi As Integer,
                                    ByVal ti As Integer,
                                    ByVal tfvarind As Integer,
                                    Optional ByRef dMax As Single = -99999,
                                    Optional ByRef dMin As Single = 99999)
        Dim c, j As Integer
        Dim sdIndic As sDIndicDLL.indicObj = Nothing

        ' These sentinels are tested later to detect that no value widened the range.
        tMax = -99999
        tMin = 99999
        ' A user-defined indicator not shown as K by volume gets its range from getIndicMaxMin
        ' over fi..ti and tfvarind, and skips both the tIndic scan and the reshaping. paraObj(1)
        ' must be an indicObj and paraObj(3)(0) must hold at least four entries.
        If isSdindicI(indicType) Then
            If Not paraObj Is Nothing AndAlso paraObj.Length > 0 Then
                sdIndic = CType(paraObj(1), sDIndicDLL.indicObj)
                If Not sdIndic.showKbyV Then
                    j = paraObj(3)(0)(2)
                    c = paraObj(3)(0)(3)
                    getIndicMaxMin(paraObj, tMax, tMin, fi, ti, tfvarind)
                    ' If getIndicMaxMin left a sentinel, that side falls back to the 0..100
                    ' default.
                    If tMax = -99999 Then
                        tMax = 100
                    End If
                    If tMin = 99999 Then
                        tMin = 0
                    End If

                    ' A flat range is opened toward zero: 5..5 becomes 0..5 and -3..-3 becomes
                    ' -3..0. A value of exactly 0 stays 0..0.
                    If tMax = tMin Then
                        If tMax < 0 Then
                            tMax = 0
                        Else
                            tMin = 0
                        End If
                    End If
                    GoTo LABEL_TOGGLE_DRAWAGAIN
                End If
            End If
        End If
        ' An empty tIndic jumps straight to the toggle, so tMax/tMin keep the raw sentinels and
        ' the -25..25 fallback below is not applied.
        If tIndic Is Nothing OrElse tIndic.Length <= 0 Then GoTo LABEL_TOGGLE_DRAWAGAIN
        Dim a() As Single
        ' The scan stops at the first Nothing row, so any rows after a gap are ignored.
        For c = 0 To UBound(tIndic)
            If tIndic(c) Is Nothing Then Exit For

            a = tIndic(c)
            ' Types 5, 8, 11 and 12 take their range from columns 0 and 1.
            If (indicType = 5 OrElse indicType = 8 OrElse indicType = 11 OrElse indicType = 12) Then
                If a(0) < tMin Then
                    tMin = a(0)
                End If
                If a(1) < tMin Then
                    tMin = a(1)
                End If
                If a(0) > tMax Then
                    tMax = a(0)
                End If
                If a(1) > tMax Then
                    tMax = a(1)
                End If

                '沒修正的bug,有機會發生.2015/7/12
                If indicType = 13 Then
                    If a(2) < tMin Then
                        tMin = a(2)
                    End If
                    If a(2) > tMax Then
                        tMax = a(2)
                    End If
                End If

            ElseIf indicType = 1 Then '趨勢線
                ' For a trend line only column 2 counts.
                If a(2) < tMin Then
                    tMin = a(2)
                End If
                If a(2) > tMax Then
                    tMax = a(2)
                End If
            ElseIf isSdindicI(indicType) Then '自定義指標
                ' sdIndic was assigned in the first branch; here the low comes from column 3 and
                ' the high from column 2.
                If sdIndic.showKbyV Then
                    If a(3) < tMin Then
                        tMin = a(3)
                    End If
                    If a(2) > tMax Then '這個先取低的,價格線必大於成交量
                        tMax = a(2)
                    End If
                End If
            ElseIf indicType = 9 Then 'CCI
                ' CCI widens over every column from 0 to CCI_length-1.
                For j = 0 To globalVars.CCI_length - 1
                    If a(j) < tMin Then
                        tMin = a(j)
                    End If
                    If a(j) > tMax Then
                        tMax = a(j)
                    End If
                Next
            ElseIf indicType = 10 Then 'MACD
                ' For MACD only column 1 sets the range.
                If a(1) < tMin Then
                    tMin = a(1)
                End If
                If a(1) > tMax Then
                    tMax = a(1)
                End If
            ElseIf indicType = 13 Then '黑馬指標
                ' Columns 1 and 2 first widen dMax/dMin, which accumulate across rows, before
                ' those feed tMax/tMin; column 0 is then applied directly.
                For j = 1 To 2
                    If a(j) < dMin Then
                        dMin = a(j)
                    End If
                    If a(j) > dMax Then
                        dMax = a(j)
                    End If
                Next

                If dMin < tMin Then
                    tMin = dMin
                End If
                If dMax > tMax Then
                    tMax = dMax
                End If

                If a(0) < tMin Then
                    tMin = a(0)
                End If
                If a(0) > tMax Then
                    tMax = a(0)
                End If
            ElseIf indicType = 4 Then
                ' Type 4 uses column 3 only.
                If a(3) < tMin Then
                    tMin = a(3)
                End If
                If a(3) > tMax Then
                    tMax = a(3)
                End If
            Else
                ' Any other type pops one message box per non-null row.
                MsgBox("Unknown indic type: " & indicType)
            End If
        Next
        ' If no row widened either side, a default range of -25..25 is used.
        If tMax = -99999 AndAlso tMin = 99999 Then
            tMax = 25
            tMin = -25
        End If
        ' Types 5 and 9 are mirrored about zero using the larger magnitude: -30..20 becomes
        ' -30..30, and -10..20 becomes -20..20. Types 8, 11, 12, 13 and 4 keep their raw range.
        If indicType = 5 OrElse indicType = 9 Then
            If Math.Abs(tMin) > Math.Abs(tMax) Then
                tMax = Math.Abs(tMin)
            Else
                tMin = Math.Abs(tMax) * -1
            End If
        ElseIf (indicType = 8 OrElse indicType = 11 OrElse indicType = 12 OrElse indicType = 13 OrElse indicType = 4) Then
        ElseIf indicType = 10 Then
            ' MACD becomes symmetric about zero using the larger of the positive max and the
            ' negative min magnitude: 3 and -5 give -5..5, and all-positive 1..4 gives -4..4.
            Dim tmax1 As Single = 0
            Dim tmin1 As Single = 0
            If tMax > 0 Then
                tmax1 = tMax - 0
            End If

            If tMin < 0 Then
                tmin1 = 0 - tMin
            End If
            If tmax1 < tmin1 Then
                tmax1 = tmin1
            End If
            tMax = tmax1
            tMin = 0 - tmax1
        Else
            ' The default keeps a 0..100 base and widens both sides by the larger overshoot: 120
            ' and -5 give overshoots 20 and 5, so the range is -20..120; 10..80 becomes 0..100.
            Dim tmax1 As Single = 0
            Dim tmin1 As Single = 0
            If tMax > 100 Then
                tmax1 = tMax - 100
            End If

            If tMin < 0 Then
                tmin1 = 0 - tMin
            End If
            If tmax1 < tmin1 Then
                tmax1 = tmin1
            End If
            tMax = 100 + tmax1
            tMin = 0 - tmax1
        End If

LABEL_TOGGLE_DRAWAGAIN:
        ' In practice mode outside the today trend type, drawAgain is left untouched.
        If mainForm.isPracticing AndAlso globalVars.typeMode <> globalVars.trendType.today Then Exit Sub
        ' The flag is flipped rather than set, so the caller sees a change relative to the value
        ' it passed in.
        drawAgain = Not drawAgain
    End Sub

    ''' <summary>
    ''' Paints the panel background over the bar at slot ind and part of the next slot, so a bar can
    ''' be redrawn. Panel 0 is cleared from y=1 to Height-1; other panels are cleared from HpadSize
    ''' down to tH.
    ''' </summary>
    Private Sub clearCurBar(ByRef _g As Graphics, ByVal ind As Single, ByRef kc As KChart, ByVal k As Integer,
                            ByVal unitPriceHeight As Double, ByVal tH As Single)
        Dim curCdType As String = kc.chartType
        Dim pdva As Object() = kc.tFVArray(kc.curToInd - 1)
        Dim cdva As Object() = kc.tFVArray(kc.curToInd)
        Dim pb As PictureBox = kc.pbx(k)
        Dim bI As Integer = CInt(kc.KGap)

        ' Worked example with KGap 10 and ind 3: tmp_ind is 35 and clearArea is 8, so the fill
        ' starts at 30 with width 20 and covers x 30..50.
        Dim tmp_ind As Integer = CInt((ind + 0.5) * bI)
        Dim clearArea As Object = bI * 0.8D
        Using sb As New SolidBrush(pb.BackColor)
            If k = 0 Then
                _g.FillRectangle(sb, tmp_ind - clearArea / 2 - 1, 1, clearArea + bI + 2, pb.Height - 1 - 1)
            Else
                _g.FillRectangle(sb, CSng(tmp_ind - clearArea / 2 - 1), kc.HpadSize, CSng(clearArea + bI + 2), tH - kc.HpadSize)
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Clears 2.5 bar slots starting half a slot left of ind, over the full height minus one pixel
    ''' at the top and bottom. With KGap 10 and ind 3 the fill covers x 25..51; at ind 0 the start
    ''' of -5 is clamped to 0.
    ''' </summary>
    Private Sub clearCurBar2(ByRef _g As Graphics, ByVal ind As Single, ByRef kc As KChart, ByVal k As Integer,
                            ByVal unitPriceHeight As Double, ByVal tH As Single)
        '清除整個kline
        Dim pb As PictureBox = kc.pbx(k)
        Dim bI As Integer = CInt(kc.KGap)
        Dim tmp_ind As Integer = CInt((ind - 0.5) * bI)
        If tmp_ind < 0 Then
            tmp_ind = 0
        End If
        Using sb As New SolidBrush(pb.BackColor)
            _g.FillRectangle(sb, tmp_ind, 1, CInt((bI * 2.5) + 1), pb.Height - 2)
        End Using
    End Sub
    ''' <summary>
    ''' Draws full-height vertical marker lines at x for pattern search. A dark gray line marks a
    ''' bar whose date is among the selected psa row's dates, a blue line marks the bar matching
    ''' pbx2mcstr, and dark gray lines mark the mcsi/mcei range. How a date is matched depends on
    ''' chartType: a numeric type compares chkNgetDatestr and dr(0) with the two halves of a "x@y"
    ''' pair; 日 compares dr(0) as an integer; 週 checks that the date lies in the "start~end" range
    ''' held in dr(1); 月 compares the year and month.
    ''' </summary>
    Private Sub drawOne1KLineForPatternSearch(ByRef paras As indicCal.indicCal.para_struct,
                                              ByRef kc As KChart,
                                              ByRef dr() As Object,
                                              ByVal ind As Integer,
                                              ByVal x As Single,
                                              ByVal tH As Single)
        Dim _g As Graphics = paras.cp._g
        Dim i, j As Integer
        If pattern_search.isRTClicked Then '選擇模式線的基準日期
            Dim cdType As String = kc.chartType
            i = -1
            ' Row rtBase+linenum of psa holds its dates in column 0, joined by "~".
            Dim datesz() As String = Split(CStr(pattern_search.psa(pattern_search.rtBase + pattern_search.linenum)(0)), "~")
            Dim mainStr() As String
            ' i ends as the last matching index, but only whether any date matched is used.
            For j = 0 To UBound(datesz)
                If IsNumeric(cdType) Then
                    mainStr = Split(datesz(j), "@")
                    If chkNgetDatestr(kc, ind) = mainStr(0) AndAlso CInt(dr(0)) = CInt(mainStr(1)) Then
                        i = j
                    End If
                ElseIf cdType = "日" Then
                    If CInt(dr(0)) = CInt(datesz(j)) Then
                        i = j
                    End If
                ElseIf cdType = "週" Then
                    Dim drstr() As String = Split(CStr(dr(1)), "~")
                    Dim tmpstr As String = ""
                    ' DateTime.Parse throws on text it cannot read; when called from
                    ' DrawOne1KLine2 the exception lands in that method's Catch.
                    Dim curDay As DateTime = DateTime.Parse(drstr(0))
                    Dim nextDay As DateTime = DateTime.Parse(drstr(1))
                    setDayStr(tmpstr, datesz(j))
                    Dim tday As DateTime = DateTime.Parse(tmpstr)
                    ' The week test includes both ends, so a date equal to either the start or the
                    ' end matches.
                    If (tday - curDay).Days >= 0 AndAlso (tday - nextDay).Days <= 0 Then
                        i = j
                    End If
                ElseIf cdType = "月" Then
                    ' Characters 1–4 are compared with kc.getYear(ind), and characters 5–6, read
                    ' as an integer, with dr(0).
                    If kc.getYear(ind) = Mid(datesz(j), 1, 4) AndAlso CInt(dr(0)) = CInt(Mid(datesz(j), 5, 2)) Then
                        '當年月份比對
                        i = j
                    End If
                End If
            Next
            If i <> -1 Then
                Using pen As New Pen(Color.DarkGray)
                    _g.DrawLine(pen, x, tH, x, 0)
                End Using
            End If

            ' The same matching is done against the single string pbx2mcstr; 3 is used only as a
            ' match flag.
            If pattern_search.pbx2mcstr <> "" Then
                Dim datestr As String = pattern_search.pbx2mcstr
                i = -1
                If IsNumeric(cdType) Then
                    mainStr = Split(datestr, "@")
                    If chkNgetDatestr(kc, ind) = mainStr(0) AndAlso CInt(dr(0)) = CInt(mainStr(1)) Then
                        i = 3
                    End If
                ElseIf cdType = "日" Then
                    If CInt(dr(0)) = CInt(datestr) Then
                        i = 3
                    End If
                ElseIf cdType = "週" Then
                    Dim drstr() As String = Split(CStr(dr(1)), "~")
                    Dim tmpstr As String = ""
                    Dim curDay As DateTime = DateTime.Parse(drstr(0))
                    Dim nextDay As DateTime = DateTime.Parse(drstr(1))
                    setDayStr(tmpstr, datestr)
                    Dim tday As DateTime = DateTime.Parse(tmpstr)
                    If (tday - curDay).Days >= 0 AndAlso (tday - nextDay).Days <= 0 Then
                        i = 3
                    End If
                ElseIf cdType = "月" Then
                    If kc.getYear(ind) = Mid(datestr, 1, 4) AndAlso CInt(dr(0)) = CInt(Mid(datestr, 5, 2)) Then
                        i = 3
                    End If
                End If

                If i = 3 Then
                    Using pen As New Pen(Color.Blue)
                        _g.DrawLine(pen, x, tH, x, 0)
                    End Using
                End If
            End If
        End If


        If pattern_search.isKCClicked Then
            ' Reaching mcei clears the flag and both indices, so later calls draw nothing until
            ' they are set again. A bar at mcsi reached after mcei in a pass is not marked.
            If ind = pattern_search.mcsi OrElse ind = pattern_search.mcei Then
                Using pen As New Pen(Color.DarkGray)
                    _g.DrawLine(pen, x, tH, x, 0)
                End Using
                If ind = pattern_search.mcei Then
                    pattern_search.isKCClicked = False
                    pattern_search.mcsi = -1
                    pattern_search.mcei = -1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws one candle at x for bar ind. The y of a value v is tH - (v - _Min)*uph. The body spans
    ''' open to close and the wicks reach high and low. If pObj carries a user-defined indicObj,
    ''' matching conditional-K settings replace the normal candle at that bar. hideOriK hides the
    ''' normal candle. Any exception is logged to the server and not rethrown.
    ''' </summary>
    Public Sub DrawOne1KLine2(ByRef paras As indicCal.indicCal.para_struct _
     , ByRef kc As KChart _
     , ByRef LongShortRecord() As Object _
     )

        Dim kcIndex As Integer
        Dim tmpmin As Single
        Try
            Dim cp As baseClassPaint = paras.cp
            Dim x As Single = paras.x
            Dim ind As Integer = paras.ind
            Dim dt()() As Object = paras.dt
            Dim uph As Single = paras.uph
            Dim tH As Single = paras.tH
            Dim ct As String = paras.ct
            Dim dayArray() As Object = Nothing
            Dim tmpColor As Color

            Dim ctSaveObj As Object = Nothing
            ' pObj(7) is a cache indexed by condKID that holds {ctIndex, ct, dataArr}; it is
            ' written back at the end of the call.
            If Not paras.pObj Is Nothing AndAlso paras.pObj.Length > 7 Then
                ctSaveObj = paras.pObj(7)
            End If
            kcIndex = kc.kcInd
            Dim tklayout As KC_LAYOUT = kcLayout(kcIndex)
            Dim cdGap As Single = kc.KGap

            Dim _g As Graphics = cp._g
            tmpmin = cp._Min
            Dim tickMode As String = kcLayout(kc.kcInd).tickMode
            Dim barValue, barValue2, barValue3, barValue4 As Double
            ' For user-defined indicator types, open/high/low/close come from columns 1..4 of the
            ' indic row. A missing row leaves them at 0, giving a flat 1-pixel candle at y = tH +
            ' _Min*uph.
            If isSdindicI(paras.indictype) Then
                If paras.indic.Length > ind Then
                    If Not paras.indic(ind) Is Nothing Then
                        barValue = paras.indic(ind)(1)
                        barValue2 = paras.indic(ind)(2)
                        barValue3 = paras.indic(ind)(3)
                        barValue4 = paras.indic(ind)(4)
                    End If
                End If
            Else
                ' An ind past the end of dt falls back to the last row.
                If ind <= UBound(dt) Then
                    dayArray = dt(ind)
                Else
                    dayArray = dt(UBound(dt))
                End If
                barValue = getKValue(dayArray, 0, ct)
                barValue2 = getKValue(dayArray, 1, ct)
                barValue3 = getKValue(dayArray, 2, ct)
                barValue4 = getKValue(dayArray, 3, ct)
            End If

            '由上往下畫 0:open 1:high 2:low 3:close 4:ma5 5:ma10 6:ma30 7:ma60 8:ma120
            'uph = 物件高度/(cp._Max - cp._Min)
            Dim rectH1 As Single = CSng(Math.Abs(barValue - barValue4) * uph) '單位為點數
            ' The body is at least 1 pixel tall, so an equal open and close still shows.
            If rectH1 < 1 Then rectH1 = 1
            ' Larger values sit higher: with tH 200, _Min 100 and uph 2, a high of 150 gives tay
            ' 100.
            Dim tay As Integer = CInt(tH - (barValue2 - tmpmin) * uph) '由上往下
            Dim tby As Integer = CInt(tH - (barValue3 - tmpmin) * uph) '由上往下
            Dim maxH As Single
            Dim savebarValue As Single '改變顏色用

            ' The candle color follows the sign of open minus close.
            tmpColor = getColorByBrightness(0, kcIndex, kc.pbx(0), CSng(barValue - barValue4))

            ' The body top is the larger of open and close. With open 120, close 110, tH 200, _Min
            ' 100 and uph 2, maxH is 160 and rectH1 is 20, so the body covers y 160..180.
            If barValue > barValue4 Then
                savebarValue = CSng(barValue)
            Else
                savebarValue = CSng(barValue4)
            End If
            maxH = tH - (savebarValue - tmpmin) * uph
            ' The body width is a fixed fraction of the bar gap.
            Dim kfGap As Single = cdGap * globalVars.KWidthGapRatio
            Dim sdIndicdrawed As Boolean = False
            Dim sdNotuseflag As Boolean = False
            ' Conditional-K drawing is used only when the main indicator is not user-defined,
            ' cp.endOfSdData is false and pObj(1) is an indicObj. pObj(0) holds the dataObjs,
            ' pObj(4) the IDs in use and pObj(5) per-ID flag data.
            If Not isSdindicI(paras.indictype) AndAlso Not cp.endOfSdData AndAlso Not paras.pObj Is Nothing AndAlso Not paras.pObj(1) Is Nothing AndAlso TypeOf paras.pObj(1) Is sDIndicDLL.indicObj Then
                Dim indextTble() As Object = paras.pObj(3)
                Dim k, tk, temp_index As Integer
                Dim dataObjs() As sDIndicDLL.dataObj = paras.pObj(0)
                Dim sdIndic As sDIndicDLL.indicObj = paras.pObj(1)
                Dim ctSaveObjs() As Object = paras.pObj(5)
                Dim ctIDsInUse() As Integer = paras.pObj(4)

                ' hideOriK suppresses the normal candle even on bars where no condition matches.
                sdNotuseflag = sdIndic.hideOriK
                If Not sdIndic.condKParas Is Nothing Then
                    Dim cdKPara As sDIndicDLL.condKPara
                    Dim curK() As Object = Nothing
                    Dim ctIndex As Integer
                    Dim ctsvd_ct As String = ""
                    Dim ctsvd_dataArr() As Object = Nothing

                    ' Conditions are drawn in list order, so a later match paints over an earlier
                    ' one at the same bar.
                    For k = 0 To sdIndic.condKParas.Count - 1 '每個指標內的順序
                        cdKPara = sdIndic.condKParas(k)

                        ' The first time a condKID is seen, its chart type and data are resolved
                        ' and its position in ctIDsInUse is found; if the ID is absent, temp_index
                        ' ends at UBound+1. The result is cached so later bars skip the lookup.
                        If ctSaveObj(cdKPara.condKID) Is Nothing Then
                            getCtNdataArray(dataObjs, ctsvd_ct, ctsvd_dataArr, _
                                       cdKPara.condKID, ctSaveObjs, ctIDsInUse)
                            For temp_index = 0 To UBound(ctIDsInUse)
                                If ctIDsInUse(temp_index) = cdKPara.condKID Then
                                    Exit For
                                End If
                            Next
                            ctIndex = temp_index
                            ctSaveObj(cdKPara.condKID) = New Object() {ctIndex, ctsvd_ct, ctsvd_dataArr}
                        Else
                            Dim tmpCtSvObj As Object = _
                                ctSaveObj(cdKPara.condKID)

                            ctIndex = tmpCtSvObj(0)
                            ctsvd_ct = tmpCtSvObj(1)
                            ctsvd_dataArr = tmpCtSvObj(2)
                        End If

                        ' A condition is drawn only when its chart type equals the chart type
                        ' being painted.
                        If ctsvd_ct = paras.ct Then

                            If ctSaveObjs.Length >= ctIndex Then
                                curK = ctSaveObjs(ctIndex)
                            End If
                            ' tk is the bar's offset from the first visible bar tstarti. The last
                            ' element of curK is a per-bar flag array, and True means the
                            ' condition holds at that bar.
                            tk = paras.ind - paras.tstarti
                            If Not curK Is Nothing AndAlso _
                                curK(UBound(curK))(tk) = True Then

                                Dim tClr1 As Color = cdKPara.condKColor(1)

                                '若有符合條件型態的指標,原指標就不顯示
                                Using bsPen As New Pen(cdKPara.condKColor(0))
                                    Using sbrush As New SolidBrush(cdKPara.condKColor(0))
                                        bsPen.DashStyle = cdKPara.condKLine

                                        ' For any non-solid dash style, the gap between dashes is
                                        ' stretched to four times the pen's default.
                                        If cdKPara.condKLine > 0 Then
                                            bsPen.DashPattern = New Single() {bsPen.DashPattern(0), bsPen.DashPattern(1) * 4}
                                        End If

                                        ' The width is scaled by condKRatio and capped below the
                                        ' bar gap: with kfGap 8 and cdGap 10, a ratio of 2 gives
                                        ' 16, which is capped to 9.
                                        Dim tkfGap As Single = kfGap * cdKPara.condKRatio
                                        If tkfGap >= cdGap Then
                                            tkfGap = cdGap - 1
                                        End If
                                        ' A usable second color splits the body into an upper half
                                        ' in color 0 and a lower half in color 1; style 0 fills
                                        ' the halves, any other style outlines them.
                                        If tClr1.Name <> "0" AndAlso tClr1.Name <> "Empty" AndAlso tClr1.Name <> "Control" Then
                                            If cdKPara.condKStyle = 0 Then
                                                sbrush.Color = cdKPara.condKColor(0)
                                                _g.FillRectangle(sbrush, _
                                                                    x - tkfGap / 2, maxH, tkfGap, rectH1 / 2)
                                                sbrush.Color = tClr1
                                                _g.FillRectangle(sbrush, _
                                                                    x - tkfGap / 2, maxH + (rectH1 / 2), tkfGap, rectH1 / 2)
                                            Else
                                                sbrush.Color = cdKPara.condKColor(0)
                                                _g.DrawRectangle(bsPen, _
                                                                 x - tkfGap / 2, maxH, tkfGap, rectH1 / 2)
                                                bsPen.Color = tClr1
                                                _g.DrawRectangle(bsPen, _
                                                                 x - tkfGap / 2, maxH + (rectH1 / 2), tkfGap, rectH1 / 2)
                                                ' The pen's primary color is restored so the wicks
                                                ' below are drawn in color 0.
                                                bsPen.Color = cdKPara.condKColor(0)
                                            End If
                                        Else
                                            If cdKPara.condKStyle = 0 Then
                                                sbrush.Color = cdKPara.condKColor(0)
                                                _g.FillRectangle(sbrush, _
                                                                 x - tkfGap / 2, maxH, tkfGap, rectH1)
                                            Else
                                                _g.DrawRectangle(bsPen, _
                                                                 x - tkfGap / 2, maxH, tkfGap, rectH1)
                                            End If
                                        End If
                                        _g.DrawLine(bsPen, x, CSng(tay), x, maxH)
                                        _g.DrawLine(bsPen, x, maxH + rectH1, x, CSng(tby))

                                        ' Character 0 of condKSbl is the symbol and character 1
                                        ' picks its place: "0" puts it three text heights above
                                        ' the high, anything else two heights below the low.
                                        If cdKPara.condKSbl <> "" Then
                                            Dim strWidth As Integer = CInt(_g.MeasureString(cdKPara.condKSbl(0), srFont).Width - 1)
                                            Dim strHeight As Integer = CInt(_g.MeasureString(cdKPara.condKSbl(0), srFont).Height - 1)
                                            sbrush.Color = cdKPara.condKColor(0)
                                            If cdKPara.condKSbl(1) = "0" Then '字元顯示範圍,0在上,1在下
                                                _g.DrawString(cdKPara.condKSbl(0), srFont, sbrush, CSng(x - strWidth / 2), CSng(tay - (strHeight * 3)))
                                            Else
                                                _g.DrawString(cdKPara.condKSbl(0), srFont, sbrush, CSng(x - strWidth / 2), CSng(tby + strHeight * 2))
                                            End If
                                        End If
                                    End Using
                                End Using
                                ' Setting this flag stops the normal candle from being drawn over
                                ' the conditional one.
                                sdIndicdrawed = True
                            End If
                        End If
                    Next

                End If

            End If

            Using mypen As New Pen(Color.Black)
                Using rb As New SolidBrush(Color.Black)
                    Using drawFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte), False)
                        mypen.DashStyle = Drawing2D.DashStyle.Solid
                        ' The normal candle is drawn only if no condition drew here and hideOriK
                        ' is off; kEmpty outlines the body instead of filling it.
                        If Not sdIndicdrawed AndAlso Not sdNotuseflag Then

                            mypen.Color = tmpColor
                            If tklayout.kEmpty Then
                                _g.DrawRectangle(mypen, x - kfGap / 2, maxH, kfGap, rectH1)
                            Else
                                rb.Color = tmpColor
                                _g.FillRectangle(rb, x - kfGap / 2, maxH, kfGap, rectH1)
                            End If

                            _g.DrawLine(mypen, x, CSng(tay), x, maxH)
                            _g.DrawLine(mypen, x, maxH + rectH1, x, CSng(tby))
                        End If

                        If Not isSdindicI(paras.indictype) Then


                            ' Turning showMM off skips only the labels; DrawTranType and pattern
                            ' search still run.
                            If Not kcLayout(kcIndex).showMM Then GoTo LABEL_SKIP_DRAWMM_DAYLINE
                            With cp
                                Dim tX, tstrW, tstrH As Single
                                ' The max label is right-aligned to end at x, clamped to x=1 at
                                ' the left edge and drawn at the top. It is red, or a brightened
                                ' red when the panel background is not bright enough.
                                If ind = cp._Maxind Then
                                    tstrW = _g.MeasureString(cp.rMax, drawFont).Width
                                    tX = x - tstrW
                                    If tX < 0 Then
                                        tX = 1
                                    End If
                                    If Not miscFuncs.BrightEnough(kc.pbx(0)) Then
                                        rb.Color = getBrightColor(Color.Red)
                                    Else
                                        rb.Color = Color.Red
                                    End If


                                    _g.DrawString(cp.rMax, drawFont, rb, CSng(tX), CSng(1))
                                End If
                                ' The min label sits at the bottom of panel 0 in green, brightened
                                ' the same way.
                                If ind = cp._Minind Then
                                    tstrW = _g.MeasureString(cp.rMin, drawFont).Width
                                    tstrH = _g.MeasureString(cp.rMin, drawFont).Height
                                    tX = x - tstrW
                                    If tX < 0 Then
                                        tX = 1
                                    End If
                                    If Not miscFuncs.BrightEnough(kc.pbx(0)) Then
                                        rb.Color = getBrightColor(Color.Green)
                                    Else
                                        rb.Color = Color.Green
                                    End If
                                    _g.DrawString(cp.rMin, drawFont, rb, CSng(tX), CSng(kc.pbx(0).Height - tstrH - 1))
                                End If
                            End With
LABEL_SKIP_DRAWMM_DAYLINE:
                            ' Only the daily chart passes the row's first field to DrawTranType;
                            ' every other chart type passes an empty string.
                            If ct = "日" Then '日線才能找出型態
                                DrawTranType(cp, x, LongShortRecord, kc, barValue4, tay, tby, CStr(dayArray(0)))
                            Else
                                DrawTranType(cp, x, LongShortRecord, kc, barValue4, tay, tby, "")
                            End If
                            ' Pattern-search markers are drawn only on the first chart (kcIndex
                            ' 0), and only when pattern_search exists.
                            If kcIndex = 0 AndAlso Not pattern_search Is Nothing Then
                                drawOne1KLineForPatternSearch(paras, kc, dayArray, ind, x, tH)
                            End If
                        End If
                    End Using
                End Using
            End Using


            ' Writing the cache back lets the next bar reuse the resolved condKID entries.
            If Not paras.pObj Is Nothing AndAlso paras.pObj.Length > 7 Then
                paras.pObj(7) = ctSaveObj
            End If
        Catch ex As Exception
            ' Errors are only logged, together with showMM and _Min, so a candle may be left
            ' partly drawn.
            Dim logStr As String = ex.ToString() & "=>showMM=" & kcLayout(kcIndex).showMM & ",_min=" & tmpmin
            sendLogStrToServer(logStr, False, False)
        End Try
    End Sub

End Module
