' Handles interaction with a K chart: it deletes, drags and redraws drawing tools kept in the
' shared dt_var.dto array. It converts between data coordinates (bar index and value) and pixel
' positions on a chart's panels, and it runs the main panel's right-click menu. showCM prepares
' the menu and stores the chart's kcInd in uic.kcind. The click handlers take no chart argument,
' so they read uic.kcind, treat 0 as no chart, and reach the chart as tkchart(kcind - 1), while
' kcLayout is indexed by kcind itself. getYPosFromValue and getPriceLabel are inverses built on
' the same usable height, margin and band split. The reset helpers at the end empty a chart's data
' array, counters, notes and self-defined indicator results.
Imports System.Text
Imports drawToolDLL.dt
Imports selfDefinedK_DLL
Imports System.Drawing.Drawing2D
Imports miscDLL.miscFuncs
Imports fastTranDLL

Partial Public Module KChart_funcs
#Region "global variables - current"

#End Region

#Region "function pool - dt - current"
    ''' <summary>
    ''' Removes the drawing tool that getMatchDto finds under point (x, y) on panel pbxind. A result
    ''' of -1, or an index past the end, leaves the array untouched.
    ''' </summary>
    Public Sub chkNDelOneDto(ByRef kc As KChart, pbxind As Integer, x As Single, y As Single)
        Dim dind As Integer, dtoInd As Integer
        With dt_var
            dind = getMatchDto(kc, pbxind, x, y)

            If dind <> -1 AndAlso dind <= UBound(.dto) Then
                ' The tool's label control is disposed before the entry is overwritten, so the
                ' control does not outlive its tool.
                If .dto(dind).tlbl IsNot Nothing Then
                    .dto(dind).tlbl.Dispose()
                    .dto(dind).tlbl = Nothing
                End If

                ' Closes the gap by shifting each later entry down one slot. With four tools and
                ' dind 1, entries 2 and 3 move to 1 and 2 and the array is cut to three. With a
                ' single tool the loop does not run and the ReDim leaves an empty array.
                For dtoInd = dind To UBound(.dto) - 1
                    .dto(dtoInd) = .dto(dtoInd + 1)
                Next
                ReDim Preserve .dto(UBound(.dto) - 1)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Drags the current tool (dt_var.curDtoInd) by the cursor movement since the last recorded
    ''' position ddpbx_xpos/ddpbx_ypos. Each anchor is turned from its stored bar index and value
    ''' into pixels, shifted, then turned back with getPosInfo, so the tool stays tied to data
    ''' coordinates rather than to pixels.
    ''' </summary>
    Public Sub modifyDtoLoc(ByRef kc As KChart)
        Dim dtoind As Integer, pbxind As Integer
        With dt_var
            dtoind = .curDtoInd
            pbxind = .dto(dtoind).pbxind

            ' A cursor moving from (100, 200) to (110, 195) gives deltas 10 and -5, so an anchor
            ' drawn at (40, 80) is re-read at (50, 75).
            Dim xdelta = Cursor.Position.X - ddpbx_xpos
            Dim ydelta = Cursor.Position.Y - ddpbx_ypos
            ' Arrays are reference types, so writing elements of myPos updates the tool's own
            ' posInfo.
            Dim myPos As Pos_Info() = .dto(dtoind).posInfo
            Dim ox As Single, oy As Single, ox2 As Single, oy2 As Single
            ox = getXPosFromValue(kc, pbxind, myPos(0).xind)
            oy = getYPosFromValue(kc, pbxind, myPos(0).yvalue)
            ' For a one-anchor tool the second position copies the first, so the Min below reduces
            ' to the first anchor.
            ox2 = ox : oy2 = oy
            myPos(0) = getPosInfo(kc, pbxind, xdelta + ox, ydelta + oy)
            If myPos.Length > 1 Then
                ox2 = getXPosFromValue(kc, pbxind, myPos(1).xind)
                oy2 = getYPosFromValue(kc, pbxind, myPos(1).yvalue)
                myPos(1) = getPosInfo(kc, pbxind, xdelta + ox2, ydelta + oy2)
            End If

            ' Recording the cursor here makes the next call move only by the new motion; otherwise
            ' each call would add the whole drag distance again.
            ddpbx_xpos = Cursor.Position.X
            ddpbx_ypos = Cursor.Position.Y
            ' Top-left corner of the anchors' pixel positions as they were before this move.
            ddpbx_oriLoc = New Point(CInt(Math.Min(ox, ox2)), CInt(Math.Min(oy, oy2)))
        End With
    End Sub
    ''' <summary>
    ''' Redraws the drawing-tool board: it clears the board, draws every tool, then draws tool dind
    ''' once more only when mode is positive.
    ''' </summary>
    Private Sub doRedrawDt(ByRef kc As KChart, dind As Integer, mode As Integer, isNewDto As Boolean)
        kc.clearDboard()
        If kc.tFVArray.Length <= 0 Then Exit Sub

        '先畫所有的dtools
        doDrawToolAllDtoByTfvaIndNYValue(kc)

        ' Processing continues only when mode > 0, or when mode = 0 and isNewDto is True; mode -1,
        ' or mode 0 with an existing tool, stops here. Past this point dind must be a valid dto
        ' index.
        If (mode <> 0 OrElse isNewDto = False) AndAlso mode <= 0 Then Exit Sub

        Dim pbxInd As Integer
        Dim D As miscDLL.baseClassPaint
        With dt_var
            pbxInd = .dto(dind).pbxind
            D = kc.DBoard(pbxInd)

            If mode > 0 Then
                doDrawToolByDtoByTfvaIndNYValue(kc, .dto(dind))
            End If
        End With
    End Sub
