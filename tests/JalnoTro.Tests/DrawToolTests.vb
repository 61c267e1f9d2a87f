Imports drawToolDLL
Imports drawToolDLL.dt

''' <summary>
''' Calls the drawToolDLL helpers directly on bare pictures and bitmaps, with no main form.
''' </summary>
Public Class DrawToolTests
    ' A ray from (x0, y0) through (x1, y1) ends where it leaves a 200 x 100 picture.
    <Theory>
    <InlineData(20, 50, 40, 45, 200, 5)>     ' right and up: the right edge comes first
    <InlineData(100, 50, 90, 40, 50, 0)>     ' left and up: the top edge comes first
    <InlineData(30, 20, 30, 60, 30, 100)>    ' straight down: the bottom edge
    Public Sub RayIsExtendedToThePictureEdge(x0 As Single, y0 As Single, x1 As Single, y1 As Single, ex As Single, ey As Single)
        Using pbx As New PictureBox With {.Width = 200, .Height = 100}
            ' calX1Y1ForRLine overwrites x1 and y1 with the edge point: in the first row the ray
            ' drops 5 per 20 across, so x 200 is reached at y 5, while the top edge would need x
            ' 220; the right edge therefore wins.
            calX1Y1ForRLine(pbx, x0, y0, x1, y1)
            Assert.Equal(ex, x1, 3)
            Assert.Equal(ey, y1, 3)
        End Using
    End Sub

    <Fact>
    Public Sub FilledRectangleTakesItsCornersInAnyOrder()
        Using db As New miscDLL.baseClassPaint(40, 40, Color.White), b As New SolidBrush(Color.Red), p As New Pen(Color.Blue)
            ' The corners are given bottom-right first; the fill is red inside, the blue pen
            ' traces the edge at x 10, and x 5 lies outside.
            drawRect(db, 30, 30, 10, 10, b, p, True)
            Assert.Equal(Color.Red.ToArgb(), db._bmp.GetPixel(20, 20).ToArgb())
            Assert.Equal(Color.Blue.ToArgb(), db._bmp.GetPixel(10, 20).ToArgb())
            Assert.Equal(Color.White.ToArgb(), db._bmp.GetPixel(5, 20).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub BuyArrowStandsBelowItsTip()
        Using db As New miscDLL.baseClassPaint(40, 60, Color.White)
            ' The tip is at (20, 20): the buy arrow's body shows at row 35 below it and nothing
            ' shows at row 15 above it.
            drawArrowByTopPnt(db, 20, 20, 8, True, True, Color.Red, False)
            Assert.Equal(Color.Red.ToArgb(), db._bmp.GetPixel(20, 35).ToArgb())
            Assert.Equal(Color.White.ToArgb(), db._bmp.GetPixel(20, 15).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ResetDropsObjectsAndKeepsTheTool()
        Dim d As New DT_Struct With {.tarTool = drawTool.HLine, .focusDto = 0}
        d.dto = {New DT_Obj With {.dTool = drawTool.HLine, .tlbl = New Label}}
        Dim lbl = d.dto(0).tlbl
        ' reset disposes each object's label as it empties the list, and it sets the focus to -1.
        dt.reset(d)
        Assert.Empty(d.dto)
        Assert.Equal(-1, d.focusDto)
        Assert.Equal(drawTool.HLine, d.tarTool)
        Assert.True(lbl.IsDisposed)
    End Sub
End Class
