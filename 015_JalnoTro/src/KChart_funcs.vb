' Manages K-line chart panels that can float in their own windows, and the drawing-tool objects
' drawn on chart picture boxes. Splitter moves are copied to sibling splitters. Dropping a chart
' panel moves it into a new Form, and closing that form docks it back into mainForm's splitters,
' with kcLayout(...).showStatus recording where each chart lives. Drawing objects sit in the
' shared dt_var.dto array with positions stored as a fractional bar index and a price, so
' doDrawToolByDtoByTfvaIndNYValue can redraw them at any scroll or zoom through
' getXPosFromValue/getYPosFromValue. getMatchDto hit-tests the mouse against them, and
' DT_MouseMove uses its result to set focus, handles and cursor; kcLayout is indexed by kcInd from
' 1 while tkchart is indexed from 0, hence the recurring -1.
Option Explicit On
Imports drawToolDLL.dt
Imports miscDLL
Partial Public Module KChart_funcs


    ''' <summary>
    ''' Keeps splitter positions in step. The sender's Name must be two integers joined by "_", the
    ''' first being the chart's kcInd. A separated chart syncs only its own splitters; otherwise
    ''' every chart shown on the main form gets the same SplitPosition.
    ''' </summary>
    Public Sub tspl_SplitterMoved(sender As Object, e As SplitterEventArgs)
        Dim tspl1 As Splitter = sender
        Dim sPos As Integer = tspl1.SplitPosition
        Dim sn() = Split(tspl1.Name, "_")
        ' ind1 is a kcInd counted from 1, so the chart's tkchart slot is ind1 - 1.
        Dim ind1 = CInt(sn(0))
        Dim ind2 = CInt(sn(1))
        Dim k As Integer
        If kcLayout(ind1).showStatus = kcShowStatus.isSeparated Then
            With tkchart(ind1 - 1)
                For k = 0 To UBound(.tspl)
                    ' The handler is detached while SplitPosition is set, so the assignment cannot
                    ' raise SplitterMoved again and recurse into this method.
                    RemoveHandler .tspl(k).SplitterMoved, AddressOf tspl_SplitterMoved
                    .tspl(k).SplitPosition = sPos
                    AddHandler .tspl(k).SplitterMoved, AddressOf tspl_SplitterMoved
                Next
            End With
            ' A separated chart returns here, so the main-form redraw below runs only after
            ' syncing the shown charts.
            Exit Sub
        Else
            For kk = 0 To UBound(tkchart)
                ' kcLayout is indexed from 1, so tkchart slot kk belongs to layout kk + 1; charts
                ' that are not shown keep their own splitter positions.
                If kcLayout(kk + 1).showStatus = kcShowStatus.isShow Then
                    With tkchart(kk)
                        For k = 0 To UBound(.tspl)
                            RemoveHandler .tspl(k).SplitterMoved, AddressOf tspl_SplitterMoved
                            .tspl(k).SplitPosition = sPos
                            AddHandler .tspl(k).SplitterMoved, AddressOf tspl_SplitterMoved
                        Next
                    End With
                End If
            Next
        End If
        ' In practice mode the full redraw is skipped.
        If mainForm.isPracticing = False Then
            mainForm.DrawAll(False, -1)
        End If
    End Sub
    ''' <summary>
    ''' Moves a chart's panel into a new floating Form. It is refused while kchartCnt is 1, so at
    ''' least one chart stays on the main form, as the message tells the user. The form's Name holds
    ''' kcInd, which the resize and closing handlers parse back to find the chart.
    ''' </summary>
    Public Sub performBPanelDragDrop(ByRef kc As KChart, ByRef tpanel As Panel)
        Dim bPanelForm As New Form
        If kchartCnt = 1 Then
            showMsgBox("主畫面至少需有一個Ｋ線圖", MsgBoxStyle.OkOnly, Nothing)
            Exit Sub
        End If
        ' Marked separated before adjustKCharts runs, so the main-form layout leaves this chart
        ' out.
        kcLayout(kc.kcInd).showStatus = kcShowStatus.isSeparated

        bPanelForm.Text = "Ｋ線圖 " & kc.kcInd
        bPanelForm.ControlBox = True
        bPanelForm.MaximizeBox = True
        bPanelForm.MinimizeBox = True
        bPanelForm.Name = kc.kcInd
        ' Example: a PanelChart of 900 x 600 gives a 600 x 200 window.
        bPanelForm.Size = New System.Drawing.Size((mainForm.PanelChart.Width * 2) / 3, mainForm.PanelChart.Height / 3)

        bPanelForm.Icon = My.Resources.profile_pic_50x50
        With bPanelForm
            .Controls.Add(tpanel)
            tpanel.Dock = DockStyle.Fill
            .StartPosition = FormStartPosition.CenterScreen
            ' Removing before adding keeps each handler attached only once.
            RemoveHandler .FormClosing, AddressOf bPanelForm_FormClosing
            AddHandler .FormClosing, AddressOf bPanelForm_FormClosing
            RemoveHandler .SizeChanged, AddressOf bPanelForm_Resized
            AddHandler .SizeChanged, AddressOf bPanelForm_Resized
        End With
        bPanelForm.Show()
        ' Lays out the remaining main-form charts again, then resizes this chart to fit its new
        ' window.
        mainForm.adjustKCharts()
        With tkchart(kc.kcInd - 1)
            .resize(Nothing)
        End With
    End Sub
    ''' <summary>
    ''' Drop handler: takes the object stored under the drag data's first format and uses it as the
    ''' chart's Panel.
    ''' </summary>
    Public Sub doBPanelDragDrop(ByRef kc As KChart, e As DragEventArgs)
        Dim objType As String = e.Data.GetFormats()(0).ToString
        Dim a As Object = e.Data.GetData(e.Data.GetFormats()(0))
        Dim tpanel As Panel = a
        performBPanelDragDrop(kc, tpanel)
    End Sub
    Private Sub bPanelForm_Resized(sender As Object, e As EventArgs)
        Dim f As Form = sender
        ' Form.Name was set to kcInd in performBPanelDragDrop; the implicit string-to-Integer
        ' conversion recovers it.
        Dim kind As Integer = f.Name
        With tkchart(kind - 1)
            .resize(Nothing)
        End With

    End Sub
    ''' <summary>
    ''' Docks a floating chart back when its window closes. The panel is found by the name "bPanel_"
    ''' &amp; kcInd. Chart 5 goes into Panel1 of tsplitter(3); any other chart k goes into Panel2 of
    ''' tsplitter(k - 1), so chart 2 goes into tsplitter(1).Panel2.
    ''' </summary>
    Private Sub bPanelForm_FormClosing(sender As Object, e As FormClosingEventArgs)
        Dim f As Form = sender
        Dim kind As Integer = f.Name
        Dim tpanel As Panel = f.Controls("bPanel_" & kind)
        Dim sind = kind - 2
        Dim pind = kind - 1
        With mainForm
            If kind = 5 Then
                .tsplitter(sind).Panel1.Controls.Add(tpanel)
            Else
                .tsplitter(pind).Panel2.Controls.Add(tpanel)
            End If
            tpanel.Dock = DockStyle.Fill
        End With
        ' Set back to shown, so tspl_SplitterMoved and the layout include this chart again.
        kcLayout(kind).showStatus = kcShowStatus.isShow
        mainForm.adjustKCharts() ' lays the docked chart out again; kchartCnt already counts it (popping out left it counted, as doRemoveKC counts every chart not closed)
        f.Controls.Remove(tpanel)
    End Sub


    ''' <summary>
    ''' Mouse-move handler for drawing tools. While a drawing is in progress (isDTDone False), it
    ''' feeds the position to the newest dto on the picture box where that dto was started.
    ''' Otherwise, when endpoint editing is enabled, it hit-tests, sets dt_var.focusDto/focusPos,
    ''' draws small square handles on the matched object's endpoints and picks the cursor. Errors
    ''' are logged, not rethrown.
    ''' </summary>
    Public Sub DT_MouseMove(ByRef kc As KChart, x As Single, y As Single, pbxInd As Integer)
        Try
            If isDTDone = False Then
                With dt_var
                    ' UBound of an empty array is -1, so nothing is drawn when no dto exists.
                    If UBound(.dto) >= 0 Then
                        doDrawTool(kc, .dto(UBound(.dto)).pbxind, x, y, 1)
                    End If
                End With
            Else
                If dt_EP_enable = False Then Exit Sub
                Dim matchedDto = getMatchDto(kc, pbxInd, x, y)
                ' Focus is cleared first, so moving over empty space leaves focusDto at -1.
                dt_var.focusDto = -1
                ' getMatchDto returns UBound + 1 (its For counter past the end) when nothing
                ' matched, and -1 only when the list is empty, so both bounds are tested.
                If matchedDto <> -1 AndAlso matchedDto <= UBound(dt_var.dto) Then
                    dt_var.focusDto = matchedDto
                    Dim dto As DT_Obj = dt_var.dto(matchedDto)
                    Dim posInfo() As Pos_Info = dto.posInfo
                    Dim pbx As PictureBox = kc.pbx(dto.pbxind)
                    Dim db As baseClassPaint = kc.DBoard(dto.pbxind)
                    ' hh is the half-size of a handle, giving a 6 x 6 pixel box; thre is how
                    ' close, in pixels on each axis, the mouse must be to an endpoint to grab it.
                    Dim hh = 3
                    Dim thre = 10
                    ' Arrows (BDArrow, SDArrow) and symbols (SymLbl) get no endpoint handles.
                    Dim isThreeP = (dto.dTool = drawTool.BDArrow OrElse dto.dTool = drawTool.SDArrow OrElse dto.dTool = drawTool.SymLbl)
                    Dim x0 = getXPosFromValue(kc, pbxInd, posInfo(0).xind)
                    Dim y0 = getYPosFromValue(kc, pbxInd, posInfo(0).yvalue)
                    Dim fp0 = (Math.Abs(x - x0) <= thre AndAlso Math.Abs(y - y0) <= thre)
                    Dim fp1 As Boolean
                    Dim updBoard As Boolean = False
                    Using sbrush = New SolidBrush(Color.Black)
                        Using spen = New Pen(Color.Black)
                            If Not isThreeP Then
                                ' Outside practice mode, or in today mode, the object is redrawn
                                ' before its handles so the handles end up on top.
                                If mainForm.isPracticing = False OrElse (typeMode = trendType.today) Then
                                    doRedrawDt(kc, matchedDto, 0, True)
                                End If
                                drawRect(db, x0 - hh, y0 - hh, x0 + hh, y0 + hh, sbrush, spen, False)
                                updBoard = True
                            End If
                            ' Single-point tools have only posInfo(0), so fp1 stays False.
                            If posInfo.Length > 1 Then
                                Dim x2 = getXPosFromValue(kc, pbxInd, posInfo(1).xind)
                                Dim y2 = getYPosFromValue(kc, pbxInd, posInfo(1).yvalue)
                                fp1 = (Math.Abs(x - x2) <= thre AndAlso Math.Abs(y - y2) <= thre)
                                If Not isThreeP Then
                                    drawRect(db, x2 - hh, y2 - hh, x2 + hh, y2 + hh, sbrush, spen, False)
                                    updBoard = True
                                End If

                                If updBoard = True Then kc.RefreshKVBoard()

                            End If
                        End Using
                    End Using
                    ' When both endpoints are in range, endpoint 1 wins. The hand cursor marks an
                    ' endpoint drag; SizeAll marks moving the whole object.
                    If fp0 OrElse fp1 Then
                        dt_var.focusPos = 0
                        If fp1 Then
                            dt_var.focusPos = 1
                        End If
                        mainForm.Cursor = Cursors.Hand
                    Else
                        mainForm.Cursor = Cursors.SizeAll
                    End If

                End If
            End If
        Catch ex As Exception
            sendLogStrToServer("DT_MouseMove: " & ex.ToString, False, False)
        End Try

    End Sub

    ''' <summary>
    ''' Redraws every completed drawing object of this chart; objects of other charts, or ones still
    ''' being drawn, are skipped.
    ''' </summary>
    Public Sub doDrawToolAllDtoByTfvaIndNYValue(ByRef kc As KChart)

        With dt_var
            For k = 0 To UBound(.dto)
                If .dto(k).kcind = kc.kcInd AndAlso .dto(k).isDone = DTO_Status.Complete Then
                    doDrawToolByDtoByTfvaIndNYValue(kc, .dto(k))
                End If
            Next
        End With

    End Sub
    ''' <summary>
    ''' Converts a pixel position into one that does not depend on scrolling. xind is a fractional
    ''' bar index: curFromInd 100, KGap 8 and x 20 give 102.5. yvalue is the price at y from
    ''' getPriceLabel with a "0.0" format, and the raw pixels are kept in x and y.
    ''' </summary>
    Public Function getPosInfo(ByRef kc As KChart, ByRef pbxind As Integer, x As Single, y As Single) As Pos_Info
        Dim tPosInfo = New Pos_Info With {.x = x, .y = y}
        tPosInfo.xind = kc.curFromInd + x / kc.KGap
        tPosInfo.yvalue = getPriceLabel(kc, pbxind, y, "0.0")

        Return tPosInfo
    End Function
    ''' <summary>
    ''' Draws a dto from its pixel coordinates, passing the bar gap and first visible bar so
    ''' drawCbByDtByXY can convert positions itself.
    ''' </summary>
    Public Sub doDrawToolByDtoByXY(ByRef kc As KChart, ByRef dto As DT_Obj, mode As Integer)
        Dim pbx As PictureBox = kc.pbx(dto.pbxind)
        Dim db As baseClassPaint = kc.DBoard(dto.pbxind)

        drawCbByDtByXY(db, pbx, dto, mode, kc.KGap, kc.curFromInd)
    End Sub
    ''' <summary>
    ''' Creates on first use, and then positions, the price label of a horizontal line in
    ''' labelPanel(k). tlbl is ByRef, so a newly created label is handed back to the caller and
    ''' reused on later redraws.
    ''' </summary>
    Public Sub setHLineLbl(ByRef tc As Color, ByRef tlbl As Label, ByRef sa As String, ByRef sa2 As Single, ByRef kc As KChart, k As Integer)
        Try
            Dim laX As Integer
            Dim laY As Integer
            Dim htxt As String = ""
            If tlbl Is Nothing Then
                tlbl = New Label
                tlbl.AutoSize = True
                tlbl.ForeColor = tc
                tlbl.Font = New Font(defThemeFont.Name, defThemeFont.Size - 2, defThemeFont.Style)
                kc.labelPanel(k).Controls.Add(tlbl)
                tlbl.Visible = True
            End If
            htxt = getNumStr(sa)
            tlbl.Text = htxt
            ' pricePos 0 puts the label at the right edge of the label panel; any other value puts
            ' it at the left.
            If kcLayout(kc.kcInd).pricePos = 0 Then
                laX = kc.labelPanel(k).Width - tlbl.Width - 1
            Else
                laX = 1
            End If
            ' Centres the label on the line's y, then clamps it inside the picture box: with a
            ' 14-pixel label and sa2 = 5, laY is -2 and becomes 0.
            laY = sa2 - tlbl.Height / 2
            If laY < 0 Then
                laY = 0
            End If
            If laY + tlbl.Height > kc.pbx(k).Height Then
                laY = kc.pbx(k).Height - tlbl.Height
            End If

            tlbl.Location = New System.Drawing.Point(laX, laY)
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub
    ''' <summary>
    ''' Redraws one dto from its stored bar index and price, so it follows scrolling and zooming.
    ''' Each tool converts posInfo to pixels and paints on the chart's DBoard graphics in the dto's
    ''' colour.
    ''' </summary>
    Public Sub doDrawToolByDtoByTfvaIndNYValue(ByRef kc As KChart, ByRef dto As DT_Obj)

        Dim gap = kc.KGap
        Dim curFromInd = kc.curFromInd
        Dim pbx = kc.pbx(dto.pbxind)
        Dim db As baseClassPaint = kc.DBoard(dto.pbxind)
        Dim xind = dto.posInfo(0).xind
        Dim yvalue = dto.posInfo(0).yvalue
        Dim x0 = getXPosFromValue(kc, dto.pbxind, xind)
        Dim y0 = getYPosFromValue(kc, dto.pbxind, yvalue)
        Dim x1, y1 As Single

        Using CPen_t = New Pen(dto.tcolor)

            Using CBrush_t = New SolidBrush(dto.tcolor)
                Select Case dto.dTool
                    Case drawTool.SLine, drawTool.REx, drawTool.RInf
                        x1 = getXPosFromValue(kc, dto.pbxind, dto.posInfo(1).xind)
                        y1 = getYPosFromValue(kc, dto.pbxind, dto.posInfo(1).yvalue)
                        ' REx runs calX1Y1ForRLine once with (x0, y0) as the anchor; RInf runs it
                        ' again with the points swapped, so both ends are processed.
                        If dto.dTool <> drawTool.SLine Then
                            calX1Y1ForRLine(pbx, x0, y0, x1, y1)
                            If dto.dTool = drawTool.RInf Then
                                calX1Y1ForRLine(pbx, x1, y1, x0, y0)
                            End If
                        End If
                        db._g.DrawLine(CPen_t, x0, y0, x1, y1)
                    Case drawTool.HLine
                        db._g.DrawLine(CPen_t, 0, y0, pbx.Width, y0)
                        ' The label shows the price rounded to a whole number.
                        setHLineLbl(dto.tcolor, dto.tlbl, Math.Round(dto.posInfo(0).yvalue), y0, kc, 0)
                    Case drawTool.VLine
                        db._g.DrawLine(CPen_t, x0, 0, x0, pbx.Height)
                    Case drawTool.CrossLine
                        db._g.DrawLine(CPen_t, 0, y0, pbx.Width, y0)
                        db._g.DrawLine(CPen_t, x0, 0, x0, pbx.Height)
                    Case drawTool.SymLbl, drawTool.BDArrow, drawTool.SDArrow
                        ' Snaps to the centre of the bar column: xind 105.7, curFromInd 100 and
                        ' gap 8 give (5 + 0.5) * 8 = 44.
                        x1 = (Math.Floor(dto.posInfo(0).xind - curFromInd) + 0.5) * gap
                        If dto.dTool = drawTool.SymLbl Then
                            ' An object with no symbol yet takes the currently selected dt_var.sym
                            ' and keeps it, since dto is passed ByRef.
                            If dto.sym = Nothing Then
                                dto.sym = dt_var.sym
                            End If
                            drawSymbolByTopPnt(db, x1, y0, gap, dto.tcolor, dto.sym)
                        Else
                            drawArrowByTopPnt(db, x1, y0, gap, (dto.dTool = drawTool.BDArrow), False, dto.tcolor, True)
                        End If
                    Case drawTool.REll, drawTool.RRect
                        x1 = getXPosFromValue(kc, dto.pbxind, dto.posInfo(1).xind)
                        y1 = getYPosFromValue(kc, dto.pbxind, dto.posInfo(1).yvalue)
                        If dto.dTool = drawTool.REll Then
                            drawEcli(db, x0, y0, x1, y1, CBrush_t, CPen_t, True)
                        Else
                            drawRect(db, x0, y0, x1, y1, CBrush_t, CPen_t, True)
                        End If
                    ' Both tools span whole bars between the two points, ordered left to right.
                    ' Their top and bottom come from getMaxMinVal over that bar range, not from
                    ' the clicked prices.
                    Case drawTool.FiboVRt, drawTool.UDLine '寶帶
                        Dim tMin As Single = -1000000.0
                        Dim tMax As Single = 1000000.0
                        Dim fromInd As Single = Math.Floor(xind)
                        Dim destInd As Single = Math.Floor(dto.posInfo(1).xind)

                        If fromInd > destInd Then ' (lastIndex,firstIndex)
                            Dim hh = destInd
                            destInd = fromInd
                            fromInd = hh
                        End If
                        Dim x0v As Single = (fromInd - curFromInd + 0.5) * gap
                        Dim x1v As Single = (destInd - curFromInd + 0.5) * gap
                        ' Fills tMin and tMax for bars fromInd through destInd.
                        getMaxMinVal(fromInd, destInd, kc, tMin, tMax, Nothing)
                        y0 = Math.Round(getYPosFromValue(kc, dto.pbxind, tMin))
                        y1 = Math.Round(getYPosFromValue(kc, dto.pbxind, tMax))
                        Dim loopcnt, i As Integer
                        Dim aa As Single
                        Dim yr As Single
                        Dim hv As Single
                        ' Dash lengths are multiples of the pen width. The vertical bounds stay
                        ' dashed; the horizontal lines turn solid only once the object is
                        ' complete.
                        CPen_t.DashPattern = getDashPattern(1)

                        db._g.DrawLine(CPen_t, x0v, 0, x0v, pbx.Height)
                        db._g.DrawLine(CPen_t, x1v, 0, x1v, pbx.Height)
                        If dto.isDone = DTO_Status.Complete Then
                            CPen_t.DashStyle = Drawing2D.DashStyle.Solid
                        End If
                        db._g.DrawLine(CPen_t, x0v, y0, x1v, y0)
                        db._g.DrawLine(CPen_t, x0v, y1, x1v, y1)
                        ' Inner lines step down from tMax. FiboVRt cuts the range into thirds and
                        ' draws two lines; UDLine cuts it into quarters and draws three. With tMax
                        ' 120 and tMin 100, FiboVRt draws 113.33 and 106.67, and UDLine draws 115,
                        ' 110 and 105.
                        hv = tMax
                        If dto.dTool = drawTool.FiboVRt Then
                            aa = (tMin - tMax) / 3
                            loopcnt = 1
                        ElseIf dto.dTool = drawTool.UDLine Then
                            aa = (tMin - tMax) / 4
                            loopcnt = 2
                        End If
                        For i = 0 To loopcnt
                            hv = hv + aa
                            yr = getYPosFromValue(kc, dto.pbxind, hv)
                            db._g.DrawLine(CPen_t, x0v, yr, x1v, yr)
                        Next
                    Case drawTool.FiboRet
                        x1 = getXPosFromValue(kc, dto.pbxind, dto.posInfo(1).xind)
                        y1 = getYPosFromValue(kc, dto.pbxind, dto.posInfo(1).yvalue)
                        Dim thi As Single
                        ' After the swap, y0 is the upper point on screen (smaller pixel y), so
                        ' fact is never negative.
                        If y0 > y1 Then 'make it Ascending
                            thi = x1 : x1 = x0 : x0 = thi
                            thi = y1 : y1 = y0 : y0 = thi
                        End If
                        Dim fact As Single = y1 - y0
                        Dim yv As Single
                        CPen_t.DashPattern = getDashPattern(1)
                        db._g.DrawLine(CPen_t, x0, y0, x1, y1)
                        If dto.isDone = DTO_Status.Complete Then
                            CPen_t.DashStyle = Drawing2D.DashStyle.Solid
                        End If
                        '0
                        db._g.DrawLine(CPen_t, x0, y0, x1, y0)

                        '50%
                        yv = (y0 + y1) / 2
                        db._g.DrawLine(CPen_t, x0, yv, x1, yv)
                        drawSymbolByTopPnt(db, x0, yv, gap, dto.tcolor, "50%   ")

                        '100%
                        db._g.DrawLine(CPen_t, x0, y1, x1, y1)

                        ' Levels are measured from the y1 end: 0.764 of the way down from y0 is
                        ' 23.6% from y1. With y0 100 and y1 200, the 23.6%, 38.2% and 61.8% lines
                        ' fall at 176.4, 161.8 and 138.2.
                        yv = y0 + fact * 0.764
                        db._g.DrawLine(CPen_t, x0, yv, x1, yv)
                        drawSymbolByTopPnt(db, x0, yv, gap, dto.tcolor, "23.6%   ")

                        '38.2
                        yv = y0 + fact * 0.618
                        db._g.DrawLine(CPen_t, x0, yv, x1, yv)
                        drawSymbolByTopPnt(db, x0, yv, gap, dto.tcolor, "38.2%   ")

                        yv = y0 + fact * 0.382
                        db._g.DrawLine(CPen_t, x0, yv, x1, yv)
                        drawSymbolByTopPnt(db, x0, yv, gap, dto.tcolor, "61.8%   ")

                    Case drawTool.DTool

                    Case drawTool.FTool

                    Case drawTool.TwinDTool

                    Case drawTool.HSTool

                    Case drawTool.RSSTool

                    Case drawTool.HSSTool
                    Case drawTool.fastClsDTool

                    Case drawTool.newDTool
                    Case drawTool.eSD05Tool
                    Case drawTool.NDTinF
                End Select
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Dash and gap length patterns for pens. Index 1 is 4 on, 3 off; any unlisted index falls back
    ''' to 3 on, 1 off.
    ''' </summary>
    Private Function getDashPattern(ind As Integer) As Single()
        Select Case ind
            Case 1
                Return New Single() {4.0F, 3.0F}
            Case 2
                Return New Single() {1.0F, 4.0F}
            Case 3
                Return New Single() {6.0F, 6.0F, 1.0F, 6.0F}
            Case 4
                Return New Single() {4, 4, 1, 4, 1, 4}
            Case Else
                Return New Single() {3.0F, 1.0F}
        End Select
    End Function
    ''' <summary>
    ''' dt_var holds the shared drawing-tool state used here: the dto list, the focused object and
    ''' endpoint, and the current symbol.
    ''' </summary>
    Public dt_var As DT_Struct
    Private ddpbx As PictureBox
    ''' <summary>
    ''' True when no drawing is in progress; DT_MouseMove then hit-tests instead of extending the
    ''' last object.
    ''' </summary>
    Public isDTDone As Boolean = True
    Public isCtrlPressed As Boolean
    Public ddpbx_xpos, ddpbx_ypos As Single
    Public ddpbx_oriLoc As Point


    ''' <summary>
    ''' True when (x, y) lies inside the segment's bounding box grown by thre, and within thre
    ''' pixels vertically of the line through both points. Example: for the segment (0,0)-(100,50)
    ''' and the point (40,22), m is 0.5 and the line gives 20, which is off by 2, so the result is
    ''' True. The box tests need x1 ≠ x0 and y1 ≠ y0, so strictly vertical or horizontal segments
    ''' give False. When no Return runs, the function yields False.
    ''' </summary>
    Public Function isPosCloseToLine(x As Single, y As Single, x0 As Single, y0 As Single, x1 As Single, y1 As Single, thre As Single) As Boolean
        'y = m (x - x0) + y0  => m
        Dim xCond, yCond As Boolean
        ' thre is converted to Integer here, with rounding.
        Dim athre As Integer = thre
        Dim m = (y1 - y0) / (x1 - x0)
        xCond = ((x1 > x0 AndAlso x >= x0 - athre AndAlso x <= x1 + athre) OrElse (x1 < x0 AndAlso x >= x1 - athre AndAlso x <= x0 + athre))
        yCond = ((y1 > y0 AndAlso y >= y0 - athre AndAlso y <= y1 + athre) OrElse (y1 < y0 AndAlso y >= y1 - athre AndAlso y <= y0 + athre))
        If xCond Then
            If yCond Then
                If (Math.Abs(y - (m * (x - x0) + y0)) <= athre) Then
                    '繪圖時x0y0 , x1y1本來就會固定交換,因此相對位置亦固定
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Hit-tests the mouse against the drawing objects of this chart and picture box and returns
    ''' the first match in list order. With no match the result is UBound + 1, the For counter after
    ''' its last pass; -1 comes only from an empty or Nothing list. Point tolerance is thre = 10
    ''' pixels, and edges use halfT = 5.
    ''' </summary>
    Public Function getMatchDto(ByRef kc As KChart, pbxInd As Integer, x As Single, y As Single) As Integer
        Dim posInfoInd As Integer
        Dim dtoInd As Integer = -1
        Dim thre As Integer = 10 'x-5<=..<=x+5
        Dim halfT As Single = thre / 2

        Try
            With dt_var
                If .dto IsNot Nothing AndAlso .dto.Length <> 0 Then
                    Dim lastInd = UBound(.dto)
                    For dtoInd = 0 To lastInd
                        Dim dto As DT_Obj = .dto(dtoInd)
                        If dto.kcind <> kc.kcInd OrElse dto.pbxind <> pbxInd OrElse .dto(dtoInd).posInfo Is Nothing Then
                            Continue For
                        End If
                        posInfoInd = 0

                        Dim posInfo As Pos_Info = dto.posInfo(posInfoInd)
                        Dim x0 = getXPosFromValue(kc, pbxInd, posInfo.xind)
                        Dim y0 = getYPosFromValue(kc, pbxInd, posInfo.yvalue)
                        Dim xCond0 = (Math.Abs(x0 - x) <= thre)
                        Dim yCond0 = (Math.Abs(y0 - y) <= thre)
                        Select Case dto.dTool
                            Case drawTool.SLine, drawTool.REx, drawTool.RInf
                                Dim x1 = getXPosFromValue(kc, pbxInd, dto.posInfo(1).xind)
                                Dim y1 = getYPosFromValue(kc, pbxInd, dto.posInfo(1).yvalue)
                                ' Near-horizontal line: SLine needs y within 10 of y0 and x within
                                ' its span plus 5; rays match anywhere along that height.
                                If Math.Abs(y1 - y0) <= halfT Then 'y0~=y1
                                    Dim xCond1 As Boolean
                                    If dto.dTool = drawTool.SLine Then
                                        xCond1 = (x1 > x0 AndAlso x >= x0 - halfT AndAlso x <= x1 + halfT) OrElse (x1 < x0 AndAlso x >= x1 - halfT AndAlso x <= x0 + halfT) 'fp1 faraway x1 near x0
                                        If yCond0 AndAlso xCond1 Then
                                            Return dtoInd
                                        End If
                                    Else
                                        If yCond0 Then
                                            Return dtoInd
                                        End If
                                    End If
                                ElseIf Math.Abs(x1 - x0) <= halfT Then 'x0~=x1
                                    Dim yCond1 As Boolean
                                    If dto.dTool = drawTool.SLine Then
                                        yCond1 = (y1 > y0 AndAlso y >= y0 - halfT AndAlso y <= y1 + halfT) OrElse (y1 < y0 AndAlso y >= y1 - halfT AndAlso y <= y0 + halfT) 'fp1 faraway x1 near x0
                                        If xCond0 AndAlso yCond1 Then
                                            Return dtoInd
                                        End If
                                    Else
                                        If xCond0 Then
                                            Return dtoInd
                                        End If
                                    End If
                                Else
                                    ' Rays are extended to the picture box first, as in drawing,
                                    ' so the test covers the drawn length.
                                    If dto.dTool <> drawTool.SLine Then
                                        calX1Y1ForRLine(kc.pbx(dto.pbxind), x0, y0, x1, y1)
                                        If dto.dTool = drawTool.RInf Then
                                            calX1Y1ForRLine(kc.pbx(dto.pbxind), x1, y1, x0, y0)
                                        End If
                                    End If
                                    If isPosCloseToLine(x, y, x0, y0, x1, y1, thre) Then
                                        Return dtoInd
                                    End If
                                End If
                            Case drawTool.VLine
                                If xCond0 Then
                                    Return dtoInd
                                End If
                            Case drawTool.HLine
                                If yCond0 Then
                                    Return dtoInd
                                End If
                            Case drawTool.CrossLine
                                If xCond0 OrElse yCond0 Then
                                    Return dtoInd
                                End If
                            Case drawTool.SymLbl, drawTool.BDArrow, drawTool.SDArrow

                                Dim gap = kc.KGap
                                ' Same column-centre x as in drawing; the hit area reaches one bar
                                ' gap plus 5 pixels on either side.
                                Dim x1 As Single = (Math.Floor(dto.posInfo(0).xind - kc.curFromInd) + 0.5) * gap
                                If x >= x1 - gap - 5 AndAlso x <= x1 + gap + 5 Then
                                    Dim r As Single
                                    Dim r2 As Single
                                    ' Vertical reach, in gaps, above and below y0: BDArrow 0.5
                                    ' above and 2.5 below, SDArrow the reverse, a symbol 2.5 both
                                    ' ways. With gap 8, a BDArrow at y0 = 100 matches y from 96 to
                                    ' 120.
                                    If dto.dTool = drawTool.BDArrow Then
                                        r = 0.5
                                        r2 = 2.5
                                    ElseIf dto.dTool = drawTool.SDArrow Then
                                        r = 2.5
                                        r2 = 0.5
                                    Else
                                        r = 2.5
                                        r2 = 2.5
                                    End If
                                    If y >= y0 - r * gap AndAlso y <= y0 + r2 * gap Then
                                        Return dtoInd
                                    End If
                                End If

                            Case drawTool.REll, drawTool.RRect, drawTool.UDLine, drawTool.FiboRet, drawTool.FiboVRt
                                Dim x1 = getXPosFromValue(kc, pbxInd, dto.posInfo(1).xind)
                                Dim y1 = getYPosFromValue(kc, pbxInd, dto.posInfo(1).yvalue)
                                Dim x2max, x2min, y2min, y2max As Single
                                If dto.dTool = drawTool.RRect OrElse dto.dTool = drawTool.FiboRet Then
                                    x2min = Math.Min(x0, x1)
                                    x2max = Math.Max(x0, x1)
                                    y2min = Math.Min(y0, y1)
                                    y2max = Math.Max(y0, y1)
                                ElseIf dto.dTool = drawTool.UDLine OrElse dto.dTool = drawTool.FiboVRt Then
                                    x2min = Math.Min(x0, x1)
                                    x2max = Math.Max(x0, x1)
                                    y2min = Single.MinValue
                                    y2max = Single.MaxValue
                                ElseIf dto.dTool = drawTool.REll Then
                                    ' Treats (x0, y0) as the centre and the distances to the
                                    ' second point as half-extents. The halfT taken off here is
                                    ' added back in the test below, so the hit area is exactly
                                    ' that rectangle.
                                    Dim ushift = Math.Abs(x0 - x1)
                                    x2min = x0 - ushift + halfT
                                    x2max = x0 + ushift - halfT
                                    ushift = Math.Abs(y0 - y1)
                                    y2min = y0 - ushift + halfT
                                    y2max = y0 + ushift - halfT
                                End If
                                If x >= x2min - halfT AndAlso x <= x2max + halfT AndAlso y >= y2min - halfT AndAlso y <= y2max + halfT Then
                                    Return dtoInd
                                End If
                        End Select
                        posInfoInd = posInfoInd + 1
                    Next
                End If
            End With
        Catch ex As Exception
            ' The log records the object index reached when the error occurred.
            sendLogStrToServer("getMatchDto: " & ex.ToString & "=>i=" & dtoInd & ",j=" & posInfoInd & If(dt_var.dto IsNot Nothing AndAlso dt_var.dto.Length > 0, ",dto.lens=" & dt_var.dto.Length, ""), False, False)
        End Try
        Return dtoInd

    End Function
End Module
