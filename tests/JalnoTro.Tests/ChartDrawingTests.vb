Imports System.Reflection
Imports drawToolDLL.dt
Imports JalnoTro.KChart_funcs

' The drawing tools (GroupBox5) on chart 1 of the main form, through its buttons' and picture's
' mouse events.
Public Class ChartDrawingTests
    ''' <summary>
    ''' Reads the control as an instance property of the form, public or not, because Visual Basic
    ''' exposes WithEvents designer fields through properties; an unknown name makes GetProperty
    ''' return Nothing, and GetValue then throws.
    ''' </summary>
    Private Shared Function ctl(f As Form, name As String) As Control
        Return CType(f.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Control)
    End Function

    ' A main form; an earlier one's layout would make its first resize reach for charts it lacks.
    Private Shared Function newForm() As JalnoTro.JalnoTro
        JalnoTro.globalVars.isMeCreated = False
        Return New JalnoTro.JalnoTro()
    End Function

    ' Chart 1 of a laid-out main form, with 40 bars priced 100..110 and no drawings.
    Private Shared Function chart(f As JalnoTro.JalnoTro, epEnable As Boolean) As JalnoTro.KChart
        ' The shared mainForm points at this form before doLayout(1) runs, and chart 1 is then
        ' read from the shared tkchart array.
        JalnoTro.globalVarsNFuncs.mainForm = f
        f.doLayout(1)
        Dim kc As JalnoTro.KChart = JalnoTro.globalVarsNFuncs.tkchart(0)
        kc.tFVArray = Enumerable.Range(0, 40).Select(Function(i) New Object() {100, 110, 100, 105}).ToArray()
        kc.MBoard(0)._lbMax = 110 : kc.MBoard(0)._Min = 100
        ' With curFromInd 0 and KGap 6, pixel x falls on bar x / 6, which the asserts rely on: x
        ' 30 gives xind 5, x 90 gives 15 and x 120 gives 20.
        kc.curFromInd = 0 : kc.KGap = 6
        ' dt_var is shared, so objects left by an earlier test are dropped here; reset keeps the
        ' selected tool, and each test picks its tool by button afterwards.
        drawToolDLL.dt.reset(dt_var)
        isDTDone = True : isCtrlPressed = False
        ' Decides whether a press on an existing end point moves that point (True) or starts a new
        ' object there (False), as the theory below checks.
        JalnoTro.globalVars.dt_EP_enable = epEnable
        Return kc
    End Function

    ''' <summary>
    ''' Invokes the protected Control.OnClick through reflection, which raises Click on a form that
    ''' was never shown, as a user's click would.
    ''' </summary>
    Private Shared Sub click(f As Form, button As String)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl(f, button), {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' ev is a protected Control method name without its On, such as MouseMove; the event carries
    ''' one click, no wheel delta and the left button unless b is given.
    ''' </summary>
    Private Shared Sub mouse(c As Control, ev As String, x As Integer, y As Integer, Optional b As MouseButtons = MouseButtons.Left)
        GetType(Control).GetMethod("On" & ev, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(b, 1, x, y, 0)})
    End Sub

    ' The mouse comes from afar to (x0, y0), is pressed, moved to (x1, y1) and let go.
    Private Shared Sub drag(kc As JalnoTro.KChart, x0 As Integer, y0 As Integer, x1 As Integer, y1 As Integer)
        mouse(kc.pbx(0), "MouseMove", x0 + 40, y0 + 40, MouseButtons.None)
        mouse(kc.pbx(0), "MouseMove", x0, y0, MouseButtons.None)
        mouse(kc.pbx(0), "MouseDown", x0, y0)
        mouse(kc.pbx(0), "MouseMove", x1, y1)
        mouse(kc.pbx(0), "MouseUp", x1, y1)
    End Sub

    <Fact>
    Public Sub ALineSegmentIsMadeByMouseDownMoveAndUp()
        Using f = newForm()
            Dim kc = chart(f, True)
            click(f, "Button_DT_LinePart")
            drag(kc, 30, 20, 90, 60)
            Assert.Single(dt_var.dto)
            With dt_var.dto(0)
                Assert.Equal(drawTool.SLine, .dTool)
                Assert.Equal(DTO_Status.Complete, .isDone)
                Assert.Equal(5.0F, .posInfo(0).xind)
                Assert.Equal(15.0F, .posInfo(1).xind)
                ' The line crosses the drawing board's column 60 near row 40.
                Dim bg = kc.DBoard(0)._bmp.GetPixel(0, 0).ToArgb()
                ' The segment runs from (30, 20) to (90, 60), so at x 60 it sits at 20 + 30 * 40 /
                ' 60 = 40; rows 36 to 44 are searched for any pixel that differs from the
                ' corner's, which is taken as the background.
                Assert.Contains(Enumerable.Range(36, 9), Function(y) kc.DBoard(0)._bmp.GetPixel(60, y).ToArgb() <> bg)
            End With
        End Using
    End Sub

    ' With 繪圖端點可調整 a press on an end point moves it; with 固定端點以重疊繪圖 it starts a new
    ' object there.
    <Theory>
    <InlineData(True, 1)>
    <InlineData(False, 2)>
    Public Sub PressOnAnEndPointMovesItOnlyWhenEndPointsAreAdjustable(epEnable As Boolean, objects As Integer)
        Using f = newForm()
            Dim kc = chart(f, epEnable)
            click(f, "Button_DT_LinePart")
            drag(kc, 30, 20, 90, 60)
            drag(kc, 90, 60, 120, 30)
            ' The second drag starts on the first segment's end (90, 60): with adjustable ends it
            ' moves that end to x 120 (xind 20) and adds no object; otherwise a second segment
            ' starts there and the first keeps its end at 15.
            Assert.Equal(objects, dt_var.dto.Length)
            Assert.Equal(5.0F, dt_var.dto(0).posInfo(0).xind)
            Assert.Equal(If(epEnable, 20.0F, 15.0F), dt_var.dto(0).posInfo(1).xind)
        End Using
    End Sub

    <Fact>
    Public Sub CopyModeDragsACopyAndKeepsTheObject()
        Using f = newForm()
            Dim kc = chart(f, True)
            click(f, "Button_DT_LinePart")
            drag(kc, 30, 20, 90, 60)
            click(f, "Button_DT_Copy")
            drag(kc, 90, 60, 120, 30)
            ' In copy mode the drag from the end point leaves the original's end at 15 and gives
            ' the copy its end at 120 / 6 = 20.
            Assert.Equal(2, dt_var.dto.Length)
            Assert.Equal(15.0F, dt_var.dto(0).posInfo(1).xind)
            Assert.Equal(20.0F, dt_var.dto(1).posInfo(1).xind)
        End Using
    End Sub

    <Fact>
    Public Sub EraseRemovesTheObjectClickedAndEraseAllTheRest()
        Using f = newForm()
            Dim kc = chart(f, True)
            click(f, "Button_DT_LinePart")
            drag(kc, 30, 20, 90, 60)
            click(f, "Button_DT_HLine")
            drag(kc, 150, 50, 150, 50)
            Assert.Equal({drawTool.SLine, drawTool.HLine}, dt_var.dto.Select(Function(o) o.dTool).ToArray())
            click(f, "Button_DT_Eras")
            ' The press at (200, 52) is two rows below the horizontal line placed at row 50 and
            ' far right of the segment, which ends at x 90, so only the line is erased.
            drag(kc, 200, 52, 200, 52)
            Assert.Equal({drawTool.SLine}, dt_var.dto.Select(Function(o) o.dTool).ToArray())
            click(f, "Button_DT_ErasAll")
            ' The press at (10, 70) is left of the segment's start at x 30, yet the list still
            ' empties.
            drag(kc, 10, 70, 10, 70)
            Assert.Empty(dt_var.dto)
        End Using
    End Sub

    ' A right click with the horizontal-line tool asks for a value; OK draws the line there.
    <Fact>
    Public Sub ARightClickDrawsAHorizontalLineAtTheTypedValue()
        Using f = newForm(), t As New Timer With {.Interval = 200}
            Dim kc = chart(f, True)
            click(f, "Button_DT_HLine")
            AddHandler t.Tick, Sub()
                                   ' The right click opens a modal value box, so MouseDown does
                                   ' not return until the box closes; this Timer ticks inside that
                                   ' dialog's loop, waits for the form that holds an "nt" control,
                                   ' and stops so the box is filled and confirmed once.
                                   Dim d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Controls.ContainsKey("nt"))
                                   If d Is Nothing Then Exit Sub
                                   t.Stop()
                                   d.Controls("nt").Text = "104"
                                   d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                               End Sub
            t.Start()
            mouse(kc.pbx(0), "MouseDown", 40, 40, MouseButtons.Right)
            Assert.Single(dt_var.dto)
            Assert.Equal(drawTool.HLine, dt_var.dto(0).dTool)
            Assert.Equal(104.0F, dt_var.dto(0).posInfo(0).yvalue, 1)
        End Using
    End Sub
End Class
