Partial Public Module classPaint_drawFuncs
    ''' <summary>
    ''' The object ID a buy/sell condition names, as sDIndicForm's one-argument version reads it:
    ''' "obj" followed by the ID (Obj12 gives 12), or else the name of a live object in obja, the
    ''' last such one; -1 when none has it.
    ''' </summary>
    Public Function getObjIdFromUnknowStr(ByVal obja() As sDIndicDLL.dataObj, ByVal iname As String) As Integer
        If InStr(LCase(iname), "obj") = 1 AndAlso IsNumeric(Mid(iname, 4)) Then Return CInt(Mid(iname, 4))
        For ic As Integer = UBound(obja) To 0 Step -1
            If obja(ic).name = iname AndAlso Not obja(ic).isDeleted Then Return obja(ic).ID
        Next
        Return -1
    End Function
End Module
