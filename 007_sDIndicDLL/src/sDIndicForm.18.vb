' Defines the token-kind codes for equation analysis, sends rate-limited log text to a server, and
' handles the editor's menu, list and text-box events. Menu picks and shift boxes fill osrc and
' osrcID, with updateObjByShftNum wrapping a source in Shft(...), and showResult then redraws.
' Line-style and symbol edits read an nObjPara or lObjPara into a local, change it, and store it
' back into tindicObj at the same index. The up/down buttons swap rows in CLB2 or CLB3 while the
' list handlers are detached, then swap the matching parameter entries.
Imports miscDLL
Imports TCPCliDLL
Imports indicCal

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members are spaced into bands: function kinds lie between funcStart 12 and funcEnd 29,
    ''' indicator kinds between indicStart 30 and indicEnd 149, and the comma and operator groups
    ''' start at 150. The commented numbers mark unnamed slots inside each band.
    ''' </summary>
    Enum tOStr
        leftClosure = 0 '"(",  '樹分枝的代表符號
        rightClosure = 1 '")",
        numeric = 2 '數值
        space = 3 '空白
        root = 4 '"Root",
        logicNot = 5 ' "!",

        ksrc = 6 'KP 的數列項如 c..
        ksrcCt = 7 'KP 的數列項內容, 如 .ch5m_close ,
        ksrcMode = 8

        obj = 11 ' = 1 '' "RootFunc",
        funcStart = 12 '
        oneParaFunc = 13
        '=14 ,=15 ,=16 ,=17 ,=18 ,=19 ,=20 ,
        twoParaFunc = 20
        funcEnd = 29 '
        indicStart = 30
        twoParaIndic = 31
        '=32 ,=33 ,=34 ,=35 ,=36 ,=37 ,=38 ,
        '=39 ,=40 ,=41 ,=42 ,=43 ,=44 ,=45 ,=46 ,
        '=47 ,=48 ,=49 ,=50 ,
        threeParaIndic = 50
        threeParaIndicN3rd = 51 '第三個參數, 如 AD 指標
        PC_parts = 52
        RSI_parts = 53
        '=54 ,=55 ,=56 ,=57 ,=58 ,=59 ,
        '=60 ,=61 ,=62 ,=63 ,=64 ,=65 ,=66 ,
        '=67 ,=68 ,=69 ,=70 ,=71 ,=72 ,=73 ,=74 ,=75 ,
        fourParaIndic = 70
        BB_parts = 71
        fiveParaIndic = 90
        fiveParaIndicN5th = 91
        MACD_parts = 92
        '=93 ,=94 ,=95 ,=96 ,=97 ,=98 ,
        '=99 ,=100 ,=101 ,=102 ,=103 ,=104 ,=105 ,
        '=106 ,=107 ,=108 ,=109 ,
        sevenParaIndic = 110
        KDJ_parts = 111
        indicEnd = 149
        comma = 150 '',
        '=151 ,=152 ,=153 ,=154 ,=155 ,=156 ,
        '=157 ,=158 ,=159 ,=160 ,=161 ,=162 ,=163 ,
        '=164 ,=165 ,=166 ,=167 ,=168 ,=169 ,=170 ,
        '=171 ,=172 ,=173 ,=174 ,=175 ,=176 ,=177 ,
        '=178 ,=179 ,=180 ,=181 ,=182 ,=183 ,=184 ,
        '=185 ,=186 ,=187 ,=188 ,=189 ,=190 ,=191 ,
        '=192 ,=193 ,=194 ,=195 ,=196 ,=197 ,=198 ,=199 ,
        arithBiop = 200
        '=201, =202 'number of arithBiop
        '=203, =204, =205, =206, =207, =208, =209,
        '=210, =211, =212, =213, =214, =215, =216, =217, =218, =219,
        '=220, =221, =222, =223, =224, =225, =226, =227, =228, =229,
        '=230, =231, =232, =233, =234, =235, =236, =237, =238, =239,
        '=240, =241, =242, =243, =244, =245, =246, =247, =248, =249,
        '=250, =251, =252, =253, =254, =255, =256, =257, =258, =259,
        compBiop = 300
        '=301, =302 'number of compBiop
        '=303, =304, =305, =306, =307, =308, =309,
        '=310, =311, =312, =313, =314, =315, =316, =317, =318, =319,
        logicBiop = 400
        '=401, =402, '=403
        assignOp = 450
        aNlBiop = 500
        condOp = 600 ''#IF'.IsNothing'#THEN'#ELSE'#END IF#
        truefalse = 650
        rslvt = 700 'can submit to objCal funciton
        isFinish = 998 'stop everything for a equation analysis
        undefined = 999
    End Enum

    ''' <summary>
    ''' Counts steps from fromi toward targi. On each pass the loop variable is replaced by
    ''' getTimeForm of itself, and Next then adds one to that value. The counter stops growing when
    ''' the converted value equals targi or when the loop passes targi. Both locals are Object, so
    ''' the arithmetic and the comparison are late-bound.
    ''' </summary>
    Public Function getTimeDistance(ByVal fromi As Integer, _
                                    ByVal targi As Integer) As Integer
        Dim i As Object = 0, timeInd As Object
        ' A target earlier than the start returns -1 without looping.
        If targi < fromi Then
            Return -1
        End If
        For timeInd = fromi To targi
            timeInd = getTimeForm(timeInd)
            If timeInd = targi Then Exit For
            i += 1
        Next
        Return i
    End Function

    ''' <summary>
    ''' Sends str to the server through TCPCli with userData(0). A message is dropped when its first
    ''' half matches the previous message and msgCnt is above 1. For example, the same prefix goes
    ''' out twice, and later repeats are dropped until a different message resets msgCnt to 1.
    ''' sendTime, msgCnt and msgStr change only after a send returns 0.
    ''' </summary>
    Public Sub sendLogStrToServer(ByRef str As String, _
                            Optional ByVal showMSG As Boolean = False, _
                            Optional ByVal discon As Boolean = False)
        ' strLen rounds half the length with banker's rounding: length 7 gives 3.5, which becomes
        ' 4, and length 5 gives 2.5, which becomes 2. msg1 is the current time as six digits
        ' HHmmss, for example "093015".
        Dim strLen As Integer = str.Length / 2, _
            msg1 As String = Format(Now.Hour, "00") & _
                             Format(Now.Minute, "00") & _
                             Format(Now.Second, "00")
        With Me
            ' The send is skipped when fewer than 5 steps have passed since the last successful
            ' send. A result of -1 (the clock has passed midnight) does not skip the send.
            Dim timeDist As Integer = getTimeDistance(sendTime, msg1)
            ' Both arguments are HHmmss strings converted to Integer for the call, so "093015"
            ' becomes 93015.
            If timeDist >= 0 AndAlso timeDist < 5 Then Return
            ' Mid with strLen compares only the leading half of each string. msgStr must be at
            ' least that long before the prefixes are compared.
            If msgCnt > 1 AndAlso msgStr.Length >= strLen Then
                If Mid(str, 1, strLen) = Mid(msgStr, 1, strLen) Then Return
            End If
            If showMSG Then
                ' MsgBox blocks until it is closed, so the send happens only after the user
                ' dismisses it.
                MsgBox(str)
            End If
            ' Using disposes the client even when the send fails and the method returns early.
            Using tcpClient1 As New TCPCli(TCPCli.portServ)
                ' A non-zero result leaves sendTime, msgCnt and msgStr unchanged, so a failed
                ' attempt does not throttle the next call.
                If tcpClient1.tcpSendException(userData(0), str) <> 0 Then
                    Return
                End If
                sendTime = msg1
                If Mid(str, 1, strLen) = Mid(msgStr, 1, strLen) Then
                    msgCnt += 1
                Else
                    msgCnt = 1
                End If
                msgStr = str
            End Using
        End With
    End Sub

    ''' <summary>
    ''' Chooses a help text by the hovered control's Text and shows it through showMsgInRt1. sender
    ''' is late-bound as Object, and a control whose text matches none of the three shows nothing.
    ''' </summary>
    Private Sub buyRevSell_MouseMove(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.MouseEventArgs) _
                                     Handles buyRevSell.MouseMove, sellRevBuy.MouseMove, _
                                             Label22.MouseMove, Label23.MouseMove
        '以下為報價視窗顯示
        If sender.text = "加碼次數" Then
            Dim _msgr As String = _
      "根據上述條件自動加碼, 建倉後根據設定條件再自動判別，直到滿足加碼次數。設定為 0 則不自動加碼。"
            showMsgInRt1(_msgr)
            Return
        End If
        If sender.text = "多單平倉並反手" Then
            Dim _msgr As String = _
      "當多單尚未滿足平倉條件，但賣出條件已成立，則自動平倉並建立空單。"
            showMsgInRt1(_msgr)
            Return
        End If
        If sender.text = "空單平倉並反手" Then
            Dim _msgr As String = _
      "當空單尚未滿足平倉條件，但買入條件已成立，則自動平倉並建立多單。"
            showMsgInRt1(_msgr)
            Return
        End If
    End Sub

    Private Sub TLP7TSMI4_0_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TLP7TSMI4_0.KeyUp
        Dim i As String
        ' Returns at once when no condition entry is selected (condKParasInd is -1).
        If condKParasInd = -1 Then Exit Sub
        With Me
            i = ""
            If .TLP7TSMI4_1.Checked OrElse .TLP7TSMI4_2.Checked Then
                If .TLP7TSMI4_1.Checked Then i = "0"
                If .TLP7TSMI4_2.Checked Then i = "1"
                i = .TLP7TSMI4_0.Text.Trim() & i
            End If
        End With
    End Sub

    ''' <summary>
    ''' Stores the line style as "5" followed by the typed text, for example "53" for input 3. This
    ''' happens only while TLP5TSMI1_5 is checked and an nObjPara entry is selected.
    ''' </summary>
    Private Sub TLP5TSMI1_5_0_KeyUp(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.KeyEventArgs) _
                                    Handles TLP5TSMI1_5_0.KeyUp    '輸入單一數字
        If Me.TLP5TSMI1_5.Checked AndAlso nObjParasInd <> -1 Then
            Dim tnObjPara As nObjPara = tindicObj.nObjParas(nObjParasInd)
            tnObjPara.nlineStyle = "5" + Me.TLP5TSMI1_5_0.Text.Trim()
            tindicObj.nObjParas(nObjParasInd) = tnObjPara
        End If
    End Sub

    ''' <summary>
    ''' Same read-modify-write one level deeper: the lObjPara is stored back into its nObjPara, then
    ''' that nObjPara into tindicObj, so both indexes must be set.
    ''' </summary>
    Private Sub TLP6TSMI1_5_0_KeyUp(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.KeyEventArgs) _
                                    Handles TLP6TSMI1_5_0.KeyUp
        If Me.TLP6TSMI1_5.Checked AndAlso nObjParasInd <> -1 AndAlso lObjParasInd <> -1 Then
            Dim tnObjPara As nObjPara = tindicObj.nObjParas(nObjParasInd)
            Dim tlObjPara As lObjPara = tnObjPara.lObjParas(lObjParasInd)
            tlObjPara.llineStyle = "5" + Me.TLP6TSMI1_5_0.Text.Trim()
            tnObjPara.lObjParas(lObjParasInd) = tlObjPara
            tindicObj.nObjParas(nObjParasInd) = tnObjPara
        End If
    End Sub

    Private Sub TLP5TSMI5_0_0_KeyUp(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.KeyEventArgs) _
                                    Handles TLP5TSMI5_0_0.KeyUp
        ' Takes effect only while TLP5TSMI4_0 is checked and an entry is selected; the trimmed
        ' text becomes nlineShowValue.
        If Me.TLP5TSMI4_0.Checked AndAlso nObjParasInd <> -1 Then
            Dim tnObjPara As nObjPara = tindicObj.nObjParas(nObjParasInd)
            tnObjPara.nlineShowValue = Me.TLP5TSMI5_0_0.Text.Trim()
            tindicObj.nObjParas(nObjParasInd) = tnObjPara
        End If
    End Sub

    ''' <summary>
    ''' Each key press puts the typed text straight into the first source slot and redraws, without
    ''' the Shft wrapping that updateObjByShftNum applies.
    ''' </summary>
    Private Sub TLP2TSMI0_0_0_KeyUp(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.KeyEventArgs) Handles TLP2TSMI0_0_0.KeyUp
        Dim s As String = Me.TLP2TSMI0_0_0.Text.Trim
        osrc(0) = s
        showResult()
    End Sub

    ''' <summary>
    ''' Serves both the TLP2 and TLP9 object menus. i stays 0 for TLP2 and becomes 1 when the
    ''' sender's name contains "TLP9", and i picks which osrc and osrcID slot is filled. Every other
    ''' item in the same dropdown is unchecked, and the clicked item's position becomes tindex.
    ''' </summary>
    Private Sub TLP2TSMI0_0_Click(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles TLP2TSMI0_0.Click
        Dim i, tindex, nowi As Integer, selectTLP2TSMI, selectTLP2TSMI_i As System.Windows.Forms.ToolStripMenuItem, dws As System.Windows.Forms.ToolStripItemCollection, newObjID As Integer
        Try
            selectTLP2TSMI = sender
            If InStr(selectTLP2TSMI.Name, "TLP9") Then i = 1
            If i = 0 Then
                dws = TLP2TSMI0.DropDownItems
            Else
                dws = TLP9TSMI0.DropDownItems
            End If
            For nowi = 0 To dws.Count - 1
                selectTLP2TSMI_i = dws.Item(nowi)
                If dws.Item(nowi).Text <> selectTLP2TSMI.Text Then
                    selectTLP2TSMI_i.Checked = False
                Else    '即為目前選中之 tindicObj.ndivPara ...(tindex)
                    tindex = nowi
                End If
            Next
            ' For a new object, the ID is 0 when objArray is empty and otherwise the last entry's
            ' ID plus one. For example, last ID 7 gives "Obj8". The operator is also set to ＝.
            If selectTLP2TSMI.Text = "新元件" Then
                If objArray.Length = 0 Then
                    newObjID = 0
                Else
                    newObjID = objArray(UBound(objArray, 1)).ID + 1
                End If
                biop = "＝"
                osrc(i) = "Obj" & newObjID
                Me.TLP2TSMI0_0_0.Text = osrc(i)
            Else
                ' A TLP2 item at position k maps to objArray(k-1), and a TLP9 item at k maps to
                ' objArray(k). For example, the TLP2 item at index 2 reads objArray(1).
                If i = 0 Then tindex -= 1
                newObjID = objArray(tindex).ID
                Dim objName As String = objArray(tindex).name
                If objName <> "" Then
                    osrc(i) = objName
                Else
                    ' Without a name, the numeric ID becomes the source text.
                    osrc(i) = objArray(tindex).ID
                End If
                ' Applies the current shift box, so the chosen object may become Shft(name,n).
                updateObjByShftNum(i)
            End If
            osrcID(i) = newObjID
            showResult()
        Catch ex As Exception
            Dim catchStr As String = ex.ToString()
            sendLogStrToServer(catchStr)
        End Try
    End Sub

    ''' <param name="tcbind">本函數中多半用 0:K1或KP, 1:K2;與輸入框 Key-up 事件者一樣</param>
    Private Sub updateObjByShftNum(ByVal tcbind As Integer)
        ' A shift value other than "0" wraps the source as Shft(name,n). For example, "Obj3" with
        ' -2 becomes "Shft(Obj3,-2)". An existing Shft(...,n) wrapper is removed first.
        Dim tsrc As String = osrc(tcbind) & ""
        ' The LastIndexOf(",") > 5 test needs at least one name character after "Shft(". In
        ' "Shft(Obj3,-2)" the last comma is at index 9, so Substring(5, 4) gives "Obj3". The last
        ' comma is used, so a name that contains commas stays whole.
        If tsrc.StartsWith("Shft(") AndAlso tsrc.EndsWith(")") AndAlso tsrc.LastIndexOf(",") > 5 Then
            osrc(tcbind) = tsrc.Substring(5, tsrc.LastIndexOf(",") - 5)
        End If
        If (tcbind = 0 AndAlso Me.TLP2TSMI1_0.Text.Trim <> "0") OrElse _
           (tcbind = 1 AndAlso Me.TLP9TSMI1_0.Text.Trim <> "0") Then
            '正或負數
            Dim tms As String = Nothing, tmi As Integer
            If tcbind = 0 Then
                tms = Me.TLP2TSMI1_0.Text.Trim
            Else
                tms = Me.TLP9TSMI1_0.Text.Trim
            End If
            ' Non-numeric text leaves the source unwrapped, because any old wrapper was already
            ' removed above.
            If IsNumeric(tms) Then
                ' CInt rounds fractional input with banker's rounding, so "-2.5" becomes -2.
                tmi = CInt(tms)
                osrc(tcbind) = "Shft(" & osrc(tcbind) & "," & tmi & ")"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts only zero or negative shifts. A lone "-" is let through silently so the user can
    ''' keep typing. A name of TLP9TSMI1_0 selects slot 1, and any other sender selects slot 0.
    ''' </summary>
    Private Sub TLP2TSMI1_0_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TLP2TSMI1_0.KeyUp, TLP9TSMI1_0.KeyUp
        With CType(sender, System.Windows.Forms.ToolStripTextBox)
            Dim tms As String = .Text.Trim
            Dim tcbind As Integer
            If tms.Length = 1 AndAlso tms = "-" Then Exit Sub
            If Not IsNumeric(tms) OrElse Val(tms) > 0 Then
                MsgBox("目前位移值只支援負數 (歷史資料)")
                Exit Sub
            End If
            If .Name = "TLP9TSMI1_0" Then tcbind = 1
            updateObjByShftNum(tcbind)
            showResult()
        End With
    End Sub

    ''' <summary>
    ''' 在 CLB2 (加減碼條件) 中，根據 Button29 與 button27 的動作 上移或下移清單中的一個高亮項目
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles Button27.Click, Button29.Click
        ' Moves the selected row up (Button27, -1) or down (Button29, +1), then mirrors the move
        ' in the selected nObjPara's lObjParas. condKParasP_i ends up as the number of checked
        ' rows up to and including the selection, minus one. For example, with rows 0 and 2
        ' checked and row 2 selected, it is 1.
        Dim updn_pos As Integer = -1, selectInd As Integer, pos_of_selectInd As Integer
        Dim dtmp, dtmp_1 As String, btmp, btmp_1 As Boolean, newpos As Integer, condKParasP_i As Integer = -1
        Dim condKParas As ArrayList
        If sender.name = "Button29" Then updn_pos = 1
        selectInd = CLB2.SelectedIndex
        ' Only a selected, checked row can move, and a move past either end stops here before
        ' anything changes.
        If selectInd = -1 OrElse CLB2.GetItemChecked(selectInd) = False Then Exit Sub
        newpos = selectInd + updn_pos
        If newpos < 0 OrElse newpos >= CLB2.Items.Count Then Exit Sub
        For pos_of_selectInd = 0 To selectInd
            If CLB2.GetItemChecked(pos_of_selectInd) Then
                condKParasP_i += 1
            End If
        Next
        ' Detaching the handlers keeps CLB2_ItemCheck and CLB1_SelectedIndexChanged from running
        ' during the swap and the SelectedIndex change. Both are re-attached before the parameters
        ' are touched.
        RemoveHandler CLB2.ItemCheck, AddressOf CLB2_ItemCheck
        RemoveHandler CLB2.SelectedIndexChanged, AddressOf CLB1_SelectedIndexChanged
        dtmp = CLB2.Items(selectInd)
        btmp = CLB2.GetItemChecked(selectInd)
        dtmp_1 = CLB2.Items(newpos)
        btmp_1 = CLB2.GetItemChecked(newpos)
        CLB2.Items(selectInd) = dtmp_1
        CLB2.SetItemChecked(selectInd, btmp_1)
        CLB2.Items(newpos) = dtmp
        CLB2.SetItemChecked(newpos, btmp)
        CLB2.SelectedIndex = newpos
        AddHandler CLB2.ItemCheck, AddressOf CLB2_ItemCheck
        AddHandler CLB2.SelectedIndexChanged, AddressOf CLB1_SelectedIndexChanged
        '' below is obj.para move
        condKParas = CType(tindicObj.nObjParas(nObjParasInd), nObjPara).lObjParas
        If condKParasP_i + updn_pos < 0 OrElse _
           condKParasP_i + updn_pos > condKParas.Count - 1 Then Exit Sub
        ' Parameters swap only when the neighbour row was checked. Passing an unchecked row leaves
        ' the order among checked rows unchanged, so only the list rows move.
        If btmp_1 Then
            Dim rcond1, rcond2 As lObjPara
            rcond1 = condKParas(condKParasP_i)
            rcond2 = condKParas(condKParasP_i + updn_pos)
            condKParas(condKParasP_i) = rcond2
            condKParas(condKParasP_i + updn_pos) = rcond1
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles Button6.Click, Button25.Click
        ' Same move as Button27_Click, applied to CLB3 (Button6 up, Button25 down) and mirrored
        ' into tindicObj.condKParas, with CLB3_ItemCheck detached during the swap.
        Dim updn_pos As Integer = -1, selectInd As Integer, pos_of_selectInd As Integer
        Dim dtmp, dtmp_1 As String, btmp, btmp_1 As Boolean, newpos As Integer, condKParasP_i As Integer = -1
        Dim condKParas As ArrayList
        If sender.name = "Button25" Then updn_pos = 1
        selectInd = CLB3.SelectedIndex
        If selectInd = -1 OrElse CLB3.GetItemChecked(selectInd) = False Then Exit Sub
        newpos = selectInd + updn_pos
        If newpos < 0 OrElse newpos >= CLB3.Items.Count Then Exit Sub
        For pos_of_selectInd = 0 To selectInd
            If CLB3.GetItemChecked(pos_of_selectInd) Then
                condKParasP_i += 1
            End If
        Next
        RemoveHandler CLB3.ItemCheck, AddressOf CLB3_ItemCheck
        RemoveHandler CLB3.SelectedIndexChanged, AddressOf CLB1_SelectedIndexChanged
        dtmp = CLB3.Items(selectInd)
        btmp = CLB3.GetItemChecked(selectInd)
        dtmp_1 = CLB3.Items(newpos)
        btmp_1 = CLB3.GetItemChecked(newpos)
        CLB3.Items(selectInd) = dtmp_1
        CLB3.SetItemChecked(selectInd, btmp_1)
        CLB3.Items(newpos) = dtmp
        CLB3.SetItemChecked(newpos, btmp)
        CLB3.SelectedIndex = newpos
        AddHandler CLB3.ItemCheck, AddressOf CLB3_ItemCheck
        AddHandler CLB3.SelectedIndexChanged, AddressOf CLB1_SelectedIndexChanged
        '' below is obj.para move
        condKParas = tindicObj.condKParas
        If condKParasP_i + updn_pos < 0 OrElse _
           condKParasP_i + updn_pos > condKParas.Count - 1 Then Exit Sub
        If btmp_1 Then
            Dim rcond1, rcond2 As condKPara
            rcond1 = condKParas(condKParasP_i)
            rcond2 = condKParas(condKParasP_i + updn_pos)
            condKParas(condKParasP_i) = rcond2
            condKParas(condKParasP_i + updn_pos) = rcond1
        End If
    End Sub

    Private Sub TLP6TSMI3_0_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TLP6TSMI3_0.KeyUp
        Dim stmp As String = Nothing   '輸入線型名稱
        If nObjParasInd = -1 OrElse lObjParasInd = -1 Then Exit Sub
        ' The two option items add a "0" or "1" suffix to the typed name, for example "ma1" when
        ' TLP6TSMI3_2 is checked. With neither checked, stmp stays Nothing and adds nothing.
        If TLP6TSMI3_1.Checked Then
            stmp = "0"
        ElseIf TLP6TSMI3_2.Checked Then
            stmp = "1"
        End If
        stmp = CType(TLP6TSMI3_0, System.Windows.Forms.ToolStripControlHost).Text.Trim() & stmp
        Dim tlObjPara As lObjPara = tindicObj.nObjParas(nObjParasInd).lobjparas(lObjParasInd)
        tlObjPara.lsymbol = stmp
        tindicObj.nObjParas(nObjParasInd).lobjparas(lObjParasInd) = tlObjPara
    End Sub

    ''' <summary>
    ''' Rebuilds the buy or sell expression as the checked item texts joined by " or " inside
    ''' parentheses, for example "(A or B)". With nothing checked the result is an empty string.
    ''' ItemCheck fires before the state changes, so the changing item is judged by e.NewValue and
    ''' the others by GetItemChecked.
    ''' </summary>
    Private Sub CLBbuy_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CLBbuy.ItemCheck, CLBsell.ItemCheck
        Dim cclb As CheckedListBox = CType(sender, CheckedListBox), CLBbuyex As String = "(", i As Integer
        Dim objId, namePos As Integer, ostr As String
        For i = 0 To cclb.Items.Count - 1
            ostr = cclb.Items(i)
            ' AndAlso binds tighter than OrElse, so this reads as (the changing item becomes
            ' checked) or (another item is already checked).
            If i = e.Index AndAlso e.NewValue = CheckState.Checked OrElse _
               i <> e.Index AndAlso cclb.GetItemChecked(i) Then
                objId = getObjIdFromUnknowStr(ostr)
                namePos = getObjIndFromId(objArray, objId)
                If objArray(namePos).name <> "" Then
                End If
                CLBbuyex &= ostr & " or "
            End If
        Next
        If CLBbuyex <> "(" Then
            ' Removes the trailing " or " (four characters) and closes the parenthesis.
            CLBbuyex = Mid(CLBbuyex, 1, CLBbuyex.Length - 4) & ")"
        Else : CLBbuyex = ""
        End If
        If cclb.Name = "CLBbuy" Then
            Me.CLBbuyExp.Text = CLBbuyex
        Else
            Me.CLBsellExp.Text = CLBbuyex
        End If
    End Sub

    Private Sub Label24_MouseMove(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.MouseEventArgs) _
                                  Handles Label24.MouseMove, CLBbuyExp.MouseMove, _
                                          CLBsellExp.MouseMove, Label25.MouseMove
        Dim _msgr As String
        _msgr = "買入/賣出條件邏輯式：用點選的方式，預設邏輯為 ""或 (or)""。" & _
                "亦可直接在輸入框編輯邏輯式。當輸入框有邏輯式，也有點選項目時，則以輸入框為主。 "
        showMsgInRt1(_msgr)
    End Sub

    ''' <summary>
    ''' Keeps mBased and dBased from both being checked. Unchecking one does not check the other, so
    ''' both may be off.
    ''' </summary>
    Private Sub mBased_CheckedChanged(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles mBased.CheckedChanged, dBased.CheckedChanged
        Dim tcb As CheckBox = CType(sender, CheckBox)
        If tcb.Checked Then
            If tcb.Name = "mBased" Then
                dBased.Checked = False
            Else
                mBased.Checked = False
            End If
        End If
    End Sub

    Private Sub ComboBox1_MouseMove(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles Period.MouseMove
        Dim _msgr As String
        _msgr = "選擇回測線型 (週期)：將回測策略套用在此線型上。可輸入 1 ~30 來套用 n 分Ｋ。"
        showMsgInRt1(_msgr)
    End Sub

    ''' <summary>
    ''' Returns -1 after showing a message when the period is invalid, and 0 otherwise. Valid values
    ''' are numbers from 1 to 30, 60, or the text 日. AndAlso binds tighter than OrElse, so the
    ''' numeric test reads "&lt; 1, or &gt; 30 and not 60": 45 fails and 60 passes. CInt rounds
    ''' before the check, so "2.5" passes as 2.
    ''' </summary>
    Public Function chkPeriodSetting()
        '檢查 週期 設定
        Dim Period1 As String = Me.Period.Text.Trim
        If (IsNumeric(Period1) AndAlso (CInt(Period1) < 1 OrElse CInt(Period1) > 30 AndAlso Not CInt(Period1) = 60)) OrElse _
           (Not IsNumeric(Period1) AndAlso Period1 <> "日") Then
            MsgBox("線型 (週期) 必須是 1 ~ 30 或 60 或 日。")
            Return -1
        End If
        Return 0
    End Function

    Private Sub Period_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Period.KeyUp
        ' The result is ignored here; on bad input the only effect is the message box.
        chkPeriodSetting()
    End Sub

    ''' <summary>
    ''' Any change of product reruns modifyAllDate.
    ''' </summary>
    Private Sub Product_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Product.SelectedIndexChanged
        '指標所選標的改變時的事件函式
        modifyAllDate()
    End Sub


End Class
