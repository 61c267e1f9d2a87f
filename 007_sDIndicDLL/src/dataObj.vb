''' <summary>
''' Holds one data object's identity, equation, usage frequency, display colours and tree links,
''' with CopyTo for a deep copy into another instance and Dispose to empty its strings and arrays.
''' Both methods walk resolvant_tree and hand each element to that element's own CopyTo or Dispose.
''' </summary>
Public Class dataObj
    Implements IDisposable
    ''' <summary>
    ''' Starts at -1 until assigned; the form gives a new object the last objArray entry's ID plus
    ''' one.
    ''' </summary>
    Public ID As Integer = -1
    Public name As String = ""
    Public equation As String = ""
    Public equs As equStatus
    Public usedFreq As frequency = frequency.normal
    Public backColor As Drawing.Color = Drawing.Color.White
    Public foreColor As Drawing.Color = Drawing.Color.Black

    '繼承關係為陣列, 用於樹狀結構, 以原始件為父, 往下繫出層次
    '共用計算結果 登錄指標號碼, 如同近代雜誌社, 指標名稱版 (如 sma, macd 列表)
    Public inheritFrom(-1) As Integer
    '樹狀結構的層次, 原始 rootDataObj 的 level 為 0, 甲子大循環註記, 如 1 , 60分K 為 1
    Public level As Integer = 0
    ''' <summary>
    ''' Starts empty (upper bound -1), so the loops in CopyTo and Dispose run zero times until
    ''' elements are added.
    ''' </summary>
    Public resolvant_tree(-1) As resolvant_C
    Public description As String
    Public isDeleted As Boolean

    ''' <summary>
    ''' 以複製方式建立新的物件
    ''' </summary>
    Public Sub CopyTo(ByRef dobj As dataObj)
        With dobj
            .ID = ID
            .name = name
            .equation = equation
            .equs = equs
            .usedFreq = usedFreq
            .backColor = backColor
            .foreColor = foreColor
            ' Only a non-empty source replaces the target's array; with an empty source the target
            ' keeps whatever inheritFrom it already had.
            If inheritFrom.Length > 0 Then
                ReDim .inheritFrom(UBound(inheritFrom, 1))
                Array.ConstrainedCopy(inheritFrom, 0, .inheritFrom, 0, inheritFrom.Length)
            End If
            .level = level
            If resolvant_tree.Length > 0 Then
                ReDim .resolvant_tree(UBound(resolvant_tree, 1))
                For tdw As Integer = 0 To UBound(resolvant_tree, 1)
                    ' Each slot gets a new resolvant_C before copying, so the two trees never
                    ' share element objects.
                    .resolvant_tree(tdw) = New resolvant_C
                    resolvant_tree(tdw).CopyTo(.resolvant_tree(tdw))
                Next
            End If
            .description = description
            .isDeleted = isDeleted
        End With
    End Sub

    ''' <summary>
    ''' 取消此對象,釋放資源
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        equation = ""
        description = ""
        ReDim inheritFrom(-1)
        ' Every element is released before the array itself is reset to empty.
        For tdw As Integer = 0 To UBound(resolvant_tree, 1)
            resolvant_tree(tdw).Dispose()
        Next
        ReDim resolvant_tree(-1)
        GC.SuppressFinalize(Me)
    End Sub

End Class
