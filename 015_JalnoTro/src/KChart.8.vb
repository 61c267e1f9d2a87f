Partial Public Class KChart

    ''' <summary>
    ''' The notes on this chart (addNote, canNote and delNote in KChart.7.vb keep it).
    ''' </summary>
    Public notes() As Note = {}
    ''' <summary>
    ''' The single-result window whose learning-history cross follows this chart.
    ''' </summary>
    Public sdpr As 單次練習成果2

    ''' <summary>
    ''' Clears the K-line boards (bars, volume and indicator panes) before a full redraw.
    ''' </summary>
    Public Sub clearKboard()
        For i As Integer = 0 To UBound(MBoard)
            If MBoard(i) IsNot Nothing Then MBoard(i).Clear()
        Next
    End Sub
End Class
