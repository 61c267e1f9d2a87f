' Fills a chart's text info labels for the volume pane and for the indicator readouts (spread, TB,
' BB, SAR and PC), and keeps a row of MA labels either inline or in a small floating panel. The
' `ByRef` counters `labelind`, `tkind` and `withinKCnt` act as running cursors: each routine
' writes into the next free label slot and advances the cursor, so the caller can place or blank
' whatever is left. Errors are caught and sent through `sendLogStrToServer` rather than rethrown,
' so a failed update leaves the labels partly filled.
Imports System.Text
Imports miscDLL.miscFuncs
Imports JalnoTro.globalVarsNFuncs
Imports JalnoTro.globalVars

Partial Public Module KChart_funcs

#Region "keyinfoLabelViewList"
    ''' <summary>
    ''' Writes up to eight moving-average readouts for the K pane (`KorV` = 0) or the V pane (`KorV`
    ''' = 1). When `paraPos` is 0 they go into the pane's info labels starting at `labelind`.
    ''' Otherwise they go into labels in one row of a nested `TableLayoutPanel`, one column per
    ''' slot, hosted in cell (0,0) of `kc.paraTLP(KorV)`.
    ''' </summary>
    Private Sub handleMAParaPos(ByRef kc As KChart, ByRef tkclo As KC_LAYOUT, KorV As Integer, ByRef labelind As Integer)
        Dim para() As String, textv As String = "", maxh As Integer, pTLP As TableLayoutPanel = Nothing, pIT As Object,
            curw As Integer, paraPos As Integer, pstr() As String = Nothing, pint() As Integer = Nothing,
            pint2() As Integer = Nothing, pclr() As Color = Nothing, pTLP2 As TableLayoutPanel = Nothing
        Try
            ' Each `kcLayout` array is indexed by slot 0-7, so `pstr`, `pint`, `pint2` and `pclr`
            ' must hold at least eight entries.
            pTLP2 = kc.paraTLP(KorV)
            If KorV = 0 Then
                paraPos = tkclo.kparaPos
                pstr = tkclo.kavgLT
                pint = tkclo.kavgLA
                pint2 = tkclo.kavgLB
                pclr = tkclo.kavgLC
            Else
                paraPos = tkclo.vparaPos
                pstr = tkclo.vavgLT
                pint = tkclo.vavgLA
                pint2 = tkclo.vavgLB
                pclr = tkclo.vavgLC
            End If
            Dim infoLbl() As Label = kc.tInfoLabel(KorV)
            If paraPos <> 0 Then
                iniKVParaTLP(kc, pTLP2, KorV)
                ' The nested panel is created on the first call only and found again at cell (0,0)
                ' on later calls, so its labels and column styles persist between updates.
                pIT = pTLP2.GetControlFromPosition(0, 0)
                If pIT Is Nothing Then
                    pTLP = New TableLayoutPanel
                    pTLP2.Controls.Add(pTLP)
                    pTLP2.SetCellPosition(pTLP, New TableLayoutPanelCellPosition(0, 0))
                    pTLP.BringToFront()
                Else
                    pTLP = pIT
                End If
            ElseIf pTLP2 IsNot Nothing AndAlso Not pTLP2.IsDisposed Then
                pTLP2.Visible = False
            End If
            Dim wid As Integer = 100, hei As Integer = 20, lblIn As Integer
            ' Slot lblIn is also the column index in the nested panel. A slot hidden earlier
            ' already has its column style (width 0), which is widened instead of adding one.
            For lblIn = 0 To 7
                ' Each slot setting is a "|"-delimited string. Field 2 equal to 0 makes the slot
                ' visible, and field 3 is passed as an integer to `iniIndicLblNShow`.
                para = Split(pstr(lblIn), "|")
                If para(2) = 0 Then
                    Dim toStrb As New StringBuilder(16)
                    ' Builds the label prefix from the MA type code, 0 → "S", 1 → "W", 2 → "E";
                    ' any other code gets no letter. For example, code 1 with period 5 and value
                    ' 123.6 gives "WMA05: 124", since format "0" rounds to a whole number.
                    Select Case pint(lblIn)
                        Case 0
                            toStrb.Append("S")
                        Case 1
                            toStrb.Append("W")
                        Case 2
                            toStrb.Append("E")
                    End Select
                    textv = Format(kc.avgLineInfo(KorV)(lblIn), "0")
                    toStrb.Append("MA" & Format(pint2(lblIn), "00") & ": " & textv).ToString()
                    Dim tz As Color = pclr(lblIn)
                    ' In inline mode `labelind` moves forward once per visible slot. The caller
                    ' uses it to know where the MA labels end.
                    If paraPos = 0 Then
                        infoLbl(labelind).Text = toStrb.ToString()
                        infoLbl(labelind).ForeColor = tz
                        labelind += 1
                    Else
                        Dim label As Label = Nothing
                        pIT = pTLP.GetControlFromPosition(lblIn, 0)
                        ' On first use of a column, a fixed 100×20 label with zero margin is
                        ' created. A column style is added only if one does not already exist at
                        ' this index.
                        If pIT Is Nothing Then
                            label = New Label
                            Dim margin As Integer = 0
                            label.Margin = New Padding(margin)
                            label.Width = wid
                            label.Height = hei
                            label.AutoSize = False
                            pTLP.Controls.Add(label)
                            If pTLP.ColumnStyles.Count > lblIn Then
                                pTLP.ColumnStyles(lblIn).Width = wid
                            Else
                                pTLP.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, CSng(label.Width)))
                            End If
                            ' The panel has a single row, so a row style is added only once.
                            If pTLP.RowStyles.Count = 0 Then
                                pTLP.RowStyles.Add(New RowStyle(SizeType.Absolute, CSng(label.Height)))
                            End If
                            pTLP.SetCellPosition(label, New TableLayoutPanelCellPosition(lblIn, 0))
                            AddHandler label.MouseDown, AddressOf kc.pTLP_MouseDown
                        Else
                            ' A reused label may sit in a column that a hidden slot shrank to
                            ' width 0, so both the column and the label are reset to full width.
                            label = pIT
                            pTLP.ColumnStyles(lblIn).Width = wid
                            label.Width = wid
                        End If
                        label.Text = toStrb.ToString()
                        Dim labelw As Integer = label.Width
                        maxh = label.Height
                        label.ForeColor = tz
                        ' `curw` adds up the widths of the visible slots, and `maxh` ends up as
                        ' the label height (all labels are 20). Both size the panel after the
                        ' loop.
                        curw += label.Width
                    End If
                Else
                    ' In panel mode a hidden slot keeps its column but collapses it to width 0. A
                    ' missing column is added first so that later slot indexes still match column
                    ' indexes.
                    If paraPos <> 0 AndAlso pTLP IsNot Nothing Then
                        If pTLP.ColumnStyles.Count - 1 < lblIn Then
                            If pTLP.RowStyles.Count = 0 Then
                                pTLP.RowStyles.Add(New RowStyle(SizeType.Absolute, 21.0!))
                            End If
                            pTLP.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 0.0))
                        End If
                        pTLP.ColumnStyles(lblIn).Width = 0.0
                    End If
                End If
                ' Runs for every slot, visible or hidden, passing the slot's colour and field 3 of
                ' its setting.
                iniIndicLblNShow(kc, KorV, lblIn, textv, pclr(lblIn), CInt(para(3)))
            Next
            ' The inner panel fits the visible labels exactly. The outer panel is 2 pixels larger
            ' each way and is moved to (1,1) only when it was hidden, so a position the user set
            ' is kept.
            If paraPos <> 0 Then
                pTLP.Width = curw : pTLP.Height = maxh
                If Not pTLP2.Visible Then
                    pTLP2.Location = New System.Drawing.Point(1, 1)
                End If
                pTLP2.Visible = True
                pTLP2.Size = New Size(pTLP.Width + 2, pTLP.Height + 2)
            End If
        Catch ex As Exception
            ' The log records which of the layout arrays were null, to trace which input was
            ' missing.
            sendLogStrToServer("handleMAParaPos:" & ex.ToString() & "=>pTLP:" _
                               & CStr(pTLP2 Is Nothing) & ",tkclo:" & CStr(tkclo Is Nothing) _
                               & ",pstr:" & CStr(pstr Is Nothing) & ",pint:" & CStr(pint Is Nothing) _
                               & ",pint2:" & CStr(pint2 Is Nothing) & ",pclr:" & CStr(pclr Is Nothing) & ",paraPos:" & paraPos _
                               & ",avgLineInfo(" & KorV & "): " & CStr(kc.avgLineInfo(KorV) Is Nothing), False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the volume pane's info labels for bar `ind`: label 0 shows the volume, the MA
    ''' readouts follow from label 1, and any labels after the last one used are cleared.
    ''' </summary>
    Public Sub updateVinfoLabel(ByRef kc As KChart, ind As Integer)
        Dim kinfoLabel() As Label, vvalue As Double, bel As Boolean, pObj As Object(), tkclo As KC_LAYOUT, labelind As Integer = 1
        Try
            With kc
                pObj = .tFVArray(ind)
                ' Field 4 of the bar record is read as the volume, according to the chart type.
                vvalue = getKValue(pObj, 4, .chartType)
                tkclo = kcLayout(.kcInd)
                kinfoLabel = .tInfoLabel(1)
                ' The background brightness picks a contrasting text colour: light text on dark
                ' backgrounds and dark text on bright ones. `dTind` 2 uses a yellow pair instead
                ' of white/black.
                bel = BrightEnough(kinfoLabel(0))
            End With
            Dim timelb As New StringBuilder(20)
            kinfoLabel(0).Text = timelb.Append("量: " & CStr(vvalue)).ToString()
            If kc.dTind = 2 Then
                If Not bel Then
                    kinfoLabel(0).ForeColor = Color.FromArgb(255, 255, 255, 0)
                Else
                    kinfoLabel(0).ForeColor = Color.FromArgb(200, 128, 128, 0)
                End If
            Else
                If Not bel Then
                    kinfoLabel(0).ForeColor = Color.White
                Else
                    kinfoLabel(0).ForeColor = Color.Black
                End If
            End If
            ' `calMA` runs first so that `avgLineInfo(1)` holds current values before
            ' `handleMAParaPos` formats them. MA labels appear only when averages are enabled and
            ' configured.
            If kc.showAvgLine AndAlso kc.avgLineInfo(1).Length > 0 Then
                calMA(kc, 1)
                handleMAParaPos(kc, tkclo, 1, labelind)
            End If
            ' `labelind` now points just past the last label written. The labels from there to the
            ' end are blanked so values from an earlier bar do not linger.
            updatekInfoLabelLocation(kc, 1, labelind)
            For i = labelind To UBound(kinfoLabel)
                kinfoLabel(i).Text = ""
            Next
        Catch ex As Exception
            sendLogStrToServer("updateVinfoLabel:" & ex.ToString(), False, False)
        End Try
        kinfoLabel = Nothing
        pObj = Nothing
        tkclo = Nothing
    End Sub

    ''' <summary>
    ''' Fills labels 0-6 for display type 2: date, time, futures price `ts`, the matching value from
    ''' the second series, previous close, and the spread between them. `tkind` is set to 7 so the
    ''' caller continues after these labels.
    ''' </summary>
    Private Sub updateKinfoLabelForDtind2(ByRef kc As KChart, ByRef kinfoLabel() As Label, ByRef tkind As Integer, ByRef timelb As StringBuilder, ByRef ts As String, ind As Integer)
        ' `spreadvF` is converted from `ts` in the declaration, before the `Try`, so `ts` must be
        ' a numeric string.
        Dim tFV2 As Object()(), dFV2 As Object()(), tcbCnt2 As Integer, tFVA2reali As Integer,
    tDate As String, ktFV As Object()(), preClose As Single,
    spreadv As String, spreadvF As Single = CSng(ts), infoLabel As New StringBuilder(20)
        Try
            With kc
                tFV2 = .tFVArray2 : dFV2 = .dFVArray2 : tcbCnt2 = .tcbCnt2 : tFVA2reali = .tFVA2realInd : tDate = .txdatestr
                ktFV = .tFVArray : preClose = .prevDayClose
            End With
            Dim j As Integer, kcInd As Integer = kc.kcInd
            ' When `hideTranDate` is 1, a fixed placeholder replaces the real date.
            If hideTranDate = 1 Then
                kinfoLabel(0).Text = "日: yyyy/mm/dd"
            Else
                kinfoLabel(0).Text = infoLabel.Append("日: " + getDateStrWSlashByNumStr(tDate)).ToString()
            End If
            kinfoLabel(1).Text = timelb.ToString()
            ' Finds the first entry of the second series whose field 0 is greater than field 0 of
            ' bar `ind` in the main series. If none is found, `j` ends at `tFVA2reali + 1`.
            For j = 0 To tFVA2reali
                If tFV2(j)(0) > ktFV(ind)(0) Then
                    Exit For
                End If
            Next
            ' The spot value comes from the found entry, or from the last entry when none is
            ' later. If the second series is empty (`tFVA2reali` = -1), the loop leaves `j` at 0
            ' and the value falls to "0".
            If j >= 0 Then
                If j <= tFVA2reali Then
                    spreadv = tFV2(j)(4)
                ElseIf tFVA2reali + 1 > 0 Then
                    spreadv = tFV2(tFVA2reali)(4)
                Else
                    spreadv = CStr(0)
                End If
            ElseIf j = tFVA2reali + 1 AndAlso tcbCnt2 > 0 Then
                spreadv = dFV2(tcbCnt2 - 1)(1)
            Else
                spreadv = CStr(0)
            End If
            kinfoLabel(2).Text = ""
            infoLabel = New StringBuilder(20) : kinfoLabel(3).Text = infoLabel.Append("期貨(" & ts & ")").ToString() : kinfoLabel(3).ForeColor = kcLayout(kcInd).kColorUp
            infoLabel = New StringBuilder(20) : kinfoLabel(4).Text = infoLabel.Append("現貨(" & spreadv & ")").ToString() : kinfoLabel(4).ForeColor = Color.MediumSeaGreen
            infoLabel = New StringBuilder(20) : kinfoLabel(5).Text = infoLabel.Append("昨收(" & CStr(preClose) & ")").ToString() : kinfoLabel(5).ForeColor = Color.Orange
            Dim clr As Color
            If Not BrightEnough(kinfoLabel(0)) Then
                clr = Color.Cyan
            Else
                clr = Color.Blue
            End If
            infoLabel = New StringBuilder(20)
            ' A spot value of "0" means no value was found, so the spread is taken against the
            ' previous close instead. For example, `ts` "17250" with spot "17200.5" gives
            ' "價差(49.50)".
            If spreadv = "0" Then
                kinfoLabel(6).Text = infoLabel.Append("價差(" & Format(spreadvF - preClose, "0.00") & ")").ToString()
                kinfoLabel(6).ForeColor = clr
            Else
                kinfoLabel(6).Text = infoLabel.Append("價差(" & Format(spreadvF - CSng(spreadv), "0.00") & ")").ToString()
                kinfoLabel(6).ForeColor = clr
            End If
            tkind = 7
            With kc
                ' The in-chart indicator labels of the K pane are blanked for this display type.
                If .indicLabel(0) IsNot Nothing AndAlso .indicLabel(0).Length > 0 Then
                    For j = 0 To UBound(.indicLabel(0))
                        If .indicLabel(0)(j) Is Nothing Then Continue For
                        .indicLabel(0)(j).Text = ""
                    Next
                End If
            End With
        Catch ex As Exception
            sendLogStrToServer("updateKinfoLabelForDtind2:" & ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the five TB values for series row `tbbind` into five consecutive labels starting at
    ''' `tkind`, then passes the values to the in-chart labels. `tkind` is not checked against the
    ''' label count; running past the end throws and is logged with the array lengths.
    ''' </summary>
    Private Sub updateKinfoLabelForTB(ByRef kc As KChart, ByRef kinfoLabel() As Label, tbbind As Integer, tbind As Integer, ByRef tkind As Integer, ByRef withinKCnt As Integer)
        Dim tkc As KC_LAYOUT, pObj() As Object = Nothing, psingle() As Single = Nothing, labelFmt As String = "0.0"
        Dim temv()() As Single
        Try
            With kc
                tkc = kcLayout(.kcInd) : temv = .indic(14)
            End With
            ' A negative row index skips the readout. A row past the end is clamped to the last
            ' row, so the most recent values are shown.
            If temv IsNot Nothing AndAlso tbbind >= 0 Then
                If tbbind > UBound(temv) Then
                    tbbind = UBound(temv)
                End If
                pObj = tkc.IndiPara(tbind) : psingle = temv(tbbind)
                If psingle Is Nothing Then
                    Exit Sub
                End If
                ' `plinc` collects the line colours from parameter positions 1, 4, 6, 8 and 10,
                ' matching value indexes 0-4.
                Dim plinc(4) As Color
                With plinc
                    .SetValue(CType(pObj(1), Color), 0) : .SetValue(CType(pObj(4), Color), 1)
                    .SetValue(CType(pObj(6), Color), 2) : .SetValue(CType(pObj(8), Color), 3) : .SetValue(CType(pObj(10), Color), 4)
                End With
                Dim dcrb As New StringBuilder(20)
                ' The display order is UU, UL, EMA, DL, DD, which maps to value indexes 2, 1, 0,
                ' 3, 4. The EMA label shows parameter 0 as its period.
                kinfoLabel(tkind).Text = dcrb.Append("UU: " & Format(psingle(2), labelFmt)).ToString()
                kinfoLabel(tkind).ForeColor = plinc(2) : dcrb = New StringBuilder(20) : tkind += 1
                kinfoLabel(tkind).Text = dcrb.Append("UL: " & Format(psingle(1), labelFmt)).ToString()
                kinfoLabel(tkind).ForeColor = plinc(1) : dcrb = New StringBuilder(20) : tkind += 1
                kinfoLabel(tkind).Text = dcrb.Append("EMA(" & CStr(pObj(0)) & "): " & Format(psingle(0), labelFmt)).ToString()
                kinfoLabel(tkind).ForeColor = plinc(0) : dcrb = New StringBuilder(20) : tkind += 1
                kinfoLabel(tkind).Text = dcrb.Append("DL: " & Format(psingle(3), labelFmt)).ToString()
                kinfoLabel(tkind).ForeColor = plinc(3) : dcrb = New StringBuilder(20) : tkind += 1
                kinfoLabel(tkind).Text = dcrb.Append("DD: " & Format(psingle(4), labelFmt)).ToString() : kinfoLabel(tkind).ForeColor = plinc(4) : tkind += 1
                ' The parameter positions {2,5,7,9,11} and the colour array go to
                ' `setIndicLblNshow`, which advances `withinKCnt`.
                setIndicLblNshow(kc, New Integer(4) {2, 5, 7, 9, 11}, pObj, withinKCnt, psingle, 0, plinc)
            End If
        Catch ex As Exception
            Dim toStr As String = "updateKinfoLabelForTB:" & ex.ToString() & "=>kinfoLbl.lens=" & CStr(kinfoLabel.Length) & ",pObj.lens=" & If(pObj Is Nothing, -1, pObj.Length)
            If psingle IsNot Nothing Then toStr &= ",psingle.lens=" & CStr(psingle.Length) & ",tkind=" & CStr(tkind) Else toStr &= ",psingle is nothing"
            sendLogStrToServer(toStr, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes three BB readouts (upper, middle, lower) for series row `tbbind`, stopping early if
    ''' the label array runs out.
    ''' </summary>
    Private Sub updateKinfoLabelForBB(ByRef kc As KChart, ByRef kinfoLabel() As Label, tbbind As Integer, bbind As Integer, ByRef tkind As Integer, ByRef withinKCnt As Integer)
        Dim tkc As KC_LAYOUT, pObj() As Object = Nothing, psingle() As Single = Nothing
        Try
            tkc = kcLayout(kc.kcInd)
            Dim temv()() As Single = kc.indic(3)
            If temv IsNot Nothing AndAlso tbbind >= 0 Then
                If tbbind > UBound(temv) Then tbbind = UBound(temv)
                pObj = tkc.IndiPara(bbind) : psingle = temv(tbbind)
                If psingle Is Nothing Then
                    Exit Sub
                End If
                ' The upper and lower labels show parameter 1, and the middle label shows
                ' parameter 0. For example, parameters (20, 2) give "BB(2)UB", "BB(20)MB" and
                ' "BB(2)LB". Colours come from parameters 2-4.
                Dim para() As Single = {pObj(1), pObj(0), pObj(1)}, posLbl() = {"U", "M", "L"}
                For i = 0 To 2
                    If tkind > UBound(kinfoLabel) Then
                        Exit For
                    Else
                        Dim sb As New StringBuilder(20)
                        kinfoLabel(tkind).Text = sb.Append("BB(" & CStr(para(i)) & ")" & posLbl(i) & "B: " & Format(psingle(i), "0.0")).ToString()
                        kinfoLabel(tkind).ForeColor = pObj(2 + i)
                        tkind += 1
                    End If
                Next
                ' This passes offset 2 with no colour array, unlike the TB call.
                setIndicLblNshow(kc, New Integer(2) {7, 6, 8}, pObj, withinKCnt, psingle, 2, Nothing)

            End If
        Catch ex As Exception
            Dim toStr As String = "updateKinfoLabelForBB:" & ex.ToString() & "=>kinfoLbl.lens=" & CStr(kinfoLabel.Length) & ",pObj.lens=" & If(pObj Is Nothing, -1, pObj.Length)
            If psingle IsNot Nothing Then toStr &= ",psingle.lens=" & CStr(psingle.Length) & ",tkind=" & CStr(tkind) Else toStr &= ",psingle is nothing"
            sendLogStrToServer(toStr, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one SAR label using value index 1 of row `tsarind`, formatted with the price pattern
    ''' for the current display type. It then shows the value on the chart and advances `withinKCnt`
    ''' by one.
    ''' </summary>
    Private Sub updateKinfoLabelForSAR(ByRef kc As KChart, ByRef kinfoLabel() As Label, tsarind As Integer, sarind As Integer, ByRef tkind As Integer, ByRef withinKCnt As Integer)
        Dim tkc As KC_LAYOUT, pObj() As Object = Nothing, psingle() As Single = Nothing, pricePat As String
        Try
            With kc
                pricePat = getpricepattern(.dTind, 0)
                tkc = kcLayout(.kcInd)
                Dim temv()() As Single = .indic(6)
                If temv IsNot Nothing AndAlso tsarind >= 0 Then
                    If tsarind > UBound(temv) Then
                        tsarind = UBound(temv)
                    End If
                    pObj = tkc.IndiPara(sarind) : psingle = temv(tsarind)
                    ' Exits without writing when the row has no data or no label slot is left.
                    If psingle Is Nothing OrElse tkind > UBound(kinfoLabel) Then
                        Exit Sub
                    End If
                    Dim sb As New StringBuilder(20)
                    kinfoLabel(tkind).Text = sb.Append("SAR(" & CStr(pObj(0)) & "," & CStr(pObj(1)) & "): " & Format(psingle(1), pricePat)).ToString()
                    kinfoLabel(tkind).ForeColor = pObj(2) : tkind += 1
                    Dim fixedNum As String = ""
                    ' Field 3 of the delimited string in parameter 3 is extracted and passed as an
                    ' integer to `iniIndicLblNShow`. A non-numeric field throws and is logged.
                    getStrByPosNDelit(pObj(3), 3, fixedNum)
                    iniIndicLblNShow(kc, 0, withinKCnt, psingle(1), pObj(2), CInt(fixedNum))
                    withinKCnt += 1
                End If
            End With
        Catch ex As Exception
            Dim toStr As String = "updateKinfoLabelForSAR:" & ex.ToString() & "=>kinfoLbl.lens=" & CStr(kinfoLabel.Length) & ",pObj.lens=" & If(pObj Is Nothing, -1, pObj.Length)
            If psingle IsNot Nothing Then toStr &= ",psingle.lens=" & CStr(psingle.Length) & ",tkind=" & CStr(tkind) Else toStr &= "psingle is nothing"
            sendLogStrToServer(toStr, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the PC upper and lower readouts for row `tpcind` into up to two labels, then hands
    ''' the values to the in-chart labels.
    ''' </summary>
    Private Sub updateKinfoLabelForPC(ByRef kc As KChart, ByRef kinfoLabel() As Label, tpcind As Integer, pcind As Integer, ByRef tkind As Integer, ByRef withinKCnt As Integer)
        Dim tkc As KC_LAYOUT, pObj() As Object = Nothing, psingle() As Single = Nothing
        Try
            tkc = kcLayout(kc.kcInd)
            Dim temv()() As Single = kc.indic(0)
            If temv IsNot Nothing AndAlso tpcind >= 0 Then
                If tpcind > UBound(temv) Then tpcind = UBound(temv)
                pObj = tkc.IndiPara(pcind) : psingle = temv(tpcind)
                If psingle Is Nothing Then
                    Exit Sub
                End If
                Dim sb As New StringBuilder(20), posLbl() = {"U", "L"}
                ' The "PC(a,b)" prefix is built once and shared by both labels, giving for example
                ' "PC(20,5)UB: …" and "PC(20,5)LB: …".
                sb.Append("PC(" & CStr(pObj(0)) & "," & CStr(pObj(1)) & ")")
                For i = 0 To 1
                    If tkind > UBound(kinfoLabel) Then
                        Exit For
                    Else
                        Dim tsb As New StringBuilder(20)
                        kinfoLabel(tkind).Text = tsb.Append(sb.ToString() & posLbl(i) & "B: " & Format(psingle(i), "0.0")).ToString()
                        kinfoLabel(tkind).ForeColor = pObj(2 + i)
                        tkind += 1
                    End If
                Next
                ' Passes parameter positions 4 and 5 with offset 2 and no colour array.
                setIndicLblNshow(kc, New Integer(1) {4, 5}, pObj, withinKCnt, psingle, 2, Nothing)
            End If
        Catch ex As Exception
            Dim toStr As String = "updateKinfoLabelForPC:" & ex.ToString() & "=>kinfoLbl.lens=" & CStr(kinfoLabel.Length) & ",pObj.lens=" & If(pObj Is Nothing, -1, pObj.Length)
            If psingle IsNot Nothing Then toStr &= ",psingle.lens=" & CStr(psingle.Length) & ",tkind=" & CStr(tkind) Else toStr &= ",psingle is nothing"
            sendLogStrToServer(toStr, False, False)
        End Try
    End Sub
#End Region
End Module
