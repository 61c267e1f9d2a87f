Imports tranRelatedDLL

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the order book (TranStatus) once, and again after it was disposed; later calls keep
    ''' its rows, since addTranToTranStatus calls this before every new row. Its grids, buttons and
    ''' tab change go to the handlers written for them in JalnoTro.26.vb.
    ''' </summary>
    Public Sub inittStatus()
        If tStatus IsNot Nothing AndAlso Not tStatus.IsDisposed Then Exit Sub
        tStatus = New TranStatus(560, 320, miscDLL.miscFuncs.combo1items, transFee, miscDLL.miscFuncs.taxPerTran, dTselectedInd)
        For i As Integer = 0 To UBound(tStatus.dgv)
            If tStatus.dgv(i) IsNot Nothing Then AddHandler tStatus.dgv(i).CellClick, AddressOf dgv_CellClick
        Next
        For Each tp As TabPage In tStatus.tpages
            For Each b As Control In tp.Controls.Find("tlp", False)
                For Each c As Control In b.Controls
                    If TypeOf c Is Button Then AddHandler c.Click, AddressOf tpButton_Click
                Next
            Next
        Next
        AddHandler tStatus.SelectedIndexChanged, AddressOf tc_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' The charts follow a new form size, as baseKChartFormClass.doFormSizeChanged does for its
    ''' chart; toriFW/toriFH keep the size last handled.
    ''' </summary>
    Public Sub doFormSizeChanged()
        If toriFW = Width AndAlso toriFH = Height Then Exit Sub
        adjustKCharts()
        DrawAll(False, -1)
        toriFW = Width : toriFH = Height
    End Sub

    ''' <summary>
    ''' A moved chart splitter resizes the charts; as in tspl_SplitterMoved, the redraw is left out
    ''' during practice.
    ''' </summary>
    Private Sub Splitter5_SplitterMoved(sender As Object, e As SplitterEventArgs)
        doresizeKCs()
        If Not isPracticing Then DrawAll(False, -1)
    End Sub

    ''' <summary>
    ''' Hovering the info panel hands the keys to the first shown chart, as entering it does.
    ''' </summary>
    Private Sub panelInfo_MouseHover(sender As Object, e As EventArgs)
        PanelInfo_MouseEnter(sender, e)
    End Sub

    ''' <summary>
    ''' The typeMode of the checked button in getRBs' list (setInterfaceParameters checks
    ''' typeRBs(typeMode)); x when none is checked.
    ''' </summary>
    Private Function getTMfromCheckedRBIF0(ByVal x As Integer) As globalVars.trendType
        Dim dtRBs() As Object = Nothing, typeRBs() As Object = Nothing
        getRBs(dtRBs, typeRBs)
        For i As Integer = 0 To UBound(typeRBs)
            If typeRBs(i).Checked Then Return i
        Next
        Return x
    End Function
End Class
