' Event handlers and helpers for a form with four modes: building components, building indicators,
' setting buy and sell signals, and setting up a back test. setButtonClickUIChange switches modes.
' It shows the mode's panels, loads its help text, highlights its button and stores funcMode.
' Buttons 1 to 4 call it before refilling their lists from objArray. Menu handlers write colors
' and line styles into the tindicObj entries picked by nObjParasInd, lObjParasInd and
' condKParasInd, where -1 means nothing is selected. checkBackTest checks the back-test controls
' and fills btSetting, and Button4 loads btSetting back into them.
Imports miscDLL

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    Private Sub ContextMenuStrip1_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStrip1.Opened
        ' objArea holds one entry per drawn object for the picture box under the mouse; each entry
        ' is a Single array of left X, top Y and object index.
        Dim indArrObjAreaCorOfPbx() As Object = objArea(isOverPbx)
        If indArrObjAreaCorOfPbx Is Nothing OrElse indArrObjAreaCorOfPbx.Length = 0 Then Exit Sub 'return

        Try
            Dim cirRadi As Integer = cirRadius(isOverPbx)

            Dim i As Integer
            Dim indObjAreaCor() As Single

            For i = 0 To indArrObjAreaCorOfPbx.Length - 1
                indObjAreaCor = indArrObjAreaCorOfPbx(i)
                If indObjAreaCor Is Nothing Then Continue For 'next

                ' Hit test against a square of side 2*radius from the stored corner; with corner
                ' (10,20) and radius 5 the box spans X 10..20 and Y 20..30, so mouse (15,25) hits.
                If mousePosInPbx.X >= indObjAreaCor(0) AndAlso mousePosInPbx.X <= (indObjAreaCor(0) + cirRadi * 2) AndAlso _
                    mousePosInPbx.Y >= indObjAreaCor(1) AndAlso mousePosInPbx.Y <= (indObjAreaCor(1) + cirRadi * 2) Then
                    curObjInd = CInt(indObjAreaCor(2))
                    ' Exit For leaves i at the hit entry, which is what the check below relies on.
                    Exit For 'break;
                End If
            Next

            Dim enableCM As Boolean
            ' When the loop runs out, i equals Length (for example 3 with three entries and no
            ' hit), so the menu is disabled and the selection cleared; Nothing entries never count
            ' as hits.
            If i < indArrObjAreaCorOfPbx.Length Then
                enableCM = True
            Else
                enableCM = False
                curObjInd = -1
            End If

            Me.ContextMenuStrip1.Enabled = enableCM

            ' Shows the chosen index as text, -1 when nothing was hit.
            Me.RichTextBox2.Text = curObjInd
        Catch ex As Exception
            Dim tstr As String = ex.ToString
            sendLogStrToServer(tstr, False, False)
        End Try

    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click, Button17.Click, Button16.Click, Button15.Click, Button14.Click, Button22.Click, Button21.Click, Button20.Click, Button19.Click, Button18.Click, Button23.Click
        Try
            ' The clicked button's caption goes through the clipboard so Paste inserts it at the
            ' caret of RichTextBox2, replacing any selection; the user's clipboard content is
            ' overwritten.
            Clipboard.SetText(sender.text)
            Me.RichTextBox2.Paste()
        Catch ex As Exception
            Dim tstr As String = ex.ToString
            sendLogStrToServer(tstr, False, False)
        End Try
    End Sub

    Private Sub setButtonClickUIChange(ByVal mode As Integer)
        ' Panel names are looked up by key in Panel1.Controls; the mode maps to positions in this
        ' array.
        Dim panels() As String = {"GroupBox2", "GroupBox5", "GroupBox6", "Panel9", "GroupBox10", "Panel11"}
        Dim targetPInd() As Integer = Nothing
        Try
            Select Case mode
                Case 1
                    ' Mode 1 shows the first three panels, and each other mode shows exactly one.
                    targetPInd = New Integer() {0, 1, 2}
                Case 2
                    targetPInd = New Integer() {3}
                Case 3
                    targetPInd = New Integer() {4}
                Case 4
                    targetPInd = New Integer() {5}
            End Select

            Dim i As Integer
            Dim j As Integer
            ' For each panel, search the target list for its position: a match makes it visible
            ' and exits early with i <= UBound, otherwise the inner loop ends with i = UBound+1
            ' and the panel is hidden. With mode 2 only Panel9 stays visible.
            For j = 0 To UBound(panels)
                For i = 0 To UBound(targetPInd)
                    If targetPInd(i) = j Then
                        Me.Panel1.Controls.Item(panels(j)).Visible = True
                        Exit For
                    End If
                Next

                If i <= UBound(targetPInd) Then
                    'nop
                Else
                    Me.Panel1.Controls.Item(panels(j)).Visible = False
                End If
            Next

            ' For a mode outside 1..4, targetPInd stays Nothing, UBound throws, and the help text
            ' and button update are skipped and the error is logged.
            selecHelpMsg(mode)
            changeButtons(mode)
        Catch ex As Exception
            Dim tstr As String = ex.ToString
            sendLogStrToServer(tstr, False, False)
        End Try


    End Sub

    Private Sub changeButtons(ByVal mode As Integer)
        Dim it() As Integer = {1, 2, 3, 4}
        For i As Integer = 0 To UBound(it)
            ' Resets Button1..Button4 to the default color before highlighting the current mode's
            ' button, so only one looks selected.
            DirectCast(Me.Controls.Item("Button" & it(i)), Control).BackColor = Color.FromKnownColor(KnownColor.Control)
        Next

        DirectCast(Me.Controls.Item("Button" & mode), Control).BackColor = Color.FromKnownColor(KnownColor.ActiveCaption)

        If mode = 1 Then
            ' Button26 has nothing to apply in component mode.
            Me.Button26.Enabled = False
        Else
            Me.Button26.Enabled = True
        End If

        funcMode = mode
        ' In back-test mode Button9 and Button11 are disabled, and Button26 reads "執行" (run)
        ' instead of "套用" (apply).
        If funcMode = 4 Then
            Me.Button9.Enabled = False
            Me.Button11.Enabled = False
            Me.Button26.Text = "執行"
        Else
            Me.Button9.Enabled = True
            Me.Button11.Enabled = True
            Me.Button26.Text = "套用"
        End If
    End Sub

    Private Sub selfDefinedIndic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Index 0 is never used because only kcind > 0 reaches the lookup; values above 5 would be
        ' out of range.
        Dim fps() As String = {"", "最下方", "下方", "中間", "上方", "最上方"}
        If kcind > 0 Then Me.Text = Me.Text & "：" & fps(kcind) & "Ｋ線圖"
        ' Opening in component mode runs the same path as a user click, so panels, help and
        ' funcMode are all set.
        Me.Button1.PerformClick()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        setButtonClickUIChange(1)
        Me.RichTextBox3.Text = "元件註解："
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        setButtonClickUIChange(2)

        Me.CLB1.Items.Clear()
        Me.CLB2.Items.Clear()
        Me.CLB3.Items.Clear()

        Dim i As Integer
        Dim tobj As dataObj
        Dim itname As String
        ' Rebuilds the selectable sources: array-value objects fill CLB1, logic-value objects fill
        ' both CLB2 and CLB3, and double-value objects are left out. Deleted objects are skipped,
        ' and unnamed ones show as "Obj" plus their ID.
        For i = 0 To UBound(objArray)
            tobj = objArray(i)
            If tobj.isDeleted Then Continue For 'next
            If tobj.name = "" Then itname = "Obj" & tobj.ID Else itname = tobj.name
            Select Case tobj.equs
                Case equStatus.isDoubleValue
                Case equStatus.isArrayValue
                    Me.CLB1.Items.Add(itname)
                Case equStatus.isLogicValue
                    Me.CLB2.Items.Add(itname)
                    Me.CLB3.Items.Add(itname)

                Case Else
                    ' Any other status is reported to the user instead of being listed.
                    MsgBox(itname & ": type is " & tobj.equs.ToString)
            End Select
        Next i

        Me.RichTextBox3.Text = "指標註解："

        ' Entering indicator mode discards the indicator being edited and starts a fresh one.
        tindicObj.Dispose()
        tindicObj = New indicObj
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        setButtonClickUIChange(3)

        Me.CLBbuy.Items.Clear()
        Me.CLBsell.Items.Clear()

        Dim i As Integer
        Dim tobj As dataObj
        Dim itname As String
        ' Only logic-value objects can be buy or sell conditions, so each goes into both lists.
        For i = 0 To UBound(objArray)
            tobj = objArray(i)
            If tobj.isDeleted Then Continue For 'next
            If tobj.name = "" Then itname = "Obj" & tobj.ID Else itname = tobj.name
            Select Case tobj.equs
                Case equStatus.isDoubleValue
                Case equStatus.isArrayValue
                Case equStatus.isLogicValue
                    Me.CLBbuy.Items.Add(itname)
                    Me.CLBsell.Items.Add(itname)

                Case Else
                    MsgBox(itname & ": type is " & tobj.equs.ToString)
            End Select
        Next i

        Me.RichTextBox3.Text = "訊號註解："

        ' Replaces the signal object being edited with a fresh one, as Button2 does for
        ' indicators.
        tbsObj.Dispose()
        tbsObj = New bsObj
    End Sub

    Private Sub resetBtSetting()
        Me.Product.SelectedIndex = -1
        ' This placeholder text is what checkBackTest compares against to detect that no product
        ' was chosen.
        Me.Product.Text = "選擇商品"

        Me.dBased.Checked = False
        ' Month-based is the default unit; every date mode and trend option starts unchecked.
        Me.mBased.Checked = True

        Me.Specific.Checked = False
        Me.Interval.Checked = False
        Me.Latest.Checked = False
        Me.AllDate.Checked = False

        Me.MMDiff.Checked = False
        Me.MMDiffTxt.Text = "> 150"
        Me.Up.Checked = False
        Me.Down.Checked = False
        Me.KillLong.Checked = False
        Me.KillShort.Checked = False
        Me.Even.Checked = False
        Me.CloseDay.Checked = False

        Me.AllDate2.Checked = False
    End Sub

    ''' <summary>
    ''' Returns -1 when a check fails and the user must act, often after a control has already been
    ''' corrected. Reaching the end, including after a logged exception, yields the Integer default
    ''' 0. Settings are written into btSetting as the checks pass.
    ''' </summary>
    Public Function checkBackTest() As Integer
        Try
            With btSetting
                Dim productNumInd As Integer
                If Product.Text = "選擇商品" Then
                    MsgBox("尚未選擇商品")
                    Return -1
                End If

                If Me.Period.Text = "選擇線型" Then
                    MsgBox("尚未選擇線型")
                    Return -1
                End If

                productNumInd = Me.Product.SelectedIndex
                ' Product list index 0 maps to product 0, and index n >= 1 maps to n+2 (index 1
                ' becomes 3), so products 1 and 2 are never chosen here; Button4 and modifyAllDate
                ' use the same mapping.
                If (productNumInd >= 1) Then productNumInd += 2

                .productNum = productNumInd
                .periodTxt = Me.Period.Text

                If Me.dBased.Checked = False AndAlso Me.mBased.Checked = False Then
                    MsgBox("請選擇以 ""日"" 或 ""月"" 為資料單位")
                    Return -1
                End If

                ' If both boxes were checked, the second assignment leaves BASEDMONTH.
                If Me.dBased.Checked Then .timeBased = TIMEBASED.BASEDDAY
                If Me.mBased.Checked Then .timeBased = TIMEBASED.BASEDMONTH

                Dim d1, d2, d3 As Date
                Dim tstr As String
                If Me.Specific.Checked Then
                    d1 = Me.DTP_Specific.Value
                    tstr = minDataDay(productNumInd).ToString
                    ' minDataDay is read as yyyymmdd digits; 20100104 becomes "2010/01/04" for
                    ' Date.Parse.
                    d3 = Date.Parse(Mid(tstr, 1, 4) & "/" & Mid(tstr, 5, 2) & "/" & Mid(tstr, 7, 2))
                    Dim difdays As Integer = (d1 - d3).Days
                    ' A specific date before the first data day is moved up to it and the check
                    ' goes on, unlike the interval case below.
                    If difdays < 0 Then
                        MsgBox(combo1items(productNumInd) & "資料只到 " & d3 & ", 將自動設為 " & d3)
                        DTP_Specific.Value = d3
                    End If

                    ' mode encodes the choice: 1 specific day, 2 interval, 3 latest N units, 4 all
                    ' data, 5 relative trend condition.
                    .mode = 1
                    .date1 = Me.DTP_Specific.Value
                ElseIf Me.Interval.Checked Then
                    d1 = Me.DTP_From.Value
                    d2 = Me.DTP_To.Value
                    tstr = minDataDay(productNumInd).ToString
                    d3 = Date.Parse(Mid(tstr, 1, 4) & "/" & Mid(tstr, 5, 2) & "/" & Mid(tstr, 7, 2))
                    Dim difdays1 As Integer = (d1 - d3).Days
                    Dim difdays2 As Integer = (d2 - d3).Days
                    Dim uM As String = ", 請確認後再按一次 ""執行"""
                    ' Each end of the range is clamped to the first data day on its own. After any
                    ' clamping the function returns -1, so the user must press again before the
                    ' dates are stored below.
                    If difdays1 < 0 Then
                        MsgBox(combo1items(productNumInd) & "資料只到 " & d3 & ", 區間開始日將自動設為 " & d3 & uM)
                        DTP_From.Value = d3
                    End If
                    If difdays2 < 0 Then
                        MsgBox(combo1items(productNumInd) & "資料只到 " & d3 & ", 區間結束日將自動設為 " & d3 & uM)
                        DTP_To.Value = d3
                    End If
                    If difdays1 < 0 OrElse difdays2 < 0 Then Return -1


                    .mode = 2
                    .date1 = Me.DTP_From.Value
                    .date2 = Me.DTP_To.Value
                ElseIf Me.Latest.Checked Then
                    Dim v As String = LatestTxt.Text
                    ' CInt rounds a fractional entry, so "2.5" counts as 2.
                    If IsNumeric(v) = False OrElse CInt(v) <= 0 Then
                        MsgBox("最近 N 日/週/月/年的 N 至少為 1，將自動設定為 1, 請確認後再按一次 ""執行""")
                        LatestTxt.Text = "1"
                        Return -1
                    End If

                    Dim totaldays As Integer = CInt(LatestTxt.Text)
                    ' Converts N to days: weeks ×7, months ×30, years ×365, and index 0 or no
                    ' selection counts N as days. N = 2 months gives 60 days back from now.
                    Select Case LatestType.SelectedIndex
                        Case 0
                        Case 1
                            totaldays *= 7
                        Case 2
                            totaldays *= 30
                        Case 3
                            totaldays *= 365
                    End Select
                    .mode = 3
                    .date1 = Date.Now.AddDays(-totaldays)
                    .date2 = Date.Now
                ElseIf Me.AllDate.Checked Then
                    tstr = minDataDay(productNumInd).ToString
                    d3 = Date.Parse(Mid(tstr, 1, 4) & "/" & Mid(tstr, 5, 2) & "/" & Mid(tstr, 7, 2))
                    ' All-data mode stores only the start date, the product's first data day.
                    .date1 = d3

                    .mode = 4
                Else
                    'relative condition
                    If Me.MMDiff.Checked Then
                        ' checkFilter decides whether the range text, default "> 150", is
                        ' accepted.
                        If Not miscFuncs.checkFilter(Trim(MMDiffTxt.Text)) Then
                            MsgBox("高低差格式錯誤")
                            Return -1
                        End If

                        .mmdifftxt = MMDiffTxt.Text.Trim
                        .trendType = TRENDTYPE.MMDIFF
                    ElseIf Me.Up.Checked Then
                        .trendType = TRENDTYPE.UP
                    ElseIf Me.Down.Checked Then
                        .trendType = TRENDTYPE.DOWN
                    ElseIf Me.KillLong.Checked Then
                        .trendType = TRENDTYPE.KILLLONG
                    ElseIf Me.KillShort.Checked Then
                        .trendType = TRENDTYPE.KILLSHORT
                    ElseIf Me.Even.Checked Then
                        .trendType = TRENDTYPE.EVEN
                    ElseIf Me.CloseDay.Checked Then
                        .trendType = TRENDTYPE.CLOSEDAY
                    Else
                        MsgBox("尚未選擇任何回測方式")
                        Return -1
                    End If

                    .mode = 5
                    ' Only the first checked trend option is used, in the order written above.
                    .allData2 = Me.AllDate2.Checked
                End If
            End With
        Catch ex As Exception
            Dim tstr As String = ex.ToString
            sendLogStrToServer(tstr, False, False)
        End Try
    End Function

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        setButtonClickUIChange(4)

        With btSetting
            ' Reverses the product mapping of checkBackTest: product 3 gives list index 1, and
            ' products 0..2 are used as the index directly.
            If .productNum >= 3 Then
                Me.Product.SelectedIndex = .productNum - 2
            Else
                Me.Product.SelectedIndex = .productNum
            End If
            Me.Period.Text = .periodTxt

            ' Refreshes the all-data caption for the restored product before the period
            ' placeholder is set.
            modifyAllDate()

            If Me.Period.Text.Trim = "" Then Me.Period.Text = "選擇線型"
        End With
    End Sub

    Private Sub modifyAllDate()
        If Me.Product.SelectedIndex > -1 Then
            Dim productNumInd As Integer = Me.Product.SelectedIndex
            If (productNumInd >= 1) Then productNumInd += 2
            Dim tstr As String = minDataDay(productNumInd).ToString
            ' Same yyyymmdd slicing as checkBackTest, used here only for display, paired with
            ' today's date as yyyy/MM/dd.
            Dim _ads As String = Mid(tstr, 1, 4) & "/" & Mid(tstr, 5, 2) & "/" & Mid(tstr, 7, 2)
            Dim nows As String = Format(Date.Now.Year, "0000") & "/" & Format(Date.Now.Month, "00") & "/" & Format(Date.Now.Day, "00")
            Me.AllDate.Text = "全部資料日期 (" & _ads & " ~ " & nows & ")"
        Else
            ' No product selected, so the combo goes back to the placeholder that checkBackTest
            ' rejects.
            Me.Product.Text = "選擇商品"
        End If
    End Sub

    Private Sub selecHelpMsg(ByVal ind As Integer)
        Dim color1name As String = "白色"
        Dim color2name As String = "綠色"
        ' Four help texts, one per mode; the empty string at the end only closes the last one.
        Dim msg() As String = { _
            "※建立算式：" & vbNewLine & _
            "  指標的計算式，可以是單一資料來源的算式，或是兩個資料來源的運算結果。" & vbNewLine & _
            "  範例１：欲得到 MACD 的 Signal 數值 => 只需一個資料來源 (選取 MACD 的 Signal 值)；" & vbNewLine & _
            "  範例２：欲得到 Ｋ均線20 與 均線60 的差值 (看月季線金叉/死叉) => 需要兩個資料來源 (MA20 與 MA60) 做相減運算；" & vbNewLine & vbNewLine & _
            "  運算元：與資料來源做搭配，例如：兩倍資料來源，則運算元設為２" & vbNewLine & _
            "  二元運算元：對兩個資料來源做計算，例如：資料來源１除以資料來源２，則二元運算元設為除法符號 ""÷""" & vbNewLine & vbNewLine & _
            "※建立結果：建立算式所得到的結果預覽，從顏色可對照選擇結果" & vbNewLine & vbNewLine & _
            "※運算式：對等的程式碼，也可直接在此編寫" & vbNewLine & vbNewLine & _
            "※元件列表：按右下方 ""完成"" 按鈕，便會得到一個 ""元件""，所有元件皆列在元件列表中" & vbNewLine & vbNewLine & _
            "  元件有兩種類別：數值元件和邏輯值元件。(分別顯示為" & color1name & "及" & color2name & ")" & vbNewLine & _
            "  數值元件可當做指標的一個輸出 (也就是圖上的一條線) 或是當做另外一個元件的資料來源項，然後建立更複雜運算的元件；" & vbNewLine & _
            "  邏輯值元件在下一步 ""建立指標"" 時，可做為條件式Ｋ線／條件式指標的條件依據 (例如做為一個轉折點、或是任何自訂的意義) " & vbNewLine & vbNewLine & _
            "  所有元件按照建立的時間以及來源關係做階層式顯示，" & vbNewLine & _
            "  最左邊為初建元件，往右一層則是以初建元件為來源而得的元件，以此類推。" & vbNewLine & vbNewLine & _
            "※新增：將上述設定另外新增一個元件" & vbNewLine & _
            "※修改：在元件列表使用滑鼠左鍵選定一個元件後，變更設定並按此按鈕確認修改", _
            "※建立指標：將元件套用在Ｋ線圖或者指標圖上" & vbNewLine & _
            "※指標設定：數值元件可選擇顯示的線條顏色、形態等設定，邏輯元件可做為條件 (True/False) 來進一步變化數值元件的顯示。" & vbNewLine & vbNewLine & _
            "※條件式K線：有以下兩種功能" & vbNewLine & _
            "  1. 條件式Ｋ線：以邏輯值元件為條件，當某條件成立時，改變Ｋ線顯示方式，或在Ｋ線上/下方顯示符號。" & vbNewLine & vbNewLine & _
            "  2. 以成交量為依據：依照所選的數值來顯示Ｋ線；例如：輸入 500，則成交量達到 500 的倍數時，畫出相對的Ｋ線" & vbNewLine & _
            "※條件式指標線：" & vbNewLine & _
            "  與條件式Ｋ線類似，但作用在指標線上；以邏輯值元件為條件，當某條件成立時，改變指標線顯示方式，或是在上/下方顯示符號。" & vbNewLine & vbNewLine & _
            "※其他設定：" & vbNewLine & _
            "  顯示於Ｋ線圖：將此指標顯示於Ｋ線圖區" & vbNewLine & _
            "  顯示於指標區：新增一指標區，並將此指標顯示於內" & vbNewLine & _
            "  隱藏原有Ｋ線：隱藏Ｋ線圖區的原有Ｋ線" & vbNewLine & vbNewLine & _
            "※指標列表：顯示目前所建立的指標，按照建立的時間依序表列" & vbNewLine & vbNewLine & _
            "※新增：將上述設定另外新增一個指標" & vbNewLine & _
            "※修改：在指標列表使用滑鼠左鍵選定一個指標後，變更設定並按此按鈕確認修改" & vbNewLine & _
            "※套用：依照設定套用至Ｋ線圖或指標圖", _
            "※買賣訊號：以邏輯值元件為條件，設定買賣點；另可設定加碼條件及平倉條件" & vbNewLine & _
            "※買入/賣出條件：可選擇多個元件，並可選擇以 and 或 or 連結" & vbNewLine & _
            "※加碼條件：依照所選條件進行加碼" & vbNewLine & _
            "※平倉條件：依照所選條件進行平倉", _
            "※策略回測：在設定好買賣訊號後，在此選擇各種回測方式。" & vbNewLine & _
            ""}

        ' mode 1..4 maps to index 0..3; any other value throws and is caught by the caller's
        ' handler.
        Me.HelpLabel1.msgstr = msg(ind - 1)
        Me.RichTextBox1.Text = msg(ind - 1)
    End Sub

    Private Sub UcrossToolStripMenuItem_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TSMI_Ucross.MouseMove
        ' Hovering these menu items shows what each operator means: golden cross, death cross,
        ' equal, not equal.
        showMsgInRt1("當左方資料來源1與右方資料來源2黃金交叉時")
    End Sub

    Private Sub DcrossToolStripMenuItem_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TSMI_Dcross.MouseMove
        showMsgInRt1("當左方資料來源1與右方資料來源2死亡交叉時")
    End Sub

    Private Sub TSMI_Equ_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TSMI_Equ.MouseMove
        showMsgInRt1("邏輯比較左右方是否相等")
    End Sub

    Private Sub TSMI_Ueq_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TSMI_Ueq.MouseMove
        showMsgInRt1("邏輯比較左右方是否不相等")
    End Sub

    Private Sub RadioButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.Click
        'null指標
        Dim tbool As Boolean = Not Me.RadioButton4.Checked
        Me.CLB3.Enabled = tbool
        Me.TLP7.Enabled = tbool
        ' showKbyV is set True whether or not the button ended up checked.
        tindicObj.showKbyV = True
        Me.CLB1.Enabled = tbool
        Me.CLB2.Enabled = tbool
        Me.RadioButton1.Enabled = tbool
        ' Selects RadioButton3 through a real click so its own handler runs.
        Me.RadioButton3.PerformClick()
    End Sub

    Private Sub RadioButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.Click
        '條件式Ｋ線
        Dim tbool As Boolean = Me.RadioButton5.Checked
        Me.CLB3.Enabled = tbool
        Me.TLP7.Enabled = tbool

        If tbool = True Then
            tindicObj.showKbyV = False
        End If

        Me.CLB1.Enabled = True
        Me.CLB2.Enabled = True
        Me.RadioButton1.Enabled = True
    End Sub

    Private Sub TLP5TSMI0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TLP5TSMI0.Click
        Dim it As ToolStripMenuItem = sender

        ' getCDColor is given the current color; the item keeps its old color when Color.Empty
        ' (VB's Nothing for Color) comes back.
        Dim bc As Color = getCDColor(it.BackColor)
        If bc <> Nothing Then it.BackColor = bc

        If nObjParasInd <> -1 Then
            ' The entry is read, changed and written back, so the update is kept in the list
            ' whether it holds values or references.
            Dim tnop As nObjPara = tindicObj.nObjParas(nObjParasInd)
            tnop.nlineColor = bc
            tindicObj.nObjParas(nObjParasInd) = tnop
        End If
    End Sub

    Private Sub TLP6TSMI0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TLP6TSMI0.Click
        Dim it As ToolStripMenuItem = sender

        Dim bc As Color = getCDColor(it.BackColor)
        it.BackColor = bc

        ' Needs both a selected numeric entry and a selected logic entry inside it.
        If nObjParasInd <> -1 AndAlso lObjParasInd <> -1 Then
            Dim tlop As lObjPara = tindicObj.nObjParas(nObjParasInd).lObjParas(lObjParasInd)
            tlop.llineColor = bc
            tindicObj.nObjParas(nObjParasInd).lObjParas(lObjParasInd) = tlop
        End If

    End Sub

    Private Sub TLP7TSMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TLP7TSMI0_0.Click, TLP7TSMI0_1.Click, TLP7TSMI0_1_0.Click, TLP7TSMI0_1_1.Click, ToolStripMenuItem26.Click, ToolStripMenuItem27.Click, ToolStripMenuItem28.Click, ToolStripMenuItem52.Click
        Dim tsmi As ToolStripMenuItem = sender
        Dim bc As Color = tsmi.BackColor
        Dim condKParas As ArrayList = tindicObj.condKParas

        Try
            ' Only four of the wired item names are handled here; clicks on the other items do
            ' nothing in this handler.
            Select Case tsmi.Name
                Case "TLP7TSMI0_0"
                    ' Single color and two colors are exclusive choices: checking one unchecks the
                    ' other. Only a newly checked item opens the color picker.
                    If tsmi.Checked = True Then Me.TLP7TSMI0_1.Checked = False : bc = getCDColor(bc) : tsmi.BackColor = bc

                    If condKParasInd <> -1 Then
                        condKParas(condKParasInd).condKColor(0) = bc
                        ' Single color mode stores the picked color first and the default control
                        ' color second.
                        condKParas(condKParasInd).condKColor(1) = Color.FromKnownColor(KnownColor.Control)
                    End If
                Case "TLP7TSMI0_1"
                    If tsmi.Checked = True Then Me.TLP7TSMI0_0.Checked = False : Me.TLP7TSMI0_0.BackColor = Color.FromKnownColor(KnownColor.Control)

                    If condKParasInd <> -1 Then
                        ' Two-color mode always takes both colors from the sub-items' back colors.
                        condKParas(condKParasInd).condKColor(0) = Me.TLP7TSMI0_1_0.BackColor
                        condKParas(condKParasInd).condKColor(1) = Me.TLP7TSMI0_1_1.BackColor
                    End If
                Case "TLP7TSMI0_1_0", "TLP7TSMI0_1_1"
                    ' Choosing either sub-color stores the pair again, so condKColor always holds
                    ' both sub-items' current colors.
                    bc = getCDColor(bc) : tsmi.BackColor = bc

                    If condKParasInd <> -1 Then
                        condKParas(condKParasInd).condKColor(0) = Me.TLP7TSMI0_1_0.BackColor
                        condKParas(condKParasInd).condKColor(1) = Me.TLP7TSMI0_1_1.BackColor
                    End If
            End Select
        Catch ex As Exception
            Dim tstr As String = ex.ToString
            sendLogStrToServer(tstr, False, False)
        End Try
    End Sub

    Private Sub TLP5TSMI1_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TLP5TSMI1_0.Click, TLP5TSMI1_1.Click, TLP5TSMI1_2.Click, TLP5TSMI1_3.Click, TLP5TSMI1_4.Click, TLP5TSMI1_5.Click
        Dim it As ToolStripMenuItem = sender
        Dim tsic As ToolStripItemCollection = Me.TLP5TSMI1.DropDownItems
        Dim tstr As String = ""
        Dim j As Integer

        Try
            If it.Checked Then
                Dim i As Integer
                ' Makes the drop-down behave like a radio group and records the position j of the
                ' clicked item; every item is cast to ToolStripMenuItem, so any other item type
                ' throws and is logged.
                For i = 0 To tsic.Count - 1
                    If tsic(i).Name <> it.Name Then
                        DirectCast(tsic(i), ToolStripMenuItem).Checked = False
                    Else
                        j = i
                    End If
                Next i

                tstr = CStr(j)
                ' The last item is the custom style, so its sub-item's text is appended; if that
                ' text were "4", six items would give "54". Unchecking stores "0".
                If j = tsic.Count - 1 Then tstr &= Me.TLP5TSMI1_5_0.Text
            Else
                tstr = "0"
            End If

            If nObjParasInd <> -1 Then
                Dim tnop As nObjPara = tindicObj.nObjParas(nObjParasInd)
                tnop.nlineStyle = tstr
                tindicObj.nObjParas(nObjParasInd) = tnop
            End If
        Catch ex As Exception
            Dim tstr1 As String = ex.ToString
            sendLogStrToServer(tstr1, False, False)
        End Try

    End Sub

End Class
