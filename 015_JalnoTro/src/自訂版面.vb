' Runs a chart-layout settings dialog. The constructor copies a KC_LAYOUT into a new selfDefinedKC
' form, packs the active indicators into the four indicator checkboxes, copies the result into the
' working layout tkclo, and then wires the form's events. Preview and OK check the bar count
' first. fillKCLayout then writes the form's controls and tkclo's indicators into kcLayout
' entries, and applyToKchart pushes those to kc or to a tkchart, where layout i drives tkchart(i -
' 1). tkclo and sDKC are Shared, so every instance works on the same pair, and Dispose releases
' both.
Imports selfDefinedK_DLL

Public Class 自訂版面
    Implements IDisposable
    ''' <summary>
    ''' Shared working copy of the layout being edited. It is created only when Nothing, keeps its
    ''' object across constructions, and is refilled from the form at the end of each constructor.
    ''' </summary>
    Public Shared tkclo As KC_LAYOUT
    ''' <summary>
    ''' Optional chart passed to the constructor. When it is set and its kcInd is 0, preview draws
    ''' into it instead of into tkchart.
    ''' </summary>
    Public kc As KChart
    ''' <summary>
    ''' The settings form. Each constructor replaces it. The controls themselves hold the edited
    ''' values until fillKCLayout reads them.
    ''' </summary>
    Public Shared sDKC As selfDefinedKC
    '專職釋放資源

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The shared form and layout are disposed here, so disposing any instance affects every
        ' other instance. Because tkclo is set to Nothing, the next constructor builds a new one.
        sDKC.Dispose()
        kc = Nothing
        tkclo.Dispose()
        tkclo = Nothing
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' tkclayout is passed ByRef. Its IndicatorInd and IndiPara arrays are rearranged in place by
    ''' the packing loop below, so the caller sees the packed order.
    ''' </summary>
    Public Sub New(ByRef tkclayout As KC_LAYOUT, ByVal tpoint As Point, Optional ByRef tkc As KChart = Nothing)
        Dim i As Integer, cnt As Integer
        Dim k As Integer
        Dim j As Integer

        If Not IsNothing(tkc) Then kc = tkc
        ' The constructor arguments only seed the object. fillKCLayout at the end overwrites
        ' index, dti, ct and every control-backed field.
        If tkclo Is Nothing Then tkclo = New KC_LAYOUT(-1, -1, "-1")
        sDKC = New selfDefinedKC

        sDKC.Icon = My.Resources.profile_pic_50x50
        sDKC.StartPosition = FormStartPosition.CenterParent
        sDKC.TopMost = True
        ' The result starts as OK, so formClosing lets the form close until a failed preview sets
        ' it to No.
        sDKC.DialogResult = DialogResult.OK
        With sDKC
            Dim sign() As String = gckname
            ' The title uses the layout index to look up gckname, so tkclayout.index must be a
            ' valid position in that array.
            .Text += "：" + sign(tkclayout.index) + "Ｋ線圖"
            ' Each combo position is used as the indicator code: it labels codes in the packing
            ' loop and is stored as the code when an indicator is added.
            cnt = UBound(indicStr)
            For i = 0 To cnt
                .ComboBox_indic.Items.Add(indicStr(i))
            Next
        End With

        With sDKC
            .Button_font.Font = tkclayout.tfont
            .Button_bc.BackColor = tkclayout.bc
            .RadioButton_pp1.Checked = (tkclayout.pricePos = 0)
            .RadioButton_pp2.Checked = (tkclayout.pricePos <> 0)
            .RadioButton_ip1.Checked = (tkclayout.infoPos = 0)
            .RadioButton_ip2.Checked = (tkclayout.infoPos <> 0)
            .Button_kup.BackColor = tkclayout.kColorUp
            .Button_kdown.BackColor = tkclayout.kColorDown
            .Button_keven.BackColor = tkclayout.kColorEven
            .Tsmi_kempty.Checked = tkclayout.kEmpty
            .Tsmi_showcross.Checked = tkclayout.isShowC
            .Tsmi_showMM.Checked = tkclayout.showMM

            .Button_vup.BackColor = tkclayout.vColorUp
            .Button_vdown.BackColor = tkclayout.vColorDown
            .Button_veven.BackColor = tkclayout.vColorEven
            .Tsmi_vempty.Checked = tkclayout.vEmpty
            .Tsmi_showvol.Checked = tkclayout.isShowV
            .Tsmi_VoverlapK.Checked = tkclayout.VoverlapK
            .Tsmi_Vspecial.Checked = tkclayout.Vspecial
            ' S1 is checked only when vspecialIdx is 0. Any other value leaves it unchecked.
            .S1ToolStripMenuItem.Checked = tkclayout.vspecialIdx = 0
            .TSTB_KbarCnt.Text = tkclayout.kbarCnt
            .TSMI_HLineOnTick.Checked = tkclayout.HLineOnTick
            .TSMI_HLineOnTickColor.BackColor = tkclayout.HLOTColor

            ' Both auto and set are cleared. If pHLSet is outside 0 to 3, no segment option ends
            ' up checked, and fillKCLayout then leaves pHLSet unchanged.
            .HorizonPriceSegAuto.Checked = False
            .HorizonPriceSegSet.Checked = False
            If tkclayout.pHLSet = 0 Then
                .HorizonPriceSegL0.Checked = True
            ElseIf tkclayout.pHLSet = 1 Then
                .HorizonPriceSegL1.Checked = True
            ElseIf tkclayout.pHLSet = 2 Then
                .HorizonPriceSegL2.Checked = True
            ElseIf tkclayout.pHLSet = 3 Then
                .HorizonPriceSegL3.Checked = True
            End If

        End With

        ' Packs the active entries (code >= 0) to the front and enables one checkbox for each.
        ' Example: codes {-1, 5, -1, 7} become 5 in slot 0 and 7 in slot 1, with checkboxes 1 and
        ' 2 enabled. This runs before the handlers are attached, so setting Checked here triggers
        ' none of the handler code.
        If Not IsNothing(tkclayout.IndicatorInd) Then
            k = 0
            For j = 0 To tkclayout.IndicatorInd.Length - 1
                If tkclayout.IndicatorInd(j) >= 0 Then
                    Dim cb As CheckBox = CType(sDKC.GroupBox4.Controls("CheckBox_indic" & (k + 1)), CheckBox)
                    Dim s As String
                    Dim ind As Integer
                    cb.Checked = True
                    cb.Enabled = True
                    ' Codes at or beyond the last combo position are labelled as custom. sCnt
                    ' counts the custom entries from slot 0 through j, giving a 1-based ordinal.
                    ' Example: custom, 3, custom gives "自訂2" for slot 2.
                    If tkclayout.IndicatorInd(j) >= sDKC.ComboBox_indic.Items.Count - 1 Then '比官方多的指標 - 自訂指標
                        Dim sCnt As Integer 'sCnt為 1 起始數
                        sCnt = 0
                        For i = 0 To j
                            If isSdindic(tkclayout.IndicatorInd(i)) Then sCnt += 1
                        Next
                        s = "自訂" & sCnt
                    Else
                        s = sDKC.ComboBox_indic.Items(tkclayout.IndicatorInd(j))
                    End If
                    ' InStr is 1-based and returns 0 when there is no "(". So "name (args)" shows
                    ' as "name", and a name without parentheses is shown whole.
                    ind = InStr(s, "(")
                    If ind = 0 Then
                        cb.Text = s
                    Else
                        cb.Text = Mid(s, 1, ind - 1).Trim
                    End If
                    ' The parameters are copied element by element into a newly sized array, so
                    ' slot k owns its values. The old slot j is then marked undefined and emptied.
                    If k <> j Then
                        tkclayout.IndicatorInd(k) = tkclayout.IndicatorInd(j)
                        ReDim tkclayout.IndiPara(k)(UBound(tkclayout.IndiPara(j)))
                        For i = 0 To UBound(tkclayout.IndiPara(j))
                            tkclayout.IndiPara(k)(i) = tkclayout.IndiPara(j)(i)
                        Next
                        tkclayout.IndicatorInd(j) = indicInd.undefined
                        ReDim tkclayout.IndiPara(j)(-1)
                        tkclayout.IndiPara(j) = Nothing
                    End If
                    k += 1
                End If
            Next
        End If

        ' Layout 0 has no tkchart of its own, and apply-to-all indexes tkchart(tkclo.index - 1),
        ' so the option is disabled here.
        If tkclayout.index = 0 Then
            sDKC.CheckBox_applytoall.Enabled = False
        End If

        ' The call is not layout-only, so index, dti and ct are copied first. That sets
        ' tkclo.index before fillKCLayout uses it to pick the kcLayout entry for the average
        ' lines.
        Call fillKCLayout(tkclayout, tkclo)
        ' Handlers are attached after every control is loaded, so populating the form fires none
        ' of them.
        AddHandler sDKC.Button_AvgLineK.Click, AddressOf Button_kAvgLine_Click
        AddHandler sDKC.Button_AvgLineV.Click, AddressOf Button_vAvgLine_Click
        AddHandler sDKC.Button_ok.Click, AddressOf Button_ok_Click
        AddHandler sDKC.Button_preview.Click, AddressOf Button_preview_Click
        AddHandler sDKC.Button_kup.Click, AddressOf Button_kup_Click
        AddHandler sDKC.Button_kdown.Click, AddressOf Button_kup_Click
        AddHandler sDKC.Button_keven.Click, AddressOf Button_kup_Click
        AddHandler sDKC.Button_vup.Click, AddressOf Button_kup_Click
        AddHandler sDKC.Button_vdown.Click, AddressOf Button_kup_Click
        AddHandler sDKC.Button_veven.Click, AddressOf Button_kup_Click
        AddHandler sDKC.Button_bc.Click, AddressOf Button_kup_Click
        AddHandler sDKC.Button_font.Click, AddressOf Button1_Click
        AddHandler sDKC.Button_cancel.Click, AddressOf Button_cancel_Click
        AddHandler sDKC.Button_para1.Click, AddressOf Button_para_Click
        AddHandler sDKC.Button_para2.Click, AddressOf Button_para_Click
        AddHandler sDKC.Button_para3.Click, AddressOf Button_para_Click
        AddHandler sDKC.Button_para4.Click, AddressOf Button_para_Click
        AddHandler sDKC.Button_add.Click, AddressOf Button_add_Click
        AddHandler sDKC.CheckBox_indic1.CheckedChanged, AddressOf CheckBox_indic_CheckedChanged
        AddHandler sDKC.CheckBox_indic2.CheckedChanged, AddressOf CheckBox_indic_CheckedChanged
        AddHandler sDKC.CheckBox_indic3.CheckedChanged, AddressOf CheckBox_indic_CheckedChanged
        AddHandler sDKC.CheckBox_indic4.CheckedChanged, AddressOf CheckBox_indic_CheckedChanged
        AddHandler sDKC.FormClosing, AddressOf formClosing

    End Sub

    Private Sub formClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' Only the No set by a failed preview cancels the close, so the dialog stays open for
        ' correction.
        If sDKC.DialogResult = DialogResult.No Then
            e.Cancel = True
        End If
    End Sub

    Private Sub Button_kAvgLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The IndicPara instance is only created and disposed. The average-line settings for this
        ' index are handled by that class, not here.
        Using sD As New IndicPara("均線", tkclo.index, -1)
        End Using
    End Sub
    Private Sub Button_vAvgLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Using sD As New IndicPara("量均線", tkclo.index, -1)
        End Using
    End Sub


    ''' <summary>
    ''' Copies the form's controls into tkcto, then copies the checked indicator slots of tkcfr into
    ''' tkcto in packed order. Unless layoutOnly is set, it also copies identity fields from tkcfr.
    ''' The average-line arrays always come from kcLayout(tkclo.index), whatever tkcto is.
    ''' </summary>
    Private Sub fillKCLayout(ByRef tkcfr As KC_LAYOUT, ByRef tkcto As KC_LAYOUT, Optional ByVal layoutOnly As Boolean = False)
        Dim i As Integer, cnt As Integer
        Dim j As Integer

        With tkcto
            If Not layoutOnly Then
                .index = tkcfr.index
                .dti = tkcfr.dti
                .ct = tkcfr.ct
            End If

            .tfont = sDKC.Button_font.Font
            .bc = sDKC.Button_bc.BackColor
            If sDKC.RadioButton_pp1.Checked Then
                .pricePos = 0
            Else
                .pricePos = 1
            End If
            If sDKC.RadioButton_ip1.Checked Then
                .infoPos = 0
            Else
                .infoPos = 1
            End If
            .kColorUp = sDKC.Button_kup.BackColor
            .kColorDown = sDKC.Button_kdown.BackColor
            .kColorEven = sDKC.Button_keven.BackColor
            .kEmpty = sDKC.Tsmi_kempty.Checked
            .isShowC = sDKC.Tsmi_showcross.Checked
            .showMM = sDKC.Tsmi_showMM.Checked

            .vColorUp = sDKC.Button_vup.BackColor
            .vColorDown = sDKC.Button_vdown.BackColor
            .vColorEven = sDKC.Button_veven.BackColor
            .vEmpty = sDKC.Tsmi_vempty.Checked
            .VoverlapK = sDKC.Tsmi_VoverlapK.Checked
            ' The separate volume pane is shown only when volume is on and not overlaid on the K
            ' chart.
            .isShowV = sDKC.Tsmi_showvol.Checked AndAlso Not .VoverlapK
            .VoKColor = sDKC.顏色ToolStripMenuItem.BackColor
            ' Non-numeric text, or anything outside (0, 1], is reset to 0.5.
            If Not IsNumeric(sDKC.ToolStripTextBoxScale.Text) OrElse CDbl(sDKC.ToolStripTextBoxScale.Text) <= 0 OrElse CDbl(sDKC.ToolStripTextBoxScale.Text) > 1 Then sDKC.ToolStripTextBoxScale.Text = 0.5
            .VoKScale = CSng(sDKC.ToolStripTextBoxScale.Text)

            ' Only checkInput validates this text. The constructor's call reads whatever value the
            ' layout loaded.
            .kbarCnt = CInt(sDKC.TSTB_KbarCnt.Text.Trim)

            'Ｖ特徵
            .Vspecial = sDKC.Tsmi_Vspecial.Checked
            ' V special forces a separate volume pane with no overlay. It also turns an unset
            ' index of -1 into 0.
            If sDKC.Tsmi_Vspecial.Checked Then
                .isShowV = True : .VoverlapK = False
                If sDKC.S1ToolStripMenuItem.Checked Then .vspecialIdx = 0
                If .vspecialIdx = -1 Then .vspecialIdx = 0
            End If
            .HLineOnTick = sDKC.TSMI_HLineOnTick.Checked
            .HLOTColor = sDKC.TSMI_HLineOnTickColor.BackColor
            ' If no segment option is checked, pHLSet keeps its previous value.
            If sDKC.HorizonPriceSegL0.Checked Then
                .pHLSet = 0
            ElseIf sDKC.HorizonPriceSegL1.Checked Then
                .pHLSet = 1
            ElseIf sDKC.HorizonPriceSegL2.Checked Then
                .pHLSet = 2
            ElseIf sDKC.HorizonPriceSegL3.Checked Then
                .pHLSet = 3
            End If
        End With

        Dim t = kcLayout(tkclo.index)
        ' kavgLB's length is used for all nine arrays, so every source and target array must be at
        ' least that long, or ConstrainedCopy throws.
        cnt = t.kavgLB.Length
        Array.ConstrainedCopy(t.kavgLB, 0, tkcto.kavgLB, 0, cnt)
        Array.ConstrainedCopy(t.kavgLC, 0, tkcto.kavgLC, 0, cnt)
        Array.ConstrainedCopy(t.kavgLA, 0, tkcto.kavgLA, 0, cnt)
        Array.ConstrainedCopy(t.kavgLM, 0, tkcto.kavgLM, 0, cnt)
        Array.ConstrainedCopy(t.kavgLT, 0, tkcto.kavgLT, 0, cnt)
        Array.ConstrainedCopy(t.vavgLB, 0, tkcto.vavgLB, 0, cnt)
        Array.ConstrainedCopy(t.vavgLC, 0, tkcto.vavgLC, 0, cnt)
        Array.ConstrainedCopy(t.vavgLA, 0, tkcto.vavgLA, 0, cnt)
        Array.ConstrainedCopy(t.vavgLT, 0, tkcto.vavgLT, 0, cnt)

        j = 0
        ' Waits for the layout's chart to finish drawing, then holds its skipDraw while the
        ' indicator list is rewritten, so no draw sees a half-changed list.
        If tkcto.index > 0 Then
            While tkchart(tkcto.index - 1).isDrawing = True
                Application.DoEvents()
            End While
            tkchart(tkcto.index - 1).skipDraw = True
        End If
        ' The slot count comes from tkcfr.IndiPara, and each slot i is matched to
        ' CheckBox_indic(i+1). So there must be no more slots than the four checkboxes. Parameter
        ' arrays are assigned by reference, so target and source share them. A Nothing source
        ' keeps the target's old parameters.
        For i = 0 To UBound(tkcfr.IndiPara)
            If CType(sDKC.GroupBox4.Controls("CheckBox_indic" & (i + 1)), CheckBox).Checked Then
                tkcto.IndicatorInd(j) = tkcfr.IndicatorInd(i)
                If Not IsNothing(tkcfr.IndiPara(i)) Then
                    tkcto.IndiPara(j) = tkcfr.IndiPara(i)
                End If
                j += 1
            Else
                tkcfr.IndicatorInd(i) = indicInd.undefined
            End If
        Next
        If tkcto.index > 0 Then
            tkchart(tkcto.index - 1).skipDraw = False
        End If

        ' Clears the tail after the packed entries. Example: with four slots and boxes 1 and 3
        ' checked, tkcto gets source slots 0 and 2 in slots 0 and 1. Slots 2 and 3 are cleared,
        ' and source slots 1 and 3 become undefined with no parameters.
        Dim beg = j
        For i = beg To UBound(tkcto.IndiPara)
            With tkcto
                .IndicatorInd(i) = indicInd.undefined
                .IndiPara(i) = Nothing
            End With
        Next

        For i = 0 To UBound(tkcfr.IndiPara)
            If tkcfr.IndicatorInd(i) = indicInd.undefined Then tkcfr.IndiPara(i) = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Returns -1 and shows a message when the K-bar count is invalid, otherwise 0. AndAlso binds
    ''' tighter than OrElse, so 0 is accepted, 30 and 600 are rejected, 120 passes, and non-numeric
    ''' text is rejected.
    ''' </summary>
    Private Function checkInput() As Integer
        Dim s As String
        Dim num As Integer

        s = sDKC.TSTB_KbarCnt.Text.Trim
        If Not IsNumeric(s) OrElse CInt(s) <> 0 AndAlso (CInt(s) < 50 OrElse CInt(s) > 500) Then
            MsgBox("K棒數目必須介於 50 ~ 500 之間")
            num = -1
        Else
            num = 0
        End If

        Return num

    End Function

    Public Sub Button_preview_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        Dim i As Integer, j As Integer, cnt As Integer, cnt1 As Integer

        If checkInput() < 0 Then
            ' formClosing checks for this No value.
            sDKC.DialogResult = DialogResult.No
            Exit Sub
        End If

        If sDKC.CheckBox_applytoall.Checked Then
            ' Layout-only fills copy no index, dti or ct. Each layout keeps its identity but
            ' receives this form's settings, this layout's average lines and tkclo's packed
            ' indicators.
            Call fillKCLayout(tkclo, kcLayout(0), True)
            cnt = UBound(kcLayout)
            For i = 1 To cnt
                ' Layout i maps to tkchart(i - 1). Each chart must finish drawing before its price
                ' labels are hidden and it is reapplied.
                While tkchart(i - 1).isDrawing = True
                    Application.DoEvents()
                End While
                For j = 0 To UBound(tkchart(i - 1).priceLab)
                    For cnt1 = 0 To UBound(tkchart(i - 1).priceLab(j))
                        tkchart(i - 1).priceLab(j)(cnt1).Visible = False
                    Next
                Next

                ' The edited layout's own chart is held with skipDraw during every fill, because
                ' fillKCLayout itself sets and clears skipDraw only on the chart of the layout
                ' being filled.
                tkchart(tkclo.index - 1).skipDraw = True
                Call fillKCLayout(tkclo, kcLayout(i), True)
                If kcLayout(i).showStatus <> 1 Then '自動換日時不Reset
                    Call applyToKchart(kcLayout(i), i - 1, Nothing, 1)
                    ' The immediate redraw is skipped while Timer2 runs in today mode.
                    If Not (mainForm.Timer2.Enabled AndAlso typeMode = trendType.today) Then
                        tkchart(i - 1).DrawAll(False, Nothing)
                        tkchart(i - 1).forceDraw = 1
                        tkchart(tkclo.index - 1).skipDraw = False
                    End If
                End If
                tkchart(tkclo.index - 1).skipDraw = False
            Next

        Else
            ' This branch requires kc.kcInd = 0. That makes the last term of the redraw condition
            ' false, so the redraw always runs here.
            If Not IsNothing(kc) AndAlso kc.kcInd = 0 Then '設定預覽
                For i = 0 To UBound(kc.priceLab)
                    For j = 0 To UBound(kc.priceLab(i))
                        kc.priceLab(i)(j).Visible = False
                    Next
                Next
                Call fillKCLayout(tkclo, kcLayout(tkclo.index), True)
                Call applyToKchart(kcLayout(tkclo.index), tkclo.index - 1, kc, 1)
                If Not (mainForm.Timer2.Enabled AndAlso typeMode = trendType.today AndAlso kc.kcInd <> 0) Then
                    kc.forceDraw = 1    '1 強迫重畫，0則不強制
                    kc.DrawAll(False, Nothing)
                End If
            Else '點選cmenu修改
                ' Editing from the context menu targets the chart for tkclo.index, which must be
                ' at least 1 so that tkchart(tkclo.index - 1) exists.
                While tkchart(tkclo.index - 1).isDrawing = True
                    Application.DoEvents()
                End While
                For i = 0 To UBound(tkchart(tkclo.index - 1).priceLab)
                    For j = 0 To UBound(tkchart(tkclo.index - 1).priceLab(i))
                        tkchart(tkclo.index - 1).priceLab(i)(j).Visible = False
                    Next
                Next
                tkchart(tkclo.index - 1).skipDraw = True
                Call fillKCLayout(tkclo, kcLayout(tkclo.index), True)
                Call applyToKchart(kcLayout(tkclo.index), tkclo.index - 1, Nothing, 1)
                If Not (mainForm.Timer2.Enabled AndAlso typeMode = trendType.today AndAlso tkchart(tkclo.index - 1).kcInd <> 0) Then
                    tkchart(tkclo.index - 1).forceDraw = 1
                    tkchart(tkclo.index - 1).DrawAll(False, Nothing)
                End If
                tkchart(tkclo.index - 1).skipDraw = False

            End If

        End If

    End Sub

    Private Sub Button_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If checkInput() < 0 Then Exit Sub
        ' PerformClick runs the preview at once. checkInput has just passed, so preview will not
        ' set No, and the OK result then lets formClosing allow the close.
        sDKC.Button_preview.PerformClick()
        sDKC.DialogResult = DialogResult.OK
        sDKC.Close()
    End Sub

    Private Sub Button_kup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Setting color dialog's instance
        Using saveDlg As New ColorDialog
            'ColorDialog will show last choice
            saveDlg.Reset()
            ' sender is late-bound and shared by seven colour buttons. Each button's BackColor is
            ' itself the stored colour that fillKCLayout reads back.
            saveDlg.Color = sender.BackColor

            If saveDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim limitBright As Single = 0.4
                sender.BackColor = saveDlg.Color

                ' The text turns white when the new back colour has brightness under 0.4;
                ' otherwise it turns black. Example: picking
                ' navy on a button with black text gives white text.
                If sender.BackColor.GetBrightness < limitBright Then '防止顏色看不到
                    sender.ForeColor = Color.White
                Else
                    sender.ForeColor = Color.Black
                End If
            End If
        End Using

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Using objFont As New FontDialog
            objFont.Reset()
            ' The font button's own Font is the stored value that fillKCLayout copies into tfont.
            objFont.Font = sender.Font

            If objFont.ShowDialog() = DialogResult.OK Then
                sender.ForeColor = objFont.Color
                sender.Font = objFont.Font
            End If
        End Using
    End Sub

    Private Sub Button_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Cancel is not No, so formClosing lets the form close.
        sDKC.DialogResult = DialogResult.Cancel
        sDKC.Close()
    End Sub

    ''' <summary>
    ''' ind is the 1-based slot number. The loop looks up the indicator name by comparing the
    ''' checkbox text with each indicStr entry's text before "(". If nothing matches, s is left as
    ''' the last entry's prefix.
    ''' </summary>
    Private Sub setPara(ByVal ind As Integer)
        Dim s As String
        Dim cb As CheckBox = CType(sDKC.GroupBox4.Controls("CheckBox_indic" & ind), CheckBox)

        If Not cb.Enabled Then Exit Sub
        s = ""
        For i = 0 To UBound(indicStr)
            s = indicStr(i)
            Dim k = InStr(s, "(")
            If k Then
                s = Mid(s, 1, k - 1)
            End If
            If cb.Text = s.Trim Then
                Exit For
            End If
        Next

        Dim inx As Integer = -1
        ' Parameters are keyed by the chart's kcInd when a chart was given, otherwise by the
        ' layout index.
        If Not IsNothing(kc) Then
            inx = kc.kcInd
        Else
            inx = tkclo.index
        End If

        Using sD As New IndicPara(s, inx, ind - 1)
        End Using
        ' The outcome is read from the Shared IndicPara.tdialogResult after the instance is
        ' disposed. On anything other than OK, a box that was never checked goes back to its empty
        ' label and is disabled.
        If IndicPara.tdialogResult = DialogResult.OK Then
            cb.Checked = True
        Else
            If Not cb.Checked Then
                cb.Text = "指標" & ind
                cb.Enabled = False
            End If
        End If
    End Sub

    Private Sub Button_para_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tb As Button, ind As Integer
        tb = CType(sender, Button)
        ' The slot number is the last character of the button name, for example "Button_para3"
        ' gives 3. Only single-digit names work.
        ind = Mid(tb.Name, tb.Name.Length)
        Call setPara(ind)
    End Sub

    Private Sub Button_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ind As Integer
        Dim s As String
        Dim cnt As String
        Dim addi As Integer

        addi = -1

        With sDKC
            ind = .ComboBox_indic.SelectedIndex
            If ind <> -1 Then
                s = .ComboBox_indic.Items(ind)
                Dim k = InStr(s, "(")
                If k Then
                    cnt = Mid(s, 1, k - 1).Trim
                Else
                    cnt = s.Trim
                End If
                ' Only an item that is exactly "自訂" is refused here. That message depends on
                ' swVerType.
                If s = "自訂" Then
                    If swVerType <> 1 Then
                        showMsgBox("基本版不支援自訂指標。", MsgBoxStyle.OkOnly, Nothing)
                        Return
                    Else
                        showMsgBox("請使用自訂指標功能視窗加入", MsgBoxStyle.OkOnly, Nothing)
                        Return
                    End If
                End If

                ' Picks the first disabled box, but a later box is chosen only if the name differs
                ' from the text of every earlier box. Example: with box 1 showing X and box 2
                ' disabled, adding X leaves addi at -1. Later enabled boxes are not compared.
                If Not .CheckBox_indic1.Enabled Then
                    addi = 0
                ElseIf Not .CheckBox_indic2.Enabled AndAlso cnt <> .CheckBox_indic1.Text Then
                    addi = 1
                ElseIf Not .CheckBox_indic3.Enabled AndAlso cnt <> .CheckBox_indic1.Text AndAlso cnt <> .CheckBox_indic2.Text Then
                    addi = 2
                ElseIf Not .CheckBox_indic4.Enabled AndAlso cnt <> .CheckBox_indic1.Text AndAlso cnt <> .CheckBox_indic2.Text AndAlso cnt <> .CheckBox_indic3.Text Then
                    addi = 3
                End If

                If addi <> -1 Then
                    Dim cb As CheckBox = CType(.GroupBox4.Controls("CheckBox_indic" & (addi + 1)), CheckBox)
                    cb.Enabled = True
                    cb.Text = cnt
                    ' Opens the parameter dialog for a new slot before its code is stored, through
                    ' setPara. If that dialog returns OK, the box is checked.
                    If tkclo.IndiPara(addi) Is Nothing Then
                        CType(.GroupBox4.Controls("Button_para" & (addi + 1)), Button).PerformClick()
                    End If
                    tkclo.IndicatorInd(addi) = CType(ind, indicInd)
                End If
            End If
        End With


    End Sub

    ''' <summary>
    ''' Acts only when a box is unchecked. The change is written into kcLayout straight away rather
    ''' than waiting for preview.
    ''' </summary>
    Private Sub CheckBox_indic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cb As CheckBox
        Dim pm As Integer, ind As indicInd

        cb = CType(sender, CheckBox)
        If Not cb.Checked Then
            cb.Enabled = False
            cb.Text = "指標" & Mid(cb.Name, cb.Name.Length)
            ' Character 14 of "CheckBox_indicN" is the digit N, so pm is the 0-based slot.
            pm = Val(cb.Name.Chars(14)) - 1

            ind = tkclo.IndicatorInd(pm)
            If tkclo.index >= 1 Then
                While tkchart(tkclo.index - 1).isDrawing = True
                    Application.DoEvents()
                End While
                tkchart(tkclo.index - 1).skipDraw = True
            End If
            tkclo.IndicatorInd(pm) = indicInd.undefined
            kcLayout(tkclo.index).IndicatorInd(pm) = indicInd.undefined
            kcLayout(tkclo.index).IndiPara(pm) = Nothing
            ' A custom indicator's parameters are released only when no form is open for this
            ' index in sdform.
            If isSdindic(ind) Then
                If IsNothing(sdform(tkclo.index)) OrElse sdform(tkclo.index).IsDisposed Then
                    Call disposeOneIndiPara(tkclo.IndiPara(pm))
                End If
            End If
            tkclo.IndiPara(pm) = Nothing
            If tkclo.index >= 1 Then tkchart(tkclo.index - 1).skipDraw = False
        End If

    End Sub

End Class
