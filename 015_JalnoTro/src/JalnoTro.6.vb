' Restores saved settings from a flat list of string values into the shared `globalVars` state,
' the `kcLayout` chart-layout entries, the `tkchart` gaps and several menu items. `setattribute2`
' reads the values in one fixed order, advancing a running position, and `pversion` decides which
' groups are present. Because of that, the read order must exactly match the order the values were
' written for that version. After the per-layout blocks, the remaining entries are indicator
' records: `attobj3` supplies a key for each value in `attobj`. A final pass fills in or repairs
' indicator parameters from the defaults in `indicDefValues`.
Imports UIComp
Imports System.Linq

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' `attobj` holds the values and `attobj3` holds keys at the same positions, although keys are
    ''' only read for the indicator records at the end. Positions 0 to 23 are fixed for every
    ''' version. After that, each `If pversion &gt;= n` group consumes its values in order, and
    ''' `index` always points at the next unread value. Any conversion failure or out-of-range read
    ''' jumps to the Catch block, so settings assigned before the failure stay applied and the rest
    ''' keep their previous values.
    ''' </summary>
    Private Sub setattribute2(ByRef attobj() As String, ByRef attobj3() As String, ByVal pversion As Integer)
        Try
            globalVars.practiceMode = attobj(0)
            globalVars.typeMode = CInt(attobj(1))
            TXdataDate = CStr(attobj(2))
            ' `TXdataDate` is kept as stored. It is converted to a slashed date string before
            ' parsing, so the picker depends on that helper's format and on `DateTime.Parse` under
            ' the current culture.
            DTP1.Value = DateTime.Parse(CStr(KChart_funcs.getDateStrWSlashByNumStr(TXdataDate)))
            globalVars.typeMode1Condition = CStr(attobj(3))
            globalVars.practiceSpeed = CInt(attobj(4))
            globalVars.kbarWithLastDay = CBool(attobj(5))
            ' Only fee slot 0 comes from the fixed section. Slots 3 to 5 are read later, from
            ' version 23 on.
            globalVars.transFee(0) = CInt(attobj(6))
            globalVars.isShowTip = CBool(attobj(7))
            globalVars.useKBMode = CBool(attobj(8))
            globalVars.buyKey = CInt(attobj(9))
            globalVars.sellKey = CInt(attobj(10))
            ' Position 11 is not read. The interface mode is always set to 0, whatever the stored
            ' value is, but the slot still counts toward the fixed layout of the first 24 values.
            globalVars.interfaceMode = 0
            globalVars.zoomInKey = CInt(attobj(12))
            globalVars.zoomOutKey = CInt(attobj(13))
            globalVars.numContPerTran = CInt(attobj(14))
            globalVars.isTextButton = CBool(attobj(15))
            globalVars.dTselectedInd = CInt(attobj(16))
            globalVars.kchartCnt = CInt(attobj(17))
            globalVars.showTWTXforDIF = CBool(attobj(18))
            globalVars.numStopLoss = CInt(attobj(19))
            globalVars.numStopGain = CInt(attobj(20))
            globalVars.kcLayout(0).isShowV = CBool(attobj(21))
            globalVars.kcLayout(0).isShowC = CBool(attobj(22))
            globalVars.speedIncrement = CInt(attobj(23))

            ' `index` starts right after the fixed section, at 24. Files older than version 21 go
            ' straight to the layout blocks from here.
            Dim index As Integer = 24
            Dim k As Integer
            ' Rows are the number of average lines per layout, and columns are the stored fields
            ' per line. The grid is 3x4 before version 22, 5x5 for versions 22 to 35, and 8x5 from
            ' 36. These numbers size both the `kavgLA`/`vavgLA` loop and each per-layout block
            ' further down.
            Dim paraRowCnt As Integer = 3
            Dim paraColCnt As Integer = 4
            'version 21
            If pversion >= 21 Then
                globalVars.capitalUB = CInt(attobj(24))
                globalVars.contractUB = CInt(attobj(25))
                ' The two upper bounds occupy positions 24 and 25.
                index = 26
                'version 22
                If pversion >= 22 Then
                    If pversion >= 36 Then
                        paraRowCnt = 8
                    Else
                        paraRowCnt = 5
                    End If
                    paraColCnt = 5
                End If
                If pversion >= 23 Then
                    globalVars.transFee(3) = CInt(attobj(26))
                    globalVars.transFee(4) = CInt(attobj(27))
                    globalVars.transFee(5) = CInt(attobj(28))
                    index = 29
                End If
                If pversion >= 24 Then
                    globalVars.kcLayout(1).kcWLD = CBool(attobj(29))
                    globalVars.kcLayout(2).kcWLD = CBool(attobj(30))
                    globalVars.kcLayout(3).kcWLD = CBool(attobj(31))
                    index = 32
                    ' From version 35 on, layouts 4 and 5 exist. Throughout this method, groups
                    ' that store three values for layouts 1 to 3 store two more for layouts 4 and
                    ' 5.
                    If pversion >= 35 Then
                        globalVars.kcLayout(4).kcWLD = CBool(attobj(32))
                        globalVars.kcLayout(5).kcWLD = CBool(attobj(33))
                        index = 34
                    End If
                End If
                ' From here on, positions depend on which earlier groups were present, so every
                ' read goes through `index` instead of a fixed number.
                If pversion >= 25 Then
                    globalVars.seqPM0 = CBool(attobj(index))
                    index += 1
                End If
                If pversion >= 26 Then
                    ' `y` is the number of chart layouts covered, numbered 1 to `y`. Layout 0 is
                    ' not part of this group.
                    Dim y As Integer = 3
                    If pversion >= 35 Then
                        y = 5
                    End If
                    For k = 1 To y
                        ' A stored "false" maps to `isShow` and "true" to `isHidden`. Any other
                        ' text is taken as the numeric enum value. Text that is not a number makes
                        ' `CInt` throw and ends the whole restore.
                        Dim tStr As String = LCase(attobj(index + k - 1))
                        Dim ksstatus As globalVars.kcShowStatus
                        Select Case tStr
                            Case "false"
                                ksstatus = globalVars.kcShowStatus.isShow
                            Case "true"
                                ksstatus = globalVars.kcShowStatus.isHidden
                            Case Else
                                ksstatus = CInt(tStr)
                        End Select
                        globalVars.kcLayout(k).showStatus = ksstatus
                    Next
                    index += y

                End If
                If pversion >= 27 Then
                    Dim y As Integer = 3
                    If pversion >= 35 Then
                        y = 5
                    End If
                    ' These chart objects are indexed from 0, unlike the `kcLayout` entries above,
                    ' which start at 1. The two ranges therefore line up as layout k and chart
                    ' k-1.
                    For k = 0 To y - 1
                        globalVarsNFuncs.tkchart(k).KGap = CSng(attobj(index + k))
                    Next
                    index += y
                End If
                If pversion >= 28 Then
                    ' The four values are pattern, show flag, pattern, show flag, in that order.
                    globalVars.closingdayPattern(0) = attobj(index)
                    globalVars.clsdayPtnShow(0) = CBool(attobj(index + 1))
                    globalVars.closingdayPattern(1) = attobj(index + 2)
                    globalVars.clsdayPtnShow(1) = CBool(attobj(index + 3))
                    index += 4
                End If
                ' After the wait time, each property has its own run across layouts 1 to 3,
                ' followed by 4 and 5 when version is 35 or higher. So on version 35 the order is
                ' `showMM` x5, `VoverlapK` x5, `VoKScale` x5, `kparaPos` x5, `vparaPos` x5.
                If pversion >= 29 Then
                    globalVars.seqPM0WaitSecs = CInt(attobj(index))
                    globalVars.kcLayout(1).showMM = CBool(attobj(index + 1))
                    globalVars.kcLayout(2).showMM = CBool(attobj(index + 2))
                    globalVars.kcLayout(3).showMM = CBool(attobj(index + 3))
                    index += 4
                    If pversion >= 35 Then
                        globalVars.kcLayout(4).showMM = CBool(attobj(index))
                        globalVars.kcLayout(5).showMM = CBool(attobj(index + 1))
                        index += 2
                    End If
                    globalVars.kcLayout(1).VoverlapK = CBool(attobj(index))
                    globalVars.kcLayout(2).VoverlapK = CBool(attobj(index + 1))
                    globalVars.kcLayout(3).VoverlapK = CBool(attobj(index + 2))
                    index += 3
                    If pversion >= 35 Then
                        globalVars.kcLayout(4).VoverlapK = CBool(attobj(index))
                        globalVars.kcLayout(5).VoverlapK = CBool(attobj(index + 1))
                        index += 2
                    End If
                    globalVars.kcLayout(1).VoKScale = CSng(attobj(index))
                    globalVars.kcLayout(2).VoKScale = CSng(attobj(index + 1))
                    globalVars.kcLayout(3).VoKScale = CSng(attobj(index + 2))
                    index += 3
                    If pversion >= 35 Then
                        globalVars.kcLayout(4).VoKScale = CSng(attobj(index))
                        globalVars.kcLayout(5).VoKScale = CSng(attobj(index + 1))
                        index += 2
                    End If
                    globalVars.kcLayout(1).kparaPos = CInt(attobj(index))
                    globalVars.kcLayout(2).kparaPos = CInt(attobj(index + 1))
                    globalVars.kcLayout(3).kparaPos = CInt(attobj(index + 2))
                    index += 3
                    If pversion >= 35 Then
                        globalVars.kcLayout(4).kparaPos = CInt(attobj(index))
                        globalVars.kcLayout(5).kparaPos = CInt(attobj(index + 1))
                        index += 2
                    End If
                    globalVars.kcLayout(1).vparaPos = CInt(attobj(index))
                    globalVars.kcLayout(2).vparaPos = CInt(attobj(index + 1))
                    globalVars.kcLayout(3).vparaPos = CInt(attobj(index + 2))
                    index += 3
                    If pversion >= 35 Then
                        globalVars.kcLayout(4).vparaPos = CInt(attobj(index))
                        globalVars.kcLayout(5).vparaPos = CInt(attobj(index + 1))
                        index += 2
                    End If
                End If
                If pversion >= 30 Then
                    globalVars.newCmtInform = CBool(attobj(index))
                    index += 1
                End If
                If pversion >= 31 Then
                    Dim y As Integer = 3
                    If pversion >= 35 Then
                        y = 5
                    End If
                    ' The order is all K values (layout 1 rows 0..n, layout 2 ...) followed by all
                    ' V values. For example, version 36 or later reads 2 x 5 x 8 = 80 values.
                    For j = 0 To 1
                        For k = 1 To y
                            For m = 0 To paraRowCnt - 1
                                If j = 0 Then
                                    globalVars.kcLayout(k).kavgLA(m) = CInt(attobj(index))
                                Else
                                    globalVars.kcLayout(k).vavgLA(m) = CInt(attobj(index))
                                End If
                                index += 1
                            Next
                        Next
                    Next
                End If
                If pversion >= 32 Then
                    globalVars.autoPG = CBool(attobj(index))
                    index += 1
                    ' The number of values read here is set by how many items the menus contain at
                    ' run time. The stored list only lines up if the menus have the same counts as
                    ' when it was written.
                    With globalVarsNFuncs.uic
                        Dim tsmica_arr = .TSMI_自動調整.DropDownItems
                        For j = 0 To tsmica_arr.Count - 1
                            Dim tsmi_t = CType(tsmica_arr.Item(j), ToolStripMenuItem)
                            Dim tV As Single
                            ' A value that is not numeric, or that rounds to 1 or less (for
                            ' example "1.4" becomes 1), is replaced by 50. The menu caption shows
                            ' the value that was used.
                            If IsNumeric(attobj(index)) AndAlso CInt(attobj(index)) > 1 Then
                                tV = CSng(attobj(index))
                            Else
                                tV = 50
                            End If
                            globalVars.autoPGV(j) = CInt(tV)
                            tsmi_t.DropDownItems.Item(0).Text = CStr(tV)
                            index += 1
                        Next
                        Dim tsmicm_arr = .TSMI_手動設定.DropDownItems
                        For j = 0 To tsmicm_arr.Count - 1
                            Dim tsmi_t = CType(tsmicm_arr.Item(j), ToolStripMenuItem)
                            Dim tV As Single
                            If IsNumeric(attobj(index)) AndAlso CInt(attobj(index)) > 1 Then
                                tV = CSng(attobj(index))
                            Else
                                tV = 50
                            End If
                            globalVars.manuPGV(j) = CInt(tV)
                            tsmi_t.DropDownItems(0).Text = CStr(tV)
                            index += 1
                        Next

                        Dim spcm_arr = .spcm.Items
                        ' The loop stops at `Count - 5`, so the last four items of the speed menu
                        ' take no stored value. With 10 items, j runs from 0 to 5 and six values
                        ' are read. A value that is not numeric, or that rounds to 0 or less,
                        ' becomes 1.
                        For j = 0 To spcm_arr.Count - 5
                            Dim tI As Single
                            If IsNumeric(attobj(index)) AndAlso CInt(attobj(index)) > 0 Then
                                tI = CSng(attobj(index))
                            Else
                                tI = 1
                            End If
                            globalVars.ps_speed(j) = CInt(tI)
                            Dim tsmi_t = CType(spcm_arr.Item(j), ToolStripMenuItem)
                            tsmi_t.Text = CStr(tI) & " 倍"
                            tsmi_t.DropDownItems(0).Text = CStr(tI)
                            index += 1
                        Next
                        .TSMI_以分.Checked = CBool(attobj(index))
                        index += 1
                        .TSMI_以時.Checked = CBool(attobj(index))
                        index += 1
                        .TSMI_以日.Checked = CBool(attobj(index))
                        index += 1
                        .TSMI_SM.Checked = CBool(attobj(index))
                        index += 1
                        ' Step mode and its key are set only when the item is checked, and step
                        ' mode is never cleared here. The key slot is always consumed, and its
                        ' character is shown on the toolbar label in either case.
                        If .TSMI_SM.Checked Then
                            globalVars.psStepMode = True
                            globalVars.psSMKey = CInt(attobj(index))
                        End If
                        .TSTB_SK.Text = "步進鍵：" & Chr(CInt(attobj(index)))
                        index += 1
                    End With
                End If
                If pversion >= 33 Then
                    ' Unlike most layout groups, bar counts start at layout 0. That makes four
                    ' values before version 35 and six from version 35 on.
                    globalVars.kcLayout(0).kbarCnt = CInt(attobj(index))
                    index += 1
                    globalVars.kcLayout(1).kbarCnt = CInt(attobj(index))
                    index += 1
                    globalVars.kcLayout(2).kbarCnt = CInt(attobj(index))
                    index += 1
                    globalVars.kcLayout(3).kbarCnt = CInt(attobj(index))
                    index += 1
                    If pversion >= 35 Then
                        globalVars.kcLayout(4).kbarCnt = CInt(attobj(index))
                        index += 1
                        globalVars.kcLayout(5).kbarCnt = CInt(attobj(index))
                        index += 1
                    End If
                End If
                If pversion >= 34 Then
                    globalVars.tranNotify = CInt(attobj(index))
                    index += 1
                    globalVars.tranNotifySndFile = CStr(attobj(index))
                    index += 1
                    globalVars.hideTranDate = CInt(attobj(index))
                    index += 1
                    globalVars.manipulatedK = CInt(attobj(index))
                    index += 1
                End If
                If pversion >= 37 Then
                    Dim taxRateFromFile As Double = CDbl(attobj(index))
                    index += 1
                    ' The per-transaction tax is recalculated only when the stored rate differs
                    ' from the current one.
                    If miscDLL.miscFuncs.taxRate <> taxRateFromFile Then
                        miscDLL.miscFuncs.taxRate = taxRateFromFile
                        miscDLL.miscFuncs.setTaxPerTran()
                    End If
                End If
                If pversion >= 39 Then
                    Dim tevenKey As Integer = CInt(attobj(index))
                    index += 1
                    globalVars.evenKey = tevenKey
                End If
                If pversion >= 40 Then
                    Dim tfastTranLong As Integer = CInt(attobj(index))
                    index += 1
                    globalVars.fastTranLong = tfastTranLong
                End If
                If pversion >= 42 Then
                    globalVars.NineLinePat = CInt(attobj(index))
                    index += 1
                End If
                If pversion >= 43 Then
                    globalVars.layoutMode = CInt(attobj(index))
                    index += 1
                End If
                If pversion >= 44 Then
                    globalVars.dt_EP_enable = CBool(attobj(index))
                    globalVars.showKCgrid = CBool(attobj(index + 1))
                    ' The stored number is a percentage that is held back. For example, a stored
                    ' 20 gives a usable ratio of (100 - 20) / 100 = 0.8.
                    globalVars.usableRatio = (100 - CDbl(attobj(index + 2))) / 100
                    index += 3
                End If
                If pversion >= 45 Then
                    ' From version 45 on, groups read all five layouts 1 to 5 without a version 35
                    ' check, since these versions are already past 35.
                    globalVars.kcLayout(1).tickMode = CBool(attobj(index))
                    globalVars.kcLayout(2).tickMode = CBool(attobj(index + 1))
                    globalVars.kcLayout(3).tickMode = CBool(attobj(index + 2))
                    globalVars.kcLayout(4).tickMode = CBool(attobj(index + 3))
                    globalVars.kcLayout(5).tickMode = CBool(attobj(index + 4))
                    index += 5
                End If
                If pversion >= 46 Then
                    globalVars.kcLayout(1).HLineOnTick = CBool(attobj(index))
                    globalVars.kcLayout(2).HLineOnTick = CBool(attobj(index + 1))
                    globalVars.kcLayout(3).HLineOnTick = CBool(attobj(index + 2))
                    globalVars.kcLayout(4).HLineOnTick = CBool(attobj(index + 3))
                    globalVars.kcLayout(5).HLineOnTick = CBool(attobj(index + 4))
                    index += 5
                End If
                If pversion >= 47 Then
                    globalVars.kcLayout(1).sMlastSec = CInt(attobj(index))
                    globalVars.kcLayout(2).sMlastSec = CInt(attobj(index + 1))
                    globalVars.kcLayout(3).sMlastSec = CInt(attobj(index + 2))
                    globalVars.kcLayout(4).sMlastSec = CInt(attobj(index + 3))
                    globalVars.kcLayout(5).sMlastSec = CInt(attobj(index + 4))
                    index += 5
                End If
                If pversion >= 48 Then
                    For i As Object = 0 To 4
                        ' Values outside 0 to 3 are clamped into that range. A stored -2 becomes 0
                        ' and a stored 7 becomes 3, and the results go to layouts 1 to 5.
                        Dim tpHLset As Object = CInt(attobj(CInt(index + i)))
                        If tpHLset < 0 Then
                            tpHLset = 0
                        ElseIf tpHLset > 3 Then
                            tpHLset = 3
                        End If
                        globalVars.kcLayout(CInt(i + 1)).pHLSet = CInt(tpHLset)
                    Next
                    index += 5
                End If
            End If

            'globalVars.kcLayout may be increased, so index should be arranged before globalVars.kcLayout(index).dti is set
            Dim t_KCLayoutnumber_ As Integer = 9 + paraColCnt * paraRowCnt 'item of kbar per kbar
            ' Each block holds 9 fixed fields plus the average-line grid. That is 9 + 4 x 3 = 21
            ' values before version 22, and 9 + 5 x 8 = 49 from version 36. Files before version
            ' 35 store four layouts; later files store one block per existing layout.
            Dim t_KCLayout_count As Integer = 4 'increase this when increase main chart count
            If pversion >= 35 Then
                t_KCLayout_count = globalVars.kcLayout.Length
            End If
            ' Example: version 20 with `index` 24 gives 24 + 21 x 4 - 1 = 107, so the blocks
            ' occupy positions 24 to 107.
            Dim tUB_ As Integer = index + t_KCLayoutnumber_ * t_KCLayout_count - 1

            For k = index To tUB_ Step t_KCLayoutnumber_
                ' The start of a block is turned back into a layout number. With 21-value blocks,
                ' `k = index + 21` gives layout 1.
                Dim t_index As Integer = CInt((k - index) / t_KCLayoutnumber_)
                globalVars.kcLayout(t_index).index = CInt(attobj(k))
                globalVars.kcLayout(t_index).dti = CInt(attobj(k + 1))
                globalVars.kcLayout(t_index).ct = CStr(attobj(k + 2))
                globalVars.kcLayout(t_index).pricePos = CInt(attobj(k + 3))
                globalVars.kcLayout(t_index).infoPos = CInt(attobj(k + 4))
                globalVars.kcLayout(t_index).kEmpty = CBool(attobj(k + 5))
                globalVars.kcLayout(t_index).vEmpty = CBool(attobj(k + 6))
                globalVars.kcLayout(t_index).isShowV = CBool(attobj(k + 7))
                globalVars.kcLayout(t_index).isShowC = CBool(attobj(k + 8))
                For j = 0 To paraRowCnt - 1
                    ' Each grid row starts at `x` and holds `kavgLB` at x, `kavgLT` at x+1,
                    ' `kavgLM` at x+2, `vavgLB` at x+3 and `vavgLT` at x+4. Before version 22
                    ' there are only four columns, and `vavgLB` sits at x+2.
                    Dim x As Integer = k + 9 + paraColCnt * j
                    globalVars.kcLayout(t_index).kavgLB(j) = CInt(attobj(x))
                    'in version 22?
                    If pversion >= 22 Then
                        globalVars.kcLayout(t_index).kavgLM(j) = CInt(attobj(x + 2))
                        globalVars.kcLayout(t_index).vavgLB(j) = CInt(attobj(x + 3))
                    Else
                        globalVars.kcLayout(t_index).vavgLB(j) = CInt(attobj(x + 2))
                    End If
                    'in version 27?
                    If pversion >= 27 Then
                        globalVars.kcLayout(t_index).kavgLT(j) = CStr(attobj(x + 1))
                        globalVars.kcLayout(t_index).vavgLT(j) = CStr(attobj(x + 4))
                        ' Only the K text is checked. If it has fewer than five '|' parts, "|0" is
                        ' appended to both the K and the V texts.
                        If Split(attobj(x + 1), "|").Length < 5 Then
                            globalVars.kcLayout(t_index).kavgLT(j) += "|0"
                            globalVars.kcLayout(t_index).vavgLT(j) += "|0"
                        End If
                    End If
                Next
            Next k

            'restore indicators
            k = tUB_ + 1
            ' Every entry after the layout blocks, up to the end of `attobj`, is read as an
            ' indicator record named by the key at the same position in `attobj3`.
            Dim ttUB As Integer = UBound(attobj)
            While k <= ttUB
                If InStr(attobj3(k), "IndicatorInd") <> 0 Then
                    ' The first character of the key is the layout number and the last character
                    ' is the indicator slot. For example, "2IndicatorInd3" sets slot 3 of layout
                    ' 2, so only single-digit numbers fit.
                    Dim t_index As Integer = CInt(Val(attobj3(k)(0)))
                    Dim c As Integer = CInt(Val(attobj3(k)(attobj3(k).Length - 1)))
                    globalVars.kcLayout(t_index).IndicatorInd(c) = CType(CInt(attobj(k)), globalVars.indicInd)
                ElseIf InStr(attobj3(k), "IndiPara") <> 0 Then
                    Dim t_index As Integer = CInt(Val(attobj3(k)(0)))
                    ' The first character of the key is the layout, the character at offset 9 is
                    ' the indicator slot, and everything from the twelfth character on is the
                    ' parameter number. For example, "0IndiPara1_2" gives layout 0, slot 1,
                    ' parameter 2.
                    Dim c As Integer = CInt(Val(attobj3(k)(9)))
                    Dim cp As Integer = CInt(Mid(attobj3(k), 12))
                    ' The parameter array is created or grown as needed, so records can arrive in
                    ' any order. Existing entries keep their values.
                    If globalVars.kcLayout(t_index).IndiPara(c) Is Nothing OrElse UBound(globalVars.kcLayout(t_index).IndiPara(c)) < cp Then
                        ReDim Preserve globalVars.kcLayout(t_index).IndiPara(c)(cp)
                    End If
                    globalVars.kcLayout(t_index).IndiPara(c)(cp) = attobj(k)
                Else
                    ' Keys that match neither record type are logged, and their values are
                    ' otherwise ignored.
                    Dim s As String = "Err@setattribute2: " & attobj3(k) & "," & attobj(k)
                    globalVarsNFuncs.sendLogStrToServer(s, False, False)
                End If
                k += 1
            End While

            ' This post-pass visits every layout slot that holds an indicator (-1 means empty). It
            ' makes each parameter array at least as long as `paraCnt` for that indicator, and it
            ' replaces missing, empty or mistyped parameters with the indicator's defaults.
            For k = 0 To UBound(globalVars.kcLayout)
                For j = 0 To globalVars.kcLayout(k).IndicatorInd.Length - 1
                    Dim ii As Integer = CInt(globalVars.kcLayout(k).IndicatorInd(j))
                    If ii <> -1 Then
                        Dim curLen As Integer = globalVars.kcLayout(k).IndiPara(j).Length
                        Dim pc As Integer = globalVars.paraCnt(ii)
                        If curLen < pc Then
                            ReDim Preserve globalVars.kcLayout(k).IndiPara(j)(pc - 1)
                        End If
                        ' Files older than version 27 hold only the old parameter count, so every
                        ' newer parameter from `oldParaCnt` upward is reset to its default.
                        If pversion < 27 Then
                            For m = globalVars.oldParaCnt(ii) To pc - 1
                                globalVars.kcLayout(k).IndiPara(j)(m) = globalVars.indicDefValues(ii)(m)
                            Next
                        End If
                        For m = 0 To pc - 1
                            If globalVars.kcLayout(k).IndiPara(j)(m) Is Nothing Then globalVars.kcLayout(k).IndiPara(j)(m) = globalVars.indicDefValues(ii)(m)
                            Dim t1 As System.Type = globalVars.kcLayout(k).IndiPara(j)(m).GetType()
                            Dim t2 As System.Type = globalVars.indicDefValues(ii)(m).GetType()
                            If t1.Name = "String" AndAlso globalVars.kcLayout(k).IndiPara(j)(m) = "" Then
                                globalVars.kcLayout(k).IndiPara(j)(m) = globalVars.indicDefValues(ii)(m)
                            End If
                            ' A stored value is replaced by its default when its type differs from
                            ' the default's type, unless the default is text or an integer type.
                            ' Defaults of those two kinds accept the value as stored.
                            If t1 IsNot t2 AndAlso t2.Name IsNot "String" AndAlso InStr(t2.Name, "Int") = 0 Then
                                globalVars.kcLayout(k).IndiPara(j)(m) = globalVars.indicDefValues(ii)(m)
                            End If
                        Next
                    End If
                Next
            Next

        Catch ex As Exception
            globalVars.practiceMode = globalVars.practiceMode
            ' Only the exception message is logged. Values already assigned before the failure
            ' remain in effect.
            globalVarsNFuncs.sendLogStrToServer("Err@setattribute2: " & ex.Message, False, False)
        End Try

    End Sub

End Class
