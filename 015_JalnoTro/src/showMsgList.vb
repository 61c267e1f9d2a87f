''' <summary>
''' Shows a user's stored messages in a grid, with a text box below it for reading, replying to and
''' writing messages. The constructor loads two files from data\&lt;sender&gt;: the unread-message
''' file named after the user, whose rows use a bold font, and the "readdone" file, whose rows use a
''' regular font. Those records are kept in asA. Clicking a row shows its body and switches the row
''' to the regular font. The buttons build or send message text through getMsgBody, configRTforSend
''' and doSendMsg. On closing, the rows still in the grid are written back to the two files, bold
''' rows to the unread file and regular rows to "readdone", so a row's font is what records its read
''' state.
''' </summary>
Public Class showMsgList : Inherits miscfuncsDLL.baseSimpleFormClass
    ''' <summary>
    ''' asA holds one five-field record per loaded message: time, sender, title, body, attachment.
    ''' The time field is the key used to match grid rows back to records. delimiter separates the
    ''' fields inside a stored message.
    ''' </summary>
    Dim asA(-1)() As String, sender As String = "", delimiter As String = "＃"
    Dim font1 As New Font("Times New Roman", 9), font2 As New Font("Arial", 10, FontStyle.Bold), fts As New Font("Times New Roman", 10, FontStyle.Regular)
    Public Sub New(tsender As String)
        MyBase.New(700, 600, "收發訊息")
        sender = tsender
        Call initfsql()
    End Sub

    Private Sub initfsql()
        ' smm lists the two file base names in load order: index 0 is the unread file and gets the
        ' bold font, and index 1 is the read file.
        Dim msgpath As String = CurDir() & "\" & "data\" & sender & "\", ts As String, smm(1) As String
        smm(0) = sender : smm(1) = "readdone"
        Dim sa() As String, sa1()() As String
        Dim fs() As String
        Dim dc As Integer = 0
        Dim w(4) As Integer : For i1 As Integer = 0 To w.Length - 1 : w(i1) = -1 : Next
        Dim dgv As New DataGridView With {.Name = "dgv"}
        With dgv
            .Columns.Add("c1", "時間")
            .Columns.Add("c2", "寄件人")
            .Columns.Add("c3", "標題")
            .Columns.Add("c4", "內文")
            .Columns.Add("c5", "附件")
            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False
            For s As Integer = 0 To 1
                ' An .enc file takes priority and is unzipped, then decoded as Big5. A .txt file
                ' is read only when no .enc exists, and a missing pair is skipped.
                If My.Computer.FileSystem.FileExists(msgpath & smm(s) & ".enc") Then
                    Dim unzipName As String = ""
                    Dim tb() As Byte = miscDLL.miscFuncs.Unzip2(msgpath & smm(s) & ".enc", "", unzipName, "")
                    ts = System.Text.Encoding.GetEncoding("Big5").GetString(tb)
                ElseIf My.Computer.FileSystem.FileExists(msgpath & smm(s) & ".txt") Then
                    ts = My.Computer.FileSystem.ReadAllText(msgpath & smm(s) & ".txt", System.Text.Encoding.GetEncoding("Big5"))
                Else : Continue For
                End If
                Dim c1 As New DataGridViewCellStyle()
                If s = 0 Then
                    c1.Font = font2
                Else : c1.Font = font1
                End If
                sa1 = handleMsg(ts)
                If sa1 Is Nothing = False Then
                    Dim d1 As Integer = asA.Length
                    ' Grows asA by the number of parsed records so that records from both files
                    ' end up in one array. For example, 3 unread and 2 read messages give indexes
                    ' 0–4.
                    ReDim Preserve asA(d1 - 1 + sa1.Length)
                    For x As Integer = 0 To UBound(sa1)
                        asA(d1) = sa1(x) : d1 += 1
                        .Rows.Add()
                        If sa1(x)(0).Length > w(0) Then w(0) = sa1(x)(0).Length
                        For y As Integer = 0 To UBound(sa1(0))
                            ' The last column shows only a "◎" marker when the attachment field
                            ' has content other than blanks and CRLFs. The full attachment text
                            ' stays in asA for dgv_CellClick.
                            If y = UBound(sa1(0)) Then
                                If Trim(sa1(x)(y)) <> "" Then
                                    If sa1(x)(y).Replace(vbCrLf, "") <> "" Then
                                        .Item(y, dc).Value = "◎"
                                    End If
                                End If
                            Else
                                .Item(y, dc).Value = sa1(x)(y)
                            End If
                            .Item(y, dc).Style = c1
                            If sa1(x)(y).Length > w(y) Then w(y) = sa1(x)(y).Length
                        Next
                        ' dc counts grid rows across both files and the sysop reports, so each new
                        ' row is addressed at index dc.
                        dc += 1
                    Next
                End If
            Next
        End With
        ' For sysop, issue reports from the server are appended as extra rows. Records are
        ' separated by "●●●", and their fields are split on "○○" in the order sender, time, body.
        ' These rows are not added to asA, so they have no attachment and are not written back on
        ' closing.
        If LCase(sender) = "sysop" Then
            Dim sysopIssue As String = CStr(New TCPCliDLL.TCPCli(-1).tcpGetIssueReport)
            If InStr(sysopIssue, "●●●") <> 0 Then
                fs = Split(sysopIssue, "●●●")
                For f As Integer = 0 To fs.Length - 1
                    ts = fs(f).Trim
                    If ts = "" Then Continue For
                    sa = Split(ts, "○○")
                    dgv.Rows.Add()
                    dgv(0, dc).Value = sa(1)
                    dgv(1, dc).Value = sa(0)
                    dgv(2, dc).Value = "問題回報 (to SYSOP)"
                    dgv(3, dc).Value = sa(2)
                    dc += 1
                Next
            End If
        End If
        With dgv
            .BorderStyle = BorderStyle.FixedSingle : .Width = Width : .Height = CInt(Height / 2)
            ' Width is split into base units of a fifth of the grid. At width 700, cw is 140, so
            ' the columns are 210, 93 and 140, the attachment column is fixed at 50, and the body
            ' column takes the remaining 207.
            Dim cw As Integer = CInt(.Width / .Columns.Count)
            .Columns(4).Width = 50
            .Columns(0).Width = CInt(cw * 1.5)
            .Columns(1).Width = CInt(cw * 2 / 3)
            .Columns(2).Width = cw
            .Columns(3).Width = .Width - (.Columns(0).Width + .Columns(1).Width + .Columns(2).Width + .Columns(4).Width)
            .Dock = DockStyle.Fill
            AddHandler .CellClick, AddressOf dgv_CellClick
            ' Sorts on the time column as text, descending, so the order is newest first only when
            ' the time strings sort lexically.
            .Sort(dgv.Columns(0), System.ComponentModel.ListSortDirection.Descending)
        End With
        Me.Controls.Add(dgv)
        Dim tlp As New TableLayoutPanel With {.Name = "showmsgtlp"}
        Dim bW As Integer = 80, bH As Integer = 30
        Dim tbt() As String = {"刪除", "回覆", "新訊息", "寄送", "系統管理員", "IR"}
        Dim btn(UBound(tbt)) As Button
        For b As Integer = 0 To UBound(btn)
            ' The last button, "IR", is created only for sysop. For other users btn(5) stays
            ' Nothing.
            If LCase(sender) <> "sysop" AndAlso b = UBound(btn) Then Continue For
            btn(b) = New Button : tlp.Controls.Add(btn(b)) : tlp.SetCellPosition(btn(b), New TableLayoutPanelCellPosition(b, 0))
            With btn(b)
                .Text = tbt(b) : .Height = bH
                ' Every button shares one handler, which dispatches on the button text. Renaming a
                ' caption in tbt therefore requires the same change in msgbutton_click.
                AddHandler .Click, AddressOf msgbutton_click
                If b <= 4 Then
                    If b = 4 Then .Width = bW + 10 Else .Width = bW
                    btn(b).Dock = DockStyle.Fill
                Else
                    .Width = bW - 20
                    btn(b).Dock = DockStyle.Right
                End If
            End With
        Next
        tlp.Width = Width : tlp.Height = 50
        ' Overrides the Fill dock given in the loop, so the "系統管理員" button is docked right.
        btn(UBound(btn) - 1).Dock = DockStyle.Right
        tlp.Dock = DockStyle.Bottom
        Me.Controls.Add(tlp) : Dim rt1 As New RichTextBox
        With rt1
            .Name = "rt1" : .BorderStyle = BorderStyle.FixedSingle : .Dock = DockStyle.Bottom
            .Location = New Point(0, dgv.Height + btn(0).Height)
            .Width = Width : .Height = CInt(Height / 2 - 10)
        End With
        Me.Controls.Add(rt1) : AutoScroll = False : AutoSize = True
    End Sub
    Private Sub dgv_CellClick(sender As Object, e As DataGridViewCellEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        ' Ignores clicks on the header row and header column, where an index is -1.
        If e.ColumnIndex <> -1 AndAlso e.RowIndex <> -1 Then
            If e.ColumnIndex = 4 Then
                If dgv(4, e.RowIndex).Value = "◎" Then
                    Dim ri As Integer
                    ' Finds the asA record whose time equals the row's time, using the first
                    ' match. If nothing matches, ri ends one past UBound and the click is ignored.
                    For ri = 0 To asA.Length - 1
                        If asA(ri)(0) = CStr(dgv(0, e.RowIndex).Value) Then Exit For
                    Next
                    If ri > UBound(asA) Then Exit Sub
                    Dim sa1() As String = asA(ri), ttitle As String = sa1(4)
                    ' The attachment text must contain a bracketed part. For example, "x[20xx]"
                    ' yields pdate "20xx", which is passed to the result form. The form is shown
                    ' only if it produced a chart.
                    Dim tp1 As Integer = InStr(ttitle, "["), tp2 As Integer = InStr(ttitle, "]")
                    Dim pdate As String = Mid(ttitle, tp1 + 1, tp2 - tp1 - 1), k1 As KChart = Nothing
                    Dim f1 As New 單次練習成果2(k1, sdpr_w, sdpr_h, mainForm.PanelInfo, mainForm.PanelInfo.BackColor, pdate, transacStatus.sealed, ttitle, "單次練習成果", False)
                    If f1.kc IsNot Nothing Then f1.Show()
                End If
            Else
                Dim o As New DataGridViewCellStyle() With {.Font = font1}
                With CType(Controls("rt1"), RichTextBox)
                    .Text = CStr(CType(sender, DataGridView)(3, e.RowIndex).Value)
                    .SelectAll() : .BackColor = Color.White : .ForeColor = Color.Black
                    .SelectionBackColor = Color.White : .SelectionColor = Color.Black : .SelectionFont = fts
                    Dim t2 As Integer
                    ' Resetting every cell of the row to the regular font marks the message as
                    ' read. On closing, the row is then saved to "readdone".
                    For c As Integer = 0 To dgv.Columns.Count - 1 : dgv(c, e.RowIndex).Style = o : Next

                    t2 = -1
                    ' Colors quoted text blue, from the first ">" on a line up to the next line
                    ' feed. A ">" segment with no line feed after it keeps the default color.
                    For c As Integer = 0 To .Text.Length - 1
                        If .Text(c) = ">" AndAlso t2 = -1 Then t2 = c
                        If .Text(c) = vbCrLf OrElse .Text(c) = vbLf Then
                            If t2 <> -1 Then .Select(t2, c - t2) : .SelectionColor = Color.Blue : t2 = -1
                        End If
                    Next
                    .DeselectAll() : .SelectionColor = Color.Black
                End With
            End If
        End If

    End Sub
    Private Function handleMsg(ByRef ts As String) As String()()
        ' Returns Nothing when the text has no "﹩" record separator.
        If InStr(ts, "﹩") = 0 Then Return Nothing
        Dim pts() As String = Split(ts, "﹩"), m1() As String, c1 As Integer
        Dim msg(pts.Length - 1)() As String
        For a As Integer = 0 To pts.Length - 1
            ' Only parts that contain a "/" count as records. Field 2 must contain the current
            ' user's name, compared case-insensitively; otherwise an error box is shown, but the
            ' record is still kept.
            If Trim(pts(a)) <> "" AndAlso InStr(pts(a), "/") <> 0 Then
                m1 = Split(pts(a), delimiter)
                If InStr(LCase(m1(2)), LCase(sender)) = 0 Then showMsgBox("Err@handleMsg", MsgBoxStyle.OkOnly, Nothing)
                ' Drops field 2, the recipient, so each record becomes time, sender, title, body,
                ' attachment. sML_FormClosing reinserts the user's name at that position when
                ' saving.
                msg(c1) = New String() {m1(0), m1(1), m1(3), m1(4), m1(5)}
                c1 += 1
            End If
        Next
        ' Trims the array to the number of records accepted. When no part is accepted, it keeps
        ' its original length with empty slots.
        If c1 > 0 Then ReDim Preserve msg(c1 - 1)
        Return msg
    End Function
    Private Function getMsgBody(sender As String, receiver As String, title As String, body As String)
        Dim sb As New System.Text.StringBuilder()
        ' Builds the four labeled lines separated by line feeds. doSendMsg reads them back by
        ' position, so this order must stay the same.
        sb.Append("寄件人: " & sender & vbLf & "收件人: " & receiver & vbLf & "標題: " & title & vbLf & "內文: " & body)
        Return sb.ToString
    End Function
    Private Sub configRTforSend(ByRef rt1 As RichTextBox)
        Dim tposi As String() = {"寄件人:", "收件人:", "標題:", "內文:"}, p2 As Integer
        With rt1
            Dim sdname As String = .Font.Name, sdsize As Integer = CInt(.Font.Size)
            Dim textfont1 As New Font(sdname, sdsize, FontStyle.Bold), textfont2 As New Font(sdname, sdsize)

            Try
                For fl As Integer = 0 To .Lines.Length - 1
                    For c As Integer = 0 To tposi.Length - 1
                        If .Lines(fl).IndexOf(tposi(c)) <> -1 Then Exit For
                    Next
                    p2 = .GetFirstCharIndexFromLine(fl)
                    Dim b3 As String = .Lines(fl).Trim
                    ' The first line whose trimmed text starts with ">" begins the quoted block.
                    ' Everything from there to the end is colored blue in the regular font, and
                    ' the scan stops.
                    If b3.Length > 0 AndAlso b3(0) = ">" Then
                        '信件引用
                        .Select(p2, .Text.Length)
                        .SelectionColor = Color.Blue : .SelectionFont = textfont2 : Exit For
                    End If
                Next
                ' Appends a line feed and moves the caret to the end, so the user types below the
                ' prepared text.
                .AppendText(vbLf) : .ScrollToCaret()
                .DeselectAll() : .SelectionColor = Color.Black
            Catch ex As Exception
                sendLogStrToServer(ex.ToString, False, False)
            End Try
        End With
    End Sub

    Private Sub msgbutton_click(eventsender As Object, e As EventArgs)
        Dim mExampleBody As String = getMsgBody(sender, "", "", "")
        Dim sb1 As Button = CType(eventsender, Button), rt1 As RichTextBox = CType(Controls("rt1"), RichTextBox)
        '寫信
        If sb1.Text = "回覆" Then
            Dim dgv As DataGridView = CType(Controls("dgv"), DataGridView)
            If rt1.Text = "" OrElse dgv.CurrentRow Is Nothing OrElse dgv.CurrentRow.Cells(0).Value Is Nothing Then
                showMsgBox("尚未選擇訊息或目前無訊息可回覆。", MsgBoxStyle.OkOnly, Nothing)
            Else
                ' Quotes the displayed message by prefixing every line with "> ". Line feeds are
                ' first turned into CRLF so that the split sees every line.
                Dim s1() As String = Split(rt1.Text.Replace(vbLf, vbCrLf), vbCrLf), s2 As String = ""
                For a As Integer = 0 To UBound(s1) : s2 += "> " & s1(a) & vbCrLf : Next
                If LCase(sender) = "sysop" Then
                    ' A reply from sysop also lists sysop as a recipient, so the sent reply goes
                    ' to both parties.
                    rt1.Text = getMsgBody(sender, dgv.CurrentRow.Cells(1).Value.ToString & ",sysop", "Re: " & dgv.CurrentRow.Cells(2).Value.ToString, vbCrLf & s2)
                Else
                    rt1.Text = getMsgBody(sender, dgv.CurrentRow.Cells(1).Value.ToString, "Re: " & dgv.CurrentRow.Cells(2).Value.ToString, vbCrLf & s2)
                End If
                rt1.ScrollToCaret() : configRTforSend(rt1)
            End If
        ElseIf sb1.Text = "刪除" Then
            With CType(Controls("dgv"), DataGridView)
                If Not .CurrentRow Is Nothing Then
                    If .CurrentRow.Index < 0 Then
                        showMsgBox("尚未選擇訊息。", MsgBoxStyle.OkOnly, Nothing)
                    ElseIf Not .CurrentRow.IsNewRow Then
                        ' Removes the row from the grid only. Its record stays in asA but is not
                        ' written on closing, so the message is dropped from the file then.
                        .Rows.Remove(.CurrentRow)
                    End If
                End If
            End With
        ElseIf sb1.Text = "新訊息" OrElse sb1.Text = "系統管理員" Then
            ' Offers to send the current text before replacing it, unless the box is empty or
            ' holds the unchanged blank template.
            If rt1.Text.Trim <> "" AndAlso rt1.Text.Trim <> mExampleBody.Trim Then
                If CInt(showMsgBox("訊息匣裡已經有文字, 是否先傳送？", MsgBoxStyle.YesNo, Nothing)) = MsgBoxResult.Yes Then
                    doSendMsg(sender, rt1.Text.Trim)
                End If
            End If
            If sb1.Text = "新訊息" Then rt1.Text = mExampleBody Else rt1.Text = getMsgBody(sender, "SYSOP", "", "")
            rt1.Select() : rt1.ScrollToCaret() : configRTforSend(rt1)
        ElseIf sb1.Text = "寄送" Then
            Dim tss() As String = {"寄件人", "收件人", "標題", "內文"}
            If rt1.Text.Trim = "" Then
                rt1.Text = mExampleBody
                showMsgBox("訊息內容是空的。", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            ' All four labels followed by ":" must be present, because doSendMsg takes sender,
            ' receiver, title and body from them.
            For a As Integer = 0 To tss.Length - 1
                If InStr(rt1.Text, tss(a) & ":") = 0 Then
                    showMsgBox("內容需有" & tss(a), MsgBoxStyle.OkOnly, Nothing) : Exit Sub
                End If
            Next
            doSendMsg(sender, rt1.Text.Trim)
        ElseIf sb1.Text = "IR" Then
            showMsgBox("IR", MsgBoxStyle.OkOnly, Nothing)
        End If
    End Sub
    Private Function doSendMsg(sender As String, ByRef txt As String) As String
        Dim sa() As String = Split(txt, vbLf), ts As String
        Dim infoStr As String = New System.Text.StringBuilder(Mid(sa(0), InStr(sa(0), ":") + 1).Trim & delimiter & Mid(sa(1), InStr(sa(1), ":") + 1).Trim & delimiter & Mid(sa(2), InStr(sa(2), ":") + 1).Trim & delimiter & Mid(txt, InStr(txt, "內文:") + 3).Trim & delimiter).ToString
        Try
            ts = CStr(sendMsgViaServer(sender, Mid(sa(1), InStr(sa(1), ":") + 1).Trim, infoStr))
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False) : Return ""
        End Try
        Return ts
    End Function

    Public Sub sML_FormClosing(eventsender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim cd1 As String = CurDir() & "\", d1 As String = cd1 & "data\" & sender, a As Integer, j As Integer
        Dim dgv As DataGridView = Nothing
        Try
            dgv = CType(Controls("dgv"), DataGridView)
            Dim ts1 As String = "", ts2() As String = {"", ""}, usModule() As String = {sender, "readdone"}
            ' Nothing is saved when the grid is empty and no records were loaded. If the grid is
            ' empty after deletions but asA is not, the loop below yields no text, and both .enc
            ' files are deleted.
            If dgv Is Nothing OrElse (dgv.Rows.Count = 0 AndAlso asA.Length = 0) Then Exit Sub
            For f As Integer = 0 To dgv.Rows.Count - 1
                If Trim(CStr(dgv.Rows(f).Cells(0).Value)) <> "" Then
                    For a = 0 To asA.Length - 1
                        ' A row is written back only when its time matches an asA record. This
                        ' leaves out sysop issue rows, which have no record.
                        If asA(a)(0) = Trim(CStr(dgv.Rows(f).Cells(0).Value)) Then Exit For
                    Next
                    If a <= UBound(asA) Then
                        ' Rebuilds the six-field stored layout handleMsg parses: time, sender,
                        ' recipient (the current user), title, body, attachment.
                        ts1 = New System.Text.StringBuilder(asA(a)(0) & delimiter & asA(a)(1) & delimiter & sender & delimiter & asA(a)(2) & delimiter & asA(a)(3) & delimiter & asA(a)(4)).ToString
                        ' Bold rows were never clicked and go back to the unread file. Every other
                        ' row goes to "readdone".
                        If dgv.Rows(f).Cells(0).Style.Font.Style = FontStyle.Bold Then
                            ts2(0) &= "﹩" & ts1
                        Else
                            ts2(1) &= "﹩" & ts1
                        End If
                    End If
                End If
            Next
            ' Changes into the user's data folder so the relative file names below resolve there.
            ' The folder is restored afterwards.
            ChDir(d1) : For j = 0 To UBound(ts2)
                If ts2(j) <> "" Then
                    Dim tb1() As Byte = System.Text.Encoding.GetEncoding("Big5").GetBytes(ts2(j))
                    ' Each non-empty group is rewritten as a zipped Big5 .enc file. An empty group
                    ' deletes its old .enc file. The plain .txt files are always deleted, so later
                    ' loads read only the .enc files.
                    Call miscDLL.miscFuncs.zip(tb1, usModule(j) & ".enc", 9, "", 0)
                ElseIf My.Computer.FileSystem.FileExists(usModule(j) & ".enc") Then
                    My.Computer.FileSystem.DeleteFile(usModule(j) & ".enc")
                End If
                If My.Computer.FileSystem.FileExists(usModule(j) & ".txt") Then My.Computer.FileSystem.DeleteFile(usModule(j) & ".txt")
            Next
        Catch ex As Exception : showMsgBox("sML_FormClosing: " & ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
        ChDir(cd1)
        dgv.Dispose() : Me.Close() : Me.Dispose() : ReDim asA(-1) : sender = ""
        font1.Dispose() : font2.Dispose() : GC.SuppressFinalize(Me)
    End Sub

End Class
