Imports miscDLL

''' <summary>
''' The drawing-tool model the main program keeps in KChart_funcs.dt_var: the tools, the drawn
''' objects and the helpers that draw them on a chart's drawing board (a baseClassPaint).
''' </summary>
Public Class dt

    ''' <summary>
    ''' The tool value is the group times 10 plus the place in the group, as JalnoTro's
    ''' Button37_Click makes it. Group 0: none, normal, selectcolor, Eras, ErasAll, copy, Save.
    ''' Group 1: LinePart, Line, RLine, VLine, HLine, CLine, Symbol. Group 2: Rect, Ecli, UArrow,
    ''' DArrow, Golden, Three, Four. From tline on, a press on the chart goes to doDrawTool.
    ''' </summary>
    Public Enum drawTool
        none = 0
        normal = 1
        ' The horizontal-line tool: a right click on a chart asks for the line's value
        ' (KChart.pbx_MouseDown), which nbClick then draws with this tool.
        selectPiC = 14
        Eras = 3
        tline = 3
        ErasAll = 4
        SLine = 10      'line segment
        RInf = 11       'line through both points
        REx = 12        'ray past the second point
        VLine = 13
        HLine = 14
        CrossLine = 15
        SymLbl = 16     'symbol from the symbol table
        RRect = 20
        REll = 21
        BDArrow = 22    'up arrow below the point
        SDArrow = 23    'down arrow above the point
        FiboRet = 24    'golden section
        FiboVRt = 25    'thirds
        UDLine = 26     'quarters
        DTool = 30
        FTool = 31
        TwinDTool = 32
        HSTool = 33
        RSSTool = 34
        HSSTool = 35
        fastClsDTool = 36
        newDTool = 37
        eSD05Tool = 38
        NDTinF = 39
    End Enum

    ''' <summary>KChart.dTind values: 2 is the dif chart, whose panel 0 is split in two bands.</summary>
    Public Enum dtType
        oscDifLine = 2
    End Enum

    Public Enum DTO_Status
        Drawing = 0
        Complete = 1
    End Enum

    ''' <summary>A point of a drawn object: pixels when taken, and the bar index and value it stands for.</summary>
    Public Structure Pos_Info
        Public x, y, xind, yvalue As Single
    End Structure

    ''' <summary>One drawn object on chart kcind, picture pbxind.</summary>
    Public Class DT_Obj
        Public dTool As drawTool
        Public kcind As Integer
        Public pbxind As Integer
        Public posInfo() As Pos_Info
        Public tcolor As Color
        Public isDone As DTO_Status
        Public sym As String
        ' The value label of a horizontal line, made by the main program on first draw.
        Public tlbl As Label
    End Class

    Public Structure DT_Struct
        Public dto() As DT_Obj
        ' The object being drawn or dragged; the object under the mouse (-1 none) and which of
        ' its two points (0, 1) is grabbed.
        Public curDtoInd, focusDto, focusPos As Integer
        Public tarTool As drawTool
        ' The symbol picked in the symbol table.
        Public sym As String
    End Structure

    ''' <summary>Drops every drawn object (and its label); the chosen tool and symbol stay.</summary>
    Public Shared Sub reset(ByRef d As DT_Struct)
        If d.dto IsNot Nothing Then
            For Each o In d.dto
                If o IsNot Nothing AndAlso o.tlbl IsNot Nothing Then o.tlbl.Dispose()
            Next
        End If
        d.dto = New DT_Obj() {}
        d.curDtoInd = -1
        d.focusDto = -1
        d.focusPos = -1
    End Sub

    ''' <summary>
    ''' An arrow whose tip is (x, top). isBelow: the arrow stands below the tip and points up;
    ''' otherwise it stands above and points down. Width is the bar gap (at least 6), the length
    ''' 2.5 widths. filled fills it, border outlines it.
    ''' </summary>
    Public Shared Sub drawArrowByTopPnt(ByRef cp As baseClassPaint, x As Single, top As Single, width As Single, isBelow As Boolean, filled As Boolean, clr As Color, border As Boolean)
        Dim w = Math.Max(width, 6)
        Dim s As Single = If(isBelow, 1, -1)
        Dim hw = w / 2, sw = w / 5, h = s * w, L = s * w * 2.5F
        Dim pts() As PointF = {New PointF(x, top), New PointF(x + hw, top + h), New PointF(x + sw, top + h),
            New PointF(x + sw, top + L), New PointF(x - sw, top + L), New PointF(x - sw, top + h), New PointF(x - hw, top + h)}
        If filled Then
            Using b As New SolidBrush(clr)
                cp._g.FillPolygon(b, pts)
            End Using
        End If
        If border Then
            Using p As New Pen(clr)
                cp._g.DrawPolygon(p, pts)
            End Using
        End If
    End Sub

    ''' <summary>The text centred on x with its top at y, in a font that grows with the bar gap.</summary>
    Public Shared Sub drawSymbolByTopPnt(db As baseClassPaint, x As Single, y As Single, gap As Single, c As Color, text As String)
        Using f As New Font(SystemFonts.DefaultFont.FontFamily, Math.Max(9.0F, gap)), b As New SolidBrush(c)
            Dim sz = db._g.MeasureString(text, f)
            db._g.DrawString(text, f, b, x - sz.Width / 2, y)
        End Using
    End Sub

    ''' <summary>The rectangle with corners (x0, y0) and (x1, y1) in any order; fill fills it with b first.</summary>
    Public Shared Sub drawRect(db As baseClassPaint, x0 As Single, y0 As Single, x1 As Single, y1 As Single, b As Brush, p As Pen, fill As Boolean)
        Dim l = Math.Min(x0, x1), t = Math.Min(y0, y1), w = Math.Abs(x1 - x0), h = Math.Abs(y1 - y0)
        If fill Then db._g.FillRectangle(b, l, t, w, h)
        db._g.DrawRectangle(p, l, t, w, h)
    End Sub

    ''' <summary>The ellipse centred on (x0, y0) with radii |x1 - x0| and |y1 - y0| (the box getMatchDto tests).</summary>
    Public Shared Sub drawEcli(db As baseClassPaint, x0 As Single, y0 As Single, x1 As Single, y1 As Single, b As Brush, p As Pen, fill As Boolean)
        Dim rx = Math.Abs(x1 - x0), ry = Math.Abs(y1 - y0)
        If fill Then db._g.FillEllipse(b, x0 - rx, y0 - ry, 2 * rx, 2 * ry)
        db._g.DrawEllipse(p, x0 - rx, y0 - ry, 2 * rx, 2 * ry)
    End Sub

    ''' <summary>
    ''' Moves (x1, y1) along the ray from (x0, y0) through it to where the ray leaves the picture
    ''' (0..Width, 0..Height). (x0, y0) stays. Equal points are left alone.
    ''' </summary>
    Public Shared Sub calX1Y1ForRLine(pbx As PictureBox, ByRef x0 As Single, ByRef y0 As Single, ByRef x1 As Single, ByRef y1 As Single)
        Dim dx = x1 - x0, dy = y1 - y0
        If dx = 0 AndAlso dy = 0 Then Exit Sub
        Dim t = Single.MaxValue
        If dx > 0 Then t = (pbx.Width - x0) / dx
        If dx < 0 Then t = -x0 / dx
        If dy > 0 Then t = Math.Min(t, (pbx.Height - y0) / dy)
        If dy < 0 Then t = Math.Min(t, -y0 / dy)
        x1 = x0 + t * dx
        y1 = y0 + t * dy
    End Sub

    ''' <summary>
    ''' Draws dto at the pixels its points were taken at (posInfo().x, .y), for an object whose
    ''' bar values are not settled yet. Arrows and symbols snap to their bar's centre
    ''' ((xind - curFromInd) whole bars times gap); thirds and quarters span the two points' rows.
    ''' Objects still being drawn show their levels dashed. mode is the caller's drawing stage;
    ''' the picture is the same in every stage.
    ''' </summary>
    Public Shared Sub drawCbByDtByXY(db As baseClassPaint, pbx As PictureBox, dto As DT_Obj, mode As Integer, gap As Single, curFromInd As Integer)
        Dim p() As Pos_Info = dto.posInfo
        Dim x0 = p(0).x, y0 = p(0).y
        Dim x1, y1 As Single
        If p.Length > 1 Then x1 = p(1).x : y1 = p(1).y
        Using pen As New Pen(dto.tcolor), br As New SolidBrush(dto.tcolor)
            Select Case dto.dTool
                Case drawTool.SLine, drawTool.REx, drawTool.RInf
                    If dto.dTool <> drawTool.SLine Then
                        calX1Y1ForRLine(pbx, x0, y0, x1, y1)
                        If dto.dTool = drawTool.RInf Then calX1Y1ForRLine(pbx, x1, y1, x0, y0)
                    End If
                    db._g.DrawLine(pen, x0, y0, x1, y1)
                Case drawTool.HLine
                    db._g.DrawLine(pen, 0, y0, pbx.Width, y0)
                Case drawTool.VLine
                    db._g.DrawLine(pen, x0, 0, x0, pbx.Height)
                Case drawTool.CrossLine
                    db._g.DrawLine(pen, 0, y0, pbx.Width, y0)
                    db._g.DrawLine(pen, x0, 0, x0, pbx.Height)
                Case drawTool.SymLbl, drawTool.BDArrow, drawTool.SDArrow
                    Dim xc As Single = (Math.Floor(p(0).xind - curFromInd) + 0.5) * gap
                    If dto.dTool = drawTool.SymLbl Then
                        drawSymbolByTopPnt(db, xc, y0, gap, dto.tcolor, dto.sym)
                    Else
                        drawArrowByTopPnt(db, xc, y0, gap, (dto.dTool = drawTool.BDArrow), False, dto.tcolor, True)
                    End If
                Case drawTool.RRect
                    drawRect(db, x0, y0, x1, y1, br, pen, True)
                Case drawTool.REll
                    drawEcli(db, x0, y0, x1, y1, br, pen, True)
                Case drawTool.FiboVRt, drawTool.UDLine
                    Dim xa As Single = (Math.Floor(Math.Min(p(0).xind, p(1).xind)) - curFromInd + 0.5) * gap
                    Dim xb As Single = (Math.Floor(Math.Max(p(0).xind, p(1).xind)) - curFromInd + 0.5) * gap
                    Dim n = If(dto.dTool = drawTool.FiboVRt, 3, 4)
                    pen.DashPattern = New Single() {4.0F, 3.0F}
                    db._g.DrawLine(pen, xa, 0, xa, pbx.Height)
                    db._g.DrawLine(pen, xb, 0, xb, pbx.Height)
                    If dto.isDone = DTO_Status.Complete Then pen.DashStyle = Drawing2D.DashStyle.Solid
                    For i = 0 To n
                        Dim yr = y0 + (y1 - y0) * i / n
                        db._g.DrawLine(pen, xa, yr, xb, yr)
                    Next
                Case drawTool.FiboRet
                    If y0 > y1 Then
                        Dim th = x1 : x1 = x0 : x0 = th
                        th = y1 : y1 = y0 : y0 = th
                    End If
                    pen.DashPattern = New Single() {4.0F, 3.0F}
                    db._g.DrawLine(pen, x0, y0, x1, y1)
                    If dto.isDone = DTO_Status.Complete Then pen.DashStyle = Drawing2D.DashStyle.Solid
                    Dim lv() As Single = {0, 0.382F, 0.5F, 0.618F, 0.764F, 1}
                    Dim lb() As String = {"", "61.8%   ", "50%   ", "38.2%   ", "23.6%   ", ""}
                    For i = 0 To lv.Length - 1
                        Dim yv = y0 + (y1 - y0) * lv(i)
                        db._g.DrawLine(pen, x0, yv, x1, yv)
                        If lb(i) <> "" Then drawSymbolByTopPnt(db, x0, yv, gap, dto.tcolor, lb(i))
                    Next
            End Select
        End Using
    End Sub
End Class
