' Stores object arrays in the order they are added and returns a whole stored array or one of its
' elements; disposing empties the storage.
Option Strict On
Public Class FVAClass

    Implements IDisposable

    Public objA As Object()()
    Public ind As Integer

    Public Sub New(size As Integer)
        ' Makes size slots, 0 to size - 1; adding more than size arrays raises
        ' IndexOutOfRangeException.
        ReDim objA(size - 1)
    End Sub

    Public Sub add(ByRef oa() As Object)
        objA(ind) = oa
        ' ind is both the count of arrays added so far and the next free slot.
        ind += 1
    End Sub
    Public Function Length() As Object
        Return ind
    End Function
    Public Function getItem(ind1 As Integer, Optional ind2 As Integer = -1) As Object
        If ind1 = -1 Then
            Return Nothing
        ElseIf ind2 = -1 Then
            Return objA(ind1)
        Else
            Return objA(ind1)(ind2)
        End If
    End Function

    Private disposedValue As Boolean = False

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ReDim objA(-1)
            End If
        End If
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
