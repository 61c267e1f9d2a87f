''' <summary>
''' Draws the running total of per-record gains as a line chart on a bitmap shown in a scrollable
''' picture box, with a value scale in a left panel and index labels in a bottom panel. The
''' constructor builds the panel layout and hooks the form's Load and SizeChanged events. On load,
''' doFormLoad splits recordstr on "[" and PracHisTophData turns each entry into a phdata pair and
''' an indData index. drawPbx clears the bitmap and runs DrawPracHistory, which sets _Max and _Min
''' from the cumulative values, draws the grid and zero line, then calls DrawOneDataLine (which
''' reads _Max) and sethLabels. zoomchart rebuilds the bitmap on resize, and setCrossPosNdraw
''' scrolls and redraws with a crosshair at showCrossPos.
''' </summary>
Public Class 損益記錄
    Inherits miscfuncsDLL.baseFuncClass
    Public recordstr As String = ""
    ''' <summary>
    ''' Each element is a pair {index text taken before "]", summed gain of that record}; declared
    ''' with bound -1 so it starts empty and UBound returns -1.
    ''' </summary>
    Public phdata(-1)() As Object
    Public vPanelWidth As Integer = 85
    Public hPanelHeight As Integer = 30
    Public Sub New(w As Integer, h As Integer, trecordstr As String, titlestr As String)
        MyBase.New(w, h, titlestr)
        ' An empty argument leaves recordstr empty, which makes doFormLoad store a single
        ' placeholder point and makes setCrossPosNdraw redraw through this instance's own drawPbx.
        If trecordstr <> "" Then recordstr = trecordstr
        _Max = 0 : _Min = 0
        _BackColor = prachisBackColor
        bPanel.Location = New Point(0, 0)
        bPanel.Name = "bPanel"
        bPanel.Visible = True
        bPanel.BackColor = _BackColor
        bPanel.AutoScroll = True
        bPanel.HorizontalScroll.Enabled = True
        bPanel.VerticalScroll.Enabled = True
        ' set panel's parameters
        nf.Controls.Add(bPanel)
        ' Docking happens after the panel is added to the form, and the side panels and picture
        ' box below are sized from bPanel's size at this point.
        bPanel.Dock = DockStyle.Fill
        ' setup vPanel property
        vPanel.Height = bPanel.Height : vPanel.Width = vPanelWidth
        vPanel.Visible = True
        vPanel.Dock = DockStyle.Left
        bPanel.Controls.Add(vPanel)
        ' setup hPanel property
        hPanel.Width = bPanel.Width : hPanel.Height = hPanelHeight
        hPanel.Visible = True
        hPanel.Dock = DockStyle.Bottom
        bPanel.Controls.Add(hPanel)
        ' setup pbx property
        pbx.Visible = True : pbx.Size = New Size(bPanel.Width - vPanelWidth, bPanel.Height - hPanelHeight)
        bPanel.Controls.Add(pbx)
        pbx.Location = New Point(vPanelWidth, 0)
        _bmp = New Bitmap(pbx.Width, pbx.Height)
        _g = Graphics.FromImage(_bmp)
        _BackColor = prachisBackColor
        _g.Clear(_BackColor)
        ' the set the information label 's proerty
        bPanel.Controls.Add(infoLabel)
        infoLabel.BringToFront()
        infoLabel.AutoSize = True
        infoLabel.Visible = False
        infoLabel.BackColor = Color.Lavender
        infoLabel.Padding = New Padding(5)
        ' set leftLabel's and rightLabel's properties
        leftLabel.Text = "淨" & vbCrLf & "值" & vbCrLf & "變" & vbCrLf & "化" & vbCrLf & "累" & vbCrLf & "計"
        rightLabel.Text = "損益記錄索引"
        vPanel.Controls.Add(leftLabel)
        hPanel.Controls.Add(rightLabel)
        leftLabel.AutoSize = True
        rightLabel.AutoSize = True
        leftLabel.Padding = New Padding(0)
        rightLabel.Padding = New Padding(0)
        leftLabel.Location = New Point(0, 10) : rightLabel.Location =
            New Point(hPanel.Width - rightLabel.Width - 10, hPanel.Height - rightLabel.Height)
        leftLabel.Visible = True : rightLabel.Visible = True
        leftLabel.BringToFront() : rightLabel.BringToFront()
        MyBase.setColorByBrightness()
        AddHandler nf.Load, AddressOf nf_FormLoad
        AddHandler nf.SizeChanged, AddressOf SizeChanged
    End Sub
    Private Sub SizeChanged(sender As Object, e As EventArgs)
        zoomchart()
    End Sub
    Public Overrides Sub zoomchart()
        ' The content needs Dgap pixels per record plus 80; for example, 30 records with Dgap 20
        ' need 680 pixels. It is widened to fill the visible area when smaller.
        Dim tpbWidth As Integer = phdata.Length * Dgap + 80 : Dim tw As Integer = tpbWidth
        Try
            If tpbWidth < pbx.Width Then tw = pbx.Width
            If tpbWidth < bPanel.Width - vPanel.Width Then tw = bPanel.Width - vPanel.Width
            pbx.Height = bPanel.Height - hPanel.Height : _bmp = New Bitmap(tw, pbx.Height)
            pbx.Width = tw
            _g = Graphics.FromImage(_bmp)
            _g.Clear(_BackColor)
            rightLabel.Location = New Point(hPanel.Width - rightLabel.Width - 10,
                    hPanel.Height - rightLabel.Height)
            ' AutoScrollPosition is negative while scrolled, so adding it keeps the picture box
            ' aligned with the current scroll offset instead of snapping back to the left.
            pbx.Location = New Point(bPanel.AutoScrollPosition.X + vPanel.Width, bPanel.AutoScrollPosition.Y)
            ' Redrawing through setCrossPosNdraw keeps the current crosshair on the new bitmap.
            setCrossPosNdraw(showCrossPos)
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Each kept entry must contain "gain" followed by comma-separated fields. Fields 1 and 3 after
    ''' "gain: " are added together as that record's value. For "gain: a,5,b,7" the fields are a, 5,
    ''' b and 7, giving 12. A non-numeric field counts as 0.
    ''' </summary>
    Public Sub PracHisTophData(ByRef pHarray() As String)
        Dim sline As String() : ReDim phdata(-1) : ReDim indData(-1)
        Dim tstr As String : Dim gainstr As String : Dim dexstr As String : Dim hosum As Integer : Dim velsum As Integer
        Dim skipped As Integer : Dim datei As Integer
        For datei = 0 To UBound(pHarray)
            tstr = pHarray(datei)
            ' Blank entries and entries without "gain" are skipped, including the text before the
            ' first "[" that Split leaves in element 0.
            If Trim(tstr) = "" OrElse (InStr(tstr, "gain") = 0) Then skipped += 1 : Continue For
            dexstr = Mid(tstr, 1, InStr(tstr, "]") - 1)
            gainstr = Mid(tstr, InStr(tstr, "gain"))
            If InStr(gainstr, vbCrLf) Then gainstr = Mid(gainstr, 1, InStr(gainstr, vbCrLf) - 1) Else gainstr = Mid(gainstr, 1)
            sline = Split(gainstr, "gain: ") : sline = Split(sline(1), ",")
            hosum = 0 : velsum = 0
            If IsNumeric(sline(1)) Then hosum = sline(1)
            If IsNumeric(sline(3)) Then velsum = sline(3)
            ReDim Preserve phdata(UBound(phdata) + 1)
            phdata(UBound(phdata)) = New Object() {dexstr, hosum + velsum}
            ' datei minus skipped is the number of entries kept before this one, so indData holds
            ' each record's position among kept entries.
            ReDim Preserve indData(UBound(indData) + 1) : indData(UBound(indData)) = datei - skipped
        Next
    End Sub
    Public Sub doFormLoad()
        Dim parts() As String = Split(recordstr, "[")
        ' A bound of 0 means recordstr contains no "[" (an empty string included), so nothing is
        ' parsed and one zero-valued "000000" point stands in without drawing.
        If UBound(parts) = 0 Then
            ReDim Preserve phdata(UBound(phdata) + 1)
            phdata(UBound(phdata)) = New Object() {"000000", 0}
        Else
            PracHisTophData(parts)
            ' The argument is the number of pixels per record left over beyond the current Dgap
            ' when all records share the picture box width minus 5.
            checkDGAPMaxMin(Math.Floor((pbx.Width - 5) / phdata.Length) - Dgap)
            drawPbx()
        End If
        If Not bEnough Then miscDLL.miscFuncs.setForeColorWhenBackColorTooDark(bPanel, True)
        ' cLabel is the crosshair value tag. It is added after the vPanel labels so it sits above
        ' them, and it stays hidden until DrawPracHistory places it.
        vPanel.Controls.Add(cLabel) : cLabel.Visible = False
        cLabel.BackColor = Color.DarkOrange : cLabel.BringToFront()
        cLabel.AutoSize = True : cLabel.Padding = New Padding(2) : cLabel.ForeColor = Color.Black
        ' must add at the last to put it on the top
    End Sub
    Public Overridable Sub setCrossPosNdraw(ind As Integer)
        Try
            ' Crosshair positions come two per record, so ind divided by 2 gives the record index,
            ' and the panel scrolls to that record's x position.
            bPanel.AutoScrollPosition = New Point(Dgap * Math.Floor(ind / 2), nf.AutoScrollPosition.Y)
            showCrossPos = ind
            ' When a record string was supplied, the redraw goes to the drawPbx of
            ' UserFuncM.sdpr.glrc rather than this instance's.
            If recordstr <> "" Then UserFuncM.sdpr.glrc.drawPbx() Else drawPbx()
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    Public Overridable Sub nf_FormLoad(sender As Object, e As EventArgs)
        doFormLoad()
    End Sub
    Public Sub drawPbx(Optional setlab As Boolean = True, Optional ByRef phd As Object()() = Nothing)
        Try
            _g.Clear(_BackColor)
            ' A lone "000000" placeholder gets no bottom labels.
            If phd IsNot Nothing AndAlso phd.Length = 1 AndAlso phd(0)(0) = "000000" Then setlab = False
            DrawPracHistory(setlab, phd)
            _g.DrawImage(_bmp, 0, 0)
            pbx.Refresh()
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    Public Overloads Sub setPenProperty(ByRef _pen As Pen, Optional mystyle As Integer = Drawing2D.DashStyle.Dash)
        Dim myDash() As Single = {1, 4}
        _pen.DashStyle = mystyle : _pen.DashPattern = myDash
        _pen.Color = Color.DimGray
    End Sub
    Public Overloads Sub DrawPracHistory(Optional setlab As Boolean = True, Optional ByRef phd As Object()() = Nothing)
        Dim y As Integer : Dim dt As Object()() = Nothing
        ' this part is copied from future chart object 
        Dim Xgap As Single : Dim vnum As Single
        Dim Xtmp As Integer : Dim ChartWidth As Integer : Dim ChartHeight As Integer
        Dim totsum As Integer : Dim dataArr, scale As Single : Dim lcolor As Color
        Dim labBckColor As Color
        Dim unity_y As Single
        Try
            ' An explicit phd array is drawn in place of phdata, and the bottom labels are built
            ' from the same array.
            If phd IsNot Nothing Then dt = phd Else dt = phdata
            ' set chart width/height
            ChartWidth = pbx.Width : ChartHeight = pbx.Height
            If bEnough Then
                lcolor = Color.Blue : labBckColor = Color.Black
            Else
                labBckColor = Color.White : lcolor = Color.Cyan
            End If
            ' Set axis
            Using tPen As New Pen(lcolor)
                _g.DrawLine(tPen, 0, 0, 0, ChartHeight)
                _g.DrawLine(tPen, 0, ChartHeight - 1, ChartWidth - 1, ChartHeight - 1)
            End Using
            ' With no data, only a middle line labelled "0" is drawn.
            If UBound(dt) = -1 Then
                y = ChartHeight / 2
                Using tPen As New Pen(labBckColor)
                    _g.DrawLine(tPen, 0, y, ChartWidth - 1, y)
                End Using
                setPanelLabels(New String() {"0"}, New Single() {y}, vLab, vPanel, pbx, 0)
                Exit Sub
            End If
            ' Xgap is how many records fit at Dgap pixels each, capped at the record count. For
            ' example, width 405 with Dgap 20 fits 20, and 12 records cap it at 12.
            dataArr = ChartWidth - 5
            For scale = Dgap To 2 Step -0.5
                Xgap = Math.Floor(dataArr / Dgap)
                If Xgap > UBound(dt) + 1 Then Exit For
            Next
            If Xgap > UBound(dt) + 1 Then Xgap = UBound(dt) + 1
            ' There is one grid division per 50 pixels of height, kept between 2 and 5. A
            ' 300-pixel chart gets 5.
            Dim vseg : vseg = ChartHeight / 50 : If vseg > 5 Then vseg = 5 Else If vseg < 2 Then vseg = 2
            Dim maxX As Integer = ChartWidth : Dim vpos As Integer
            Dim vLabels(-1) As String : Dim vLabelheights(-1) As Single
            setPenProperty(_pen, 1)
            Dim labRangeHeight As Single : labRangeHeight = ChartHeight - 10 : Dim diff_vLabel As Single : diff_vLabel = labRangeHeight / vseg
            ' _Max and _Min track the running total over the visible records only, not the
            ' individual gains.
            _Max = -10000000000.0# : _Min = 10000000000.0#  '+-10000000000
            For y = 0 To Xgap - 1
                totsum += dt(y)(1)
                If _Max < totsum Then _Max = totsum
                If _Min > totsum Then _Min = totsum
            Next
            ' statistics data
            If Xgap = 1 Then
                _Max += 30 : _Min -= 30
            Else
                If _Max - _Min < 30 Then _Max = _Min + 30
            End If
            ' Zero is forced into the range so the zero line always falls inside the chart.
            If _Max < 0 Then _Max = 0
            If _Min > 0 Then _Min = 0
            ' the more accurate method, calc _Max by double, but at the end, convert to Single then do futher process.
            Dim iRange As Double : iRange = _Max - _Min
            ' calc unit space
            unity_y = labRangeHeight / iRange
            ReDim vLabels(vseg) : ReDim vLabelheights(vseg)
            ' setup frame's top and bottom value
            Dim maximu_y As Single
            ' calc better segment  
            For y = 1 To 10000000
                If y * vseg >= iRange Then Exit For
            Next
            maximu_y = CType(y, Single)
            ' set the large amount
            Dim fontinst As Font = New Label().Font
            vLabels(0) = Format(_Min + vseg * maximu_y, "0")
            vLabelheights(0) = 0
            ' draw small division
            ' draw gray line
            Dim tinyvar As Integer = vLabels(0) - maximu_y
            vpos = diff_vLabel + 10
            For y = 1 To vseg
                _g.DrawLine(_pen, 5, vpos, maxX, vpos)
                vLabels(y) = Format(CType(tinyvar, Integer), "0")
                vLabelheights(y) = vpos
                vpos = vpos + diff_vLabel ' one division per label, as DataAnalysis.DrawStatistics steps by tintY
                tinyvar -= maximu_y
            Next
            ' An extra "0" label is appended at the zero line's pixel height, which is measured
            ' down from _Max by 10 pixels plus unity_y per unit.
            ReDim Preserve vLabels(UBound(vLabels) + 1)
            ReDim Preserve vLabelheights(UBound(vLabelheights) + 1)
            vLabels(UBound(vLabels)) = Format(CType(0, Integer), "0")
            tinyvar = System.Math.Abs(_Max - 0) * unity_y + 10
            vLabelheights(UBound(vLabelheights)) = tinyvar
            ' draw x-axis 
            Using tPen As New Pen(labBckColor)
                _g.DrawLine(tPen, 0, tinyvar, maxX, tinyvar)
            End Using
            ' draw label
            setPanelLabels(vLabels, vLabelheights, vLab, vPanel, pbx, 0)
        Catch ex As Exception
            sendLogStrToServer("DrawPracHistory1: " & ex.ToString, False, False)
        End Try
        Try
            ' mrPos is rebuilt during this pass, so it holds only the points drawn now.
            ReDim mrPos(-1) : totsum = dt(0)(1)
            If Xgap = 1 Then
                DrawOneDataLine(5, Dgap, totsum, totsum, unity_y, True)
            Else
                For y = 0 To Xgap - 1
                    Dim mymdb As Object() = dt(y)
                    Dim lposX As Single : Dim hosum As Integer : Dim vposY As Integer
                    ' calculate x using Dgap and index
                    lposX = Dgap * y + 5
                    hosum = totsum
                    ' but if index is the last one, then the number should manually calculate by Min value
                    ' then the next loop will run recursively to draw a vertical line to MaxY = Min
                    If y + 1 <= UBound(dt) Then vposY = dt(y + 1)(1) : totsum = totsum + vposY Else totsum = _Min - 1
                    ' For the record under the crosshair, an odd position marks the running total
                    ' through that record. An even position (after the first record) marks the
                    ' total before it. Gray lines cross at that value, and cLabel shows it beside
                    ' the scale.
                    If showCrossPos <> -1 AndAlso y = Math.Floor(showCrossPos / 2) Then
                        Dim ty As Single : ty = hosum
                        If showCrossPos Mod 2 = 0 AndAlso y > 0 Then ty -= dt(y)(1)
                        Dim tvpos As Single : tvpos = (_Max - ty) * unity_y + 10
                        _g.DrawLine(Pens.Gray, 0, tvpos, CType(pbx.Width, Single), tvpos)
                        _g.DrawLine(Pens.Gray, lposX, 0, lposX, CType(pbx.Height, Single))
                        cLabel.Text = getNumStr(ty.ToString)
                        vPanel.Controls.Add(cLabel)
                        cLabel.Location = New Point(vPanel.Width - cLabel.Width, tvpos)
                        cLabel.Visible = True
                        cLabel.BringToFront()
                    End If
                    ' Each segment joins point y to y+1, so the last visible index adds no
                    ' segment.
                    If y <= Xgap - 2 Then
                        DrawOneDataLine(lposX, Dgap, hosum, totsum, unity_y, False)
                    End If
                Next
            End If
            If setlab Then sethLabels(dt, Dgap)
        Catch ex As Exception
            sendLogStrToServer("DrawPracHistory2: " & ex.ToString, False, False)
        End Try
    End Sub
    Public Overridable Sub sethLabels(ByRef dt As Object()(), ByVal DGap As Single)
        Dim i As Integer : Dim totsum As Integer : Dim datei As String : Dim txColor As Color = Color.Black
        ' step0 is the label stride that keeps labels about 30 pixels apart. With DGap 8 it is 4,
        ' so only labels 0, 4, 8 and so on stay visible.
        Dim step0 As Integer = Math.Ceiling(30 / DGap) : Dim gainflag As Integer = 0 : If bEnough = False Then txColor = Color.White
        Try
            ' Labels are created lazily and reused across redraws, so the array only grows.
            If UBound(dt) > UBound(hLab) Then ReDim Preserve hLab(UBound(dt))
            ' Names containing "|" switch every label to the monthly summary format, judged by the
            ' first record.
            If InStr(dt(0)(0), "|") Then gainflag = 1 ' this means show labels for gain
            For i = 0 To dt.Length - 1
                If hLab(i) Is Nothing Then
                    hLab(i) = New Label : hLab(i).ForeColor = txColor : hLab(i).AutoSize = True : hLab(i).Width = 5
                    hPanel.Controls.Add(hLab(i))
                    hLab(i).Visible = True
                End If
                totsum = totsum + dt(i)(1)
                If gainflag = 0 Then
                    ' Labels stop when indData has fewer entries than dt, as with a supplied phd
                    ' array.
                    If indData.Length <= i Then Exit For
                    hLab(i).Text = indData(i) + 1
                    hLab(i).Visible = True : hLab(i).Font = prachisFont
                    Dim parts() As String = Split(dt(i)(0), ":")
                    Dim recPart0 As String = parts(0) : datei = parts(1) : Dim recPart2 As String = parts(2) : Dim recPart3 As String = parts(3) : Dim recPart4 As String = parts(4)
                    ' The multi-line summary is stored in the label's Name rather than its Text.
                    ' Field 1 of the ":"-split name is treated as the date.
                    hLab(i).Name = "資料日期: " & getDateStrWSlashByNumStr(datei) & vbCrLf &
                                "單筆損益: " & dt(i)(1) & vbCrLf & "累計損益: " & totsum
                    ' Removing before adding keeps one Click subscription per label across
                    ' repeated redraws.
                    RemoveHandler hLab(i).Click, AddressOf hLab_Click
                    AddHandler hLab(i).Click, AddressOf hLab_Click
                Else
                    Dim parts() As String = Split(dt(i)(0), "|")
                    ' Fields are year-month, practice count, monthly gain and stored running
                    ' total.
                    datei = parts(0) : Dim nbo As Integer = parts(1) : Dim mbsum As Single = parts(2) : Dim sum As Single = parts(3)
                    hLab(i).Name = "練習年月: " & Mid(datei, 1, 4) & "/" & Mid(datei, 5, 2) & vbCrLf & "當月練習次數: " & nbo & vbCrLf & "當月損益: " & mbsum & vbCrLf & "累積損益: " & sum
                    ' The running total computed here is compared against the stored total for
                    ' each month.
                    If totsum <> sum Then MsgBox("Something Wrong?!")
                    RemoveHandler hLab(i).Click, AddressOf hLab_Click
                End If
                ' Each label is centred under its point: vPanel width plus the chart's 5-pixel
                ' margin plus DGap per index.
                hLab(i).Location = New Point((vPanel.Width + 5 + DGap * i - hLab(i).Width / 2), 1)
                RemoveHandler hLab(i).MouseEnter, AddressOf hLab_MouseEnter
                RemoveHandler hLab(i).MouseLeave, AddressOf hLab_MouseLeave
                AddHandler hLab(i).MouseEnter, AddressOf hLab_MouseEnter
                AddHandler hLab(i).MouseLeave, AddressOf hLab_MouseLeave
                If step0 > 1 AndAlso i Mod step0 <> 0 Then hLab(i).Visible = False
                ' Only the last label gets the overlap check below, and it is always shown.
                If i <> UBound(dt) Then Continue For
                hLab(i).Visible = True
                Dim x As Integer : Dim ed As Integer : ed = i
                ' The nearest visible earlier label is hidden when its right side plus half a
                ' width reaches the last label.
                For x = ed - 1 To 0 Step -1
                    If hLab(x).Visible = True Then
                        If hLab(x).Location.X + hLab(x).Width * 3 / 2 >= hLab(ed).Location.X Then hLab(x).Visible = False : Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            sendLogStrToServer("sethLabels: " & ex.ToString, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' yfrom and totsum are running totals at x and x+DGap. uH is pixels per unit, and y is
    ''' converted as 10 plus (_Max minus value) times uH, so _Max must already be set.
    ''' </summary>
    Public Overridable Sub DrawOneDataLine(ByVal x As Single, ByVal DGap As Single, ByVal yfrom As Integer, ByVal totsum As Integer, ByVal uH As Single, Optional firstone As Boolean = False)
        Dim _penX As Pen = Nothing : Dim brushX As Brush = Nothing
        ' The segment colours come from getPenBrush, given the change between the two totals.
        getPenBrush(0, 0, bPanel, _penX, brushX, yfrom - totsum) : Dim uW As Single
        ' Dots are half a gap wide and drawn centred on the point. With DGap 20 they are 10 pixels
        ' across.
        uW = DGap / 2 : Dim uWQ As Single = uW / 2
        ' set y position 
        Dim y As Integer, y2 As Integer : y = (_Max - yfrom) * uH + 10 : y2 = (_Max - totsum) * uH + 10
        ' to -2 is for checkDGAPLimit function
        If firstone = False Then _g.DrawLine(_penX, x, y, x + DGap, y2) ' draw line
        ' Only the first point (x = 5) gets its own dot and mrPos entry here, coloured from its
        ' own value. Later points are added as segment ends.
        If x = 5 Then
            Dim brushX0 As Brush = Nothing : Dim _penX0 As Pen = Nothing : getPenBrush(0, 0, bPanel, _penX0, brushX0, -yfrom)
            ReDim Preserve mrPos(UBound(mrPos) + 1) : mrPos(UBound(mrPos)) = New Integer() {x, y}
            _g.FillPie(brushX0, x - uWQ, y - uWQ, uW, uW, 0, 360)
        End If ' draw dot
        ' Each segment end adds one mrPos entry, so mrPos lists the points left to right.
        If firstone = False Then ' draw accumulate Volume
            _g.FillPie(brushX, x + DGap - uWQ, y2 - uWQ, uW, uW, 0, 360)
            ReDim Preserve mrPos(UBound(mrPos) + 1) : mrPos(UBound(mrPos)) = New Integer() {x + DGap, y2}
        End If
    End Sub
    Private Sub hideInfoLab()
        infoLabel.Visible = False
    End Sub
End Class
