' Turns a cursor position over one of the chart picture boxes into a bar index into tFVArray, then
' redraws the hover overlay for that bar. The overlay has a crosshair on every CBoard, an
' InfoLabel popup with trade records or settlement-day text, and the cLabel price tag at the
' cursor height. The steps run in a fixed order: compute the index, update the info label, draw
' the cross lines, hit-test records, place the labels, and finally RefreshKVBoard. They share the
' class fields for the visible window (curFromInd, curToInd, KGap) with the record rectangles in
' mrPos and srPos. DT_MouseMove is called first and is the only step that also runs while loading.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Runtime.Remoting.Metadata.W3cXsd2001
Imports miscDLL

Partial Public Class KChart
    Implements IDisposable
    'Public mrPos()() As Integer '所有record的位置
    'Public tFVArray()() As Object '全時間
    ''' <summary>
    ''' Handles the cursor at X, Y inside picture box pbxInd. Box 0 is the price chart and gets the
    ''' trade and settlement popups. The other boxes get only the crosshair and a price label. Each
    ''' stage has its own Try, so a failure is logged under its own tag and the later stages still
    ''' run.
    ''' </summary>
    Private Sub MouseMove(ByVal X As Integer, ByVal Y As Integer, ByVal pbxInd As Integer)
        ' DT_MouseMove runs ahead of the loading and range checks, so it still receives moves that
        ' the rest of this method ignores.
        If dt_var.dto IsNot Nothing Then
            DT_MouseMove(Me, X, Y, pbxInd)
        End If
        ' Stops while data is loading or when the visible window reaches past the last real bar,
        ' because later steps index tFVArray by positions inside that window.
        If isLoading Then
            Return
        ElseIf curFromInd > tFVArealInd OrElse curToInd > tFVArealInd Then
            Return
        End If
        Dim pb As PictureBox = Nothing
        Dim px As Single = X, py As Single = Y
        Dim Ind As Integer, ct As String = chartType
        ' A tFVArealInd of -1 means there are no real bars, so there is nothing to hover over.
        If tFVArray Is Nothing OrElse tFVArealInd = -1 Then
            Return
        End If
        ' The bar slot inside the visible window is the pixel divided by the bar width, offset by
        ' the first visible bar. For example, KGap 8, X 45 and curFromInd 100 give Floor(5.625) =
        ' 5, so Ind is 105. Past the last bar the index is clamped to tFVArealInd.
        Ind = Math.Floor(px / KGap) + curFromInd 'index start 0
        If Ind > tFVArealInd Then
            Ind = tFVArealInd
        End If
        ' A negative index can only come from a negative X or a negative curFromInd, so nothing is
        ' drawn.
        If Ind < 0 Then
            Return
        End If
        ' The hovered index is kept in the class field avgLineInd.
        avgLineInd = Ind
        Dim dt() As Object = Nothing, tyear As String
        Dim j As Integer
        tyear = Trim(mainForm.timeLabel.Text)
        ' pbar is the pixel gap between the bar centre or cursor and the InfoLabel. pat is the
        ' price format for the main box's cLabel text.
        Dim pat As String = getpricepattern(dTind, 0), pbar As Object = 10, retInd As Integer, type As Integer, recType As Integer
        Dim uncloseSize As Integer, uncloseprice As Single
        Dim retVals() As Object = Nothing
        Dim CL_nowVal As Single
        Try
            pb = pbx(pbxInd)
            dt = tFVArray(Ind)
            gettime(ct, dt)
            ' cnt is pulled back by 1000 once it passes 1000, so it stays within 1 to 1000.
            cnt += 1
            If cnt > 1000 Then cnt -= 1000
            clearCboard()
            ' px now counts pixels from the start of the whole series, while py stays relative to
            ' the box. The record hit tests below compare against mrPos and srPos in these
            ' coordinates.
            px += (curFromInd) * KGap
            ' The cursor is right of the last visible bar's edge. For example, curToInd 150 with
            ' KGap 8 gives a limit of 1208. The popup is hidden, and the board is refreshed only
            ' for kcInd 0 or when the data is complete.
            If px >= (curToInd + 1) * KGap Then
                InfoLabel.Visible = False
                If kcInd = 0 OrElse mainForm.isDataComplete Then
                    RefreshKVBoard()
                End If
                Return
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString & "=>MouseMove1 - pbxind:" & pbxInd & ",pbx.lens:" & pbx.Length & ",ind:" & Ind _
                               & ",tFVA.lens:" & tFVArealInd + 1 & ",ct:" & ct & ",i:" & j _
                               & ",CBoard.lens:" & CBoard.Length, False, False)
        End Try

        Try
            updateKVinfoLabel(Ind)
        Catch ex As Exception
            sendLogStrToServer(ex.ToString & "=>MouseMove2 - pbxind:" & pbxInd & ",pbx.lens:" & pbx.Length & ",ind:" & Ind _
                               & ",tFVA.lens:" & tFVArealInd + 1 & ",ct:" & ct _
                               & ",CBoard.lens:" & CBoard.Length, False, False)
        End Try
        ' The crosshair needs both showC() and isDTDone. maxP and minP are read only so they can
        ' be written into the MouseMove6 log line.
        Dim ishh As Boolean = showC()
        Dim isshowtrans As Boolean = False
        Dim maxP As Single = MBoard(pbxInd)._lbMax, minP As Single = MBoard(pbxInd)._Min
        Try
            '劃十字線
            If ishh AndAlso isDTDone Then
                ' This is the centre of the hovered bar in box coordinates. With Ind 105,
                ' curFromInd 100 and KGap 8 it gives 5*8 + 4 = 44.
                CL_nowVal = (Ind - curFromInd) * KGap + KGap / 2
                Using gpen As New Pen(CrossColor)
                    ' The loop ends at the first empty pbx slot, and box 1 is skipped when the
                    ' layout hides it. The box under the cursor gets the full cross at Y; every
                    ' other box gets only the vertical line at the same X.
                    For j = 0 To UBound(pbx)
                        If pbx(j) Is Nothing Then Exit For
                        If j = 1 AndAlso kcLayout(kcInd).isShowV = False Then
                            Continue For
                        End If
                        If j = pbxInd Then
                            CBoard(j).DrawCrossLine(pb.Size, gpen, CL_nowVal, Y)
                        Else
                            CBoard(j).DrawVerticalLine(pbx(j).Height, gpen, CL_nowVal)
                        End If
                    Next
                End Using
            End If
            If pbxInd = 0 Then
                InfoLabel.Text = ""
                ' In all-record mode the cursor is tested against every rectangle in mrPos.
                ' Otherwise it is tested against the single srPos rectangle.
                If isshowAllRecord Then
                    Dim retInfo(1) As Object
                    Dim getTran As Boolean = True
                    Try
                        ' Because getTran is True, this condition and the Ind >= kcbaseInd test
                        ' below both depend only on mrPos having at least one entry.
                        If UBound(mrPos) > -1 AndAlso ((kcbaseInd <= tFVArealInd AndAlso practiceMode = 0) OrElse getTran) Then
                            ' A record is looked up only when the current data index matches the
                            ' selected one. That is dTselectedInd for kcInd other than 0, and
                            ' trandtInd for kcInd 0.
                            Dim checkdt As Boolean = (kcInd <> 0 AndAlso dTselectedInd = dTind) OrElse (kcInd = 0 AndAlso trandtInd = dTind)
                            ' This finds the first rectangle that contains the cursor. If none
                            ' contains it, j ends at UBound + 1, and the checks at 108 and 162
                            ' depend on that.
                            For j = 0 To UBound(mrPos)
                                If px >= mrPos(j)(0) AndAlso py >= mrPos(j)(1) AndAlso px <= mrPos(j)(2) AndAlso py <= mrPos(j)(3) Then Exit For
                            Next
                            If j <= UBound(mrPos) Then
                                If checkdt Then
                                    If Ind >= kcbaseInd OrElse getTran Then
                                        ' handleShowRecord fills retInfo, retInd and recType. When
                                        ' both retInfo slots are set, slot 1 is the one displayed.
                                        handleShowRecord(Me, tFVArray, dt, Ind, getTran, retInfo, retInd, recType)
                                    End If
                                End If
                                If retInfo(0) IsNot Nothing OrElse retInfo(1) IsNot Nothing Then
                                    Dim retV()
                                    Dim sb As Text.StringBuilder
                                    If retInfo(1) IsNot Nothing Then
                                        retV = retInfo(1)
                                    Else
                                        retV = retInfo(0)
                                    End If
                                    sb = New Text.StringBuilder(32)
                                    ' retV holds the time, buy average, buy count, sell average
                                    ' and sell count. A side whose average is 0 is left out of the
                                    ' text.
                                    sb.Append("時間: " & retV(0) & vbCrLf)
                                    If retV(1) <> 0 Then sb.Append("買進: " & retV(2) & " 口" & vbCrLf & "均價: " & Format(retV(1), "0.0") & vbCrLf)
                                    If retV(3) <> 0 Then sb.Append("賣出: " & retV(4) & " 口" & vbCrLf & "均價: " & Format(retV(3), "0.0") & vbCrLf)

                                    ' The open position size always appears. Its average price is
                                    ' added only when the size is not 0.
                                    getUncloseInfo(Me, recType, uncloseSize, uncloseprice)
                                    sb.Append("未平倉：" & uncloseSize & " 口")
                                    If uncloseSize <> 0 Then
                                        sb.Append(vbCrLf & "均價：" & Format(uncloseprice, "0.0"))
                                    End If
                                    InfoLabel.Text = sb.ToString
                                    InfoLabel.BackColor = Color.Lavender
                                    InfoLabel.ForeColor = Color.Black
                                    isshowtrans = True
                                    ' The RichTextBox Name holds the record index it currently
                                    ' highlights. Highlighting and redrawing happen only when
                                    ' retInd differs, so hovering the same record again does not
                                    ' redraw. The redraw is also skipped while Timer2 is enabled.
                                    If kcInd <> 0 AndAlso (Not IsNumeric(mainForm.RichTextBox1.Name) OrElse retInd <> CInt(mainForm.RichTextBox1.Name)) Then
                                        With mainForm
                                            handleCurLine(.RichTextBox1, retInd, True)
                                            singleRecord = Nothing
                                            If mainForm.Timer2.Enabled = False Then DrawAll(False, Nothing)
                                        End With
                                    ElseIf kcInd = 0 Then
                                        Dim tpp As RichTextBox
                                        ' For kcInd 0, the first RichTextBox in PanelInfo's Panel1
                                        ' whose Name differs from retInd is highlighted. The chart
                                        ' is redrawn, the sdpr cross is moved, and the search
                                        ' stops.
                                        For Each ctl As Control In CType(Me.basePanel.Parent.Controls("PanelInfo"), SplitContainer).Panel1.Controls
                                            If TypeOf ctl Is RichTextBox Then
                                                tpp = ctl
                                                If Not IsNumeric(tpp.Name) OrElse retInd <> CInt(tpp.Name) Then
                                                    handleCurLine(tpp, retInd, True)
                                                    singleRecord = Nothing
                                                    DrawAll(False, Nothing)
                                                    If sdpr IsNot Nothing AndAlso sdpr.glrc IsNot Nothing Then
                                                        sdpr.glrc.setCrossPosNdraw(retInd)
                                                    End If
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        End If
                        ' The settlement note for the "日" chart type is added only when the cursor
                        ' is on a record rectangle, and it is appended below any trade text.
                        If j <= UBound(mrPos) AndAlso ct = "日" AndAlso isDateClosingDay(dt(0), False) Then
                            Dim tpp As String
                            ' The label is chosen by comparing the month characters (positions
                            ' 5-6) of dt(0) with those of the date two days earlier. If the month
                            ' differs, closingdayPattern(1) is used; otherwise
                            ' closingdayPattern(0) plus the product name. dTind 1 takes its name
                            ' from combo1items(0).
                            If Mid(getDateByOffset(dt(0), -2), 5, 2) <> Mid(dt(0), 5, 2) Then
                                tpp = New Text.StringBuilder(globalVars.closingdayPattern(1) & "摩台指結算日").ToString
                            ElseIf dTind = 1 Then
                                tpp = New Text.StringBuilder(globalVars.closingdayPattern(0) & combo1items(0) & "結算日").ToString
                            Else
                                tpp = New Text.StringBuilder(globalVars.closingdayPattern(0) & combo1items(dTind) & "結算日").ToString
                            End If
                            If InfoLabel.Text = "" Then
                                InfoLabel.Text = tpp
                            Else
                                InfoLabel.Text &= vbCrLf & tpp
                            End If
                            InfoLabel.ForeColor = Color.Black
                            InfoLabel.BackColor = Color.Lavender
                            isshowtrans = True
                        End If
                    Catch ex As Exception
                        sendLogStrToServer(ex.ToString & "=>MouseMove3 - ind:" & Ind & ",tFVA.lens:" & tFVArealInd + 1 & ",ct:" & ct _
                                           & "i:" & j & ",mrpos:" & mrPos.Length & ",kcind:" & kcInd & ",retInd:" & retInd _
                                           & ",kbcheck:" & getTran & ",dti:" & dTind, False, False)
                    End Try
                Else
                    ' The single-record popup needs singleRecord, srPos and the cursor inside the
                    ' srPos rectangle.
                    If singleRecord IsNot Nothing AndAlso srPos IsNot Nothing AndAlso px >= srPos(0) AndAlso py >= srPos(1) AndAlso px <= srPos(2) AndAlso py <= srPos(3) Then
                        Dim tbuy As String = "買進: ", tdate2 As String = "", ttime2 As String = ""
                        Try
                            ' A side flag of "1" switches the label from buy to sell.
                            If singleRecord(1) = "1" Then
                                tbuy = "賣出: "
                            End If

                            ' singleRecord(0) is split at "@" into a date part and a time part.
                            ' Without an "@", Mid gets a length of -1 and throws, which is logged
                            ' under MouseMove4.
                            tdate2 = Mid(singleRecord(0), 1, InStr(singleRecord(0), "@") - 1)
                            ttime2 = Mid(singleRecord(0), InStr(singleRecord(0), "@") + 1)
                            Dim sb As New Text.StringBuilder(32)
                            ' A numeric chart type shows hh:mm:ss from the time part. Without a
                            ' "/" (InStr = Nothing compares with 0), "日" shows the month and day
                            ' digits and other types format the date with
                            ' getDateStrWSlashByNumStr. With a "/", the string is split at ":"
                            ' instead.
                            If IsNumeric(ct) Then
                                sb.Append("時間: " & Mid(ttime2, 1, 2) & ":" & Mid(ttime2, 3, 2) & ":" & Mid(ttime2, 5, 2))
                            ElseIf InStr(singleRecord(0), "/") = Nothing Then
                                If ct = "日" Then
                                    sb.Append("時間: " & Mid(tdate2, 5, 2) & "/" & Mid(tdate2, 7, 2) & "@" & Mid(ttime2, 1, 2) & Mid(ttime2, 3, 2) & Mid(ttime2, 5, 2))
                                Else
                                    sb.Append("時間: " + getDateStrWSlashByNumStr(tdate2) + "@" + Mid(ttime2, 1, 2) + Mid(ttime2, 3, 2) + Mid(ttime2, 5, 2))
                                End If
                            Else
                                Dim timehead As String = Mid(singleRecord(0), 1, InStr(singleRecord(0), ":") - 1), timetail As String = Mid(singleRecord(0), InStr(singleRecord(0), ":") + 1)
                                If ct = "日" Then
                                    sb.Append("時間: " & Mid(timetail, 1, 2) & ":" & Mid(timetail, 3, 2) & ":" & Mid(timetail, 5, 2))
                                Else
                                    sb.Append("時間: " & timehead & "@" & timetail)
                                End If
                            End If

                            ' The lot count shown is numContPerTran, not a value read from the
                            ' record.
                            InfoLabel.Text = sb.Append(vbCrLf & tbuy & numContPerTran & " 口" & vbCrLf & "價格: " & singleRecord(2) & vbCrLf).ToString
                            InfoLabel.ForeColor = Color.Black
                            InfoLabel.BackColor = Color.Lavender
                            isshowtrans = True
                        Catch ex As Exception
                            sendLogStrToServer(ex.ToString & "=>MouseMove4 - tdate2:" & tdate2 & ",ttime2:" & ttime2 & ",ct:" & ct _
                                               & ",kcind:" & kcInd & ",,dti:" & dTind & ",isshowtrans:" & isshowtrans, False, False)
                        End Try

                    ElseIf ct = "日" AndAlso isDateClosingDay(dt(0), False) Then
                        Dim tpp As String = ""
                        Dim sb As New Text.StringBuilder(64)
                        Try
                            If Mid(getDateByOffset(dt(0), -2), 5, 2) <> Mid(dt(0), 5, 2) Then
                                tpp = sb.Append(globalVars.closingdayPattern(1) & "摩台結算日").ToString
                            Else
                                tpp = sb.Append(globalVars.closingdayPattern(0) & combo1items(dTind) & "結算日").ToString
                            End If
                            If InfoLabel.Text = "" Then
                                InfoLabel.Text = tpp
                            Else
                                InfoLabel.Text = sb.Append(InfoLabel.Text & vbCrLf & tpp).ToString
                            End If
                            InfoLabel.ForeColor = Color.Black
                            InfoLabel.BackColor = Color.Lavender
                            isshowtrans = True
                        Catch ex As Exception
                            sendLogStrToServer(ex.ToString & "=>MouseMove5 - dt.lens:" & dt.Length & ",cbstr:" & tpp & ",ct:" & ct _
                                                & ",kcind:" & kcInd & ",,dti:" & dTind & ",isshowtrans:" & isshowtrans, False, False)
                        End Try

                    End If

                End If
                ' The main box formats its price with the product's pattern, and the other boxes
                ' use "0". type selects which labelPanel the cLabel is aligned against.
                cLabel.Text = getPriceLabel(Me, pbxInd, Y, pat)
                type = 0

            Else
                '繪副圖價格線
                cLabel.Text = getPriceLabel(Me, pbxInd, Y, "0")
                type = 1
            End If

            ' pricePos 0 aligns cLabel 1 pixel inside the right edge of its label panel; any other
            ' value puts it at x = 1. Either way it is vertically centred on the cursor.
            If kcLayout(kcInd).pricePos = 0 Then
                cLabel.Location = New Point(labelPanel(type).Width - cLabel.Width - 1, Y - cLabel.Height / 2)
            Else
                cLabel.Location = New Point(1, Y - cLabel.Height / 2)
            End If

            cLabel.BackColor = Color.LightSalmon
            cLabel.ForeColor = Color.Black
        Catch ex As Exception
            sendLogStrToServer(ex.ToString & "=>MouseMove6 - dt.lens:" & dt.Length & ",ct:" & ct _
                               & ",kcind:" & kcInd & ",,dti:" & dTind & ",cLind:" & type & ",isshowtrans=" & isshowtrans _
                               & ",max:" & maxP & ",min:" & minP, False, False)
        End Try


        Try
            '秀InfoLabel
            If pbxInd = 0 AndAlso isshowtrans <> False Then
                ' The popup is anchored to the hovered bar's centre, not the raw cursor, and flips
                ' to the left when it would overflow the box. For example, centre 300, label width
                ' 120, pbar 10 and box width 400 give 430 > 400, so px becomes 180.
                px = (Ind - curFromInd) * KGap + KGap / 2
                If px + InfoLabel.Width + pbar > pb.Width Then
                    px -= InfoLabel.Width
                Else
                    px += pbar
                End If
                ' The popup flips above the cursor when it would overflow the bottom. Only py is
                ' clamped to 1 when negative; px can stay negative.
                If Y + InfoLabel.Height + pbar > pb.Height Then
                    py = Y - InfoLabel.Height
                Else
                    py = Y + pbar
                End If
                If py < 0 Then py = 1
                InfoLabel.Location = New Point(px, py)
                InfoLabel.BringToFront()
                InfoLabel.Visible = True
            Else
                InfoLabel.Visible = False
            End If
            ' RefreshKVBoard runs whether the popup is shown or hidden, as the last step of every
            ' move that gets this far.
            RefreshKVBoard()
        Catch ex As Exception
            sendLogStrToServer(ex.ToString & "=>MouseMove7- dt.lens:" & dt.Length & ",pbxInd:" & pbxInd & ",ct:" & ct _
                               & ",kcind:" & kcInd & ",,dti:" & dTind & ",cLind:" & type & ",isshowtrans=" & isshowtrans _
                               & ",  InfoLabel.Visible:" & InfoLabel.Visible, False, False)
        End Try
    End Sub

End Class
