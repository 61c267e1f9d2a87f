' Builds the statistics screen's controls and turns the user's choices into a checked summary.
' createCriteriaSelection builds a row of four group boxes holding the option controls, returned
' through the caller's arrays. createbPanel then places the drawing area under the box named
' "gbox0", so it must run after createCriteriaSelection. do_check_combine_criteria and
' do_combine_criteria read those same controls, validate them and write a summary into resLabel.
' resetDrawControls empties the axis label arrays kept on the baseFuncClass instance between
' drawings.
Imports miscfuncsDLL
Imports miscDLL

Public Module dataAnalysisModule

    ''' <summary>
    ''' Finds "gbox0" in bPanel by name, so createCriteriaSelection must already have added it, or
    ''' gbox0 is Nothing and the position maths fails.
    ''' </summary>
    Public Sub createbPanel(ByRef daIns As baseFuncClass)
        With daIns
            Dim gbox0 = CType(.bPanel.Controls("gbox0"), GroupBox)
            Dim dataPanel As New Panel
            .bPanel.Controls.Add(dataPanel)
            dataPanel.AutoScroll = False  '出現捲軸不好看
            dataPanel.Margin = New System.Windows.Forms.Padding(0)
            dataPanel.Padding = New System.Windows.Forms.Padding(0)
            dataPanel.BackColor = ._BackColor
            ' The drawing panel starts 2 pixels below the first option group and leaves 15 pixels
            ' on the right and 25 at the bottom of bPanel.
            dataPanel.Location = New System.Drawing.Point(0, gbox0.Location.Y + gbox0.Height + 2)
            dataPanel.Size = New System.Drawing.Size(.bPanel.Width - 15, .bPanel.Height - dataPanel.Location.Y - 25)
            dataPanel.BorderStyle = BorderStyle.FixedSingle

            ' pbx is added before vPanel and hPanel, so WinForms docking lays out the left and
            ' bottom panels first and pbx fills what is left.
            .pbx.Visible = True
            .pbx.Dock = DockStyle.Fill
            dataPanel.Controls.Add(.pbx)

            ' The bitmap is sized from pbx now, before the side and bottom panels are added. _Max
            ' and _Min are reset so a new drawing starts from zero bounds.
            ._bmp = New Bitmap(.pbx.Width, .pbx.Height)
            ._g = Graphics.FromImage(._bmp)
            ._g.Clear(._BackColor)
            ._Max = 0.0
            ._Min = 0.0

            Dim HeightOfvPanel As Integer = .bPanel.Height - (gbox0.Location.Y + gbox0.Height) - 10
            .vPanel.Height = HeightOfvPanel
            .vPanel.Width = 60
            .vPanel.Visible = True
            .vPanel.Dock = DockStyle.Left
            dataPanel.Controls.Add(.vPanel)

            Dim WidthOfhPanel As Integer = dataPanel.Width
            Dim HeightOfhPanel As Integer = 30
            .hPanel.Width = WidthOfhPanel
            .hPanel.Height = HeightOfhPanel
            .hPanel.Visible = True
            .hPanel.Dock = DockStyle.Bottom
            dataPanel.Controls.Add(.hPanel)

            ' infoLabel is not docked; it is brought to the front and hidden so it can float over
            ' the chart when shown.
            dataPanel.Controls.Add(.infoLabel)
            .infoLabel.BringToFront()
            .infoLabel.AutoSize = True
            .infoLabel.Visible = False
            .infoLabel.BackColor = Color.Lavender
            .infoLabel.Padding = New Padding(5)

            ' The text is set before the label is positioned, so the AutoSize width used below
            ' already reflects it.
            .rightLabel.Text = "區間"
            .vPanel.Controls.Add(.leftLabel)
            .hPanel.Controls.Add(.rightLabel)

            With .leftLabel
                .AutoSize = True
                .Padding = New Padding(0)
                .Location = New System.Drawing.Point(1, 10)
                .Visible = True
                .BringToFront()
            End With
            With .rightLabel
                .AutoSize = True
                .Padding = New Padding(0)
                ' Anchors rightLabel to the bottom-right corner of hPanel: 10 pixels from the
                ' right edge and 1 from the bottom, using the label's own size.
                .Location = New System.Drawing.Point(WidthOfhPanel - .Width - 10, HeightOfhPanel - .Height - 1)
                .Visible = True
                .BringToFront()
            End With
        End With
    End Sub

    '組合選擇項的 GroupBox, 給統計與搜尋用
    Sub createCriteriaSelection(w As Integer, h As Integer, ByRef bPanel As Panel, ByRef gbox() As GroupBox, ByRef cbox() As ComboBox, ByRef combo1items() As String, ByRef tb1 As TextBox, ByRef tb2 As TextBox, ByRef rbtn() As RadioButton, ByRef rbtnSet2() As RadioButton, ByRef tbclr As Button, ByRef resLabel As Label, ByRef ttbn() As Button)
        ' The caller must size the arrays beforehand: gbox up to index 3, cbox to 2, rbtn to 1,
        ' ttbn to 1, and rbtnSet2 to exactly five entries to match the five trend texts. tbclr
        ' must already exist, since it is only configured here.
        Const gboxH = 100

        ' Group widths scale with w out of 800. For w = 800 they are 110, 320, 120 and 190. Each
        ' box starts 5 pixels after the previous one, giving X = 5, 120, 445 and 570.
        Dim gbox0Width = CInt(w * 110 / 800)
        Dim gbox1Width = CInt(w * 320 / 800)
        Dim gbox2Width = CInt(w * 120 / 800)
        Dim gbox3Width = CInt(w * 190 / 800)
        Dim stX = 5

        For i = 0 To UBound(gbox)
            gbox(i) = New GroupBox
            gbox(i).Name = "gbox" & i
            gbox(i).Visible = True
            bPanel.Controls.Add(gbox(i))
            If i = 0 Then
                gbox(0).Text = "選擇統計方式"
                gbox(0).Size = New Size(gbox0Width, gboxH)
                gbox(0).Location = New Point(stX, 5)

                cbox(2) = New ComboBox
                gbox(0).Controls.Add(cbox(2))
                cbox(2).Visible = True
                cbox(2).Location = New Point(stX, 20)
                ' Entries 1 and 2 of combo1items are skipped, so list positions shift after 0.
                ' Selecting index 1 in cbox(2) means combo1items(3).
                For j = 0 To UBound(combo1items)
                    If j <> 1 AndAlso j <> 2 Then cbox(2).Items.Add(combo1items(j))
                Next
                cbox(2).Text = "選擇期貨別"

                cbox(0) = New ComboBox
                gbox(0).Controls.Add(cbox(0))
                cbox(0).Location = New Point(stX, cbox(2).Location.Y + cbox(2).Height + 5)
                cbox(0).Items.Add("以""日""為單位")
                cbox(0).Items.Add("以""月""為單位")
                cbox(0).Text = "選擇單位"
                cbox(2).Width = 100
                cbox(0).Width = 100
            ElseIf i = 1 Then

                Dim lab1 As New Label
                lab1.TextAlign = ContentAlignment.MiddleLeft

                gbox(1).Text = "選擇條件"
                gbox(1).Size = New Size(gbox1Width, gboxH)
                gbox(1).Location = New Point(gbox(0).Location.X + gbox(0).Width + stX, gbox(0).Location.Y)

                lab1.Text = "步驟１："
                lab1.AutoSize = True
                lab1.Padding = New Padding(0)
                lab1.Margin = New Padding(0)


                ' Choices 0 and 1 need no input. Choices 2 and 3 take a condition typed into tb1,
                ' which do_combine_criteria validates.
                cbox(1) = New ComboBox
                gbox(1).Controls.Add(cbox(1))
                cbox(1).Visible = True
                cbox(1).Items.Add("震幅(高低點差值之絕對值)")
                cbox(1).Items.Add("開收盤差值之絕對值")
                cbox(1).Items.Add("震幅為 ")
                cbox(1).Items.Add("開收盤差值為 ")
                cbox(1).Text = "選擇條件"
                cbox(1).Width = 160

                tb1 = New TextBox
                tb1.Width = 45
                tb1.Text = "> 100"
                tb1.Enabled = False
                gbox(1).Controls.Add(lab1)
                gbox(1).Controls.Add(tb1)
                lab1.Location = New Point(stX, 20)
                cbox(1).Location = New Point(lab1.Location.X + lab1.Width - 2, lab1.Location.Y - 5)
                tb1.Location = New Point(cbox(1).Location.X + cbox(1).Width + stX, cbox(1).Location.Y)
                Dim tb1hStr = "範例１：> 100" & vbCrLf & "範例２：< 200" & vbCrLf & "範例３： > 100 and < 300" & vbCrLf & "範例４： < 200 or > 400"
                Dim tb1hPt = New Point(tb1.Location.X + tb1.Width + stX, tb1.Location.Y)
                Dim tb1Help = New helpLabel(gbox(1), tb1hStr, tb1hPt)

                Dim lab2 As New Label
                lab2.TextAlign = ContentAlignment.BottomLeft
                lab2.AutoSize = True
                lab2.Text = "步驟２：設定統計區間"
                tb2 = New TextBox
                tb2.Width = 30
                tb2.Text = "50"
                gbox(1).Controls.Add(lab2)
                gbox(1).Controls.Add(tb2)
                lab2.Location = New Point(lab1.Location.X, lab1.Location.Y + lab1.Height + 15)
                tb2.Location = New Point(lab2.Location.X + lab2.Width + stX, lab2.Location.Y - 5)
                Dim tb2hStr = "例如: 步驟１選 ""震幅"", 區間設 ""50"", 則會採 0~49, 50~99, 100~149,... 以此類推，每 50 區間來做統計。"
                Dim tb2hPt = New Point(tb2.Location.X + tb2.Width + stX, tb2.Location.Y)
                Dim tb2Help = New helpLabel(gbox(1), tb2hStr, tb2hPt)

                Dim lab3 As New Label
                lab3.TextAlign = ContentAlignment.BottomLeft
                lab3.AutoSize = True
                lab3.Text = "步驟３："
                rbtn(0) = New RadioButton
                rbtn(1) = New RadioButton
                rbtn(0).Text = "各區間獨立"
                rbtn(1).Text = "各區間累計"
                rbtn(0).Padding = New Padding(0)
                rbtn(0).Padding = New Padding(1)
                rbtn(0).AutoSize = True
                rbtn(1).AutoSize = True
                rbtn(0).Checked = True
                gbox(1).Controls.Add(lab3)
                gbox(1).Controls.Add(rbtn(0))
                gbox(1).Controls.Add(rbtn(1))
                lab3.Location = New Point(lab2.Location.X, tb2.Location.Y + tb2.Height + 10)
                rbtn(0).Location = New Point(lab3.Location.X + lab3.Width, lab3.Location.Y - 4)
                rbtn(1).Location = New Point(rbtn(0).Location.X + rbtn(0).Width, rbtn(0).Location.Y)


                Dim str = "各區間獨立：各個區間的機率值是分開的，各區間加總後為 100%。" & vbCrLf & "各區間累計：將各區間累加機率，最後一個區間達到 100%。"
                Dim pt = New Point(rbtn(1).Location.X + rbtn(1).Width + 2, rbtn(1).Location.Y - 4)
                Dim rbHelp = New helpLabel(gbox(1), str, pt)


            ElseIf i = 2 Then

                gbox(2).Text = "選擇盤勢"
                gbox(2).Size = New Size(gbox2Width, gboxH)
                gbox(2).Location = New Point(gbox(1).Location.X + gbox(1).Width + stX, gbox(1).Location.Y)
                Dim str() = {"上漲", "下跌", "殺多", "嘎空", "盤整"}
                For j = 0 To UBound(rbtnSet2)
                    rbtnSet2(j) = New RadioButton
                    rbtnSet2(j).Text = str(j)
                    rbtnSet2(j).AutoSize = True
                    rbtnSet2(j).Padding = New Padding(0)
                    gbox(2).Controls.Add(rbtnSet2(j))
                Next
                ' Five buttons in two columns: 0 and 1 on the first row, 2 and 3 below them, and 4
                ' under 2. The clear button fills the slot under 3.
                rbtnSet2(0).Location = New Point(stX, 20)
                rbtnSet2(1).Location = New Point(rbtnSet2(0).Location.X + rbtnSet2(0).Width, rbtnSet2(0).Location.Y)
                rbtnSet2(2).Location = New Point(rbtnSet2(0).Location.X, rbtnSet2(0).Location.Y + rbtnSet2(0).Height + 5)
                rbtnSet2(3).Location = New Point(rbtnSet2(1).Location.X, rbtnSet2(1).Location.Y + rbtnSet2(1).Height + 5)
                rbtnSet2(4).Location = New Point(rbtnSet2(2).Location.X, rbtnSet2(2).Location.Y + rbtnSet2(2).Height + 5)

                tbclr.Text = "清除"
                tbclr.Width = 50
                gbox(2).Controls.Add(tbclr)
                tbclr.Location = New Point(rbtnSet2(3).Location.X, rbtnSet2(3).Location.Y + rbtnSet2(3).Height + 5)

            ElseIf i = 3 Then
                gbox(3).Text = "確認選擇條件"
                ' This group is 70 high rather than 100. The two buttons then sit 5 pixels under
                ' it, at Y = 80, inside the 100-pixel row of the other groups.
                gbox(3).Size = New Size(gbox3Width, 70)
                gbox(3).Location = New Point(gbox(2).Location.X + gbox(2).Width + stX, gbox(2).Location.Y)
                resLabel = New Label
                resLabel.Text = ""
                resLabel.AutoSize = True
                resLabel.Visible = True
                resLabel.Location = New Point(stX, 15)
                gbox(3).Controls.Add(resLabel)

                ttbn(0) = New Button : ttbn(0).Name = "ttb1" : ttbn(0).Text = "執行"
                ttbn(1) = New Button : ttbn(1).Text = "清除"
                ttbn(0).Location = New Point(gbox(3).Location.X, gbox(3).Location.Y + gbox(3).Height + 5)
                ttbn(1).Location = New Point(ttbn(0).Location.X + ttbn(0).Width + stX, ttbn(0).Location.Y)
                ' The run and clear buttons go straight into bPanel, not into a group box. Their
                ' location is therefore measured in bPanel coordinates, taken from gbox(3).
                bPanel.Controls.Add(ttbn(0))
                bPanel.Controls.Add(ttbn(1))

            End If
        Next
    End Sub

    '把所有的標示線, 標籤都拿掉
    Public Sub resetDrawControls(ByRef daIns As baseFuncClass)
        With daIns
            ' Each label is taken out of its panel and then disposed, skipping empty slots.
            For i = 0 To UBound(.hLab)
                .hPanel.Controls.Remove(.hLab(i))
                If .hLab(i) IsNot Nothing Then .hLab(i).Dispose()
            Next
            For j = 0 To UBound(.vLab)
                .vPanel.Controls.Remove(.vLab(j))
                If .vLab(j) IsNot Nothing Then .vLab(j).Dispose()
            Next
            ' ReDim to -1 leaves zero-length arrays, so UBound is -1 and later loops over them do
            ' nothing until they are refilled.
            ReDim .hLab(-1)
            ReDim .vLab(-1)
            ReDim .mrPos(-1)
        End With
    End Sub

    '判斷各欄位是否已經確認
    Function do_check_combine_criteria(ByRef rbtnSet2() As RadioButton, ByRef cbox() As ComboBox, ByRef tb1 As TextBox, ByRef tb2 As TextBox, ByRef resLabel As Label, ByRef rbtn() As RadioButton) As Boolean

        For j = 0 To UBound(rbtnSet2)
            If rbtnSet2(j).Checked Then Exit For
        Next
        ' Returns False at the first missing choice, the futures type before the unit, and moves
        ' focus to that combo box. Only when both are chosen does it go on to do_combine_criteria.
        If cbox(2).SelectedIndex < 0 Then
            cbox(2).Focus()
            MsgBox("期貨別尚未選擇")
            Return False
        End If
        If cbox(0).SelectedIndex < 0 Then
            cbox(0).Focus()
            MsgBox("單位尚未選擇")
            Return False
        End If


        If do_combine_criteria(rbtnSet2, cbox, tb1, tb2, resLabel, rbtn) = False Then Return False

        Return True
    End Function

    '把所有設定組合起來
    Public Function do_combine_criteria(ByRef rbtnSet2() As RadioButton, ByRef cbox() As ComboBox, ByRef tb1 As TextBox, ByRef tb2 As TextBox, ByRef resLabel As Label, ByRef rbtn() As RadioButton) As Boolean
        Dim str = ""
        If cbox(2).SelectedIndex >= 0 Then
            str &= cbox(2).Items(cbox(2).SelectedIndex) & ", "
        End If
        If cbox(0).SelectedIndex >= 0 Then
            str &= cbox(0).Items(cbox(0).SelectedIndex) & ", " & vbCrLf
        End If

        If cbox(1).SelectedIndex >= 0 Then
            str &= "選擇"
            Select Case cbox(1).SelectedIndex
                Case 0
                    str &= cbox(1).Text & ","
                Case 1
                    str &= cbox(1).Text & ","
                ' Covers indices 2 and 3, the two choices that take a typed condition.
                Case Is >= 2
                    Dim errStr As String = "條件式請輸入 > 或 < 符號，再接數字。"

                    Dim tbstr = LCase(tb1.Text.Trim)
                    Dim Ar() As String = Nothing
                    ' "and" is checked before "or", so a string containing both is split on "and".
                    ' The part that still holds "or" then fails the number check.
                    If InStr(tbstr, "and") <> 0 Then
                        Ar = Split(tbstr, "and")
                    ElseIf InStr(tbstr, "or") <> 0 Then
                        Ar = Split(tbstr, "or")
                    End If
                    If Ar IsNot Nothing Then
                        ' Two conditions at most. For example, "> 1 and < 5 and > 9" splits into
                        ' three parts and is rejected.
                        If Ar.Length > 2 Then
                            MsgBox("目前只支援一個 and 或一個 or，也就是兩個條件式取 and 或 or ")
                            Return False
                        End If
                        For i = 0 To UBound(Ar)
                            Dim tar = Ar(i).Trim
                            ' Each part, once trimmed, must start with ">" or "<" and the rest
                            ' must be numeric. For example, "> 100 and < 300" becomes "> 100" and
                            ' "< 300", both of which pass.
                            If (Left(tar, 1) <> ">" AndAlso Left(tar, 1) <> "<") OrElse IsNumeric(Mid(tar, 2)) = False Then
                                MsgBox(errStr)
                                Return False
                            End If
                        Next
                    Else
                        If (Left(tbstr, 1) <> ">" AndAlso Left(tbstr, 1) <> "<") OrElse IsNumeric(Mid(tbstr, 2)) = False Then
                            MsgBox(errStr)
                            Return False
                        End If
                    End If

                    If cbox(1).SelectedIndex = 2 Then
                        str &= "震幅 " & tb1.Text & ", "
                    Else
                        str &= "開收盤差值 " & tb1.Text & ", "
                    End If
            End Select

        Else
            ' With no condition chosen, the default text of item 1 is used. A line break is added
            ' first only if the unit line has not already supplied one.
            If InStr(str, vbCrLf) = 0 Then str &= vbCrLf
            str &= "預設" & cbox(1).Items(1) & ","
        End If

        ' If the trend buttons were never created, the criteria cannot be summarised.
        If rbtnSet2(0) Is Nothing Then
            Return False
        End If
        ' j is declared outside the loop so its final value can be read. When no button is checked
        ' the For loop ends with j = UBound + 1, which equals Length.
        Dim j As Integer
        For j = 0 To UBound(rbtnSet2)
            If rbtnSet2(j).Checked Then
                ' The break goes in only when text already precedes the trend line.
                If str <> "" Then str &= vbCrLf
                str &= "選擇" & rbtnSet2(j).Text & "盤勢, " & vbCrLf
                Exit For
            End If
        Next
        If j = rbtnSet2.Length Then
            str &= vbCrLf
        End If

        ' The interval must be numeric; the independent or cumulative choice is then added after
        ' it.
        If IsNumeric(tb2.Text) = False Then
            MsgBox("統計區間: " & tb2.Text & ", " & "不是合法的數字。")
            Return False
        Else
            str &= "統計區間為 " & tb2.Text & ", "
            If rbtn(0).Checked Then str &= rbtn(0).Text
            If rbtn(1).Checked Then str &= rbtn(1).Text
        End If

        resLabel.Text = str
        Return True
    End Function
End Module
