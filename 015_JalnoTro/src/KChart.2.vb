' Partial KChart methods that set the previous close, append the latest data rows, wire the label
' and context menus, run background loading jobs and keep panel heights in step with splitter
' moves and resizes. Background work is chosen by the shared jobname field. setData2 sets it
' before bw.RunWorkerAsync, bw_DoWork dispatches on it on the worker thread, and
' bw_RunWorkerCompleted reads it again to decide what to redraw. While a setdata2 job runs,
' ttimer2 ticks into showprogressbar_tick instead of ttimer2_Tick, and the completion handler
' switches it back. Several handlers set forceDraw to 1 before calling DrawAll.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports fastTranDLL
Imports indicCal
Imports introDLL
Imports miscDLL
Imports sDIndicDLL
Imports TCPCliDLL
Imports tranRelatedDLL

Partial Public Class KChart : Implements IDisposable


    'Public dFVArray()() As Object
    'Public tFVArray()() As Object

#Region "Methods"
    ''' <summary>
    ''' Picks one of three sources for prevDayClose: a lookup by date type and prevdaystr, the value
    ''' mainForm has already loaded, or the first row of dFVArray. The mainForm value is reused only
    ''' when this chart has no rows yet (dFVArealInd = -1), it is the selected dT tab and mainForm
    ''' has rows of its own.
    ''' </summary>
    Public Sub setPrevDayClose(prevdaystr As String)
        '一開始要先抓好前一日收盤
        ' 	1.如果目前KChart是日線, prevDayClose要抓之前的一天
        ' 	2.如果是分線圖, prevDayClose要抓前一天如果不同週期不要同時顯示就抓當天第一根K棒的 openValue-priceChange
        '	3.雖說抓分線, 結果一天都抓不到第一根K棒, 這該怎麼辦(正常不會发生), 這還不簡單, 只要剛好有日線(和分線是相同主要permtno)就好了, 但是, 若是期貨呢>_< do nothing (由priceUpdDraw() handle)

        '改變prevDayClose的原則：
        ' 1)選取日線KC, 且dFVArealInd=-1且prevDayClose已有值 do 判斷nothing; 選取分線KC, do 判斷nothing
        ' 2)選取日線KC, 且dFVArealInd=-1且prevDayClose已無值 do 判斷計算prevDayClose
        ' 		 選取分線KC, dFVArealInd假設無值(-1), do 判斷計算prevDayClose
        ' 3)選取日線KC, 且dFVArealInd>0且prevDayClose已有值 do 判斷nothing; 選取分線KC, do 判斷nothing
        ' 4)選取日線KC, 且dFVArealInd>0且prevDayClose已無值 do 判斷nothing; 選取分線KC, dFVArealInd假設有值(>0), do 判斷計算prevDayClose

        If dTind = 2 Then
            ' When dTind is 2 the lookup uses date type 1 rather than the chart's own dTind.
            prevDayClose = getDayCloseByDatetypeNDate(ktcpc, 1, prevdaystr)
        Else
            '若mainForm已抓全了, 且是同一個 dT/dT-TabPage 就直接抓 mainForm已抓的值
            If dFVArealInd = -1 AndAlso dTind = dTselectedInd AndAlso mainForm.dFVArealInd <> -1 Then
                prevDayClose = mainForm.prevDayClose
            Else
                ' A direct lookup is used when kbarWithLastDay is set or when this chart has no
                ' rows yet, so the dFVArray read in the Else branch only happens when dFVArealInd
                ' is not -1.
                If kbarWithLastDay OrElse dFVArealInd = -1 Then
                    prevDayClose = getDayCloseByDatetypeNDate(ktcpc, dTind, prevdaystr)
                Else
                    ' Column 1 of the first dFVArray row is taken as the previous close.
                    prevDayClose = dFVArray(0)(1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds tFVArray item by item from curDataItems. For each item it reads that item's file
    ''' and parses the comma-separated rows into tFVArray, and it stops at the first item whose file
    ''' is missing. The last item takes a separate path when it is the current item and curToInd
    ''' passes the size test. In that case only sub-charts (kcInd &lt;&gt; 0) do anything: mainForm
    ''' refreshes the rows and only the last item's recorded size is adjusted.
    ''' </summary>
    Public Sub fillDataForReal()
        Dim filedata() As Byte = {} ' buf 最後一個

        Dim chartTypeI As String
        Dim ind As Integer

        chartTypeI = chartType
        ' Resets the row counter before the loop, so the rows are rebuilt from the start on each
        ' call.
        tFVArealInd = -1
        For ind = 0 To UBound(curDataItems)

            ' Size test traced: with tFVArealInd = 99 and a last curDataItemSize of 20, the
            ' threshold is 99 + 1 - 20 = 80, so this branch needs curToInd > 80. When it holds but
            ' kcInd is 0, the last item is neither read nor resized.
            If ind = UBound(curDataItems) AndAlso curDataItems(UBound(curDataItems)) = getcurItem(chartType) AndAlso curToInd > tFVArealInd + 1 - curDataItemSize(UBound(curDataItemSize)) Then
                If kcInd <> 0 Then
                    '20120506 修改為也要讓 totalK reload latest data (只有當最後一根K是curTitem這一個K時才能這樣做, 且要判斷是總圖還是分圖; 分圖不用reload他的總圖)
                    '***新加入的資料要能兩邊 update 到 totalK & pointedK 
                    '***從另一邊copy過來的pointer data要比此邊多一根K, 因為畫圖時總圖有一根空白的
                    doFillData = True
                    ' The row count is captured before mainForm refills the rows, so the
                    ' subtraction below yields how many rows the refill changed.
                    Dim lastCompleteK As Integer = tFVArealInd + 1

                    'for mainform is chart in onepage type or trend type or dT=6, 不用還原幫忙 reload 過的資料 (因為之後會 doFillData 重載一次資料)
                    If mainForm.tcbCnt > 0 Then
                        ' Called only when mainForm.tcbCnt is above zero; otherwise tFVArealInd
                        ' stays as it is and the last size below becomes 0.
                        mainForm.dFVA2tFVA_Singletkchart(mainForm.tcbCnt, kcInd, False)
                    End If

                    '***最後一筆更新後, 可能多一筆或少一筆, just adjust last one
                    curDataItemSize(UBound(curDataItemSize)) = tFVArealInd + 1 - lastCompleteK
                End If
            Else
                '只抓多一筆資料
                '程式會在 prepareDayDbytime(int) 函數中試著抓當天資料, 所以當天資料會在 tdfileArr 中
                filedata = InputData.getFileByDate2(ktcpc, ind2dT(dTind), curDataItems(ind), rname(chartTypeI), False)
                ' A missing file ends the whole loop, so tFVArray keeps only the items read before
                ' it and later items are skipped.
                If filedata Is Nothing Then
                    Exit For
                End If
                InputData.GetFutureValues4(tFVArealInd, filedata, tFVArray, Nothing, ",")
            End If


        Next
    End Sub

    Private Sub inittLabel()
        ' Labels that are Nothing or disposed are rebuilt. Every label, new or reused, is then
        ' added to tlabelPanel again.
        For i = 0 To UBound(tLab)
            If tLab(i) Is Nothing OrElse tLab(i).IsDisposed Then
                tLab(i) = New Label
                tLab(i).AutoSize = True
                tLab(i).TextAlign = ContentAlignment.MiddleCenter
                tLab(i).Visible = True
            End If


            '這做法先加後設定才有用
            tlabelPanel.Controls.Add(tLab(i))
            '沒刻度-之後才有刻度
            tLab(i).Font = tLab(i).Parent.Font
        Next
    End Sub

    ''' <summary>
    ''' Runs on the BackgroundWorker thread and dispatches on jobname. Cancellation is checked both
    ''' before and after the job so that a request arriving during the job is still reported through
    ''' e.Cancel.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        If bw.CancellationPending Then '查看是否有擱置中的回傳取消要求, if true then 將 e.Cancel 設為 true 
            e.Cancel = True
        Else
            '執行緒所執行的函數
            '在此將被執行緒執行的函數寫入下面
            Select Case jobname
                Case "checkDataForMovingRight"
                    bw_checkDataForMovingRight(Me)
                Case "checkDataForMovingLeft"
                    bw_checkDataForMovingLeft(Me, False) 'only run once when left moves
                Case "setdata2"
                    bw_setdata2()
                Case Else
                    '拿來當作一次性檢查有哪些目前不用的, (個別function中有ProgressBarCounter才要做)
                    If InStr(jobname, "mouseDoubleClick") Then
                        bw_doMouseDoubleClick()
                    End If
            End Select

            '若目前執行中,有取消的要求,則設定 e.Cancel 為 true
            If bw.CancellationPending Then e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on completion, cancellation or error, and always stops the progress bar first. Moving
    ''' jobs clear the loading flags and redraw with DrawAll(True), then return before the timer is
    ''' touched. Loading and double-click jobs force a redraw unless cancelled. "mouseDoubleClickN"
    ''' skips the drawing but still reaches the timer restore. Any other jobname returns without
    ''' touching ttimer2.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As System.Object, _
    ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        '當執行緒順利或因取消或因錯誤結束時, 正常scenarios:
        '1.bw_checkDataForMovingX(): 
        ' a.有新資料 -> 重頭讀叫 -> 會到case 2
        ' b.沒新資料 -> return and done
        '2.bw_setdata2() -> return and nothing to do
        '3.bw_doMouseDoubleClick() -> end
        '4.bw_doMouseDoubleClickN() -> end

        stopProgressBar()

        Select Case jobname
            Case "checkDataForMovingLeft", "checkDataForMovingRight"
                '於此重新畫圖或下一階段動作
                isLoading = False

                inHscrollBigstep = False

                ' A cancelled move, or a sub-chart while mainForm.Timer2 is running, ends the job
                ' without drawing.
                If e.Cancelled OrElse (kcInd <> 0 AndAlso mainForm.Timer2.Enabled) Then
                    Exit Sub
                End If
                forceDraw = 1
                DrawAll(True, Nothing)
                Exit Sub

            Case "setdata2", "mouseDoubleClick", "mouseDoubleClickN"
                If Not e.Cancelled Then
                    'OnePage/總圖 - check, draw無資料的圖
                    'MultiPage/VSBD - draw訊號單
                    forceDraw = 1
                    If jobname = "mouseDoubleClickN" Then Exit Select
                    If (kcInd <> 0) Then
                        ' Sub-charts are drawn only when dTind is not 6 and either the mode is
                        ' trendType.today or mainForm.Timer2 is off. The main chart (kcInd = 0) is
                        ' always drawn.
                        If (dTind <> 6 AndAlso (typeMode = globalVars.trendType.today OrElse Not mainForm.Timer2.Enabled)) Then
                            DrawAll(False, Nothing)
                        End If
                    Else
                        DrawAll(False, Nothing)
                    End If
                End If

            Case Else
                Exit Sub

        End Select

        ' Undoes the swap made in setData2. The timer is left stopped, with ttimer2_Tick attached
        ' again in place of the progress tick.
        ttimer2.Stop()
        RemoveHandler ttimer2.Tick, AddressOf showprogressbar_tick
        AddHandler ttimer2.Tick, AddressOf ttimer2_Tick
    End Sub

    ''' <summary>
    ''' When the price-gap menu closes, reads autoPG from the check state of the first two items and
    ''' copies each sub-item's value into globalVars. Values from the first item go to autoPGV and
    ''' values from the second go to manuPGV, at the sub-item's index.
    ''' </summary>
    Private Sub PGCM_Closed(sender As Object, e As System.Windows.Forms.ToolStripDropDownClosedEventArgs)
        Dim tsiColorsN As System.Windows.Forms.ToolStripItemCollection
        Dim tsiColors As System.Windows.Forms.ToolStripItemCollection

        Dim it1 As System.Windows.Forms.ToolStripMenuItem
        Dim nameStr As String
        Dim valStr As String
        Dim ind As Integer
        Dim ind2 As Integer
        With uic
            tsiColors = .pgcm.Items
            For ind = 0 To tsiColors.Count - 1
                it1 = CType(tsiColors(ind), ToolStripMenuItem)
                tsiColorsN = it1.DropDownItems

                If ind = 0 Then

                    autoPG = it1.Checked
                ElseIf ind = 1 Then

                    ' Handled after the first item, so whenever a second item exists its check
                    ' state decides the final value of autoPG.
                    autoPG = Not .TSMI_手動設定.Checked
                End If


                For ind2 = 0 To tsiColorsN.Count - 1
                    nameStr = CType(tsiColorsN(ind2), ToolStripMenuItem).DropDownItems(0).Text
                    ' Only numeric texts of 2 or more are stored. Traced: "5" is stored as 5,
                    ' while "1" or "abc" is skipped and the previous array value is kept.
                    If (IsNumeric(nameStr) AndAlso CInt(nameStr) >= 2) Then
                        valStr = CType(tsiColorsN(ind2), ToolStripMenuItem).DropDownItems(0).Text

                        If ind = 0 Then
                            globalVars.autoPGV(ind2) = CInt(valStr)
                        ElseIf ind = 1 Then
                            globalVars.manuPGV(ind2) = CInt(valStr)
                        End If
                    End If
                Next ind2
            Next ind
        End With
    End Sub

    ''' <summary>
    ''' Attaches the chart's context menus, and can be called again to re-attach them. Each handler
    ''' is removed before it is added, so repeated calls leave one subscription per event instead of
    ''' stacking them. Any exception is only logged.
    ''' </summary>
    Private Sub initCM3()
        Dim ind As Integer
        Dim tsmi2 As System.Windows.Forms.ToolStripMenuItem
        Dim tsiC As System.Windows.Forms.ToolStripItemCollection = Nothing

        Try
            If Not (pbx(0) Is Nothing OrElse pbx(0).IsDisposed) Then
                With globalVarsNFuncs.uic

                    RemoveHandler .kpcm.Opened, AddressOf setCM
                    AddHandler .kpcm.Opened, AddressOf setCM

                    ' tsiC is set only when pbx(0) exists and is not disposed, so the volume entry
                    ' below is skipped otherwise.
                    tsiC = CType(.kpcm.Items(0), System.Windows.Forms.ToolStripMenuItem).DropDownItems

                    pbx(0).ContextMenuStrip = .kpcm

                    RemoveHandler .pgcm.Closed, AddressOf PGCM_Closed
                    AddHandler .pgcm.Closed, AddressOf PGCM_Closed


                    For ind = 0 To .pgcm.Items.Count - 1
                        tsmi2 = CType(.pgcm.Items(ind), System.Windows.Forms.ToolStripMenuItem)
                        RemoveHandler tsmi2.Click, AddressOf priceCM_Clicked
                        AddHandler tsmi2.Click, AddressOf priceCM_Clicked
                        If ind = 0 Then
                            ' The first price-gap item is checked for automatic mode and every
                            ' other item for manual mode.
                            tsmi2.Checked = autoPG
                        Else
                            tsmi2.Checked = Not autoPG
                        End If
                    Next ind
                    labelPanel(0).ContextMenuStrip = .pgcm
                End With
            End If

            If Not tsiC Is Nothing AndAlso tsiC.Count > 3 Then
                '量
                Dim toVol As Integer
                ' Volume is treated as hidden when the layout hides it or when dTind is 2. toVol
                ' is then 1 and the entry offers to show volume. Otherwise toVol stays at its
                ' default of 0.
                If Not kcLayout(kcInd).isShowV OrElse dTind = 2 Then
                    tsiC(3).Text = "顯示""量""資訊"
                    '得清掉不顯示時的空color block
                    toVol = 1
                Else
                    tsiC(3).Text = "隱藏""量""資訊"
                End If
                cMItem6Clicked(Me, toVol)
            End If


            If UBound(pbx) >= 1 Then
                Dim cMHelp As System.Windows.Forms.ContextMenuStrip = Nothing
                ' Sub-chart boxes with no live menu get a new two-entry menu. Existing menus are
                ' reused as they are.
                For ind = 1 To UBound(pbx)
                    If pbx(ind).ContextMenuStrip Is Nothing OrElse pbx(ind).ContextMenuStrip.IsDisposed Then
                        cMHelp = New System.Windows.Forms.ContextMenuStrip
                        cMHelp.Items.Add("設定參數", Nothing, AddressOf CM_Click)
                        cMHelp.Items.Add("刪除", Nothing, AddressOf CM_Click)
                        pbx(ind).ContextMenuStrip = cMHelp
                    Else
                        cMHelp = pbx(ind).ContextMenuStrip
                    End If
                    ' The menu takes the box's name because CM_Click reads the box index and
                    ' indicator slot from the characters of its owner's Name.
                    cMHelp.Name = pbx(ind).Name
                Next ind
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString(), False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a click on a top-level price-gap item. It sets autoPG from the item's Name, then
    ''' checks every value in that item's submenu. If all values pass, it unchecks the item at index
    ''' otherIndForThis: index 1 when automatic was clicked, and the default 0 when manual was
    ''' clicked.
    ''' </summary>
    Private Sub priceCM_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'turn off other 
        Dim clickedItem As System.Windows.Forms.ToolStripMenuItem = sender
        Dim itemThis As System.Windows.Forms.ToolStripMenuItem
        Dim otherC As System.Windows.Forms.ToolStripItemCollection = Nothing
        Dim ind As Integer
        Dim newPGV As String
        Dim otherIndForThis As Integer

        Dim CM As System.Windows.Forms.ContextMenuStrip

        CM = labelPanel(0).ContextMenuStrip
        ' Rebuilds the menus when labelPanel(0) has lost its strip, so that CM.Items can be
        ' indexed below.
        If CM Is Nothing OrElse CM.IsDisposed Then

            initCM3()
            CM = labelPanel(0).ContextMenuStrip
        End If
        If Not CM Is Nothing Then
            Select Case clickedItem.Name
                Case "TSMI_自動調整"
                    otherIndForThis = 1
                    autoPG = True
                    otherC = clickedItem.DropDownItems
                Case "TSMI_手動設定"
                    autoPG = False
                    otherC = clickedItem.DropDownItems
                Case Else

            End Select

            For ind = 0 To otherC.Count - 1
                itemThis = CType(otherC(ind), ToolStripMenuItem)
                newPGV = itemThis.DropDownItems(0).Text
                ' Rejects the first non-numeric value or value of 1 or less with a message and
                ' returns, leaving the other item's check state unchanged.
                If (Not IsNumeric(newPGV) OrElse (CInt(newPGV) <= 1)) Then
                    showMsgBox(itemThis.Text & ": 數值至少為 2 ", MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If

            Next ind
            itemThis = CType(CM.Items(otherIndForThis), System.Windows.Forms.ToolStripMenuItem)
            itemThis.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Handles the two-entry sub-chart menu. The owning strip's Name copies the box name: its first
    ''' three characters give type, its fourth gives the box index, and for indicator boxes its
    ''' sixth gives the indicator slot. For example, a name whose fourth character is 2 and sixth is
    ''' 1 yields ind = 2 and avgPointer = 1.
    ''' </summary>
    Private Sub CM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim item As System.Windows.Forms.ToolStripMenuItem = sender
        Dim ctrl As Control = item.Owner
        Dim type As String
        Dim ind As Integer
        Dim avgPointer As Integer = -1
        Dim kclo As KC_LAYOUT
        Dim aiitemName As String

        type = Mid(ctrl.Name, 1, 3)
        ind = Val(ctrl.Name.Chars(3))
        kclo = kcLayout(kcInd)
        If item.Text = "設定參數" Then
            If 自訂版面.tkclo Is Nothing Then
                自訂版面.tkclo = New KC_LAYOUT(-1, -1, "-1")
            End If

            ' Box 1 edits the volume average, which has only one settings page, so no slot
            ' character is read.
            If ind = 1 Then
                copyAvgInfoTotKClayout(kcInd)
                '再以kchart為單位
                aiitemName = "量均線"
            Else
                avgPointer = Val(ctrl.Name.Chars(5))
                '再以kchart為單位
                aiitemName = getNameFromIndicInd(CInt(kclo.IndicatorInd(avgPointer)))
            End If

            ' The Using block is empty, so all of IndicPara's effect comes from constructing and
            ' disposing it.
            Using tip As New IndicPara(aiitemName, kcInd, avgPointer)
            End Using
        ElseIf item.Text = "刪除" Then
            '均量線不同於均線,只開單一頁面,存放於index=0

            If ind = 1 Then
                kcLayout(kcInd).isShowV = False
            Else
                avgPointer = Val(ctrl.Name.Chars(5))
                ' Deleting an indicator marks its slot undefined and drops its parameters, so
                ' applyToKchart rebuilds the layout without it.
                kcLayout(kcInd).IndicatorInd(avgPointer) = indicInd.undefined
                kcLayout(kcInd).IndiPara(avgPointer) = Nothing
            End If

            '1)這是一系列指標start: 清除-> inittLabels2(with loc) -> drawFrame
            If type = "pbx" Then
                ' Indicator labels are blanked only when the owner name starts with "pbx".
                resetAllindiclbl(Val(ctrl.Name.Chars(3)))
            End If
            applyToKchart(kcLayout(kcInd), kcInd - 1, Me, 1)
        End If

        ' Redraw is skipped only for a sub-chart in today mode while mainForm.Timer2 runs.
        ' sc_SplitterMoved and resize use the same guard.
        If Not (mainForm.Timer2.Enabled AndAlso typeMode = trendType.today AndAlso kcInd <> 0) Then
            DrawAll(False, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Blanks every indicator label of one box: each gets empty text, black text colour and the
    ''' background of the matching infoPanel. The local tLab hides the class's label array of the
    ''' same name.
    ''' </summary>
    Public Sub resetAllindiclbl(ByVal pbxindex As Integer)

        Dim tLab() As Label
        tLab = indicLabel(pbxindex)
        If Not tLab Is Nothing Then
            For sInd = 0 To UBound(tLab)
                If Not tLab(sInd) Is Nothing Then
                    tLab(sInd).Text = ""
                    tLab(sInd).ForeColor = Color.Black
                    tLab(sInd).BackColor = infoPanel(pbxindex).BackColor
                End If
            Next
        End If
    End Sub

    Private Sub setCM(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' kpcm is shared by charts, so only an opening over this chart's main box shows the menu.
        If uic.kpcm.SourceControl Is pbx(0) Then

            showCM(Me)
        End If
    End Sub

    ''' <summary>
    ''' Starts a background data load unless the worker is busy or the main box is disabled. jobname
    ''' must be set before RunWorkerAsync because bw_DoWork dispatches on it. Notes are rebuilt on
    ''' the UI thread while the worker runs, and ttimer2 is switched to the progress tick until
    ''' bw_RunWorkerCompleted switches it back.
    ''' </summary>
    Public Sub setData2()
        '5/13/2010

        If bw.IsBusy Then
            '載入昨日資料時, 偵測現又要讀資料, 可是昨日還在讀, 這時會直接 return whenever user press big step button who calls setData2()
            If dTind <> 2 Then
                '這時間ie.顯示一分線日線時載入更多分線時
                showMsgBox("Err@setData2: bw is already working.", MsgBoxStyle.OkOnly, Nothing)
            End If
            Exit Sub
        End If

        If Not pbx(0).Enabled Then '若目前全部按鈕中有任何一個disable掉時, 則不做任何事
            Exit Sub
        End If

        SyncLock Me
            startProgressBar("載入資料中") '7/13/2012
            jobname = "setdata2"
            bw.RunWorkerAsync()
            clrNsetNotes()
            RemoveHandler ttimer2.Tick, AddressOf ttimer2_Tick
            AddHandler ttimer2.Tick, AddressOf showprogressbar_tick
            ttimer2.Start()
        End SyncLock
    End Sub

    Private Sub showprogressbar_tick(sender As Object, e As System.EventArgs)
        Try
            ' The timer is stopped during the update and restarted afterwards, so ticks cannot
            ' overlap while the panel text changes.
            ttimer2.Stop()
            If curDataItems.Length > 0 Then
                If curDataItems(UBound(curDataItems)) Is Nothing Then
                    '不顯示任何說明文字
                Else
                    Dim bord As progressPanel
                    bord = basePanel.Controls("tempPB")

                    '若於 1 sec 中取得資料時, 還是會顯示載入資料中
                    If Not bord Is Nothing AndAlso Not bord.isStopped Then
                        bord.updateLblText("載入 " & curDataItems(curDataItems.Length - 1) & " 資料", 0, False, 1)
                    End If
                End If
            End If
            ttimer2.Start()
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Discards all notes without saving them: notestr is emptied, each note control is removed
    ''' from basePanel and disposed, and the array is reset to empty.
    ''' </summary>
    Public Sub clrNdelNotes()
        Dim notei As Integer

        notestr = ""

        If Not notes Is Nothing AndAlso notes.Length > 0 Then
            For notei = 0 To UBound(notes)
                basePanel.Controls.Remove(notes(notei))
                notes(notei).Dispose()
            Next

            ReDim notes(-1)
        End If


        If Not ComboBox1 Is Nothing Then
            ComboBox1.Items.Clear()
            ComboBox1.Text = "選擇註解"
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the note controls from saved text. Existing notes are sorted and appended to
    ''' notestr as text before their controls are disposed. setNoteStrByDtCt then recreates notes,
    ''' which are added to basePanel and listed in ComboBox1 by tagTime. Returns at once when there
    ''' are no notes and notestr is empty.
    ''' </summary>
    Public Sub clrNsetNotes()
        '目前所註解的日期(須轉成檔案)
        '使用已有的dataset, unselect其他, select targetItem
        Dim notei As Integer

        '必須要有值才做
        If (notes Is Nothing OrElse UBound(notes) = -1) AndAlso notestr = "" Then
            Exit Sub
        End If
        Try
            If Not notes Is Nothing AndAlso notes.Length > 0 Then
                sortNotes(notes)
                notestr = notestr & getNoteStr(Me)
                For notei = 0 To UBound(notes)
                    basePanel.Controls.Remove(notes(notei))
                    notes(notei).Dispose()
                Next

                ReDim notes(-1)
            End If


            If Not ComboBox1 Is Nothing Then
                ComboBox1.Items.Clear()
                ComboBox1.Text = "選擇註解"
            End If

            setNoteStrByDtCt(Me) 'gives notes() with color nothing 

            If notes.Length > 0 Then
                For notei = 0 To UBound(notes)
                    basePanel.Controls.Add(notes(notei))
                    If ComboBox1 Is Nothing Then
                        ' ComboBox1 is created lazily and only filled here, without being added to
                        ' any container.
                        ComboBox1 = New ComboBox
                    End If
                    ComboBox1.Text = "顯示註解"
                    ComboBox1.Items.Add(notes(notei).tagTime)
                Next
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString(), False, False)
        End Try
    End Sub

    Public Sub ResetDayLongShortRecord()
        ' Leaves DayLongShortRecord as an empty array but singleRecord as Nothing, so later code
        ' checks them differently.
        ReDim DayLongShortRecord(-1)
        If Not singleRecord Is Nothing Then
            ReDim singleRecord(-1)
            singleRecord = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Copies splitter panel heights onto the matching labelPanel, pbx and infoPanel entries. The
    ''' scKI splitters are walked in order. Index 0 takes scKI(0).Panel1, and the next enabled
    ''' splitter's Panel2, or scKI(0).Panel2 when there is none, feeds the remaining indices up to
    ''' 4. Index 1 always follows scKV.Panel2.
    ''' </summary>
    Private Sub sc_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs)

        Dim sck_sp1h As Integer
        ' Ignored until the chart is fully created.
        If Not isMeCreated Then Exit Sub
        If Not scKI(0) Is Nothing AndAlso scKI(0).Enabled Then
            sck_sp1h = scKI(0).Panel1.Height
            labelPanel(0).Height = sck_sp1h
            pbx(0).Height = sck_sp1h
            infoPanel(0).Height = sck_sp1h

            If Not scKI(1) Is Nothing AndAlso scKI(1).Enabled Then
                sck_sp1h = scKI(1).Panel1.Height
                labelPanel(2).Height = sck_sp1h
                pbx(2).Height = sck_sp1h
                infoPanel(2).Height = sck_sp1h

                If Not scKI(2) Is Nothing AndAlso scKI(2).Enabled Then
                    sck_sp1h = scKI(2).Panel1.Height
                    labelPanel(3).Height = sck_sp1h
                    pbx(3).Height = sck_sp1h
                    infoPanel(3).Height = sck_sp1h

                    sck_sp1h = scKI(2).Panel2.Height
                    labelPanel(4).Height = sck_sp1h
                    pbx(4).Height = sck_sp1h
                    infoPanel(4).Height = sck_sp1h
                Else
                    sck_sp1h = scKI(1).Panel2.Height
                    labelPanel(3).Height = sck_sp1h
                    pbx(3).Height = sck_sp1h
                    infoPanel(3).Height = sck_sp1h
                End If
            Else
                sck_sp1h = scKI(0).Panel2.Height
                labelPanel(2).Height = sck_sp1h
                pbx(2).Height = sck_sp1h
                infoPanel(2).Height = sck_sp1h
            End If
        Else
            sck_sp1h = scKV.Panel1.Height
            labelPanel(0).Height = sck_sp1h
            pbx(0).Height = sck_sp1h
            infoPanel(0).Height = sck_sp1h
        End If

        sck_sp1h = scKV.Panel2.Height
        labelPanel(1).Height = sck_sp1h
        pbx(1).Height = sck_sp1h
        infoPanel(1).Height = sck_sp1h

        forceDraw = 1
        If Not (mainForm.Timer2.Enabled AndAlso typeMode = trendType.today AndAlso kcInd <> 0) Then
            DrawAll(False, Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Sizes every live labelPanel and infoPanel by measuring hidden auto-size labels. "99999" sets
    ''' the price column width and "日: 9999/99/99" sets the info column width, with zero margins and
    ''' padding so only the text counts. The measuring labels are removed and disposed when the
    ''' Using blocks end.
    ''' </summary>
    Private Sub adjustPriceLblGap()
        '4.若panel型態:
        '	a.若非interlace型態, 則將入tPriceAXX, tPriceb存入的labels要做整體layout-把空隙調好  (待修改地方)-這手法不好, 再另想)

        '	b.若interlace型態, 留空隙給bar或其他document.getElementById("tblPictureBox").height = form.picHt

        Dim ind As Integer
        Dim wid As Integer

        Using tLab As New Label
            Using tLabN As New Label
                tLab.AutoSize = True
                tLabN.AutoSize = True
                tLab.Visible = False
                tLabN.Visible = False
                tLab.Text = "99999"
                tLabN.Text = "日: 9999/99/99"

                '控制空隙
                tLab.Margin = New Padding(0)
                tLab.Padding = New Padding(0)
                tLabN.Margin = New Padding(0)
                tLabN.Padding = New Padding(0)

                tLab.Font = labelPanel(0).Font
                tLabN.Font = infoPanel(0).Font


                labelPanel(0).Controls.Add(tLab)
                infoPanel(0).Controls.Add(tLabN)
                For ind = 0 To UBound(labelPanel)
                    If Not labelPanel(ind) Is Nothing AndAlso Not labelPanel(ind).IsDisposed Then
                        ' Adds 4 pixels to the price column and 22 to the info column. infoPanel
                        ' is only checked through its labelPanel of the same index.
                        labelPanel(ind).Width = tLab.Width + 4 '5/5/2010
                        infoPanel(ind).Width = tLabN.Width + 22 '5/5/2010
                    End If
                Next

                labelPanel(0).Controls.Remove(tLab)
                infoPanel(0).Controls.Remove(tLabN)
            End Using
        End Using

        If Not typeSelectBtn(0) Is Nothing Then
            wid = typeSelectBtn(0).Width + typeSelectBtn(1).Width
            ' Scales both buttons by the same factor so that together they fill infoPanel(0).
            ' Traced: widths 40 and 60 with an info width of 150 give factor 1.5, new widths 60
            ' and 90, and tTLP width 150.
            typeSelectBtn(0).Width = typeSelectBtn(0).Width * (infoPanel(0).Width / wid)
            typeSelectBtn(1).Width = typeSelectBtn(1).Width * (infoPanel(0).Width / wid)
            typeSelectBtn(0).Height = tlabelPanel.Height - 3
            typeSelectBtn(1).Height = tlabelPanel.Height - 3

            wid = typeSelectBtn(0).Width + typeSelectBtn(1).Width
            tTLP.Width = wid

        End If
        If Not icTLP Is Nothing Then
            ' Aligns icTLP to the right edge of infoPanel(0), one pixel from the top.
            icTLP.Location = New Point(infoPanel(0).Width - icTLP.Width, 1)
        End If
    End Sub

    ''' <summary>
    ''' With no usable hinfo, heights are derived from the ratio fields and written back into hinfo,
    ''' so the caller can apply them to other pages. Given hinfo with hinfo(0) above 0, the three
    ''' saved values are applied directly. A caller passing an array with hinfo(0) &lt;= 0 needs at
    ''' least three elements. Each stage returns silently on an exception, so later stages such as
    ''' label layout and redraw are skipped.
    ''' </summary>
    Public Sub resize(Optional ByRef hinfo() As Single = Nothing)
        '只適用於 currPage, 因為還有其他 pages 需要 resize
        Try


            If hinfo Is Nothing OrElse hinfo(0) <= 0 Then

                ' A parent under 10 pixels ends the call when the layout's showStatus is True.
                ' Otherwise the parent is given one fifth of mainForm.PanelChart's height.
                If KVPanel.Parent.Height < 10 Then
                    'happens when defining K-chart without knowing whether it has higher level (ie. 第一筆load 日線時, 同時定了日線和分線, 本函數會抓到一度trigger到 panelChart的 resize() -> form.MDIChilde_SizeChanged(NULL) -> frm2.resize() 此時分線KC都沒定呢!)
                    'In this case when do only one KC then give 1/5 of panelChart height
                    If kcLayout(kcInd).showStatus Then
                        Exit Sub
                    Else
                        KVPanel.Parent.Height = mainForm.PanelChart.Height / 5
                    End If
                End If

                'KVPanel==
                'hScroll
                'tlabelPanel

                '使用高度使用比例
                KVPanel.Height = Math.Floor(KVPanel.Parent.Height * hratioUpPn1) + 1
                ' Scroll height is the floored ratio plus 1, clamped to 15..25. With a parent of
                ' 400, a ratio of 0.05 gives 21 and a ratio of 0.1 gives 41, which is clamped to
                ' 25.
                Dim hsHeight As Integer = Math.Floor(KVPanel.Parent.Height * hratiohscroll) + 1

                If hsHeight > 25 Then
                    hsHeight = 25
                End If

                If hsHeight < 15 Then
                    hsHeight = 15
                End If

                hScroll.Height = hsHeight

                If tlabelPanel.Height < tlabelPanelHeight Then
                    ' When tlabelPanel is shorter than tlabelPanelHeight, KVPanel gives up the
                    ' difference. For example, 30 against 40 takes 10 pixels off KVPanel.
                    KVPanel.Height = KVPanel.Height - (tlabelPanelHeight - tlabelPanel.Height)
                End If

                '5/23/2010 為了解決第一次mainForm.Height設定為0時照下來仍是小比例而造成的問題
                If scKV.Parent.Height <= 5 Then Exit Sub

                ' The splitter is left alone while the main form is minimized, so the previous
                ' distance is kept.
                If mainForm.WindowState <> FormWindowState.Minimized Then '2/11/2013

                    '        (1)form要改大小時(onbuttonUpClick) (變小時會有問題, 最小的為最左一欄購買的十大功能欄大小)
                    scKV.SplitterDistance = scKV.Parent.Height * hratioK '10/31/2012 


                End If
                If Not hinfo Is Nothing Then
                    hinfo(0) = KVPanel.Height
                    hinfo(1) = hScroll.Height
                    hinfo(2) = scKV.SplitterDistance
                End If
            Else
                KVPanel.Height = hinfo(0)
                hScroll.Height = hinfo(1)
                scKV.SplitterDistance = hinfo(2)

            End If
        Catch ex As Exception
            Exit Sub

        End Try

        '===============================
        Try
            ' Label widths depend on the panels just sized, so they are recalculated after the
            ' height changes.
            adjustPriceLblGap() '當改變下一層級時, 也要調整顯示info的地方
        Catch ex As Exception
            Exit Sub
        End Try


        Try

            '調整指標label location, 用try是因為第一次執行時還沒有indicLabel
            '======
            settTLPLocation()
            forceDraw = 1
            If Not (mainForm.Timer2.Enabled AndAlso typeMode = trendType.today AndAlso kcInd <> 0) Then
                DrawAll(False, Nothing)
            End If
        Catch ex As Exception
            Exit Sub

        End Try

    End Sub

#End Region
End Class
