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
        AddHandler tStatus.tpages(0).Controls("tlp2").Controls("btns").Click, AddressOf btns_Click
    End Sub

    ''' <summary>
    ''' Button26 opens the order book in its window 買賣現況與報酬分析, as Button25 opens its table;
    ''' contractStatus_FormClosing takes tStatus out again, so a later click builds a new window.
    ''' </summary>
    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click
        If Not checkFormExistNChangeState(contractStatus, False) Then
            inittStatus()
            contractStatus = New miscfuncsDLL.baseSimpleFormClass(tStatus.Width, tStatus.Height, "買賣現況與報酬分析")
            contractStatus.ClientSize = tStatus.Size
            contractStatus.Controls.Add(tStatus)
            contractStatus.TopMost = True
            contractStatus.Show()
        End If
        checkTranStatusNShow()
    End Sub

    ''' <summary>
    ''' 送出 of 手動下單: cbox 0 委買賣單 / 1 觸價單, 買 (rbtn1) or 賣, 價格 and 口數, sent as the ladder
    ''' would (doFastTranClickFromContractStatus); a price that is not a number is refused as checkTP does.
    ''' </summary>
    Private Sub btns_Click(sender As Object, e As EventArgs)
        Dim tlp2 As Control = CType(sender, Control).Parent
        If Not IsNumeric(tlp2.Controls("ptbox").Text) Then showMsgBox("非市價單請輸入價位。", MsgBoxStyle.OkOnly, Nothing) : Exit Sub
        doFastTranClickFromContractStatus(CType(tlp2.Controls("cbox"), ComboBox).SelectedIndex, CType(tlp2.Controls("rbtn1"), RadioButton).Checked, tlp2.Controls("ptbox").Text, tlp2.Controls("ntbox").Text)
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