#End Region

#Region "function pool - draw K線 - current"
    ''' <summary>
    ''' Converts a bar index to x: (xind - curFromInd) * KGap, so the first visible bar sits at 0.
    ''' For example, curFromInd 100, KGap 6 and xind 103.5 give 21. If an exception is logged, the
    ''' function returns 0.
    ''' </summary>
    Public Function getXPosFromValue(ByRef kc As KChart, pbxInd As Integer, xind As Single) As Single
        Dim myXpos As Single
        Try
            myXpos = (xind - kc.curFromInd) * kc.KGap
            getXPosFromValue = myXpos
        Catch ex As Exception
            sendLogStrToServer("getXPosFromValue: " + ex.ToString, False, False)
        End Try
    End Function
    ''' <summary>
    ''' Converts a value to a y pixel on panel pbxInd, measured down from the top of its label
    ''' panel. Values from _Min to _lbMax map linearly onto usableHeight above a bottom margin gap.
    ''' Panel 0 in oscDifLine mode is split into an upper band and a lower band for the difference
    ''' ratio.
    ''' </summary>
    Public Function getYPosFromValue(ByRef kc As KChart, pbxInd As Integer, yval As Single) As Single
        Dim myY As Single, usableHeight, max, min, gap As Single '這時間顯示的實際線條最高點與最低點
        Try
            usableHeight = (KC.pbx(pbxInd).Height * usableRatio)
            max = KC.MBoard(pbxInd)._lbMax '這時間顯示的實際線條最高點
            min = KC.MBoard(pbxInd)._Min '這時間顯示的實際線條最低點

            ' On panel 0 the margin comes from usableHeight; on other panels it is half of the
            ' picture box height left outside usableHeight.
            gap = (usableHeight) * (1 - usableRatio) / 2
            If pbxInd = 0 Then
                If KC.dTind = drawToolDLL.dt.dtType.oscDifLine Then
                    ' In difference mode line2P is the upper band's height, and gap is recomputed
                    ' from it.
                    Dim line2P As Single = (usableHeight * dataRatioOfDiffMode) '第二行所佔的畫面高度
                    gap = line2P * (1 - usableRatio) / 2
                    ' Values under 1000 are read as the difference ratio on the _DiflbMax/_DifMin
                    ' range, placed between the label panel height minus gap (at _DifMin) and
                    ' line2P + gap (at _DiflbMax).
                    If yval < 1000 Then '此時表示是算出的差離兩方的比例
                        '差離比例
                        Dim lnRatio = 1 - dataRatioOfDiffMode : Dim Uline = lnRatio
                        max = KC.MBoard(0)._DiflbMax '這時間顯示的實際線條最高點
                        min = KC.MBoard(0)._DifMin
                        myY = KC.labelPanel(0).Height - gap - ((KC.labelPanel(0).Height - gap - line2P - gap) * (yval - min)) / (max - min)
                    Else
                        ' Upper band: min lands at line2P + gap and max at gap.
                        myY = line2P + gap - line2P * (yval - min) / (max - min)
                    End If
                Else
                    myY = KC.labelPanel(0).Height - gap - ((yval - min) * usableHeight) / (max - min)
                End If
            Else
                gap = (KC.pbx(pbxInd).Height - usableHeight) / 2
                ' Example: pbx and label panel both 200 high with usableHeight 180 give gap 10;
                ' with min 50, max 150 and yval 100 the result is 200 - 10 - 90 = 100. When max
                ' equals min, the Single division yields infinity or NaN rather than an exception.
                myY = KC.labelPanel(pbxInd).Height - gap - ((yval - min) * usableHeight) / (max - min)
            End If

            getYPosFromValue = myY
        Catch ex As Exception
            sendLogStrToServer("getYPosFromValue: " + ex.ToString + "=>showPriceLabel - ,usableHeight:" + CStr(usableHeight) + ",kcind:" + CStr(KC.kcInd) + ",dti:" + CStr(KC.dTind) + ",max:" + CStr(max) + ",min:" + CStr(min), False, False)
        End Try
    End Function
    ''' <summary>
    ''' Inverse of getYPosFromValue: it turns pixel Y back into a value with the same height, margin
    ''' and band split, formats it with pattern pp, and converts the text to Single. In the example
    ''' above, Y 100 gives 100 * 90 / 180 + 50 = 100.
    ''' </summary>
    Public Function getPriceLabel(ByRef kc As KChart, pbxInd As Integer, Y As Single, pp As String) As Single
        Dim usableHeight, max, min, gap As Single '這時間顯示的實際線條最高點與最低點
        Try
            usableHeight = KC.pbx(pbxInd).Height * usableRatio
            max = KC.MBoard(pbxInd)._lbMax '這時間顯示的實際線條最高點
            'pbx(0)是K線圖，這個值是實際的最高點的值，跟實際畫圖時會最高與最低會有一些buffer，但數值標示不用加buffer的位置，同一個數值即可
            If Math.Ceiling(max) <> max Then
                ' Reached when _lbMax has a fractional part, so the label is rounded to one
                ' decimal place; a whole-number max keeps the caller's pattern.
                pp = "0.0"
            End If
            min = KC.MBoard(pbxInd)._Min '這時間顯示的實際線條最低點
            gap = (usableHeight) * (1 - usableRatio) / 2
            If pbxInd = 0 Then
                If KC.dTind = drawToolDLL.dt.dtType.oscDifLine Then
                    Dim line2P As Single = (usableHeight * dataRatioOfDiffMode) '第二行所佔的畫面高度
                    gap = line2P * (1 - usableRatio) / 2
                    ' A Y below the upper band's bottom edge (line2P + gap) is read on the
                    ' difference range, mirroring the yval < 1000 split in getYPosFromValue.
                    If Y > line2P + gap Then '表示是差離
                        '差離比例
                        Dim lnRatio = 1 - dataRatioOfDiffMode : Dim Uline = lnRatio
                        max = KC.MBoard(0)._DiflbMax '這時間顯示的實際線條最高點
                        min = KC.MBoard(0)._DifMin '這時間顯示的實際線條最低點
                        getPriceLabel = Format(((max - min) * (KC.labelPanel(0).Height - gap - Y)) / (KC.labelPanel(0).Height - gap - line2P - gap) + min, pp)
                    Else '油量圖所在比例
                        getPriceLabel = Format(((max - min) * (line2P + gap - Y)) / line2P + min, pp)
                    End If
                Else
                    getPriceLabel = Format(((max - min) * (KC.labelPanel(0).Height - gap - Y)) / usableHeight + min, pp)
                End If
            Else
                gap = (KC.pbx(pbxInd).Height - usableHeight) / 2
                getPriceLabel = Format(((max - min) * (KC.labelPanel(pbxInd).Height - gap - Y)) / usableHeight + min, pp)
            End If
        Catch ex As Exception
            ' After logging, the function returns 0.
            sendLogStrToServer(ex.ToString + "=>showPriceLabel - ,usableHeight:" + CStr(usableHeight) + ",kcind:" + CStr(KC.kcInd) + ",dti:" + CStr(KC.dTind) + ",max:" + CStr(max) + ",min:" + CStr(min), False, False)
        End Try
    End Function
