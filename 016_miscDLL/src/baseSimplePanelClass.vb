''' <summary>
''' A plain Panel of the given size; base of NoteDLL.baseNote and the main form's intro panel.
''' </summary>
Public Class baseSimplePanelClass
    Inherits Panel

    Public Sub New(ByVal w As Integer, ByVal h As Integer)
        MyBase.New()
        Me.Width = w
        Me.Height = h
    End Sub
End Class
