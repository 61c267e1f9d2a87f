''' <summary>
''' 說明：分析計算自定義指標或策略的類別
''' </summary>
Public Class resolvant_C
    Implements IDisposable
    Public equS As equStatus
    Public equation As String
    Public ksrc() As String
    Public func() As String
    Public indic() As String

    ''' <summary>
    ''' 以複製方式建立新的物件
    ''' </summary>
    Public Sub CopyTo(ByRef trslvt As resolvant_C)
        With trslvt
            .equS = equS
            .equation = equation
            ' Each array is copied only when it exists and is non-empty; a Nothing or empty source
            ' leaves the target's array as it was.
            If ksrc IsNot Nothing AndAlso ksrc.Length > 0 Then
                ReDim .ksrc(UBound(ksrc, 1))
                Array.ConstrainedCopy(ksrc, 0, .ksrc, 0, ksrc.Length)
            End If
            If func IsNot Nothing AndAlso func.Length > 0 Then
                ReDim .func(UBound(func, 1))
                Array.ConstrainedCopy(func, 0, .func, 0, func.Length)
            End If
            If indic IsNot Nothing AndAlso indic.Length > 0 Then
                ReDim .indic(UBound(indic, 1))
                Array.ConstrainedCopy(indic, 0, .indic, 0, indic.Length)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Resets all three arrays to empty rather than Nothing, so a later CopyTo from this object
    ''' copies none of them and the targets keep their own arrays.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        equation = ""
        ReDim ksrc(-1)
        ReDim func(-1)
        ReDim indic(-1)
        GC.SuppressFinalize(Me)
    End Sub
End Class