#End Region

#Region "function pool - cm - current"
    ''' <summary>
    ''' Prepares the main panel's context menu for chart kc before it is used. It records kc.kcInd
    ''' for the handlers, wires the fixed submenus, sets the toggle captions from the current state,
    ''' and rebuilds the indicator submenu.
    ''' </summary>
    Public Sub showCM(ByRef kc As KChart)
        Dim it As Integer
        Dim tkcInd As Integer, subMenu As ContextMenuStrip, menuCnt As Integer
        Dim myItem As ToolStripItemCollection

        With kc
            tkcInd = kc.kcInd
            uic.kcind = tkcInd
            subMenu = KC.pbx(0).ContextMenuStrip
            menuCnt = subMenu.Items.Count - 1
            For it = 0 To menuCnt
                myItem = CType(subMenu.Items(it), ToolStripMenuItem).DropDownItems
                Select Case it
                    Case 0
                        ' Each handler is removed before it is added, so repeated calls do not
                        ' stack duplicate subscriptions; RemoveHandler for a handler that is not
                        ' attached does nothing.
                        RemoveHandler myItem(0).Click, AddressOf cMItem8_Click
                        RemoveHandler myItem(1).Click, AddressOf cMItem4_Click
                        RemoveHandler myItem(2).Click, AddressOf cMItem5_Click
                        RemoveHandler myItem(3).Click, AddressOf cMItem6_Click
                        RemoveHandler myItem(4).Click, AddressOf cMItem9_Click
                        AddHandler myItem(0).Click, AddressOf cMItem8_Click
                        AddHandler myItem(1).Click, AddressOf cMItem4_Click
                        AddHandler myItem(2).Click, AddressOf cMItem5_Click
                        AddHandler myItem(3).Click, AddressOf cMItem6_Click
                        AddHandler myItem(4).Click, AddressOf cMItem9_Click
                    Case 2
                        RemoveHandler myItem(0).Click, AddressOf cMItem0_Click
                        RemoveHandler myItem(1).Click, AddressOf cMItem1_Click
                        RemoveHandler myItem(2).Click, AddressOf cMItem2_Click
                        RemoveHandler myItem(3).Click, AddressOf cMItem3_Click
                        AddHandler myItem(0).Click, AddressOf cMItem0_Click
                        AddHandler myItem(1).Click, AddressOf cMItem1_Click
                        AddHandler myItem(2).Click, AddressOf cMItem2_Click
                        AddHandler myItem(3).Click, AddressOf cMItem3_Click
                    Case 3
                        RemoveHandler myItem(0).Click, AddressOf cMItem7_Click
                        AddHandler myItem(0).Click, AddressOf cMItem7_Click
                End Select
            Next

            ' Each caption names the action the next click will perform. The click handlers
            ' compare against these exact strings.
            Dim itemtext As String = "顯示註解工具列" : If Not KC.commentTLP Is Nothing AndAlso KC.commentTLP.Visible Then itemtext = "隱藏註解工具列"
            myItem = CType(subMenu.Items(2), ToolStripMenuItem).DropDownItems
            myItem(3).Text = itemtext

            myItem = CType(subMenu.Items(0), ToolStripMenuItem).DropDownItems
            itemtext = "顯示均線資訊" : If KC.showAvgLine Then itemtext = "隱藏均線資訊"
            myItem(2).Text = itemtext
            itemtext = "顯示""量""資訊" : If kcLayout(KC.kcInd).isShowV Then itemtext = "隱藏""量""資訊"
            myItem(3).Text = itemtext

            myItem = CType(subMenu.Items(3), ToolStripMenuItem).DropDownItems
            itemtext = "啟動""簡介模式"""
            ' With kcInd 0 there is no tkchart entry to act on, so the intro item is disabled.
            If KC.kcInd = 0 Then
                myItem(0).Enabled = False
            Else
                If mainForm.isFirstTimeLogin Then itemtext = "結束""簡介模式"""
                myItem(0).Text = itemtext
            End If

            '處理所有indicator
            myItem = CType(subMenu.Items(1), ToolStripMenuItem).DropDownItems
            If myItem Is Nothing Then
                myItem = New ToolStripItemCollection(subMenu, Nothing)
            Else
                ' Each old button's dropdown menu is disposed before the list is cleared, since
                ' the rebuilt buttons get new ones.
                For Each oldItem As ToolStripItem In myItem
                    If TypeOf oldItem Is ToolStripDropDownButton Then CType(oldItem, ToolStripDropDownButton).DropDown.Dispose()
                Next
                myItem.Clear()
            End If

            With kcLayout(KC.kcInd)
                For id = 0 To .IndicatorInd.Length - 1
                    ' Only slots holding an indicator accepted by isWithInKIndic get a button, and
                    ' the button's Name is the slot index.
                    If isWithInKIndic(.IndicatorInd(id)) Then
                        Dim ss As String
                        Dim i As Integer = kcLayout(tkcInd).IndicatorInd(id)
                        ' An indicator code past the end of indicStr shows the last entry's text.
                        If i > UBound(indicStr) Then
                            ss = indicStr(UBound(indicStr))
                        Else
                            ss = indicStr(i)
                        End If

                        Dim dropDB As New ToolStripDropDownButton(ss, Nothing, Nothing, CStr(id))
                        dropDB.Width = 150
                        myItem.Add(dropDB)


                        Dim dropDBCsm As New ContextMenuStrip
                        ' The menu name carries the slot to CM_Click. Slot 3 gives "xxx9_3": its
                        ' fourth character yields cmTopInd 9, and its sixth character gives the
                        ' slot.
                        dropDBCsm.Name = "xxx" & 9 & "_" & id
                        dropDBCsm.Items.Add("設定參數", Nothing, New EventHandler(AddressOf CM_Click))
                        dropDBCsm.Items.Add("刪除", Nothing, New EventHandler(AddressOf CM_Click))
                        dropDB.DropDown = dropDBCsm
                    End If
                Next
            End With

        End With
    End Sub
    ''' <summary>
    ''' Adds a note to the bar under the cursor, unless practice mode is on.
    ''' </summary>
    Private Sub cMItem0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) '新增註解
        Dim it As Integer, kc As KChart, nt As Note, kcind As Integer, dtname As String, dateHM As String = "", dtInd As Integer, index As Integer
        If checkIsPracticing() = True Then Exit Sub

        '判定是哪一個pbx出事的, index是cm的位置
        kcind = uic.kcind
        ' A kcind of 0 means no chart was recorded.
        If kcind = 0 Then Exit Sub
        kc = tkchart(kcind - 1)

        ' Bar under the cursor: curFromInd 100, xposOverPb 47 and KGap 6 give 100 + 7 = 107. The
        ' result is clamped to the last real bar, and -1 means no bar.
        index = kc.curFromInd + Math.Floor(kc.xposOverPb / kc.KGap)
        If index > kc.tFVArealInd Then
            index = kc.tFVArealInd
        End If
        If index = -1 Then Exit Sub
        ' For a numeric chartType the bar's time comes from its first field. checkDatePre then
        ' settles the tag, and a result of -1 aborts.
        If IsNumeric(kc.chartType) Then
            dateHM = getHM(kc.tFVArray(index)(0)) 'keep HMS
        End If

        dtInd = checkDatePre(tkchart(kcind - 1), index, dateHM) : dtname = dateHM 'ref @ KChart.vb; dtname is the note's tag time (mended: was never assigned, the note got none)
        If dtInd = -1 Then
            Exit Sub
        End If

        Dim xloc As Integer = kc.xposOverPb, yloc = kc.yposOverPb 'global position
        ' When infoPos is 0 the label panel sits on the left, so its width is added to place the
        ' note over the bar.
        If kcLayout(kcind).infoPos = 0 Then 'at left side
            xloc += kc.labelPanel(0).Width
        End If

        ' A bar carries at most one note, keyed by tagTime; a duplicate stops with a message.
        If Not kc.notes Is Nothing Then 'check is there such a note?
            For it = 0 To UBound(kc.notes)
                If kc.notes(it).tagTime = dtname Then
                    Dim msg As New StringBuilder("時間: " & dtname & " 已經有註解了。")
                    showMsgBox(msg.ToString, MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If

            Next
        End If

        ' The vertical position is passed as a fraction of the main picture box height; the note
        ' is 150 by 100, black on light cyan, in the base panel's font.
        nt = New Note(dtname, 150, 100, yloc / kc.pbx(0).Height, Color.Black, Color.LightCyan, kc.basePanel.Font.Name, kc.basePanel.Font.Size, "", tkchart(kcind - 1), kc.dTind, kc.chartType)
        ' The note is hidden while it is added and moved, then shown and raised, so it first
        ' appears at its final spot.
        nt.Visible = False : kc.KVPanel.Controls.Add(nt) : nt.Location = New Point(xloc, yloc) : nt.Visible = True : nt.BringToFront()
    End Sub
    ''' <summary>
    ''' Shows the note whose tagTime matches the bar under the cursor, or a message if there is
    ''' none; index is reused for checkDatePre's result.
    ''' </summary>
    Private Sub cMItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) '編輯註解
        Dim it As Integer, kc As KChart, kcind As Integer, dtname As String, index As Integer, dateHM As String = ""
        If checkIsPracticing() = True Then Exit Sub

        kcind = uic.kcind
        If kcind = 0 Then Exit Sub
        kc = tkchart(kcind - 1)
        index = kc.curFromInd + Math.Floor(kc.xposOverPb / kc.KGap)
        If index > kc.tFVArealInd Then
            index = kc.tFVArealInd
        End If
        If index = -1 Then Exit Sub

        If IsNumeric(kc.chartType) Then
            dateHM = getHM(kc.tFVArray(index)(0)) 'keep HMS
        End If

        index = checkDatePre(tkchart(kcind - 1), index, dateHM) : dtname = dateHM 'ref @ KChart.vb
        If index = -1 Then Exit Sub
        If Not kc.notes Is Nothing Then
            For it = 0 To UBound(kc.notes)
                If kc.notes(it).tagTime = dtname Then
                    kc.notes(it).Visible = True : Exit Sub
                End If
            Next
        End If

        Dim msg As New StringBuilder("時間: " & dtname & " 無註解可編輯。")
        showMsgBox(msg.ToString, MsgBoxStyle.OkOnly, Nothing)
    End Sub
    ''' <summary>
    ''' Removes the note on the bar under the cursor, using the same lookup; it exits at once when
    ''' the chart has no notes.
    ''' </summary>
    Private Sub cMItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) '移除註解
        Dim it As Integer, kc As KChart, dtname As String, kcind As Integer, index As Integer, dtInd As Integer, dateHM As String = ""
        If checkIsPracticing() = True Then Exit Sub

        kcind = uic.kcind
        If kcind = 0 Then Exit Sub
        kc = tkchart(kcind - 1)
        If kc.notes Is Nothing OrElse kc.notes.Length = 0 Then Exit Sub

        index = kc.curFromInd + Math.Floor(kc.xposOverPb / kc.KGap)
        If index > kc.tFVArealInd Then
            index = kc.tFVArealInd
        End If
        If index = -1 Then Exit Sub
        If IsNumeric(kc.chartType) Then
            dateHM = getHM(kc.tFVArray(index)(0)) 'keep HMS
        End If

        dtInd = checkDatePre(tkchart(kcind - 1), index, dateHM) : dtname = dateHM
        If dtInd = -1 Then Exit Sub


        For it = 0 To UBound(kc.notes)
            If kc.notes(it).tagTime = dtname Then Exit For
        Next
        ' A loop that ends without a match leaves it at UBound + 1, which leads to the "no note"
        ' message.
        If it > UBound(kc.notes) Then
            Dim msg As New StringBuilder("時間: " & dtname & " 無註解可移除。")
            showMsgBox(msg.ToString, MsgBoxStyle.OkOnly, Nothing) : Exit Sub
        End If

        kc.delNote(kc.notes(it))
    End Sub
    ''' <summary>
    ''' Toggles the comment toolbar, creating it on first show, and flips the sender's caption to
    ''' the opposite action.
    ''' </summary>
    Private Sub cMItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) '顯示或隱藏註解工具列
        Dim kc As KChart, kcind As Integer, cmi As ToolStripMenuItem
        kcind = uic.kcind : cmi = CType(sender, ToolStripMenuItem) '動態配給
        If kcind = 0 Then Exit Sub
        kc = tkchart(kcind - 1)

        If Not kc.commentTLP Is Nothing AndAlso kc.commentTLP.Visible = True Then
            'hide the comment toolBar
            cmi.Text = "顯示註解工具列" : kc.commentTLP.Visible = False
        Else '顯示註解工具列
            If kc.commentTLP Is Nothing Then kc.iniTableLayoutPanel()
            kc.commentTLP.Cursor = System.Windows.Forms.Cursors.Hand
            ' The toolbar is placed just right of the label panel and centred vertically on the
            ' main picture box's bottom edge.
            cmi.Text = "隱藏註解工具列" : kc.commentTLP.Location = New Point(kc.labelPanel(0).Width + 1, kc.pbx(0).Height - kc.commentTLP.Height / 2) : kc.commentTLP.Visible = True : kc.commentTLP.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Opens moving-average settings: IndicPara is built and disposed under "均線" with slot -1, and
    ''' the chart is then marked with forceDraw 1.
    ''' </summary>
    Private Sub cMItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) '均線設定
        Dim kc As KChart, kcind As Integer
        kcind = uic.kcind

        If kcind = 0 Then Exit Sub
        kc = tkchart(kcind - 1)

        Using mipara As New IndicPara("均線", kcind, -1)
        End Using

        kc.forceDraw = 1
        ' DrawAll runs now unless Timer2 is running in today mode.
        If mainForm.Timer2.Enabled = False OrElse typeMode <> trendType.today OrElse kcind = 0 Then kc.DrawAll(False, Nothing)
    End Sub
    ''' <summary>
    ''' Toggles moving-average info by the sender's caption. Showing it allocates fresh avgLineInfo
    ''' arrays sized to the K (index 0) and volume (index 1) average label lists.
    ''' </summary>
    Private Sub cMItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) '顯示均線資訊
        Dim kc As KChart, kcind As Integer, cmi As ToolStripMenuItem
        kcind = uic.kcind : cmi = CType(sender, ToolStripMenuItem)
        If kcind = 0 Then Exit Sub
        kc = tkchart(kcind - 1)

        If cmi.Text = "隱藏均線資訊" Then
            kc.showAvgLine = False : cmi.Text = "顯示均線資訊"
        Else
            kc.showAvgLine = True : kc.avgLineInfo(0) = New Single(UBound(kcLayout(kcind).kavgLB)) {} : kc.avgLineInfo(1) = New Single(UBound(kcLayout(kcind).vavgLB)) {}
            cmi.Text = "隱藏均線資訊"
        End If

        kc.forceDraw = 1
        ' The chart is redrawn at once only while Timer2 is stopped.
        If mainForm.Timer2.Enabled = False Then kc.DrawAll(False, Nothing)
    End Sub
    ''' <summary>
    ''' 顯示/隱藏 量
    ''' </summary>
    ''' <param name="mode">0 - show, otherwise hide</param>
    Public Sub cMItem6Clicked(ByRef kc As KChart, mode As Integer)
        ' Volume visibility is held both in kcLayout(kcInd).isShowV and in the collapsed state of
        ' the scKV split's second panel, and both are set together. A show request exits early
        ' when VoverlapK is True.
        With kc
            Dim kcInd = .kcInd
            If mode = 0 Then
                If kcLayout(kcInd).VoverlapK = True Then Exit Sub '量與K線重疊顯示不可能去除量圖
                kcLayout(kcInd).isShowV = True : .scKV.Panel2Collapsed = False
            Else
                kcLayout(kcInd).isShowV = False : .scKV.Panel2Collapsed = True
            End If

            .forceDraw = 1
            ' Same redraw rule as the average-line settings: immediate unless Timer2 runs in today
            ' mode for a chart above 0.
            If mainForm.Timer2.Enabled = False OrElse typeMode <> trendType.today OrElse kcInd = 0 Then .DrawAll(False, Nothing)
        End With
    End Sub
    ''' <summary>
    ''' Picks the mode from the caption and flips the caption before acting. With kcind 0 only the
    ''' caption changes.
    ''' </summary>
    Private Sub cMItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) ' cm index item 順序: 註解, 編輯註解, 移除註解, 註解工具列, 均線設定, 顯示均線資訊, 顯示/隱藏"量"資訊
        Dim mode As Integer, kcind As Integer, cmi As ToolStripMenuItem
        kcind = uic.kcind : cmi = CType(sender, ToolStripMenuItem)
        If cmi.Text = "顯示""量""資訊" Then
            If kcLayout(kcind).VoverlapK = True Then Exit Sub
            cmi.Text = "隱藏""量""資訊" : mode = 0 'show
        Else
            cmi.Text = "顯示""量""資訊" : mode = 1 'hide
        End If
        If kcind > 0 Then cMItem6Clicked(tkchart(kcind - 1), mode)
    End Sub

    Private Sub cMItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mainForm.doDisIntroPanel()
    End Sub
    ''' <summary>
    ''' Opens the custom layout dialog modally for kc's layout, centred on the main form; the Using
    ''' block disposes the form afterwards.
    ''' </summary>
    Public Sub cMItem8Clicked(ByRef kc As KChart)
        Dim kcInd = kc.kcInd

        Using fm As New 自訂版面(kcLayout(kcInd), New Point(mainForm.Width / 2, mainForm.Height / 2), kc)
            setForeColorWhenBackColorTooDark(自訂版面.sDKC, False)
            自訂版面.sDKC.ShowDialog()
        End Using
        ' While the dialog is open Mono reads the main form as disabled, so the DrawAll of each chart
        ' it applied to was skipped; the charts are drawn now.
        If Not mainForm.Timer2.Enabled Then
            For Each c As KChart In tkchart
                c.forceDraw = 1
                c.DrawAll(False, Nothing)
            Next
        End If
    End Sub
    Private Sub cMItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim kcind As Integer
        kcind = uic.kcind : If kcind < 1 Then Exit Sub
        cMItem8Clicked(tkchart(kcind - 1))
    End Sub
    ''' <summary>
    ''' Creating a self-defined indicator needs swVerType 1; any other value shows a message
    ''' instead.
    ''' </summary>
    Public Sub cMItem9Clicked(ByRef kc As KChart)
        If swVerType <> 1 Then
            showMsgBox("基本版不支援自訂指標模組", MsgBoxStyle.OkOnly, Nothing) : Exit Sub
        End If
        Call createSDIndic(kc.kcInd, -1)
    End Sub
    Private Sub cMItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) ' cm index item 順序: 註解, 編輯註解, 移除註解, 註解工具列, 均線設定, 顯示均線資訊, 顯示/隱藏"量"資訊
        Dim kcind As Integer

        kcind = uic.kcind : If kcind < 1 Then Exit Sub
        cMItem9Clicked(tkchart(kcind - 1))
    End Sub

    ''' <summary>
    ''' Handles the two items of each indicator dropdown. The owner's Name gives the source (first
    ''' three characters), cmTopInd (fourth character) and the slot (sixth character).
    ''' </summary>
    Private Sub CM_Click(sender As Object, e As EventArgs) '處理customized indicator的meue工具列
        Dim kcInd As Integer, dropInd As Integer = -1, cmTopInd As Integer, indName As String
        Dim sMI As ToolStripMenuItem, myCm As Control, oid As Object, ss As String, kcl As KC_LAYOUT

        sMI = CType(sender, ToolStripMenuItem)
        myCm = sMI.Owner
        ss = Mid(myCm.Name, 1, 3)   '是來自minute / pbx的cm
        cmTopInd = Val(myCm.Name(3)) '0 ~ n
        oid = uic.kcind : kcInd = oid : kcl = kcLayout(kcInd)

        ' A cmTopInd of 1 stands for the volume average; any other value works on indicator slot
        ' dropInd.
        If sMI.Text = "設定參數" Then
            If 自訂版面.tkclo Is Nothing Then 自訂版面.tkclo = New KC_LAYOUT(-1, -1, "-1")
            If cmTopInd = 1 Then
                copyAvgInfoTotKClayout(kcInd) '避免量平均更新後, tkclo未更新到kcLayout.kclo的VAvgLB或KAvgLB, 參數在這兒回填
                indName = "量均線"
            Else
                dropInd = Val(myCm.Name(5))
                indName = getNameFromIndicInd(kcl.IndicatorInd(dropInd))
            End If
            Using indPara As New IndicPara(indName, kcInd, dropInd)
            End Using
        ElseIf sMI.Text = "刪除" Then
            If cmTopInd = 1 Then
                kcLayout(kcInd).isShowV = False
            Else
                ' Deleting a slot marks it undefined and drops its parameters, then applyToKchart
                ' pushes the changed layout to the chart.
                dropInd = Val(myCm.Name(5))
                kcLayout(kcInd).IndicatorInd(dropInd) = indicInd.undefined : kcLayout(kcInd).IndiPara(dropInd) = Nothing
            End If
            ' Labels are reset only for menus whose names start with "pbx"; the "xxx" names built
            ' in showCM skip this step.
            If ss = "pbx" AndAlso kcInd > 0 Then tkchart(kcInd - 1).resetAllindiclbl(Val(myCm.Name(3)))
            If kcInd > 0 Then applyToKchart(kcLayout(kcInd), kcInd - 1, tkchart(kcInd - 1), 1)
        End If

        ' Redraws unless Timer2 runs in today mode.
        If kcInd > 0 AndAlso (mainForm.Timer2.Enabled = False OrElse typeMode <> trendType.today) Then tkchart(kcInd - 1).DrawAll(False, Nothing)
    End Sub
#End Region

    ''' <summary>
    ''' For each indicator slot that isSdIndic accepts, clears its object data and results through
    ''' clrobjDataNrslvts, passing skipobjdata through.
    ''' </summary>
    Public Sub clrobjDataNrslvtsByKci(ByRef kc As KChart, skipobjdata As Boolean)
        With kcLayout(kc.kcInd)
            For i = 0 To .IndicatorInd.Length - 1
                If isSdIndic(.IndicatorInd(i)) Then
                    clrobjDataNrslvts(skipobjdata, .IndiPara(i))
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Returns the chart to an empty state: dFVArray gets zero length, dFVArealInd, curFromInd and
    ''' curToInd become -1 to mark no bar, tcbCnt becomes 0, notes are removed, and self-defined
    ''' indicator data is cleared.
    ''' </summary>
    Public Sub resetOnekcdFVANtcnt(ByRef kc As KChart, skipobjdata As Boolean)
        With kc
            ReDim .dFVArray(-1) : .dFVArealInd = -1
            .tcbCnt = 0 : .curFromInd = -1 : .curToInd = -1
            .clrNdelNotes()
            clrobjDataNrslvtsByKci(kc, skipobjdata)
        End With
    End Sub

End Module
