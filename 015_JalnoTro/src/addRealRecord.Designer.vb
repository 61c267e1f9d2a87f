Partial Public Class addRealRecord
    Inherits miscfuncsDLL.baseSimpleFormClass

    Public Sub New()
        MyBase.New(500, 500, "加入真實記錄")

        initializeMyComponent()

    End Sub

    '建立 UI components
    Private Sub initializeMyComponent()
        Dim i, j As Integer

        Dim iname() As String = {"當沖/波段單", "交易日", "期貨別", "交易記錄"}

        Dim label() As Label = {New Label, New Label, New Label, New Label}
        Dim olabel() As Label = {Nothing, New Label, Nothing, New Label}
        Dim inputArea() As Object = {New RadioButton() {New RadioButton, New RadioButton}, New TextBox, New ComboBox, New RichTextBox}

        Dim w As Single = Me.Width / 8
        Dim h As Single = Me.Height / (UBound(iname) + 5)
        For i = 0 To UBound(iname)
            'Init label
            label(i).Text = iname(i) & ": "
            label(i).TextAlign = ContentAlignment.MiddleLeft

            '設定 label
            If i = 0 Then
                label(i).Location = New Point(CInt(w / 4), CInt(h / 4))

                inputArea(i)(0).width = w
                inputArea(i)(1).width = w

                inputArea(i)(0).location = New Point(CInt(w * 2 + 1), CInt(h / 4))
                inputArea(i)(1).location = New Point(inputArea(i)(0).location.x + inputArea(i)(0).width, CInt(h / 4))
            Else
                label(i).Location = New Point(CInt(w / 4), CInt(label(i - 1).Location.Y + label(i - 1).Height + h / 8))

                inputArea(i).name = iname(i)
                inputArea(i).location = New Point(CInt(w * 2 + 1), CInt(label(i - 1).Location.Y + label(i - 1).Height + h / 8))
                inputArea(i).width = w * 3

                If olabel(i) IsNot Nothing Then
                    olabel(i).Location = New Point(inputArea(i).location.x + inputArea(i).width + 5, inputArea(i).location.y)
                    olabel(i).Visible = True
                    olabel(i).Width = w * 2.5
                    Me.Controls.Add(olabel(i))
                End If
            End If
            label(i).Width = w * 1.5

            'Change
            If i = 0 Then
                inputArea(0)(0).name = "當沖"
                inputArea(0)(0).text = "當沖"
                inputArea(0)(0).checked = True
                inputArea(0)(1).name = "波段"
                inputArea(0)(1).text = "波段"

                AddHandler CType(inputArea(i)(0), RadioButton).CheckedChanged, AddressOf aRR_RB_CheckedChanged
                AddHandler CType(inputArea(i)(1), RadioButton).CheckedChanged, AddressOf aRR_RB_CheckedChanged
            ElseIf i = 1 Then
                olabel(i).Text = "範例: 20101230"
            ElseIf i = 2 Then
                'setup combo box
                For j = 0 To globalVarsNFuncs.mainForm.ComboBox3.Items.Count - 1
                    CType(inputArea(i), ComboBox).Items.Add(globalVarsNFuncs.mainForm.ComboBox3.Items(j))
                Next
                CType(inputArea(i), ComboBox).Text = CType(inputArea(i), ComboBox).Items(0).ToString
            ElseIf i = 3 Then
                label(i).Height = h * 5
                inputArea(i).height = label(i).Height
                CType(inputArea(i), RichTextBox).MaxLength = 255        'max 255 ch.
                olabel(i).Height = label(i).Height
                olabel(i).Text = "請輸入: 時間, 買/賣, 價位" & vbCrLf & vbCrLf & _
                    "當沖範例1: " & vbCrLf & "9點5分, 買一口, 價位 8000" & vbCrLf & _
                        "=> 0905,買,8000" & vbCrLf & vbCrLf & _
                    "當沖範例2: " & vbCrLf & "12點3分, 賣一口, 價位 7500" & vbCrLf & _
                        "=> 1203,賣,7500" & vbCrLf & vbCrLf & _
                    "波段範例1: " & vbCrLf & "2009年12月30日9點5分, 買一口, 價位 8000" & vbCrLf & _
                        "=> 20091230@0905,買,8000" & vbCrLf & vbCrLf & _
                    "波段範例2: " & vbCrLf & "2011年01月20日12點3分, 賣一口, 價位 7500" & vbCrLf & _
                        "=> 20110120@1203,賣,7500" & vbCrLf & vbCrLf & _
                    "※請注意: 1. 一列代表一筆建倉資料" & _
                        "          2. 小於 10 的數字前面要多加一個 0"
            End If

            label(i).Margin = New Padding(0)
            label(i).Padding = New Padding(0)
            label(i).Visible = True
            Me.Controls.Add(label(i))
            If i = 0 Then
                Me.Controls.Add(inputArea(i)(0))
                Me.Controls.Add(inputArea(i)(1))
            Else
                Me.Controls.Add(inputArea(i))
            End If
        Next


        '按OK後將輸入的值傳回給 addRealRecord.vb
        AddHandler createOKCancelButton(CInt(w), Me.Height, False, Nothing).Click, AddressOf AR_OK_Button_Click

    End Sub

    'if select 當沖
    '	then set 交易日 as disabled
    '	else if select 波段
    '	then (keep)
    Private Sub aRR_RB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rb As RadioButton = sender
        Dim i As Integer
        Dim dtc As Control = Nothing

        'find corresponding 交易日 text object
        For i = 0 To Me.Controls.Count - 1
            dtc = Me.Controls(i)
            If dtc.Name = "交易日" Then Exit For
        Next
        If i = Me.Controls.Count Then
            showMsgBox("Err@aRR_RB_CheckedChanged: 交易日 control not found.", MsgBoxStyle.OkOnly, Nothing)
            Exit Sub
        End If

        If rb.Name = "當沖" AndAlso rb.Checked Then
            dtc.Text = ""
            dtc.Enabled = True
        ElseIf rb.Name = "波段" AndAlso rb.Checked Then
            dtc.Text = "請在交易記錄裡填寫"
            dtc.Enabled = False
        End If
    End Sub
    'click OK button

    '==============================
    Private Sub AR_OK_Button_Click(sender As Object, e As EventArgs)
        Dim i, j, k As Integer
        Dim c As Control = Nothing
        Dim iname() As String = {"當沖", "波段", "交易日", "期貨別", "交易記錄"}
        Dim pm As Integer = -1		'未定, 0: 當沖, 1: 波段
        Dim dtstr As String = ""	'轉成西元年月日
        Dim tranDType As Integer = 0	'1: 一般, 2:夜引導
        Dim tcpstr As String = ""
        Dim phstr As String = ""
        Dim realTranStr As String = ""

        Dim ispval() As Single = {}
        Dim ispval2() As Single = {}

        '取每一項的值
        ' 一般
        '	date 為制式, 第 1 項
        For i = 0 To UBound(iname)
            For k = 0 To Me.Controls.Count - 1
                c = Me.Controls(k)
                If c.Name = iname(i) Then Exit For
            Next
            If k = Me.Controls.Count Then
                showMsgBox("Err@AR_OK_Button_Click: control not found. (" & iname(i) & ")", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If

            '另外的處理
            If i = 0 Then               'radio: 當沖
                If CType(c, RadioButton).Checked Then pm = 0
            ElseIf i = 1 Then           'radio: 波段
                If CType(c, RadioButton).Checked Then pm = 1
            ElseIf i = 2 Then           '交易日
                If pm = 1 Then
                Else
                    dtstr = c.Text
                    If Not checkDateSelected(Mid(dtstr, 1, 4), Mid(dtstr, 5, 2), Mid(dtstr, 7, 2)) Then
                        showMsgBox("輸入的日期有誤，請檢查格式或日期是否正確。", MsgBoxStyle.OkOnly, Nothing)
                        Exit Sub
                    End If
                End If
            ElseIf i = 3 Then           'combo: 期貨別
                For j = 0 To UBound(miscDLL.miscFuncs.combo1items)
                    If CType(c, ComboBox).Text = miscDLL.miscFuncs.combo1items(j) Then Exit For
                Next
                If j = miscDLL.miscFuncs.combo1items.Length Then
                    showMsgBox("Err@AR_OK_Button_Click: dT is not selected? (" & CType(c, ComboBox).Text & ")", MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If

                tranDType = j
            ElseIf i = 4 Then           'textbox: 交易記錄
                tcpstr = Trim(CType(c, RichTextBox).Text)

                '先檢查輸入字串 tcpstr 的格式
                If tcpstr = "" OrElse tcpstr.Length < 10 Then
                    showMsgBox("輸入的交易記錄有誤，請檢查格式或資料是否有誤。", MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If

                '開始取出
                Dim tmparr() As String = Split(tcpstr, vbLf)
                Dim tmparr2() As String = Nothing
                If pm = -1 Then
                    showMsgBox("AR_OK_Button_Click: pm is not ready.", MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If

                For j = 0 To UBound(tmparr)
                    If Trim(tmparr(j)) <> "" Then
                        tmparr2 = Split(tmparr(j), ",")
                        For k = 0 To UBound(tmparr2)
                            tmparr2(k) = Trim(tmparr2(k))
                        Next
                        '檢查是否為數字
                        If UBound(tmparr2) < 2 OrElse _
                           (pm = 0 AndAlso checkTranTimeInvalid0(tmparr2(0))) OrElse (pm = 1 AndAlso checkTranTimeInvalid1(tmparr2(0))) OrElse _
                           tmparr2(1).Length <> 1 OrElse (tmparr2(1) <> "買" AndAlso tmparr2(1) <> "賣") OrElse _
                           Not IsNumeric(tmparr2(2)) OrElse CDbl(tmparr2(2)) < 0 OrElse CDbl(tmparr2(2)) > 99999 Then
                            showMsgBox("列: " & Trim(tmparr(j)) & " 有誤，請檢查格式或資料是否正確。", MsgBoxStyle.OkOnly, Nothing)
                            Exit Sub
                        End If

                        If pm = 0 Then
                            realTranStr &= dtstr & "@"
                        End If

                        If tmparr2(1) = "買" Then
                            realTranStr &= tmparr2(0) & ",0," & tmparr2(2) & ",0|"

                            ReDim Preserve ispval(UBound(ispval) + 1)
                            ispval(UBound(ispval)) = CSng(tmparr2(2))
                        Else
                            realTranStr &= tmparr2(0) & ",1," & tmparr2(2) & ",0|"

                            ReDim Preserve ispval2(UBound(ispval2) + 1)
                            ispval2(UBound(ispval2)) = CSng(tmparr2(2))
                        End If
                    End If
                Next


                If pm = 1 Then
                    dtstr = Mid$(tmparr2(0), 1, InStr(tmparr2(0), "@") - 1)
                End If
            End If
        Next

        '計算各項資料
        '	計算: 總得利或方向, 當沖口數, 當沖最後停利點
        Dim fc As Integer = 0
        Dim totgain As Single = 0			'當沖總得利
        Dim futuresi As Integer = 0         '未平倉
        Dim futobp As Single = 0			'未平倉平均成本
        Dim futcgain As Single = 0  		'未平倉浮動損益
        Dim cs1 As Single() = Nothing
        Dim cs2 As Single() = Nothing
        Dim gStr As String = "", gStrStr As String = "", gFutStr As String = ""
        'swap
        If ispval.Length >= ispval2.Length Then
            cs1 = ispval
            cs2 = ispval2
            If ispval.Length = ispval2.Length Then
                gStr = ""
            Else
                gStr = "買"
            End If
        ElseIf ispval.Length < ispval2.Length Then
            cs2 = ispval
            cs1 = ispval2
            gStr = "賣"
        End If
        If cs1 IsNot Nothing AndAlso UBound(cs1) > -1 Then
            For k = 0 To UBound(cs1)
                fc = fc + 1
                totgain = totgain - (transFee(tranDType) + Math.Round(cs1(k) / miscDLL.miscFuncs.taxPerTran(tranDType)))
                If k <= UBound(cs2) Then
                    fc = fc + 1
                    totgain = totgain + ((ispval2(k) - ispval(k)) * miscDLL.miscFuncs.pricePerMinTick(tranDType) - _
                        (transFee(tranDType) + Math.Round(cs2(k) / miscDLL.miscFuncs.taxPerTran(tranDType))))
                Else
                    '計算未平倉的 futures
                    futuresi = futuresi + 1
                    futobp = futobp + cs1(k)
                End If
            Next

            If totgain > 0 Then
                gStrStr = "+"
            Else
                gStrStr = ""
            End If
        End If
        '計算未平倉的平均損益
        If futobp > 0 Then
            futobp = futobp / futuresi
            futcgain = (getDayCloseByDatetypeNDate(practiceHistory.tcpc, tranDType, dtstr) - futobp) * futuresi * _
                miscDLL.miscFuncs.pricePerMinTick(tranDType)
            If futcgain > 0 Then
                gFutStr = "+"
            Else
                gFutStr = ""
            End If
        End If
        gStr = "gain: " & _
            CStr(fc) & "," & gStrStr & CStr(totgain) & "," & _
            gStr & " " & CStr(futuresi) & "(均價: " & Format(futobp, getpricepattern(tranDType, 0)) & ")," & _
            gFutStr & CStr(futcgain)

        '計算 phstr
        '	date 為制式, 第 3 項
        phstr = CStr(pm) & ":" & dtstr & ":" & "r" & CStr(tranDType) & ":" & getNowDayStr() & ":"
        If pm = 0 Then
            phstr = phstr & getTypeFromDataArray(practiceHistory.tcpc, tranDType, dtstr)
        End If
        phstr = phstr & "]" & vbCrLf & "transaction: " & vbCrLf & realTranStr & vbCrLf & gStr

        '回傳
        practiceHistory.phstr = phstr

        '結束本表單
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Function checkTranTimeInvalid0(ByVal str As String) As Boolean
        If str.Length <> 4 OrElse Not IsNumeric(str) OrElse CInt(str) < startTimeTX OrElse CInt(str) > endTimeTX Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function checkTranTimeInvalid1(ByVal str As String) As Boolean
        If str.Length <> 13 OrElse InStr(str, "@") = 0 Then
            Return True
        End If
        Dim tm() As String = Split(str, "@")
        Dim tmp As String = tm(0), tmp2 As String = tm(1)

        If Not checkDateSelected(Mid(tmp, 1, 4), Mid(tmp, 5, 2), Mid(tmp, 7, 2)) OrElse _
            tmp.Length <> 8 OrElse Not IsNumeric(tmp) OrElse _
            tmp2.Length <> 4 OrElse Not IsNumeric(tmp2) OrElse _
            CInt(tmp2) < startTimeTX OrElse CInt(tmp2) > endTimeTX Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
