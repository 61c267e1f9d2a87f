' Flags a bar lying just before the 900 threshold by shifting d1(0) backward and forward and
' comparing both results.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Math

Partial Public Module classPaint_drawFuncs

    Public Function isNineBar(ByRef d1() As Object, tickMode As Boolean, ByRef ctr As String, kvdif As Integer) As Boolean

        '更新当前k线的收K盘布尔值（是否是倒数9,最后两根不算）
        If Not IsNumeric(ctr) Then isNineBar = False : Exit Function

        Dim cc As Integer = ctr

        ' Tick mode ignores ctr and always checks a one-step window.
        If tickMode = True Then cc = 1

        '检测是否是倒数9
        Dim n, dmins, tmp As Integer

        dmins = 900
        tmp = 900 + cc

        ' With cc 1 and d1(0) above 9999, both thresholds scale by 100 (900 becomes 90000, 901
        ' becomes 90100) and the forward shift becomes 60.
        If cc = 1 AndAlso d1(0) > 9999 Then
            dmins = dmins * 100
            tmp = tmp * 100
            n = 60
        Else
            n = cc
        End If

        Dim b1 As Boolean = getShiftTimeFormB(d1(0), -1 * cc) < dmins
        Dim b2 As Boolean = getShiftTimeForm(d1(0), n) >= tmp
        If b1 = True AndAlso b2 <> False Then isNineBar = True Else isNineBar = False

    End Function



End Module
