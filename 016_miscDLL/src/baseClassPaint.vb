''' <summary>
''' A drawing board backed by a bitmap of the PictureBox's size and back colour. Callers draw on
''' _g and copy GetBitmap() in their Paint handler. It also carries the scale and state of the
''' chart drawn on it (price, oscillator and volume ranges, custom-indicator state).
''' </summary>
Public Class baseClassPaint
    Implements IDisposable

    Public _bmp As Bitmap
    Public _g As Graphics
    Public backColor As Color

    ' Price range of the visible bars and its label maximum.
    Public _Max, _Min, _lbMax As Single
    ' Oscillator / spread range.
    Public _DifMax, _DifMin, _DiflbMax As Single
    ' Volume range.
    Public _vokMax, _vokMin As Single
    ' Extremes while a custom-indicator position is open; ±99999 when flat.
    Public gmax As Single = -99999.0#
    Public gmin As Single = 99999.0#
    Public rMax, rMin As Single
    ' Volume last drawn; -1 means unset.
    Public prevvol As Single = -1
    Public _Maxind, _Minind As Integer
    Public pretcbcnt As Integer
    ' 0, 1 or 2: which custom-indicator pass still has to be drawn.
    Public drawAgainForSdi As Integer
    ' Remaining adds for long (0) and short (1) positions.
    Public addCnt() As Integer = {0, 0}
    Public lastbarOnly, clearByV, doLast, endOfSdData As Boolean
    Public firstReset As Boolean = True

    Public Sub New(ByVal w As Integer, ByVal h As Integer, ByVal bc As Color)
        backColor = bc
        _bmp = New Bitmap(Math.Max(w, 1), Math.Max(h, 1))
        _g = Graphics.FromImage(_bmp)
        Clear()
    End Sub

    Public Function GetBitmap() As Bitmap
        Return _bmp
    End Function

    Public Sub Clear()
        _g.Clear(backColor)
    End Sub

    ''' <summary>A vertical line from top to height at x.</summary>
    Public Sub DrawVerticalLine(ByVal height As Integer, ByVal pen As Pen, ByVal x As Single)
        _g.DrawLine(pen, x, 0, x, height)
    End Sub

    ''' <summary>A horizontal line from the left edge to width at y.</summary>
    Public Sub DrawHorizontalLine(ByVal width As Integer, ByVal pen As Pen, ByVal y As Single)
        _g.DrawLine(pen, 0, y, width, y)
    End Sub

    ''' <summary>The cursor cross at (x, y) over the whole board size.</summary>
    Public Sub DrawCrossLine(ByVal sz As Size, ByVal pen As Pen, ByVal x As Single, ByVal y As Single)
        DrawVerticalLine(sz.Height, pen, x)
        DrawHorizontalLine(sz.Width, pen, y)
    End Sub

    ''' <summary>Forgets the price and oscillator scale so the next draw computes it again.</summary>
    Public Sub resetGlobal()
        _Max = 0 : _Min = 0 : _lbMax = 0
        _DifMax = 0 : _DifMin = 0 : _DiflbMax = 0
        rMax = 0 : rMin = 0
        _Maxind = 0 : _Minind = 0
        lastbarOnly = False : clearByV = False : doLast = False
    End Sub

    ''' <summary>Forgets the custom-indicator state.</summary>
    Public Sub resetSdGlobal()
        gmax = -99999.0# : gmin = 99999.0#
        addCnt = {0, 0}
        drawAgainForSdi = 0
        endOfSdData = False
        firstReset = True
    End Sub

    ''' <summary>Forgets the volume scale.</summary>
    Public Sub resetVoKGlobal()
        _vokMax = 0 : _vokMin = 0
        prevvol = -1
        pretcbcnt = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _g IsNot Nothing Then _g.Dispose() : _g = Nothing
        If _bmp IsNot Nothing Then _bmp.Dispose() : _bmp = Nothing
        GC.SuppressFinalize(Me)
    End Sub
End Class
