''' <summary>
''' A chart window: form nf holds bPanel, and the subclass puts into it the chart box pbx, the value
''' axis vPanel (labels vLab) and the record axis hPanel (labels hLab). The subclass draws into
''' _bmp through _g and records each dot it draws in mrPos; pbx paints _bmp. Pointing at a dot or
''' at its hLab shows infoLabel with that label's Name; clicking infoLabel or hLab opens the record
''' through showsdpr. Base of the statistics (DataAnalysis) and learning-history (損益記錄) windows.
''' </summary>
Public Class baseFuncClass
    Public nf As Form
    Public bPanel As New Panel, pbx As New PictureBox, vPanel As New Panel, hPanel As New Panel
    Public infoLabel As New Label, leftLabel As New Label, rightLabel As New Label, cLabel As New Label
    Public hLab(-1) As Label, vLab(-1) As Label
    Public ttip As New ToolTip

    Public _bmp As Bitmap, _g As Graphics, _pen As New Pen(Color.DimGray)
    Public _Max, _Min As Single, _BackColor As Color
    ''' <summary>True when _BackColor is light, so dark pens and text are used.</summary>
    Public bEnough As Boolean = True
    ''' <summary>Pixels per record, kept between DgapMin and DgapMax by checkDGAPMaxMin.</summary>
    Public Dgap As Integer = 10
    Public Const DgapMin As Integer = 2, DgapMax As Integer = 50

    ''' <summary>mrPos(i) = {x, y} of the i-th dot drawn; indData(i) is the record behind it.</summary>
    Public mrPos(-1)() As Integer, indData(-1) As Integer
    ''' <summary>-1 = none. showCrossPos is set by the subclasses; numOverNote is the record under the mouse.</summary>
    Public showCrossPos As Integer = -1, numOverNote As Integer = -1
    Public thd As Threading.Thread
    Public tcpc As TCPCliDLL.TCPCli

    Public Sub New(ByVal w As Integer, ByVal h As Integer, ByVal title As String)
        nf = New Form
        nf.Text = title
        nf.Size = New Size(w, h)
        nf.StartPosition = FormStartPosition.CenterScreen
        bPanel.Size = nf.ClientSize
        AddHandler pbx.Paint, AddressOf pbx_Paint
        AddHandler pbx.MouseMove, AddressOf pbx_MouseMove
        AddHandler infoLabel.MouseClick, AddressOf infoLabel_Click0
        AddHandler infoLabel.MouseLeave, AddressOf infoLabel_MouseLeave
    End Sub

    Private Sub pbx_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        If _bmp IsNot Nothing Then e.Graphics.DrawImage(_bmp, 0, 0)
    End Sub

    ''' <summary>
    ''' The chart parts take _BackColor; bEnough and the text colour follow its brightness.
    ''' </summary>
    Public Sub setColorByBrightness()
        bPanel.BackColor = _BackColor : vPanel.BackColor = _BackColor
        hPanel.BackColor = _BackColor : pbx.BackColor = _BackColor
        bEnough = miscDLL.miscFuncs.BrightEnough(bPanel)
        Dim fc As Color = Color.White
        If bEnough Then fc = Color.Black
        leftLabel.ForeColor = fc : rightLabel.ForeColor = fc
        For Each lb As Label In hLab.Concat(vLab)
            If lb IsNot Nothing Then lb.ForeColor = fc
        Next
        If bEnough Then _pen.Color = Color.DimGray Else _pen.Color = Color.Gray
    End Sub

    ''' <summary>
    ''' Changes Dgap by tStep, held within DgapMin..DgapMax. True means Dgap was already at the
    ''' limit, so there is nothing to zoom.
    ''' </summary>
    Public Function checkDGAPMaxMin(ByVal tStep As Double) As Boolean
        Dim nd As Double = Dgap + tStep
        If nd < DgapMin Then nd = DgapMin
        If nd > DgapMax Then nd = DgapMax
        If CInt(nd) = Dgap Then Return True
        Dgap = CInt(nd)
        Return False
    End Function

    ''' <summary>
    ''' Fits the bitmap to pbx, keeping what is drawn. The windows that know their records redraw
    ''' them at the new Dgap in their override.
    ''' </summary>
    Public Overridable Sub zoomchart()
        If pbx.Width < 1 OrElse pbx.Height < 1 Then Exit Sub
        Dim nb As New Bitmap(pbx.Width, pbx.Height)
        Dim ng As Graphics = Graphics.FromImage(nb)
        ng.Clear(_BackColor)
        If _bmp IsNot Nothing Then ng.DrawImage(_bmp, 0, 0) : _g.Dispose() : _bmp.Dispose()
        _bmp = nb : _g = ng
        pbx.Refresh()
    End Sub

    ''' <summary>Finds the dot under the mouse (within 5 pixels) and shows its record.</summary>
    Private Sub pbx_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim i As Integer
        numOverNote = -1
        For i = 0 To UBound(mrPos)
            If Math.Abs(e.X - mrPos(i)(0)) <= 5 AndAlso Math.Abs(e.Y - mrPos(i)(1)) <= 5 Then Exit For
        Next
        If i > UBound(mrPos) OrElse i > UBound(hLab) OrElse hLab(i) Is Nothing Then
            infoLabel.Visible = False
            Exit Sub
        End If
        If i <= UBound(indData) Then numOverNote = indData(i)
        ' Shown under the mouse, so it can be clicked without leaving it.
        showInfo(i, pbx.PointToScreen(New Point(e.X - 2, e.Y - 2)))
    End Sub

    ''' <summary>
    ''' infoLabel gets Text = hLab(i).Name (the record's details) and Name = record number + 1,
    ''' the form showsdpr reads, or "?" for a point with no single record (a summary point).
    ''' </summary>
    Private Sub showInfo(ByVal i As Integer, ByVal scr As Point)
        infoLabel.Text = hLab(i).Name
        If i <= UBound(indData) Then infoLabel.Name = CStr(indData(i) + 1) Else infoLabel.Name = "?"
        Dim p As Control = infoLabel.Parent
        If p Is Nothing Then Exit Sub
        Dim pt As Point = p.PointToClient(scr)
        If pt.X + infoLabel.Width > p.ClientSize.Width Then pt.X = p.ClientSize.Width - infoLabel.Width
        ' Kept above hPanel (docked at the bottom of the same parent): reaching into it scrolls an
        ' AutoScroll bPanel and pushes the record labels out of view.
        Dim bottom As Integer = p.ClientSize.Height
        If hPanel.Parent Is p Then bottom = hPanel.Top
        If pt.Y + infoLabel.Height > bottom Then pt.Y = bottom - infoLabel.Height
        infoLabel.Location = New Point(Math.Max(pt.X, 0), Math.Max(pt.Y, 0))
        infoLabel.Visible = True
        infoLabel.BringToFront()
    End Sub

    Private Sub infoLabel_Click0(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The right button is left to the window's context menu.
        If e.Button = MouseButtons.Left Then infoLabel_MouseClick(sender, e)
    End Sub

    Private Sub infoLabel_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        infoLabel.Visible = False
    End Sub

    ''' <summary>Opens the record shown in infoLabel; a summary point ("?") has none.</summary>
    Public Overridable Sub infoLabel_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        If infoLabel.Name = "?" Then Exit Sub
        ' showsdpr reads the record number from Text and the details from Name.
        Dim lb As New Label
        lb.Text = infoLabel.Name
        lb.Name = infoLabel.Text
        showsdpr(lb)
    End Sub

    ''' <summary>Shows the record of the label: lb.Text is its number + 1, lb.Name its details.</summary>
    Public Overridable Sub showsdpr(ByRef lb As Label)
    End Sub

    Public Overridable Sub hLab_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim lb As Label = sender
        showsdpr(lb)
    End Sub

    ''' <summary>Shows the label's details (its Name) in infoLabel, just above the label.</summary>
    Public Sub hLab_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        Dim lb As Label = sender
        Dim i As Integer = Array.IndexOf(hLab, lb)
        If i < 0 Then Exit Sub
        lb.Cursor = Cursors.Hand
        infoLabel.Text = lb.Name
        showInfo(i, lb.PointToScreen(New Point(0, -infoLabel.Height - 2)))
    End Sub

    Public Sub hLab_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        infoLabel.Visible = False
    End Sub

    Public Sub Dispose()
        If thd IsNot Nothing AndAlso thd.IsAlive Then thd.Abort()
        If tcpc IsNot Nothing Then tcpc.Dispose()
        ttip.Dispose() : _pen.Dispose()
        If _g IsNot Nothing Then _g.Dispose()
        If _bmp IsNot Nothing Then _bmp.Dispose()
        ReDim hLab(-1), vLab(-1), mrPos(-1), indData(-1)
        bPanel.Dispose()
        ' A shown window is disposed by its own Close.
        If Not nf.Visible Then nf.Dispose()
    End Sub
End Class
