' Draws the per-bar pieces of a K-line chart and supplies the values they use. DrawAvgLine draws
' one moving-average segment, or a one-character glyph, for one bar. It takes the line's style
' from the kcLayout entry of the chart and maps values to screen y with the paint object's
' min/max. DrawTranType stacks trade, closing-day and single-record markers above or below a bar
' and appends their rectangles to kc.mrPos and kc.srPos. Before measuring, it calls setsrFontSize,
' which replaces the shared srFont. getMaxMinVal scans a bar range for high and low, using the
' columns chosen by getIndByCTtype.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports miscDLL


Partial Public Module classPaint_drawFuncs
#Region "avgLine"
    ''' <summary>
    ''' Called once per bar: ind is the data index and x the bar's screen x. The segment runs from x
    ''' to x+KGap, linking this bar's average to the next one. m selects which configured average
    ''' (layout slot) is drawn.
    ''' </summary>
    Public Sub DrawAvgLine(ByRef kc As KChart, ByRef paras As indicCal.indicCal.para_struct, ByVal x As Single, ByVal ind As Integer, ByVal m As Integer)
        Dim y, y2 As Single
        Dim t0 As Integer, t1 As Integer
        Dim k As Integer, tstarti As Integer
        Dim uPriceHeight As Single
        Dim avgLabelStartHeight As Single
        Dim tdt3() As Single = Nothing
        Dim lbase As Integer
        Dim lclr As Color
        Dim ltxt As String
        Dim ltxts() As String

        Dim kcGap As Single = kc.KGap

        Dim kcInd As Integer = CType(kc.kcInd, Integer)


        Try

            With kcLayout(kcInd)
                tstarti = paras.tstarti
                k = CType(paras.k, Integer)

                ' k = 0 takes the price-average settings, including mode. Any other k takes the
                ' volume-average settings, which leave paras.mode untouched from earlier calls.
                If k = 0 Then '價相關
                    paras.mode = .kavgLM(m)
                    paras.lbase = .kavgLB(m)
                    lclr = .kavgLC(m)
                    paras.lma = .kavgLA(m)
                    ltxt = .kavgLT(m)
                Else
                    paras.lbase = .vavgLB(m)
                    lclr = .vavgLC(m)
                    paras.lma = .vavgLA(m)
                    ltxt = .vavgLT(m)
                End If

                lbase = paras.lbase

                tdt3 = paras.tdt3
                uPriceHeight = paras.uph
                avgLabelStartHeight = paras.tH

                ' A -1 result from calSingleMA aborts drawing for this bar. The same check guards
                ' the ind-1 and ind+1 calls below.
                If CInt(indicCal.indicCal.calSingleMA(ind, paras)) = -1 Then Exit Sub

                ' tdt3 is indexed relative to tstarti. A zero at this bar's slot is treated as not
                ' yet computed, so the previous bar's average is requested too.
                If tdt3(ind - tstarti) = 0 AndAlso CInt(indicCal.indicCal.calSingleMA(ind - 1, paras)) = -1 Then
                    Exit Sub
                End If

                ' t0 is this bar's slot and t1 the next bar's slot. For example, ind=120 and
                ' tstarti=100 give t0=20 and t1=21.
                t0 = ind - tstarti
                t1 = ind - tstarti + 1

                '使用者設定長、短、中期價平均線
                With paras.cp
                    Dim v1 As Single = ._Min
                    Dim v2 As Single = ._Max

                    ' Both ends are used only when this bar has a value and a next slot exists.
                    ' Otherwise a flat segment is drawn at this bar's level.
                    If tdt3(t0) <> 0 AndAlso t1 <= UBound(tdt3) Then
                        Dim x2 As Single = tdt3(t0)
                        If tdt3(t1) = 0 Then
                            If CInt(indicCal.indicCal.calSingleMA(ind + 1, paras)) = -1 Then Exit Sub
                        End If

                        ' A segment with either end outside the visible min/max is skipped
                        ' entirely rather than clipped.
                        If (x2 < v1 OrElse x2 > v2) OrElse (tdt3(t1) < v1 OrElse tdt3(t1) > v2) Then Exit Sub
                        ' Value to screen y: tH is the y of the range minimum, and larger values
                        ' move up. Example: tH=300, min=100, uph=2, value 120 gives y = 300 - 40 =
                        ' 260.
                        y = avgLabelStartHeight - (x2 - v1) * uPriceHeight
                        y2 = avgLabelStartHeight - (tdt3(t1) - v1) * uPriceHeight
                    Else
                        If t0 <= UBound(tdt3) Then
                            y2 = avgLabelStartHeight - (tdt3(t0) - v1) * uPriceHeight
                            y = y2
                        Else
                            y = avgLabelStartHeight - (tdt3(t0) - v1) * uPriceHeight
                            y2 = y
                        End If

                    End If

                    '均線參數，第一個參數不可使用|
                    ltxts = Split(ltxt, "|")
                    With ._g
                        Using p As New Pen(lclr), Mybr As New SolidBrush(lclr), mb_bond As New Font(srFont.Name, srFont.Size, FontStyle.Bold)
                            Dim ins As String
                            Dim wid_ins As Single
                            Dim hgt_ins As Single

                            ' The first '|' field selects the form. A field longer than one
                            ' character draws its second character centred at (x,y) instead of a
                            ' line. Otherwise the field is a DashStyle number and the second field
                            ' is the pen width.
                            If ltxts(0).Length > 1 Then
                                ins = CStr(ltxts(0)(1))
                                wid_ins = .MeasureString(ins, srFont).Width / 2
                                hgt_ins = .MeasureString(ins, srFont).Height / 2
                                .DrawString(ins, srFont, Mybr, x - wid_ins, y - hgt_ins)

                            Else
                                p.DashStyle = CType(ltxts(0), Drawing2D.DashStyle)
                                ' A style number above 0 (not solid) also gets a custom dash
                                ' pattern from getDashPattern.
                                If CType(ltxts(0), Double) > 0 Then
                                    p.DashPattern = getDashPattern(ltxts(0))
                                End If

                                p.Width = ltxts(1)

                                ' The line is drawn only when every coordinate is non-negative, so
                                ' segments reaching above or left of the panel are dropped.
                                If x >= 0 AndAlso y >= 0 AndAlso x + kcGap >= 0 AndAlso y2 >= 0 Then
                                    .DrawLine(p, x, y, x + kcGap, y2)
                                End If
                            End If

                            ' When the last field equals 1, a bold ▲ is drawn at the bottom of the
                            ' first picture box under one bar. That bar is ind = tFVArealInd -
                            ' lbase + 1, e.g. tFVArealInd=99 and lbase=20 mark ind 80.
                            If CType(ltxts(UBound(ltxts)), Double) = 1 Then
                                If ind = kc.tFVArealInd - lbase + 1 Then
                                    ins = "▲"
                                    wid_ins = .MeasureString(ins, mb_bond).Width / 2
                                    hgt_ins = .MeasureString(ins, mb_bond).Height
                                    .DrawString(ins, mb_bond, Mybr, x - wid_ins, kc.pbx(0).Height - hgt_ins)
                                End If

                            End If
                        End Using
                    End With

                End With
            End With
        Catch ex As Exception
            ' Failures are logged locally and sent to the server with the index state, and the bar
            ' is simply left undrawn.
            miscDLL.miscFuncs.FLLog(miscDLL.miscFuncs.getCurInfo() & ": DrawAvgLine 1 - x:" & x & ",ind:" & ind & ",uPriceHeight:" & uPriceHeight & ",k:" & k)
            Dim logstr As String = ex.ToString & "=> DrawAvgLine 1 - x:" & x & ",ind:" & ind & ",uPriceHeight:" & uPriceHeight & ",k:" & k & ",dt.lens:" & kc.tFVArealInd + 1 & ",m:" & m & ",tdt3.lens:" & If(tdt3 Is Nothing, 0, tdt3.Length) & ",tsarti:" & tstarti
            sendLogStrToServer(logstr, False, False)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' LongShortRecord(0) holds the trade record shown in the all-records view and
    ''' LongShortRecord(1) the single record. datestr decides whether a closing-day mark applies.
    ''' The markers stack vertically from one of the two shadow-line y values, depending on where
    ''' the close sits in the range.
    ''' </summary>
    Public Sub DrawTranType(ByRef cp As baseClassPaint, ByVal x As Single, ByVal LongShortRecord() As Object, ByRef kc As KChart, ByVal close As Double, ByVal shadowLineYMax As Integer, ByVal shadowLineYMin As Integer, Optional ByVal datestr As String = "")
        Dim isRecLong As Boolean
        Dim isRecShort As Boolean
        Dim bClosingday As Boolean
        Dim width As Single
        Dim patternHgt As Integer
        Dim hgt_R As Integer
        Dim g As Graphics
        Dim cMin, cMax As Single
        Dim wid_ins As Single
        Dim closeDayKind As Integer = -1 '月、季、年結帳日
        Dim bCLDay As Boolean = False
        Dim bonoArrowV As Boolean = False
        Dim cpEnd As Integer
        Dim bono As Object

        Try
            isRecLong = (LongShortRecord(0) IsNot Nothing)
            isRecShort = (LongShortRecord(1) IsNot Nothing)
            bClosingday = isDateClosingDay(datestr, False)

            With cp
                g = ._g
                cMin = ._Min
                cMax = ._Max
            End With

            ' Nothing is drawn or recorded for a bar that has no record and is not a closing day.
            If isRecLong OrElse isRecShort OrElse bClosingday Then
                width = kc.KGap

                bono = 1 * width

                ' x_s is the bar's left edge, with x as its centre.
                Dim x_s As Integer = x - width / 2
                '設定pattern大小
                setsrFontSize(width)
                Dim cpStart As Integer

                ' Close above the middle of the visible range: markers start at shadowLineYMin and
                ' step by +1.5 font sizes. Otherwise they start 1.5 font sizes above
                ' shadowLineYMax and step by the negative amount. Example: font size 10 gives
                ' steps of ±15.
                If close > (cMax + cMin) / 2 Then
                    cpStart = shadowLineYMin
                    patternHgt = srFont.Size * 1.5
                    bonoArrowV = True
                Else
                    cpStart = shadowLineYMax - srFont.Size * 1.5
                    patternHgt = -srFont.Size * 1.5
                End If

                If bClosingday Then
                    ' Characters 5–6 (the month in a yyyyMMdd string) of the date two offsets back
                    ' are compared with this date's. A change gives kind 1, otherwise 0. The kind
                    ' indexes both clsdayPtnShow and closingdayPattern.
                    If Mid(InputData.getDateByOffset(datestr, -2), 5, 2) <> Mid(datestr, 5, 2) Then
                        closeDayKind = 1
                    Else
                        closeDayKind = 0
                    End If
                End If

                Dim clrDark As Color = Color.DarkRed
                Dim clrBH As Color = Color.DarkGreen
                Dim clrClosingDay As Color = Color.Blue
                ' On a dark picture box, lighter red, green and white replace the default marker
                ' colours.
                If miscDLL.miscFuncs.BrightEnough(kc.pbx(0)) = False Then
                    clrDark = Color.FromArgb(240, 240, 0, 0)
                    clrBH = Color.FromArgb(240, 0, 240, 0)
                    clrClosingDay = Color.White
                End If

                If kc.isshowAllRecord Then
                    Dim showRecordNum As Integer = 1
                    Dim buyI As Integer = 0, sellI As Integer = 0
                    Dim longshort As Integer = -1
                    Dim lss() As Object
                    With kc
                        Using Mybr As New SolidBrush(clrDark)
                            '秀買賣紀錄
                            If isRecLong Then
                                lss = LongShortRecord(0)
                                ' Field 5 of the record is a ':'-separated code list. It picks the
                                ' second buy or sell pattern variant when it contains the matching
                                ' code.
                                If checkPattern(0, lss(5)) Then buyI = 1
                                If checkPattern(1, lss(5)) Then sellI = 1
                                ' Fields 1 and 3 being non-zero mean a buy and a sell,
                                ' respectively. When both are present, the buy is drawn first and
                                ' the sell one step further out. showRecordNum=2 widens the
                                ' recorded rectangle to two rows.
                                If lss(1) <> 0 AndAlso lss(3) <> 0 Then
                                    cpStart += 2 * patternHgt
                                    cpEnd = cpStart
                                    wid_ins = x - g.MeasureString(buyPattern(buyI), srFont).Width / 2 + 1
                                    g.DrawString(buyPattern(buyI), srFont, Mybr, wid_ins, cpStart)
                                    cpStart += patternHgt
                                    wid_ins = x - g.MeasureString(sellPattern(sellI), srFont).Width / 2 + 1

                                    Mybr.Color = clrBH
                                    g.DrawString(sellPattern(sellI), srFont, Mybr, wid_ins, cpStart)
                                    showRecordNum = 2
                                    longshort = 2
                                Else
                                    If lss(1) <> 0 Then
                                        cpStart += 2 * patternHgt
                                        cpEnd = cpStart
                                        wid_ins = x - g.MeasureString(buyPattern(buyI), srFont).Width / 2 + 1
                                        g.DrawString(buyPattern(buyI), srFont, Mybr, wid_ins, cpStart)
                                    ElseIf lss(3) <> 0 Then
                                        cpStart += 2 * patternHgt
                                        cpEnd = cpStart
                                        wid_ins = x - g.MeasureString(sellPattern(sellI), srFont).Width / 2 + 1
                                        Mybr.Color = clrBH
                                        g.DrawString(sellPattern(sellI), srFont, Mybr, wid_ins, cpStart)

                                    End If

                                    longshort = 1
                                End If

                            End If

                            ' A closing-day mark is added after any trade marks. cpEnd moves to it
                            ' only when no trade mark set it first (longshort still -1).
                            If closeDayKind <> -1 AndAlso clsdayPtnShow(closeDayKind) = True Then
                                cpStart += 2 * patternHgt
                                If longshort = 0 OrElse longshort = -1 Then
                                    cpEnd = cpStart
                                End If

                                showRecordNum += 1
                                wid_ins = x - g.MeasureString(closingdayPattern(closeDayKind), srFont).Width / 2 + 1
                                Mybr.Color = clrClosingDay
                                g.DrawString(closingdayPattern(closeDayKind), srFont, Mybr, wid_ins, cpStart)
                                bCLDay = True
                            End If
                        End Using

                        ' Appends a [left, top, right, bottom] rectangle to kc.mrPos, which must
                        ' already be allocated because UBound is taken on it. The x values include
                        ' curFromInd*width, so they are chart positions rather than screen
                        ' positions. The width is at least 6.
                        If isRecLong OrElse bCLDay Then
                        ReDim Preserve .mrPos(UBound(.mrPos) + 1)
                        .mrPos(UBound(.mrPos)) = New Integer(3) {}
                        Dim posArr() As Integer = .mrPos(UBound(.mrPos))
                        posArr(0) = kc.curFromInd * width + x_s

                        If width < 6 Then
                            posArr(2) = posArr(0) + 6 - 1
                        Else
                            posArr(2) = posArr(0) + width - 1
                        End If

                        ' When stacking downward, the rectangle runs from the first mark (cpEnd)
                        ' to the last mark plus showRecordNum rows. When stacking upward, it runs
                        ' from the last mark, which is the top one.
                        If bonoArrowV = True Then
                            posArr(1) = cpEnd
                        Else
                            posArr(1) = cpStart
                        End If
                        posArr(3) = cpStart + srFont.Size * 1.5 * showRecordNum
                        End If

                    End With


                End If

                If Not kc.singleRecord Is Nothing Then
                    If isRecShort Then

                        ' srPos is allocated lazily and reused for each single-record arrow, so it
                        ' keeps only the most recent one.
                        If kc.srPos Is Nothing Then
                            ReDim kc.srPos(3)
                        End If

                        Dim arrowTop As Object = cpStart + 2 * patternHgt

                        ' hgt_R is half the bar width, rounded into an Integer. It is the arrow's
                        ' half-width and the unit for the padding below.
                        hgt_R = bono / 2
                        Dim cr As Object = hgt_R
                        Dim srVsymbolHeight As Object = 20
                        Dim bFilled As Object = True

                        Dim clr As Color = clrBH
                        ' The arrow is dark red when field 1 (buy) of the single record is
                        ' non-zero, and green otherwise.
                        If LongShortRecord(1)(1) <> 0 Then clr = clrDark

                        drawToolDLL.dt.drawArrowByTopPnt(cp, x, arrowTop - 2 * cr, width, bonoArrowV, bFilled, clr, False)


                        If bonoArrowV = True Then
                            kc.srPos(1) = arrowTop
                        Else
                            kc.srPos(1) = arrowTop - srVsymbolHeight
                        End If

                        kc.srPos(0) = x - hgt_R
                        kc.srPos(2) = hgt_R * 2
                        kc.srPos(3) = srVsymbolHeight

                        ' srPos becomes [left, top, right, bottom] in chart positions. Example:
                        ' x=100, width=10, curFromInd=50 give left 95+500=595 and right 605. The
                        ' width is again at least 6.
                        kc.srPos(0) = kc.curFromInd * width + kc.srPos(0)

                        If width < 6 Then
                            kc.srPos(2) = kc.srPos(0) + 6
                        Else
                            kc.srPos(2) = kc.srPos(0) + hgt_R * 2
                        End If

                        If bonoArrowV = True Then
                            kc.srPos(1) -= 2 * cr
                        End If

                        If width < 6 Then
                            ' srPos(3) still holds the symbol height of 20 here, so bottom = top +
                            ' 20 + the arrow size.
                            kc.srPos(3) += kc.srPos(1) + 6
                        Else
                            kc.srPos(3) += kc.srPos(1) + hgt_R * 2
                        End If

                        ' A closing-day mark not drawn in the all-records block goes just past the
                        ' arrow: below its rectangle when stacking downward, and one step above
                        ' its top otherwise.
                        If closeDayKind <> -1 AndAlso clsdayPtnShow(closeDayKind) = True AndAlso bCLDay = False Then

                            wid_ins = x - g.MeasureString(closingdayPattern(closeDayKind), srFont).Width / 2 + 1
                            Using Mybr As New SolidBrush(clrClosingDay)

                                If bonoArrowV = True Then
                                    g.DrawString(closingdayPattern(closeDayKind), srFont, Mybr, wid_ins, kc.srPos(3) + 2)
                                Else
                                    g.DrawString(closingdayPattern(closeDayKind), srFont, Mybr, wid_ins, kc.srPos(1) + patternHgt)
                                End If

                            End Using


                            bCLDay = True
                        End If

                        ' The rectangle is padded by 4*hgt_R on the side away from the bar.
                        If bonoArrowV = True Then '只有一筆資料在底部
                            kc.srPos(3) += hgt_R * 4
                        Else
                            kc.srPos(1) -= hgt_R * 4
                        End If

                    End If
                End If

                ' Handles a closing day with no mark drawn yet, e.g. when the all-records view is
                ' off. bono is reused here as the mark's y. The top and bottom of the new mrPos
                ' entry are ordered by the stacking direction.
                If closeDayKind <> -1 AndAlso clsdayPtnShow(closeDayKind) = True AndAlso bCLDay = False Then
                    bono = cpStart + 2 * patternHgt
                    wid_ins = x - g.MeasureString(closingdayPattern(closeDayKind), srFont).Width / 2 + 1
                    Using Mybr As New SolidBrush(clrClosingDay)
                        g.DrawString(closingdayPattern(closeDayKind), srFont, Mybr, wid_ins, bono)
                    End Using
                    ReDim Preserve kc.mrPos(UBound(kc.mrPos) + 1)
                    kc.mrPos(UBound(kc.mrPos)) = New Integer(3) {}
                    Dim posArr() As Integer = kc.mrPos(UBound(kc.mrPos))
                    posArr(0) = kc.curFromInd * width + x_s
                    posArr(2) = posArr(0) + width - 1
                    If bonoArrowV = True Then
                        posArr(1) = cpStart
                        posArr(3) = bono
                    Else
                        posArr(1) = bono
                        posArr(3) = cpStart
                    End If

                End If
            End If
        Catch ex As Exception
            Dim logstr As String = ex.ToString
            sendLogStrToServer(logstr, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Marker font size follows bar width: under 8 gives 8, under 11 gives 9, under 14 gives 10,
    ''' under 17 gives 11, otherwise 12. Example: KGap 12 gives size 10.
    ''' </summary>
    Private Sub setsrFontSize(ByVal KGap As Single)
        Dim sfontsize As Integer
        Dim newStyle As FontStyle

        ' The style is rebuilt flag by flag from the current font so that a resize keeps bold,
        ' italic, strikeout and underline.
        If srFont.Bold = True Then newStyle += FontStyle.Bold
        If srFont.Italic = True Then newStyle += FontStyle.Italic
        If srFont.Strikeout = True Then newStyle += FontStyle.Strikeout
        If srFont.Underline = True Then newStyle += FontStyle.Underline

        If KGap < 8 Then
            sfontsize = 8
        ElseIf KGap < 11 Then
            sfontsize = 9
        ElseIf KGap < 14 Then
            sfontsize = 10
        ElseIf KGap < 17 Then
            sfontsize = 11
        Else
            sfontsize = 12
        End If

        ' The old font is disposed and replaced only when size or style differ, so repeated calls
        ' at the same width allocate nothing.
        If srFont.Size <> sfontsize OrElse srFont.Style <> newStyle Then
            srFont.Dispose()
            srFont = New Font(srFont.Name, sfontsize, newStyle)
        End If
    End Sub

    ''' <summary>
    ''' Splits pstr on ':' and trims each token. Mode 0 is true if any token is "1" or "2", and any
    ''' other mode if any token is "3" or "4". Example: "0: 2" is true for mode 0 and false for mode
    ''' 1.
    ''' </summary>
    Private Function checkPattern(ByVal mode As Integer, ByVal pstr As String) As Boolean
        Dim pps() As String = Split(pstr, ":")
        For k As Integer = 0 To UBound(pps)
            Dim t As String = pps(k).Trim
            If mode = 0 Then
                If t = "1" OrElse t = "2" Then Return True
            Else
                If t = "3" OrElse t = "4" Then Return True
            End If
        Next

        Return False
    End Function

    Private Function getPriceGap(ByVal ct_r As String) As Single
        Dim md As Integer
        Dim txtb As ToolStripTextBox
        Dim st As String

        ' Maps the chart type to a slot in the manual-settings menu and manuPGV. Numeric 1–5 map
        ' to 0–4, then 6–10→5, up to 31–60→10; "日"→11, "週"→12, "月"→13. Any other value leaves md
        ' at 0.
        If IsNumeric(ct_r) = True Then
            Select Case CInt(ct_r)
                Case Is <= 5
                    md = CType(ct_r, Integer) - 1
                Case Is <= 10
                    md = 5
                Case Is <= 15
                    md = 6
                Case Is <= 20
                    md = 7
                Case Is <= 25
                    md = 8
                Case Is <= 30
                    md = 9
                Case Is <= 60
                    md = 10
            End Select
        Else
            Select Case ct_r
                Case "日"
                    md = 11
                Case "週"
                    md = 12
                Case "月"
                    md = 13
            End Select
        End If

        txtb = CType(CType(uic.TSMI_手動設定.DropDownItems(md), ToolStripMenuItem).DropDownItems(0), ToolStripTextBox)
        st = txtb.Text

        ' Only an integer above 1 typed in the slot's text box updates manuPGV. Otherwise the last
        ' stored value is returned.
        If IsNumeric(st) AndAlso CType(st, Integer) > 1 Then
            manuPGV(md) = CType(txtb.Text, Integer)
        End If


        Return manuPGV(md)
    End Function

    '傳入要找之值
    Public Sub getMaxMinVal(ByVal ssi As Integer, ByVal tendi As Integer, ByRef kc As KChart, ByRef tmax As Single, ByRef tmin As Single, Optional ByRef cp As baseClassPaint = Nothing)

        Dim ct_r As String = kc.chartType
        Dim tds As Object()() = kc.tFVArray
        Dim oCT1, oCT2 As Integer
        Dim i As Integer
        getIndByCTtype(ct_r, oCT1, oCT2)

        For i = ssi To tendi
            If tds(i) IsNot Nothing Then '20191213 kc.mainCT 由同步股得到時，kc.foundData 才會是true，會影響kc.chartType的結果，因此有可能會於此爆錯
                If tmax < tds(i)(oCT1) Then
                    tmax = tds(i)(oCT1)
                    If cp IsNot Nothing Then cp._Maxind = i
                End If

                If tmin > tds(i)(oCT2) Then
                    tmin = tds(i)(oCT2)
                    If cp IsNot Nothing Then cp._Minind = i
                End If
            End If

        Next

    End Sub

    '從k線圖類別，取得高低價欄位
    Public Sub getIndByCTtype(ByRef ct_r As String, ByRef ind1 As Integer, ByRef ind2 As Integer)
        ' Daily and weekly rows keep high and low in columns 3 and 4. Every other chart type uses
        ' columns 2 and 3.
        If ct_r = "日" OrElse ct_r = "週" Then
            ind1 = 3
            ind2 = 4
        Else
            ind1 = 2
            ind2 = 3
        End If
    End Sub

    Public Sub readTestData(ByVal tstarti As Integer, ByVal tendi As Integer, ByRef dt As Object()())


    End Sub
End Module
