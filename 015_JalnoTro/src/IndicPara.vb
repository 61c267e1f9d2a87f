Imports indicCal

''' <summary>
''' The dialog for a chart's average lines (均線, 量均線) and for an indicator's parameters (設定參數):
''' 003's indicParaForm, filled by insertCtrl with the values held now. 確定 and 套用 store the
''' values (套用 also redraws the chart) and 確定 closes; tdialogResult keeps how it ended. The
''' constructor shows the dialog, so callers only create and dispose it.
''' Averages go to kcLayout(kcInd) (and 自訂版面.tkclo, which copyAvgInfoTotKClayout keeps in step).
''' Indicator values go to slot `slot` of the layout being edited: 自訂版面.tkclo while that dialog is
''' open, else kcLayout(kcInd). A self-defined indicator (sDI1, sDK1, ...) opens its own editor.
''' </summary>
Public Class IndicPara : Implements IDisposable
    Public Shared tdialogResult As DialogResult
    Private ipf As indicParaForm
    Private kcInd, slot, iT As Integer
    Private isAvg, isK As Boolean
    Private vals() As Object

    Public Sub New(ByVal name As String, ByVal tkcInd As Integer, ByVal tslot As Integer)
        kcInd = tkcInd : slot = tslot : name = name.Trim ' 自訂版面.setPara passes "KDJ " as cut before "("
        tdialogResult = DialogResult.Cancel
        If name.StartsWith("sD") Then
            createSDIndic(kcInd, slot)
            Exit Sub
        End If
        ipf = New indicParaForm
        ipf.Text = name
        ipf.setmsgstr(name)
        isAvg = (name = "均線" OrElse name = "量均線") : isK = (name = "均線")
        Dim kcl As KC_LAYOUT = kcLayout(kcInd)
        If isAvg Then
            ' One row per line: period, colour, style, average type and, for prices, the source.
            Dim heads() As String = {"週期", "顏色", "線型", "算法", "價位"}
            For i As Integer = 0 To 7
                Dim lb0 As String = "MA" & (i + 1)
                addCtrl("b" & i, 1, i + 1, 0, {lb0, If(i = 0, heads(0), Nothing)}, If(isK, kcl.kavgLB(i), kcl.vavgLB(i)))
                addCtrl("c" & i, 2, i + 1, 2, {Nothing, If(i = 0, heads(1), Nothing)}, If(isK, kcl.kavgLC(i), kcl.vavgLC(i)))
                addCtrl("ma" & i, 3, i + 1, 3, {Nothing, If(i = 0, heads(2), Nothing)}, If(isK, kcl.kavgLT(i), kcl.vavgLT(i)))
                addCtrl("a" & i, 4, i + 1, 5, {Nothing, If(i = 0, heads(3), Nothing)}, If(isK, kcl.kavgLA(i), kcl.vavgLA(i)))
                If isK Then addCtrl("m" & i, 5, i + 1, 1, {Nothing, If(i = 0, heads(4), Nothing)}, kcl.kavgLM(i))
            Next
        Else
            ' The indicator is the indicStr entry whose text before "(" is the name.
            iT = Array.FindIndex(indicStr, Function(s) Split(s, "(")(0).Trim = name)
            If iT < 0 OrElse iT >= indicDefValues.Length Then Exit Sub
            Dim cur() As Object = editedLayout().IndiPara(slot)
            If cur Is Nothing OrElse cur.Length <> paraCnt(iT) Then cur = indicDefValues(iT)
            For j As Integer = 0 To UBound(cur)
                Dim v As Object = cur(j), cm As Integer = 0
                If TypeOf v Is Color Then
                    cm = 2
                ElseIf TypeOf v Is String AndAlso CStr(v).Contains("|") Then
                    cm = 3
                End If
                addCtrl("p" & j, 1, j + 1, cm, {"參數 " & (j + 1), Nothing}, v)
            Next
        End If
        ipf.Height = 90 + 30 * (vals.Length \ If(isAvg, If(isK, 5, 4), 1) + 1)
        AddHandler ipf.Controls.Find("ButtonOK", True)(0).Click, AddressOf ok_Click
        AddHandler ipf.Controls.Find("ButtonApply", True)(0).Click, AddressOf apply_Click
        ipf.StartPosition = FormStartPosition.CenterScreen
        ipf.ShowDialog()
    End Sub

    Private Sub addCtrl(ByVal n As String, ByVal col As Integer, ByVal row As Integer, ByVal cmode As Integer, ByVal lbl() As String, ByVal v As Object)
        ipf.insertCtrl(n, {col, row}, cmode, lbl, v)
        If vals Is Nothing Then vals = {} 
        ReDim Preserve vals(vals.Length)
        vals(UBound(vals)) = v
    End Sub

    ''' <summary>
    ''' The layout whose indicator slots are being edited: 自訂版面's copy while its dialog is open.
    ''' </summary>
    Private Function editedLayout() As KC_LAYOUT
        If 自訂版面.sDKC IsNot Nothing AndAlso 自訂版面.sDKC.Visible AndAlso 自訂版面.tkclo IsNot Nothing Then Return 自訂版面.tkclo
        Return kcLayout(kcInd)
    End Function

    ''' <summary>
    ''' A control's value in the type the shown value had.
    ''' </summary>
    Private Function readCtrl(ByVal c As Object, ByVal v As Object) As Object
        If TypeOf c Is Button Then Return CType(c, Button).BackColor
        If TypeOf c Is ComboBox Then Return CType(c, ComboBox).Items.IndexOf(CType(c, ComboBox).Text)
        If TypeOf c Is MenuStrip Then
            ' Back to "style|width|hidden|values[|deduction]", as many fields as the shown value had.
            Dim top As ToolStripMenuItem = CType(c, MenuStrip).Items(0)
            Dim n As Integer = Split(CStr(v), "|").Length
            Dim look As ToolStripMenuItem = top.DropDownItems(0), st As String = "0"
            For k As Integer = 0 To look.DropDownItems.Count - 1
                If CType(look.DropDownItems(k), ToolStripMenuItem).Checked Then st = CStr(k)
            Next
            If st = "5" Then st &= CType(look.DropDownItems(5), ToolStripMenuItem).DropDownItems(0).Text
            Dim f As New List(Of String) From {st, CType(top.DropDownItems(1), ToolStripMenuItem).DropDownItems(0).Text}
            For k As Integer = 2 To n - 1
                f.Add(If(k < top.DropDownItems.Count AndAlso CType(top.DropDownItems(k), ToolStripMenuItem).Checked, "1", "0"))
            Next
            Return String.Join("|", f)
        End If
        Dim t As String = CType(c, Control).Text
        If TypeOf v Is Integer Then Return CInt(Val(t))
        If TypeOf v Is Double OrElse TypeOf v Is Single Then Return Val(t)
        If v Is Nothing AndAlso t = "" Then Return Nothing
        Return t
    End Function

    Private Sub store()
        Dim o() As Object = ipf.objArray
        If isAvg Then
            Dim per As Integer = If(isK, 5, 4)
            For Each kcl As KC_LAYOUT In {kcLayout(kcInd), 自訂版面.tkclo}
                If kcl Is Nothing Then Continue For
                For i As Integer = 0 To 7
                    Dim b As Integer = i * per
                    If isK Then
                        kcl.kavgLB(i) = readCtrl(o(b), vals(b)) : kcl.kavgLC(i) = readCtrl(o(b + 1), vals(b + 1))
                        kcl.kavgLT(i) = readCtrl(o(b + 2), vals(b + 2)) : kcl.kavgLA(i) = readCtrl(o(b + 3), vals(b + 3))
                        kcl.kavgLM(i) = readCtrl(o(b + 4), vals(b + 4))
                    Else
                        kcl.vavgLB(i) = readCtrl(o(b), vals(b)) : kcl.vavgLC(i) = readCtrl(o(b + 1), vals(b + 1))
                        kcl.vavgLT(i) = readCtrl(o(b + 2), vals(b + 2)) : kcl.vavgLA(i) = readCtrl(o(b + 3), vals(b + 3))
                    End If
                Next
            Next
        ElseIf slot >= 0 Then
            Dim nv(UBound(vals)) As Object
            For j As Integer = 0 To UBound(vals)
                nv(j) = readCtrl(o(j), vals(j))
            Next
            editedLayout().IndiPara(slot) = nv
        End If
    End Sub

    Private Sub ok_Click(sender As Object, e As EventArgs)
        store()
        tdialogResult = DialogResult.OK
        ipf.Close()
    End Sub

    Private Sub apply_Click(sender As Object, e As EventArgs)
        store()
        If kcInd >= 1 AndAlso kcInd <= tkchart.Length AndAlso tkchart(kcInd - 1) IsNot Nothing Then
            tkchart(kcInd - 1).forceDraw = 1
            tkchart(kcInd - 1).DrawAll(False, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The bound lines of KDJ, RSI and W%R, taken from their parameter rows: the upper and lower
    ''' bound (80/20, 80/20, -20/-80 by default) and their two colours, which follow them.
    ''' </summary>
    Public Shared Sub getUBLB(ByVal pObj As Object, ByVal iT As Integer, ByRef kdnds() As Integer, ByRef indicscolors() As Color)
        Dim ub As Integer
        Select Case iT
            Case indicInd.KDJ : ub = 5
            Case indicInd.RSI : ub = 6
            Case indicInd.WR : ub = 2
            Case Else : Exit Sub
        End Select
        kdnds(0) = pObj(ub) : kdnds(1) = pObj(ub + 1)
        indicscolors(0) = pObj(ub + 2) : indicscolors(1) = pObj(ub + 3)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If ipf IsNot Nothing Then ipf.Dispose()
    End Sub
End Class
