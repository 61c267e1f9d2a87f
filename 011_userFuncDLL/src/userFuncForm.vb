' Backs a Windows form where a signed-in user sees account details, browses and submits feature
' requests, and reads discussion-board topics. Requests and topics arrive as one text payload. It
' comes over TCP, or from a built-in sample for the "demo" ID, begins with "ok", splits into
' records on tp1 and into fields on tp2. getUserFuncs and getBBTopics turn it into funcsDesc and
' bbTopics. filldgv renders records chosen by getFuncIds, or raw records from showAllUserFunc;
' filldgv2 renders topics. Both compare each row's newest comment with a read-state array through
' doCheckNewCmt to mark unread discussion. createCenterPanel builds the entry panel, tbu3_Click
' sends it, and userData is shared with the caller and read by fixed position throughout.
Imports miscDLL.miscFuncs
Imports TCPCliDLL

Public Class userFuncForm
    ''' <summary>
    ''' Parsed request records, each a String() split on tp2: 0 name, 1 submitter, 2 description, 3
    ''' creation time, 5 public flag ("是" or "否"), 6 progress, 7 comment thread, and the last field
    ''' shown as priority. getUserFuncs replaces it only on an "ok" reply. getFuncIds returns
    ''' indexes into it, so indexes taken before a reload may not match the records after it.
    ''' </summary>
    Public funcsDesc() As Object = {}
    ''' <summary>
    ''' Read-state entries for request comment threads, passed to init_ReadDone with mode 0 before
    ''' each fill; doCheckNewCmt treats each entry as an Object() of submitter, submit time and
    ''' last-read "date@time" text.
    ''' </summary>
    Public cmtReadDone() As Object = {}
    ''' <summary>
    ''' Parsed board topics, each a String() of title, author, time, content and comment thread,
    ''' copied by position onto the first columns of filldgv2.
    ''' </summary>
    Public bbTopics() As Object = {}
    ''' <summary>
    ''' Read-state entries for board topics, same shape as cmtReadDone but passed to init_ReadDone
    ''' with mode 1.
    ''' </summary>
    Public tpcReadDone() As Object = {}
    ''' <summary>
    ''' Attachment names indexed by attachment number minus the offset given to doRtTextChanged; an
    ''' empty slot means no file, and "OTFCImg" gets its own colour in rt2.
    ''' </summary>
    Public att() As String = {"", "", ""}
    Private decDir As String
    ''' <summary>
    ''' Account fields by position, held as the same array object the caller passed in, so writes
    ''' such as the priority deduction in tbu3_Click reach the caller: 0 ID, 1-6 profile boxes, 7
    ''' registration "date@time", 10 level code, 12 due date, 13 purchase history, 14 balance, 15
    ''' remaining priority uses.
    ''' </summary>
    Private userData() As String
    ''' <summary>
    ''' Record separator in every payload string.
    ''' </summary>
    Private tp1 As String = "＃＊"
    ''' <summary>
    ''' Field separator inside one record.
    ''' </summary>
    Private tp2 As String = "※★"
    ''' <summary>
    ''' Copied from userData(0) once in the constructor, so later writes to userData(0) don't change
    ''' row highlighting or the submitter shown on the entry panel.
    ''' </summary>
    Private userID As String
    ''' <summary>
    ''' Column widths saved by adjFuncsListDgvWidth, filled only for a grid that shows the execute
    ''' column, which has ten columns.
    ''' </summary>
    Public tdgvColWidth() As Integer
    ''' <summary>
    ''' Busy panel created by startprogress and disposed by stopprogress.
    ''' </summary>
    Private pb As miscDLL.progressPanel
    ''' <summary>
    ''' Raw request payload after the "ok" prefix, written by getUserFuncs and read then cleared by
    ''' setFuncStatisStr.
    ''' </summary>
    Private allUserFuncStr As String = ""
    ''' <summary>
    ''' Grid created by each showAllUserFunc call; only the most recent one is kept here.
    ''' </summary>
    Public tdgv As DataGridView
    ''' <summary>
    ''' Width (and, below, height) that the next resize is measured against; set on Load and after
    ''' every proportional rescale.
    ''' </summary>
    Public toriFW As Integer
    Public toriFH As Integer
    Public isFormCreated As Boolean
    ''' <summary>
    ''' Set while minimised so the size change on restore is skipped instead of being treated as a
    ''' user resize.
    ''' </summary>
    Private returnFromMM As Boolean = False
    ''' <summary>
    ''' Client used by tbu3_Click, which disposes any previous instance before creating a new one.
    ''' </summary>
    Public tcpc As TCPCli

    ''' <summary>
    ''' Must run before any other member, because every method reads userData; the array reference
    ''' is stored, so the form and its caller share one array.
    ''' </summary>
    Public Sub New(ByVal tdecdir As String, ByRef tuData() As String)
        InitializeComponent()
        decDir = tdecdir
        userData = tuData
        userID = userData(0)

        Dim tStr As String
        tStr = "※提交新需求: " & vbCrLf & vbCrLf & _
               "  您可隨時提出任何想要的功能或需求 (界面個人化，特定資料分析，交易策略績效回測... 等等)。" & vbCrLf & _
               "  所有使用者的需求以先到先服務的原則進行，當需求完成後，即可在此使用。" & vbCrLf & vbCrLf & _
               "※優先權: " & vbCrLf & vbCrLf & _
               "  若選擇此項，則所提需求將以最高優先開發次序，列入開發工作項目表中，所以會加速完成。"
        ' Each help label is placed 5 pixels to the right of its button, level with the button's
        ' top edge, inside GroupBox1.
        Dim nFLoc As New Point(Button1.Location.X + Button1.Width + 5, Button1.Location.Y)

        ' Neither helpLabel is kept in a field; the only link to them is the GroupBox1 passed to
        ' their constructors.
        Dim hl1 As New miscDLL.helpLabel(GroupBox1, tStr, nFLoc)

        tStr = "※新需求服務序列: " & vbCrLf & vbCrLf & _
               "  可觀看所有使用者的需求列表，並且顯示您提交的新需求的順位及狀態。"
        nFLoc = New Point(Button2.Location.X + Button2.Width + 5, Button2.Location.Y)
        Dim hl2 As New miscDLL.helpLabel(GroupBox1, tStr, nFLoc)

    End Sub

    ''' <summary>
    ''' Copies the account array into the profile tab and derives level, due date and priority text
    ''' from the level code in userData(10). Indexes up to 14 are always read, and 15 for paid or
    ''' multi-login levels, so the array needs at least that many entries.
    ''' </summary>
    Public Sub fillPersonalData()
        ' The "test123" ID gets TextBox3 locked so that account's field can't be edited from here.
        If userData(0) = "test123" Then
            TextBox3.Enabled = False
        End If
        TextBox2.Text = userData(0)
        TextBox3.Text = userData(1)
        TextBox4.Text = userData(2)
        TextBox5.Text = userData(3)
        TextBox6.Text = userData(4)
        TextBox7.Text = userData(5)
        TextBox8.Text = userData(6)
        ' An empty level code is normalised to "0" before its first character is read, so empty
        ' counts as a trial account and the character index can't fail.
        If userData(10) = "" Then userData(10) = "0"
        ' Only the first character picks the case; for level "2" the characters after it carry the
        ' concurrent-login limit, so "25" gives a limit of 5.
        Select Case CStr(userData(10)(0))
            Case "0", ""
                Me.userLevel.Text = "試用帳號"
                ' Trial expiry is the registration date, the part of userData(7) before "@", plus
                ' 30 days, written as year/MM/dd with month and day zero-padded.
                Dim user_rDate As Date = Date.Parse(Split(userData(7), "@")(0))
                Dim user_ddate As Date = user_rDate.AddDays(30)
                dueDate.Text = CStr(user_ddate.Year) & "/" & Format(user_ddate.Month, "00") & "/" & Format(user_ddate.Day, "00")
            Case "1", "3", "5"
                Dim ul() As Object = {" (完整版)", " (基本版)", " (基本版 + 繪圖工具)"}
                ' The odd codes map onto the three labels by (code - 1) / 2: "1" gives 0, "3"
                ' gives 1, "5" gives 2; the subtraction converts the digit text to a number.
                Me.userLevel.Text = "付費帳號" & ul(CInt((CStr(userData(10)(0)) - 1) / 2))
                Me.priority.Text = userData(15) & " 次"
            Case "2"
                Me.userLevel.Text = "可重複登入帳號 (上限：" & Mid(userData(10), 2).Trim & " 人)"
                Me.priority.Text = userData(15) & " 次"
            Case Else
                Me.userLevel.Text = "unknown"
        End Select
        ' Any level above zero takes its due date from userData(12) instead; trial accounts keep
        ' the 30-day date because the code "0" converts to 0.
        If CDbl(CStr(userData(10)(0))) > 0 Then
            Dim tStr As String = userData(12)
            ' Accepts the date both with separators (characters 5 and 8 skipped) and as eight
            ' packed digits, rebuilding either as year, month and day joined by full-width
            ' slashes.
            If InStr(tStr, "/") <> 0 Then
                dueDate.Text = Mid(tStr, 1, 4) & "／" & Mid(tStr, 6, 2) & "／" & Mid(tStr, 9, 2)
            Else
                dueDate.Text = Mid(tStr, 1, 4) & "／" & Mid(tStr, 5, 2) & "／" & Mid(tStr, 7, 2)
            End If
        End If
        ' Purchase history replaces the label's design-time text only when non-blank, while the
        ' balance is written unconditionally.
        If userData(13).Trim <> "" Then Me.purchaseHistory.Text = userData(13)
        Me.moneyLeft.Text = userData(14)
    End Sub

    ''' <summary>
    ''' Styles attachment references and bracketed headers in a rich text box, with the box's Name
    ''' choosing the colours ("rt1", "rt2" or anything else). Lines holding both 【 and 】 are scanned
    ''' for "附檔" followed by a digit. That number minus attCnt indexes att, and the matching span is
    ''' restyled through Select and the Selection properties, so any user selection is replaced;
    ''' DeselectAll runs at the end.
    ''' </summary>
    Public Sub doRtTextChanged(ByRef rt1 As RichTextBox, ByVal attCnt As Integer)
        Dim fontName As String = rt1.Font.Name
        Dim fontSize As Integer = CInt(rt1.Font.Size)
        Dim i, j, p, tpis As Integer
        Dim st As Integer
        Dim lineFound As Boolean

        Try
            i = -1
            Dim tLine As String
            Dim tNum, cnt4splt, p1, p2, p3 As Integer
            Dim attNameOK As Boolean
            ' Walks every line once; restyling changes only formatting, not text, so line indexes
            ' and character offsets found earlier stay valid.
            While i < UBound(rt1.Lines)
                i += 1
                tLine = rt1.Lines(i)
                ' Only lines carrying both brackets are searched, so a marker in ordinary body
                ' text stays unstyled.
                If InStr(tLine, "【") <> 0 AndAlso InStr(tLine, "】") <> 0 Then
                    ' The scan stops three characters before the end so Substring(j, 2) and the
                    ' character at j + 2 stay in range; j starts at 1, so a marker in the first
                    ' position of a line is not examined.
                    tNum = tLine.Length - 3
                    j = 1
                    While j <= tNum
                        ' doTest finds the two-character marker and attNameOK requires a digit
                        ' straight after it, so the marker followed by a non-digit is ignored.
                        Dim doTest As Boolean = (tLine.Substring(j, 2) = "附檔")
                        attNameOK = False
                        If j + 2 < tLine.Length Then
                            attNameOK = IsNumeric(tLine(j + 2))
                        End If
                        If doTest AndAlso attNameOK Then
                            ' Mid is 1-based, so j + 3 starts at zero-based index j + 2, the first
                            ' digit after the marker.
                            Dim tstr As String = Mid(tLine, j + 3, tLine.Length)
                            Dim attLen As Integer = tstr.Length
                            ' Because rt1.Lines splits on line breaks, p1 is normally 0. A marker
                            ' with no later marker takes the rest of the line, via the -1 handled
                            ' below. When a later marker exists and the text holds 】, attLen
                            ' becomes that marker's 1-based position minus 2; "1《》附檔2】" gives p2 =
                            ' 4 and attLen = 2.
                            p1 = InStr(tstr, vbLf)
                            p2 = InStr(tstr, "附檔")
                            If (p1 <> 0 AndAlso p1 < p2) OrElse p2 = 0 Then
                                attLen = InStr(tstr, vbLf) - 1
                            ElseIf InStr(tstr, "】") <> 0 Then
                                attLen = InStr(tstr, "附檔") - 2
                            End If

                            ' A missing line break makes InStr return 0, giving -1 here, which is
                            ' taken to mean the number runs to the end of the extracted text.
                            If attLen = -1 Then attLen = tstr.Length
                            ' Val reads only leading digits, so "2《》" yields 2; with attCnt 1 that
                            ' selects att(1).
                            st = CInt(Val(Mid(tstr, 1, attLen)) - attCnt)
                            ' Finds where this line begins in the full text by comparing character
                            ' by character from each position and stopping at the first full
                            ' match, so an identical earlier line is the one that gets styled.
                            cnt4splt = rt1.Text.Length - 1
                            p = 0
                            While p <= cnt4splt
                                If rt1.Text(p) = tLine(0) Then
                                    For p2 = p To p + tLine.Length - 1
                                        If rt1.Text(p2) <> tLine(p2 - p) Then Exit For
                                    Next
                                    ' The inner For leaves p2 one past the last compared index
                                    ' only when every character matched, which is how a complete
                                    ' match is recognised.
                                    If p2 = p + tLine.Length Then
                                        lineFound = True
                                        Exit While
                                    End If
                                End If
                                p += 1
                            End While
                            If lineFound Then
                                ' The selection starts at the marker's first character, offset j
                                ' within the line, and spans attLen + 1 characters.
                                rt1.Select(p + j, attLen + 1)
                                If rt1.Name = "rt2" Then
                                    ' In rt2 the colour shows whether the attachment slot holds
                                    ' something: blue bold underline for "OTFCImg", green bold
                                    ' underline for any other name, plain underline for an empty
                                    ' slot.
                                    If att(st) = "OTFCImg" Then
                                        rt1.SelectionColor = Color.Blue
                                        rt1.SelectionFont = New Font(rt1.Font.Name, rt1.Font.Size, FontStyle.Bold Or FontStyle.Underline)
                                    ElseIf att(st) <> "" Then
                                        rt1.SelectionColor = Color.DarkGreen
                                        rt1.SelectionFont = New Font(rt1.Font.Name, rt1.Font.Size, FontStyle.Bold Or FontStyle.Underline)
                                    Else
                                        rt1.SelectionFont = New Font(rt1.Font.Name, rt1.Font.Size, FontStyle.Underline)
                                    End If
                                ElseIf rt1.Name = "rt1" Then
                                    rt1.SelectionColor = Color.DarkGreen
                                    rt1.SelectionFont = New Font(rt1.Font.Name, rt1.Font.Size, FontStyle.Bold Or FontStyle.Underline)
                                Else
                                    rt1.SelectionColor = Color.Black
                                    rt1.SelectionFont = rt1.Font
                                End If
                            End If
                        ElseIf tLine.Substring(j, 2) = "擷圖" AndAlso CStr(tLine(j + 2)) = " " Then
                            rt1.Select(rt1.Text.IndexOf(tLine, StringComparison.Ordinal) + j, 2)

                            rt1.SelectionFont = New Font(rt1.Font.Name, rt1.Font.Size, FontStyle.Underline)
                        End If
                        j += 1
                    End While
                End If
            End While

            ' Second pass, rt1 only: each 【...】 span turns blue. tpis holds the most recent 【, so
            ' nested brackets colour from the inner opener.
            For j = 0 To rt1.TextLength - 1
                If rt1.Name = "rt1" Then
                    If CStr(rt1.Text(j)) = "【" Then tpis = j
                    If CStr(rt1.Text(j)) = "】" Then
                        rt1.Select(tpis, j - tpis + 1)
                        rt1.SelectionColor = Color.Blue
                    End If
                End If
            Next

            ' Clears the last selection so the box isn't left with a highlighted span.
            rt1.DeselectAll()
        Catch ex As Exception
            ' Any exception, such as an attachment number outside the bounds of att, ends the
            ' remaining styling and is shown in a message box.
            MsgBox("doRtTextChanged: " & ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Appends the request columns to the grid and adds one row per record. Records come from
    ''' funcsDesc through funcIds, or, when funcIds is Nothing, from the raw strings in sa2 split on
    ''' tp2. Columns are added on every call, so the grid passed in should start with none. showMode
    ''' 0 drops finished requests, 1 drops other users' private requests, and any other value keeps
    ''' every row with private details masked.
    ''' </summary>
    Public Sub filldgv(ByVal nfWidth As Integer, ByRef dgv As DataGridView, ByVal isShowExe As Boolean, _
                       Optional ByRef funcIds() As Integer = Nothing, _
                       Optional ByVal sa2() As String = Nothing, _
                       Optional ByVal showMode As Integer = 1)

        Dim i, n, cnt As Integer
        Dim sa1(-1) As String
        Try
            ' funcIds wins over sa2 when both are given; its length is the number of candidate
            ' records.
            If funcIds IsNot Nothing Then
                cnt = funcIds.Length
            Else
                cnt = sa2.Length
            End If
            With dgv
                .ReadOnly = True
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .Name = "dgv"
                .Margin = New System.Windows.Forms.Padding(0)

                ' Resulting indexes: 0 name, 1 submitter, 2 description, 3 creation time, 4
                ' public, 5 priority, 6 progress, 7 annotate, 8 execute when isShowExe, then the
                ' hidden comment column last (8 or 9). The keys are not in index order, and all
                ' later code addresses columns by index.
                .Columns.Add("c0", "功能名稱") '標題
                .Columns.Add("c1", "提交人") '用戶ID
                .Columns.Add("c2", "功能描述")
                .Columns.Add("c3", "建立時間")
                .Columns.Add("c4", "公開")
                .Columns.Add("c9", "優先")
                .Columns.Add("c5", "進度")
                .Columns.Add("c6", "加註")
                If isShowExe Then .Columns.Add("c7", "執行")
                .Columns.Add("c8", "註解")
                ' Only the last column, the comment thread, is hidden; the unread check below
                ' reads it back from there.
                .Columns.Item(.Columns.Count - 1).Visible = False
            End With
            ' dcs1 marks unread discussion and the viewer's own submissions; dcs2 marks finished
            ' progress.
            Dim dcs1 As New DataGridViewCellStyle
            dcs1.ForeColor = Color.Red
            dcs1.BackColor = Color.LightYellow
            dcs1.Font = New Font("Arial", 10, FontStyle.Bold)
            Dim dcs2 As New DataGridViewCellStyle
            dcs2.ForeColor = Color.Blue
            Dim strss() As String = Nothing
            ' With no ids and no raw records, one placeholder row is shown with its message in the
            ' submitter column and every other cell empty.
            If funcIds Is Nothing AndAlso (sa2 Is Nothing OrElse sa2.Length = 0) Then
                dgv.Rows.Add()
                With dgv
                    For j As Integer = 0 To dgv.Columns.Count - 1
                        .Item(j, n).Value = ""
                    Next
                    .Item(1, n).Value = "目前尚無任何個人功能"
                End With
            Else
                ' init_ReadDone receives cmtReadDone with mode 0 before the loop, and every added
                ' row is then checked against that array.
                init_ReadDone(decDir, cmtReadDone, 0)
                Dim doSub As Boolean
                Dim j As Integer
                ' Filtered records still use an iteration but add no row, so the grid may end up
                ' with fewer rows than cnt.
                For i = 0 To cnt - 1
                    ' sa1 stays empty when no raw records are given, which is what switches strss
                    ' to the funcsDesc record.
                    If sa2 IsNot Nothing Then
                        sa1 = Split(sa2(i).Trim, tp2)
                    End If
                    If sa1.Length > 0 Then
                        strss = sa1
                    Else
                        strss = CType(funcsDesc(funcIds(i)), String())
                    End If
                    ' A row is masked when the request is private, was submitted by someone else,
                    ' and the viewer isn't "sysop"; this submitter comparison is case-sensitive,
                    ' unlike the highlight further down.
                    doSub = (strss(5).Trim = "否") AndAlso (strss(1).Trim <> userData(0)) AndAlso (userData(0) <> "sysop")
                    ' Rows skipped here don't advance n, so n always equals the index of the row
                    ' just added.
                    Select Case showMode
                        Case 0
                            If strss(6) = "已經完成" Then Continue For
                        Case 1
                            If doSub Then Continue For
                    End Select
                    dgv.Rows.Add()
                    ' Field-to-column mapping: fields 0-3 go to columns 0-3, with 0 and 2 shown as
                    ' "*" when masked; field 5 goes to column 4 and field 6 to column 6. Field 4
                    ' is never shown.
                    For j = 0 To 5
                        If j < 4 Then
                            If doSub Then
                                If j = 0 OrElse j = 2 Then
                                    dgv.Item(j, n).Value = "*"
                                Else
                                    dgv.Item(j, n).Value = strss(j)
                                End If
                            Else
                                dgv.Item(j, n).Value = strss(j)
                            End If
                        ElseIf j = 5 Then
                            dgv.Item(j + 1, n).Value = strss(j + 1)
                            ' A progress value of "已經完成" turns the progress cell blue.
                            If strss(j + 1) = "已經完成" Then
                                dgv.Item(j + 1, n).Style = dcs2
                            End If
                        Else
                            dgv.Item(j, n).Value = strss(j + 1)
                        End If
                    Next
                    ' Column 7 is the annotate column; a masked row gets "*" there and in the next
                    ' column, so it offers neither comments nor an execute link.
                    Dim iSave As Integer = 7
                    If doSub Then
                        dgv.Item(iSave, n).Value = "*"
                        dgv.Item(iSave + 1, n).Value = "*"
                    Else
                        dgv.Item(iSave, n).Value = "◎"
                        If isShowExe Then
                            dgv.Item(iSave + 1, n).Value = "Go"
                        End If
                        ' The comment thread, field 7, goes to column 9 when ids were given and to
                        ' column 8 otherwise. In the layouts built with ids and an execute column
                        ' (10 columns) or raw records without one (9 columns), that is the hidden
                        ' last column.
                        If funcIds IsNot Nothing Then
                            j = iSave + 2
                        Else
                            j = iSave + 1
                        End If
                        dgv.Item(j, n).Value = strss(iSave)
                        ' The thread is read back from the grid's last column, so the check uses
                        ' exactly what the row holds.
                        Dim st As String = CType(dgv.Item(dgv.Columns.Count - 1, n).Value, String)
                        ' Submitter (column 1) and creation time (column 3) form the key into
                        ' cmtReadDone; any result other than -1, that is 0, 1 or 2, marks the row.
                        If doCheckNewCmt(cmtReadDone, st, CStr(dgv.Item(1, n).Value), CStr(dgv.Item(3, n).Value)) <> -1 Then
                            Dim hideCnt As Integer
                            ' Uses 3 when the parent's caption is "個人專屬功能列表" and 2 otherwise. For
                            ' a 10-column grid with the execute column and a 9-column grid without
                            ' it, both give column 7, the annotate marker.
                            If dgv.Parent.Text = "個人專屬功能列表" Then
                                hideCnt = 3
                            Else
                                hideCnt = 2
                            End If

                            dgv.Item(dgv.Columns.Count - hideCnt, n).Style = dcs1
                        End If
                    End If
                    ' The priority column takes the record's last field.
                    dgv.Item(5, n).Value = strss(UBound(strss))
                    If dgv.Item(1, n).Value <> "" Then
                        ' Rows whose submitter matches the viewer, ignoring case, get the red
                        ' highlight on the submitter cell.
                        If LCase(dgv.Item(1, n).Value) = LCase(userID) Then
                            dgv.Item(1, n).Style = dcs1
                        End If
                    End If
                    n += 1
                Next
            End If

            With dgv
                ' Sorts by priority, then by creation time. Creation times are zero-padded
                ' "yyyy/MM/dd@HH:mm:ss" text, so descending string order puts the newest request
                ' first.
                .Sort(.Columns(5), System.ComponentModel.ListSortDirection.Descending)
                .Sort(.Columns(3), System.ComponentModel.ListSortDirection.Descending)
            End With
            ' CInt(True) is -1, so the flag arrives as a non-zero integer whenever the execute
            ' column exists.
            If Me.WindowState <> FormWindowState.Minimized Then adjFuncsListDgvWidth(nfWidth, CInt(isShowExe), dgv)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a row's comment thread has news for the viewer. cmt holds entries ended by
    ''' "◇◆"; only the newest entry's timestamp is compared with the read-state entry whose
    ''' submitter and submit time match. Returns -1 when nothing is newer or the entry has no
    ''' timestamp field, and 0 when the timestamp is blank. Returns 1 when it's newer, the stored
    ''' mark is blank, the array is empty, or no entry matches a non-empty thread; returns 2 when
    ''' nothing matches and the thread is empty.
    ''' </summary>
    Private Function doCheckNewCmt(ByRef rDArray() As Object, _
                               ByRef cmt As String, _
                               ByVal submitter As String, _
                               ByVal submittime As String) As Integer
        Dim res As Integer = -1
        Dim rstr() As String = Split(cmt, "◇◆")
        ' Threads end with "◇◆", so the last split piece is usually empty and the one before it is
        ' the newest comment; the rstr(0) test keeps a wholly empty thread from reading index -1.
        Dim ist As String = rstr(UBound(rstr)).Trim
        If ist = "" AndAlso rstr(0) <> "" Then
            ist = rstr(UBound(rstr) - 1).Trim
        End If
        ' The newest entry split on "○●" gives author, flag, timestamp and text; only index 2, the
        ' timestamp, is used.
        Dim rrstr() As String = Split(ist, "○●")
        Dim npArray() As Object
        Dim i As Integer
        If rDArray.Length > 0 Then
            Dim dt1, dt2 As Date
            Dim tt1, tt2 As Integer
            Dim dt1Arr(), dt2Arr() As String
            For i = 0 To UBound(rDArray)
                npArray = CType(rDArray(i), Object())
                ' Entries that are Nothing are skipped, and both key parts must match exactly,
                ' including case.
                If npArray IsNot Nothing AndAlso submitter = npArray(0) AndAlso submittime = npArray(1) Then
                    ' Fewer than three "○●" parts means there is no timestamp to compare, so the
                    ' result stays -1.
                    If UBound(rrstr) < 2 Then Exit For
                    If rrstr(2).Trim = "" Then
                        res = 0
                        Exit For
                    Else
                        ' Both marks have the form "date@HH:mm:ss". The date part is parsed, and
                        ' the time loses its colons, so "19:56:21" becomes 195621 and compares as
                        ' a number.
                        dt1Arr = Split(CStr(npArray(2).trim), "@")
                        dt2Arr = Split(rrstr(2).Trim, "@")
                        If npArray(2).trim = "" Then
                            res = 1
                        Else
                            dt1 = Date.Parse(dt1Arr(0))
                            dt2 = Date.Parse(dt2Arr(0))
                            tt1 = CInt((dt1Arr(1)).Replace(":", ""))
                            tt2 = CInt((dt2Arr(1)).Replace(":", ""))
                            ' Newer means a later date, or the same date with a later time; the
                            ' empty Then branch keeps -1 for equal or older marks. A read mark of
                            ' 195513 and a comment at 195621 on the same date gives 1.
                            If dt2.CompareTo(dt1) <= 0 AndAlso (dt2.CompareTo(dt1) <> 0 OrElse tt2 <= tt1) Then
                            Else
                                res = 1
                            End If
                        End If
                        Exit For
                    End If
                End If
            Next
            ' After the loop, i equals rDArray.Length only when no entry matched; an Exit For
            ' leaves it smaller.
            If i = rDArray.Length Then
                If cmt IsNot Nothing AndAlso cmt.Trim <> "" Then
                    res = 1
                Else
                    res = 2
                End If
            End If
        Else
            ' With no read-state entries at all, every thread counts as new.
            res = 1
        End If
        Return res
    End Function

    ''' <summary>
    ''' Sets request-grid widths from a total split into eighths. Columns 0-5 get fixed fractions,
    ''' one further eighth is held back, and the rest goes to progress and, in the execute layout,
    ''' the fixed annotate and execute columns. For 780, the eighth is 98 (97.5 rounds to even),
    ''' columns 0-5 get 98, 69, 245, 78, 39 and 39 (total 568), leaving 780 - 98 - 568 = 114.
    ''' </summary>
    Private Sub adjFuncsListDgvWidth(ByVal nfwidth As Integer, ByVal isshowexe As Integer, ByRef dgv As DataGridView)
        Try
            With dgv
                .BorderStyle = BorderStyle.FixedSingle
                Dim colWith As Integer = CInt(nfwidth / 8)

                .Columns(0).Width = colWith * 1
                .Columns(1).Width = CInt(colWith * 0.7)
                .Columns(2).Width = CInt(colWith * 2.5)
                .Columns(3).Width = CInt(colWith * 0.8)
                .Columns(4).Width = CInt(colWith * 0.4)
                .Columns(5).Width = CInt(colWith * 0.4)
                Dim sw As Single
                For i As Integer = 0 To 5
                    sw += .Columns(i).Width
                Next
                Dim fw As Integer = CInt(nfwidth - colWith - sw)
                Dim idx As Integer
                idx = 6
                ' With the execute column, execute gets 40, annotate 55, progress 114 - 55 = 59 in
                ' the 780 example, and the hidden comment column its minimum; all ten widths are
                ' then saved to tdgvColWidth.
                If isshowexe <> 0 Then
                    .Columns(idx + 2).Width = 40
                    .Columns(idx + 1).Width = 55
                    .Columns(idx).Width = fw - .Columns(idx + 1).Width
                    .Columns(idx + 3).Width = .Columns(idx + 3).MinimumWidth
                    ReDim tdgvColWidth(9)
                    For i As Integer = 0 To 9
                        tdgvColWidth(i) = .Columns(i).Width
                    Next
                Else
                    ' Without it, progress takes the whole remainder (114 for 780), the hidden
                    ' comment column at index 8 its minimum, and annotate keeps its current width.
                    .Columns(idx).Width = fw
                    .Columns(idx + 2).Width = .Columns(idx + 2).MinimumWidth
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the board-topic grid in the same way: six columns appended, one row per topic (all of
    ''' bbTopics, or those picked by bbtopicIndex), and unread replies marked through doCheckNewCmt
    ''' against tpcReadDone. showMode is not read here.
    ''' </summary>
    Public Sub filldgv2(ByVal nfWidth As Integer, ByRef dgv2 As DataGridView, _
                        Optional ByRef bbtopicIndex() As Integer = Nothing, _
                        Optional ByVal showMode As Integer = 1)
        Dim i, j, ri, cnt As Integer
        Dim sa1(-1) As String
        If bbtopicIndex IsNot Nothing Then
            cnt = bbtopicIndex.Length
        Else
            cnt = bbTopics.Length
        End If

        With dgv2
            .ReadOnly = True
            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .Name = "dgv2"
            .Margin = New System.Windows.Forms.Padding(0)

            .Columns.Add("c0", "標題") '標題
            .Columns.Add("c1", "作者") '用戶ID
            .Columns.Add("c2", "時間")
            .Columns.Add("c3", "內容")
            .Columns.Add("c4", "註解")
            .Columns.Add("c5", "回應") '回複數
            ' Count - 2 is column 4, the comment thread, hidden but read back for the unread
            ' check; column 5 carries the "◎" reply marker.
            .Columns.Item(.Columns.Count - 2).Visible = False
        End With
        Dim dcs1 As New DataGridViewCellStyle
        dcs1.ForeColor = Color.Red
        dcs1.BackColor = Color.LightYellow
        dcs1.Font = New Font("Arial", 10, FontStyle.Bold)
        Dim dcs2 As New DataGridViewCellStyle
        dcs2.ForeColor = Color.Blue
        Dim dcs3 As New DataGridViewCellStyle
        dcs3.ForeColor = Color.DarkGreen
        dcs3.Font = New Font("Arial", 10, FontStyle.Bold)
        Dim tstrss() As String = Nothing
        ' With no topics, one placeholder row is shown with its message in the author column.
        If cnt = 0 Then
            dgv2.Rows.Add()
            With dgv2
                For j = 0 To dgv2.Columns.Count - 1
                    .Item(j, ri).Value = ""
                Next
                .Item(1, ri).Value = "目前尚無任何主題"
            End With
        Else
            ' Topics use their own read-state array, prepared with mode 1.
            init_ReadDone(decDir, tpcReadDone, 1)
            For i = 0 To cnt - 1
                If bbtopicIndex IsNot Nothing Then
                    tstrss = CType(bbTopics(bbtopicIndex(i)), String())
                Else
                    tstrss = CType(bbTopics(i), String())
                End If
                dgv2.Rows.Add()
                ' Fields are copied into columns by position, so a topic's fifth field, the
                ' thread, lands in hidden column 4.
                For j = 0 To UBound(tstrss)
                    dgv2.Item(j, ri).Value = tstrss(j)
                Next
                ' The reply marker is written after the copy, so it replaces whatever field landed
                ' in column 5.
                dgv2.Item(5, ri).Value = "◎"
                Dim st As String = CType(dgv2.Item(dgv2.Columns.Count - 2, ri).Value, String)

                ' Author (column 1) and time (column 2) form the read-state key.
                Dim res As Integer = doCheckNewCmt(tpcReadDone, st, CStr(dgv2.Item(1, ri).Value), _
                                                   CStr(dgv2.Item(2, ri).Value))
                If res <> -1 Then
                    ' 1 (newer reply) paints the reply marker red on yellow; 2 (no read-state
                    ' entry and no replies) turns the row's text green bold; 0 leaves the row
                    ' unchanged.
                    If res = 1 Then
                        dgv2.Item(dgv2.Columns.Count - 1, ri).Style = dcs1
                    ElseIf res = 2 Then
                        For j = 0 To dgv2.ColumnCount - 1
                            ' i equals ri here because every topic adds exactly one row; only
                            ' cells still using the row's default colour are restyled.
                            If dgv2.Item(j, i).Style.ForeColor = dgv2.Rows(i).DefaultCellStyle.ForeColor Then
                                dgv2.Item(j, i).Style = dcs3
                            End If
                        Next
                    End If
                End If
                ' ri counts added rows and moves in step with i, since no topic is skipped.
                ri += 1
            Next

        End If

        If Me.WindowState <> FormWindowState.Minimized Then
            With dgv2
                .BorderStyle = BorderStyle.FixedSingle
                ' The width is split into 5.5 parts: for 780 the unit is 142 (141.8 rounded),
                ' giving 142, 85, 142, 270, the hidden column's minimum, and 71.
                Dim colWith As Integer = CInt(nfWidth / 5.5)

                .Columns(0).Width = colWith * 1
                .Columns(1).Width = CInt(colWith * 0.6)
                .Columns(2).Width = colWith * 1
                .Columns(3).Width = CInt(colWith * 1.9)
                .Columns(4).Width = .Columns(4).MinimumWidth
                .Columns(5).Width = CInt(colWith * 0.5)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Shows a busy panel over nf until stopprogress is called; the caller pairs the two around
    ''' slow work.
    ''' </summary>
    Public Sub startprogress(ByRef nf As Form)
        pb = New miscDLL.progressPanel(200, 150, "處理中，請稍候...")
        nf.Controls.Add(pb)
        ' Subtracts two thirds of the panel's size from the form's centre, so a 200-wide panel on
        ' an 800-wide form starts at x = 400 - 133.3, about 267, up and left of true centring.
        pb.Location = New Point(CInt((nf.Width / 2) - (pb.Width * 2 / 3)), CInt(nf.Height / 2 - pb.Height * 2 / 3))
        pb.BringToFront()
        pb.Visible = True
        ' Repaints this form at once instead of waiting for the message loop, so the panel can
        ' appear before the caller starts blocking work.
        Me.Update()
    End Sub

    Public Sub stopprogress()
        ' The guard makes a call before any startprogress do nothing.
        If pb IsNot Nothing Then
            pb.stopProgressBar()
            pb.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns the raw request payload for an ID: a fixed sample for "demo" in any case, otherwise
    ''' the server's reply. A good reply begins with "ok" and uses the separators the parsers
    ''' expect.
    ''' </summary>
    Public Shared Function getUserFuncsFromID(ByVal uID As String) As String
        Dim cnt As Integer = 0
        Dim rstr As String = ""
        If LCase(uID) = "demo" Then
            ' Sample in the live format: "ok: ", records ended by tp1, fields split by tp2, and
            ' comment threads as entries ended by "◇◆" whose author, flag, timestamp and text are
            ' joined by "○●".
            rstr = "ok: 回測範例※★sysop※★以台指期為例，沒部位時，指數在季線只買，在季線下只賣；有部位時，守停損 200 點, 守移動停利 200 點 。※★2011/04/24@13:25:04※★2011/04/25@23:25:04※★是※★已經完成※★※★＃＊" & _
                "pacman※★sysop※★Work hard and play harder! (for Win XP only)※★2011/04/25@23:25:04※★2011/04/25@23:25:04※★是※★已經完成※★※★＃＊" & _
                "自訂周期※★tradera01※★自由設定分鐘線※★2011/05/05@15:32:20※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/18@06:08:48○●已經完成，請在 K 線圖分 K 下拉式視窗中輸入 1 ~ 30 的數字。◇◆" & _
                "tradera01○●O○●2011/07/22@15:41:53○●您好 希望能增加Tick ，且能自訂由多少Tick組成K棒，如 60Tick組成一根K棒，自訂的範圍在 10Tick ~  1000Tick。謝謝 ^ ^◇◆" & _
                "sysop○●O○●2011/07/23@01:47:07○●您好，應該是沒問題的，但想先請問您想如何使用此功能？因使用的情境關係到軟體更動的方向，所以想先請您簡述一下想法，以便我們設計的結果能更契合您的使用方式。◇◆" & _
                "tradera01○●O○●2011/07/23@07:03:11○●您好 使用的方式與分鐘K棒一樣。自訂的範圍在 10Tick ~  1000Tick 是便於規劃當沖或是波段交易。◇◆" & _
                "sysop○●O○●2011/07/23@11:52:55○●了解。我們會先將此功能 re-open，請等候完成通知。◇◆" & _
                "tradera01○●O:○●2011/08/09@16:35:32○●您好 不知道您自訂Tick開發的進度如何了，我想用新的方案取代，在此向您說聲抱歉，因為發現新方案更可達到我想要的效果。 新方案：自訂由多少口成交量組成K棒，如 500口組成一根K棒，自訂的範圍在 500 ~ 5000口。                使用的方式與分鐘K棒一樣。                自訂範圍是便於規劃當沖或是波段交易。而自訂Tick則由您斟酌是否繼續完成。謝謝 ^ ^◇◆" & _
                "sysop○●O:○●2011/08/09@21:02:17○●您好，目前需求開發是以提交的時間先後為開發依據，自訂 tick 的開發我們已經討論出開發方式，但尚未開始進行 (因在您之前的功能提交尚未完全完成)。至於您的新方案，與自訂 tick 的開發類似，所以變更幅度不大。您的新方案完成時，線型的選擇項目 (本來是 1/2/.../N/日/週/月) 會改為量的大小 (500~5000 口)。但這 500 口可能跨越好幾分鐘、或是在一分鐘內就完成，所以 K 棒的出現與時間就沒有相關，而是視當時量的狀況。◇◆" & _
                "sysop○●O:○●2011/09/01@21:54:25○●您好, 我們最近在開發自訂指標及買賣訊號功能, 此項功能會納入一同開發, 待完成後會一併通知, 謝謝!◇◆" & _
                "sysop○●O:○●2011/10/01@01:27:57○●您好, 此功能已可在 自訂指標 裡使用。請依照下列步驟試試看: (1) 在任一K線圖按右方 星星 按鈕叫出 自訂指標(2) 點選左方鈕, 並在右方選擇◇◆" & _
                "sysop○●O:○●2011/10/01@01:29:20○●較詳細的明, 之後會放在網站上, 屆時會在登入頁面公布.◇◆" & _
                "tradera01○●O:○●2011/10/06@09:32:10○●感謝您，您辛苦了 ^ ^◇◆" & _
                "traderb02○●O:○●2011/10/06@10:05:51○●建議自訂tick 繼續開發~~謝謝◇◆" & _
                "sysop○●O:○●2011/10/06@11:43:58○●請問 traderb02 有沒有甚麼特別需求? 我們會按照持續增加自訂指標豐富性, 如果您有需求, 請告訴我們, 我們可以一起做.◇◆" & _
                "traderb02○●O:○●2011/10/06@15:13:05○●目前同量K每天沒連續,建議K棒每天能夠連續◇◆" & _
                "sysop○●O:○●2011/10/06@15:21:52○●OK. 那此項目再 re-open。◇◆" & _
                "sysop○●O:○●2011/10/28@03:34:17○●連續同量Ｋ棒已經完成，同時也解決了一些相關的問題，請更新後試試看。◇◆※★＃＊" & _
                "指標※★tradera01※★價格通道指標※★2011/05/05@17:31:51※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/11@14:56:17○●因指標定義各人不同，請提供您的定義 (如有數學式，則更為清楚)◇◆" & _
                "tradera01○●O○●2011/05/12@14:59:26○●您好◇◆" & _
                "sysop○●O○●2011/05/13@23:55:35○●此範例的意思是，取前面 20 根 K 棒的最低點設為 var0, 最高點設為 var1 嗎？(目前的 CurrentBar 包含在 20 裡嗎?)但 condition1 的意思看不懂，請再解釋一下，Displace 指的是？◇◆" & _
                "tradera01○●O○●2011/05/15@15:06:27○●◇◆" & _
                "sysop○●O○●2011/05/16@23:32:09○●多謝釋疑，現在已經清楚許多。◇◆" & _
                "tradera01○●O○●2011/05/17@15:12:36○●您好 圖已寄出。此指標是與 K 線結合使用。◇◆" & _
                "sysop○●O○●2011/05/19@00:28:46○●圖已收到，謝謝。因我們還有其他功能的開發進度，所以使用者功能有時完成時間較不一定，敬請等候功能完成通知。◇◆" & _
                "sysop○●O○●2011/05/26@18:42:50○●你好，目前正在開發價格通道指標，如您需要 Displace 參數，請說明正負值是往前或往後位移。根據 Length 參數的例子，目前設計是假設正值為往前位移 (意指 CurrentBar 算出的上下軌秀在前面某根 bar)，而負值則是往後位移。◇◆" & _
                "tradera01○●O○●2011/05/27@08:14:25○●您好請您依[正值為往前位移]，而[負值往後位移]設計即可，謝謝  ^ ^   ◇◆" & _
                "sysop○●O○●2011/06/01@13:51:54○●已經完成，請試試看。◇◆" & _
                "sysop○●O○●2011/06/01@13:56:15○●選擇指標即可使用。◇◆" & _
                "tradera01○●O○●2011/06/01@15:21:56○●◇◆" & _
                "sysop○●O○●2011/06/22@15:04:17○●附上您之前寄來的價格通道指標範例圖.《》附檔1◇◆※★＃＊" & _
                "隨機選取日期※★traderc03※★能否多一個隨機選日期的功能？且選到後將前一天的一併顯示出來?※★2011/05/05@20:07:29※★2011/05/15@22:03:34※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/16@01:01:04○●已經完成。請在主畫面選擇 模式)。◇◆※★＃＊" & _
                "技術指標※★TraderD04※★可否提供技術指標：KD......，作為操盤參考，比較接近真實操盤情況，謝謝！！※★2011/05/06@07:14:28※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/11@15:00:12○●可以的。但由於我們認為 KD 等技術指標用處不大，所以在我們的規劃裡，指標的設計會較晚些。目前我們想做的是，由各位自訂指標的彈性做法。如果您希望如何設計自己的指標，也可以提出來一起討論。◇◆" & _
                "sysop○●O○●2011/06/01@13:55:58○●KD 已經完成，請試試看。◇◆※★＃＊" & _
                "較正確的五分即時K棒※★traderc03※★即時五分K跟券商的差很多 像我只看K棒操作  點位差太多就失去意義  至少K棒的高低點要正確吧※★2011/05/06@21:03:47※★※★是※★正在進行※★" & _
                "sysop○●O○●2011/05/11@15:02:57○●即時資料的準確性正在加強中，但其準確度來自於資訊源夠不夠即時。◇◆※★＃＊" & _
                "功能鍵※★tradere05※★鍵盤下單能否用方向鍵和增加追價鍵的功能※★2011/05/07@19:20:36※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/11@15:04:42○●使用方向鍵是可以的，正在進行。另外，請教追價鍵的意義為何？和市價單有何差別？◇◆" & _
                "sysop○●O○●2011/05/18@06:09:48○●(1) 鍵盤下單使用方向鍵已經完成，請在 裡自行定義。◇◆" & _
                "sysop○●O○●2011/07/19@13:33:36○●!◇◆※★＃＊" & _
                "今日/本月即時模式，盤前預掛單※★sysop※★今日/本月模式與期交所同步開盤，可否增加盤前預掛買賣單功能。※★2011/05/11@22:03:34※★2011/05/10@22:03:34※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/11@22:08:53○●已經完成。在選式後，可在右下方使用限價預掛買賣單。預掛的單會顯示在◇◆※★＃＊" & _
                "分線※★traderf06※★我要KD指標  與  2分線※★2011/05/12@12:22:07※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/13@02:52:59○●自訂分線正在進行中。但由於我們認為 KD 等技術指標用處不大，所以在我們的規劃裡，指標的設計會較晚些。目前我們想做的是，由各位自訂指標的彈性做法。如果您希望如何設計自己的指標，也可以提出來一起討論。◇◆" & _
                "sysop○●O○●2011/05/18@06:11:30○●(1) 自訂分線已經完成，請在 K 線圖分 K 下拉式視窗中輸入 1 ~ 30 的數字。(2) KD 尚在進行中。◇◆" & _
                "sysop○●O○●2011/06/01@13:56:46○●KD 已經完成，請試試看選擇指標即可使用。◇◆※★＃＊" & _
                "價格座標右移和改成線性刻度※★traderc03※★1.將價格座標移到右邊方便觀察2.刻度改成以5或10為倍數的線性刻度※★2011/05/13@19:36:41※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/13@23:47:14○●1. 請問你要的是將左邊的價格和右邊的 K 棒資訊位置互換嗎？還是價格放右邊，K 棒資訊也要留著？2. 5 或 10 為倍數的刻度可以做，但有些細節需要再確認，假設最低點是 8982，你要的是 8982/8987/8992/....，還是 8980/8985/8990/... ？◇◆" & _
                "tradera01○●O○●2011/05/20@14:00:55○●您好◇◆" & _
                "sysop○●O○●2011/05/20@15:44:28○● OK. 會先採用您的意見，如 traderc03 有回覆其他想法，則會一同考量。多謝。◇◆" & _
                "sysop○●O○●2011/06/01@13:58:45○●價格座標已可調整位置。◇◆※★＃＊" & _
                "在[加註意見]此功能增加上傳圖片的功能※★sysop※★As title.※★2011/05/15@17:38:20※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/06/22@14:53:05○●已經完成.《》附檔1《》附檔2《》附檔3◇◆" & _
                "sysop○●O○●2011/06/22@15:21:41○●請點選會變為綠色 (表示已選擇檔案).◇◆※★＃＊" & _
                "增加[學習歷程]的分析內容※★tradera01※★如:勝率、平均獲利金額、平均虧損金額、獲利虧損比、損益曲線圖。或者於交易結束後直接顯示此次交易之分析，不透過[學習歷程]之功能。※★2011/05/17@21:12:17※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/19@17:02:22○● 多謝意見，我們也正在開發類似功◇◆" & _
                "tradera01○●O○●2011/05/19@23:27:06○●您好附上一個網頁供您參考  http://www.algostars.net/trade_system/system_perf/307我只需要基本的勝率、平均獲利金額、平均虧損金額、獲利虧損比、損益曲線圖即可，網頁裡的其他分析項目則由您斟酌設計。◇◆" & _
                "sysop○●O○●2011/05/20@16:01:29○● 多謝，您的資訊很有幫助。 我們在想的智慧型系統，其實可以想像成一個導師。在操作的過程中，會根據使用者的每個動作 (例如凹單不停損或是把停損點取消)，提醒使用者要守紀律，培養自律習慣。 ◇◆" & _
                "tradera01○●O○●2011/05/20@18:21:51○●您好◇◆" & _
                "sysop○●O○●2011/05/20@21:54:29○●多謝，您的回應很多地方與我們不謀而合。除了對話筐 (比較擾人但具強制性，適合初學者)，我們也想合有經驗者提醒用) 以及許多其他方式 (如音效等)，目的都在於輔助學習，建立紀律。◇◆" & _
                "sysop○●O○●2011/06/27@18:05:16○●您好, 今日已增加分析功能於.◇◆" & _
                "sysop○●O○●2011/06/28@02:11:49○●已加入.◇◆" & _
                "tradera01○●O○●2011/06/28@19:26:42○●您好感謝您的付出與堅持，您辛苦了，謝謝 ^ ^◇◆" & _
                "traderg07○●O○●2011/07/13@02:12:27○●您好~((希望提高上限至2000左右))感謝~◇◆" & _
                "sysop○●O○●2011/07/13@11:49:15○●OK. 請等候完成通知。◇◆" & _
                "sysop○●O○●2011/07/19@12:25:48○●您好, 目前交易總數已經可以達到 3000 以上。 請試試看, 如有其他問題歡迎再提出來, 謝謝.◇◆※★＃＊" & _
                "是否能加入一個指標※★traderh08※★感謝你開發此軟體,讓廣大的散戶可以練習盤感,真是造福不少人               非常感謝!能否將RSI指標加入於功能內呢? 如果能自訂RSI參數就更好了※★2011/05/18@22:30:35※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/22@01:01:14○●可以的，最近在開發一個讓使用者自訂 K 線圖版面的模組，此模組可自訂一些資訊出現的位置，以及數字呈現的方式，裡面也會包含一些常見的技術指標，請等候功能完成通知。如您覺得這套軟體不錯，也請幫忙推廣給需要的朋友，我們希望能藉由更多人的加入及回饋，使得這套軟體更加好用。謝謝！◇◆" & _
                "sysop○●O○●2011/06/01@13:59:12○●RSI 已經完成，請試試看。◇◆" & _
                "traderh08○●O○●2011/06/24@14:03:54○●RSI公式可否修正為ＲＳＩ＝１００－〔１００／（１＋ＲＳ）〕 謝謝~◇◆" & _
                "sysop○●O○●2011/06/24@14:13:28○●可以的. 會多加一個選項讓您使用, 請等候完成通知.◇◆" & _
                "sysop○●O○●2011/07/04@16:04:44○●您好, 已新 項提供您使用, 請參考附檔 1 在自訂版面中設定. 謝謝.《》附檔1◇◆※★＃＊" & _
                "波段區間可以擴到大以年為單位嗎?※★traderi09※★目前波段最大只到月，可以擴大到年嗎?※★2011/05/24@06:36:38※★※★是※★已經完成※★" & _
                "traderi09○●O○●2011/05/24@06:46:51○●可以也增加不同時序跳動單位的功能嗎?如以，分、時、日為跳動單位?謝謝，辛苦了!◇◆" & _
                "sysop○●O○●2011/05/25@13:51:26○●你好請等候功能完成通知。謝謝！◇◆" & _
                "sysop○●O○●2011/06/02@23:50:54○● 想請問，如果波段單要擴大到年，您要如何處理結算及換月價差？ 因為結算是實際會遭遇的狀況，所以我們才設計以一個月結算後的隔日開始到當月結算日為一個波段區間。 一般實際的做法，面臨結算前，都會先行換倉，以後我們也會朝近遠月複合操作來做設計。 在此先建議您採用結算後隔日建新倉的做法，如您覺得擴大到年有必要，也請您談談看您的想法。 或許有一些我們沒有考慮到的需求面。謝謝！◇◆" & _
                "traderi09○●O○●2011/06/03@06:05:10○●ok!謝謝。辛苦了。◇◆" & _
                "sysop○●O○●2011/06/28@14:30:59○●您好, 關於增加不同時序跳動單位的需求, 我們討論許久, 因影響到的軟體架構龐大, 所以會將此功能延後開發, 先向您說聲抱歉. 在此先提供您代替方案, 如您需要較快的跳動, 建議可將速度調高至 60 倍以上 (等同以動單位), 以一天開盤 5 小時為例，本需 300 分鐘, 則只要 5 分鐘即可跑完.  一個月 20 天交易日, 則需時 100 分鐘. 如速度為 99, 則只需 60 分鐘即可練習一個月. ◇◆" & _
                "traderi09○●O○●2011/07/01@09:15:41○●OK!辛苦了，謝謝。◇◆" & _
                "sysop○●O○●2011/07/08@15:00:12○●您好，經過討論，我們思考了一些方法來設法達到您的需求。我們目前正在開發一些機制，以達到支援 1分/2分/N分/時/日 為跳動單位，也就是 60/120/180/N*60/3600/18000 倍的播放機制。另外，也會支援步進模式，讓使用者 One Click One Step，一步步播放下一根 K 棒。如果您還有其他的想法，歡迎再提出來，我們可以在開發此功能時一併做好。◇◆" & _
                "sysop○●O○●2011/07/19@12:42:32○●您好, 目前已經加入新的機制, 經由測試, 可達 300 倍速, 300 倍 = 1 秒鐘顯示 5 根 1 分 K 棒  => 一天 300 根 K bar 需 60 秒 => 一個月約 20 交易日需時 20 分鐘)◇◆" & _
                "traderi09○●O○●2011/07/20@08:24:01○●感恩!謝謝無私的奉獻。◇◆" & _
                "sysop○●O:○●2011/10/28@03:46:29○●以分、時、日為跳動單位已經完成，請參考附檔 1。另外，亦提供步進模式及預設速度。《》附檔1◇◆※★＃＊" & _
                "速度※★traderj10※★請問速度可否一次加減 5 而不是加減1 . 1,5,10,15~100倍, 謝謝！※★2011/05/26@15:24:37※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/27@13:41:50○●可以的。在下一版更新時，請在裡設定速度增減的跳動值。謝謝。◇◆" & _
                "sysop○●O○●2011/06/01@14:00:34○●已經完成，。◇◆※★＃＊" & _
                "五檔資料※★TRADERK11※★首先感謝貴站如此慷慨免費讓眾多投資者使用貴站之模擬軟體讓眾多散戶如獲至寶!但能否請貴站也將五檔資料一同設定讓每分鐘五檔的買賣資料同步化讓投資者在買賣時多一項資訊以便進出場之依據!謝謝!※★2011/05/26@17:51:57※★※★否※★已經完成※★" & _
                "sysop○●O○●2011/05/29@01:21:15○● 目前我們尋找不到任何有提供五檔資料的來源，因無資料，所以無法提供。 如果您有資料，且知道來源為何，請不吝告知，我們會盡快提供在軟體內。◇◆" & _
                "sysop○●O○●2011/06/10@01:02:04○●  近期我們會推出閃電下單的功能，裡面的上下五檔是根據當下情境模擬而得的資料，請您參考看看。◇◆" & _
                "sysop○●O○●2011/06/16@23:20:28○● 初版快速下單已經推出，其中五檔的資訊，是根據當下的成交量以及價格波動，模擬計算而得的。雖不如真實資訊，但也有參考依據。如果我們有了真實五檔的資訊，便會以真實資訊取代。 在此先提供您此項替代方式。◇◆" & _
                "sysop○●O○●2011/08/01@01:28:18○●您好，我們會先將此項目設為。當尋找到真實的五檔資訊時，便會在此通知。謝謝!◇◆※★＃＊" & _
                "技術指標※★tradera01※★希望能增加均線的數量※★2011/05/27@17:35:05※★※★是※★已經完成※★" & _
                "tradera01○●O○●2011/05/27@17:46:53○●您好希望能增加均線的數量，至少3條，且能選擇是依據最高價、最低價、收盤價或開盤價做移動平均，謝謝  ^ ^◇◆" & _
                "sysop○●O○●2011/05/29@01:37:15○● OK. 之後會新增至 5 條，根據開/高/低/收來做也是可以的，請等候完成通知。另外，請問你說，指的是什麼？◇◆" & _
                "tradera01○●O○●2011/05/29@13:37:48○●您好抱歉，少打兩個字，即做（非指Displace）。◇◆" & _
                "sysop○●O○●2011/06/11@01:19:21○● 已經完成。請在設定。◇◆※★＃＊" & _
                "技術指標※★traderl12※★加技術指標, 布林通道※★2011/05/28@09:17:34※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/05/29@01:41:23○● 您好，由於指標意義及計算方式個人不同，請您定義布林通道。(請提供數學式，或說明網頁，以及所需要的參數，和圖檔等。) 目前由於加註意見還無法附圖，如有圖檔請寄送至 sysop@helpdesk.example ，謝謝！◇◆" & _
                "sysop○●O○●2011/07/04@15:56:23○●您好, 今日新版更新已經加入 Bollinger Band, 請參考附檔 1 及附檔 2 在功能中設定. 謝謝.《》附檔1《》附檔2◇◆※★＃＊" & _
                "閃電下單夾※★traderm13※★請您開發可用觸價和停損價下單的閃電下單夾，謝謝您※★2011/06/09@11:30:57※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/06/10@00:58:22○● 閃電下單的功能已經在開發中，近期會推出初版讓大家用看看。 如您有喜好的功能或界面，也歡迎提供，我們會在開發過程加入您的需求。 如有圖檔可寄至 sysop@helpdesk.example◇◆" & _
                "sysop○●O○●2011/06/16@17:44:05○● 初版已經完成。◇◆※★＃＊" & _
                "均線※★tradern14※★是否能設計EMA隻均線※★2011/06/12@19:40:28※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/06/13@10:45:41○● 可以的，請等候完成通知。◇◆" & _
                "sysop○●O○●2011/06/14@15:03:26○● HI 您好，我們正在開發此功能，但為避免與您的 EMA 定義不同，想請問您的 EMA 要如何計算？ 可否提出數學算式或說明網頁，以便納入我們的設計中。謝謝！◇◆" & _
                "sysop○●O○●2011/07/04@16:11:53○●您好, 已經新增 EMA 的選項, 請參考附檔 1 及 2 使用滑鼠右鍵選單或在自訂版面中設定. 設定時, 您可點選問號按鈕了解詳細計算方式.《》附檔1《》附檔2◇◆※★＃＊" & _
                "添加視窗※★traderg07※★交易明細表(分時明細)感謝!!※★2011/06/16@21:05:41※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/06/16@23:11:40○● Hi 您好，有 未成交委託/已成交委託/未平倉 三類資訊，不知是否是你要的？                如需要更詳細的資訊或其他任何需求, 請再說明, 謝謝!◇◆" & _
                "traderg07○●O○●2011/06/17@00:35:25○●您好~我舉例一下~   時間  /  買價  /  賣價  /  成交價 /  口數市場逐筆撮合明細◇◆" & _
                "sysop○●O○●2011/06/18@00:27:22○● OK. 請等候功能完成通知。◇◆" & _
                "sysop○●O○●2011/06/28@02:23:11○●已經完成. 請在.◇◆" & _
                "traderg07○●O○●2011/06/29@00:23:57○●狀況回報: 時間對不上~明細表時間超前~◇◆" & _
                "sysop○●O○●2011/06/29@00:45:32○●多謝回報, 此問題我們也發現了, 會在下一版更新時更正.◇◆" & _
                "sysop○●O○●2011/07/04@16:16:36○●您好, 今日更新已加入此問題之 bug fix. 請您再試試看, 如果還有其他問題, 請隨時再告訴我們.◇◆※★＃＊" & _
                "分線※★tradero15※★想要有三分線  和MACD可看※★2011/06/18@15:30:35※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/06/19@00:03:45○● Hi 您好，目前已經支援 1~30 分任一分線的功能，請在線型選擇下拉列表 (點選會秀出 1/5/10/15...日/週/月 那個) 裡輸入 1~30 的任一數字即可。◇◆" & _
                "sysop○●O○●2011/07/04@16:20:57○●您好, 已經加入 MACD 指標, 請參考附檔 1 及 2 在自訂版面中設定, 謝謝.《》附檔1《》附檔2◇◆※★＃＊" & _
                "KD的說明線※★traderj10※★KD值最左邊目前是100-65-30-0,煩請改成100-80-50-20-0,謝謝感謝！※★2011/06/22@22:07:33※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/06/22@23:59:52○●您好, 技術指標之後會改為 100-50-0 並且可以設定上下限, 也就是使用者可自訂超買/超賣區.  例如您的例子, 80/20 便是上下限. 請等完成通知. 謝謝.◇◆" & _
                "sysop○●O○●2011/07/04@16:27:20○●您好, 已加入 KD 指標上下限 (超買超賣指示) 設定, 請參考附檔 1 在自訂版面中設定.  KD 指標的值域為 0 ~ 100, 因此最上方的 100 及最下方的 0 便省略標示以節省顯示空間, 也較為美觀不擁擠.《》附檔1◇◆※★＃＊" & _
                "技術指標※★tradera01※★ＳＡＲ指標※★2011/06/29@20:04:53※★※★是※★已經完成※★" & _
                "tradera01○●O○●2011/06/29@20:13:09○●您好希望能增加ＳＡＲ指標，附上圖檔與說明網頁供您參考。http://fund.standardchartered.com.tw/z/glossary/glexp_5173.djhtm其中AF加速因子與AF最大值，希望可自行定義，謝謝。◇◆" & _
                "sysop○●O○●2011/06/29@21:57:01○●附上您寄來的 SAR 圖檔.《》附檔2◇◆" & _
                "sysop○●O○●2011/06/29@21:59:48○●附圖檔功能似乎在網路狀況不好的時候, 會容易出問題, 導致無法附檔.  我們可能需要多找一些網路較慢的地方測試, 以增加附檔功能的可靠度.  造成您的不便請見諒.◇◆" & _
                "tradera01○●O○●2011/06/29@22:26:11○●您好請您亦測試圖檔格式，如 .jpg檔，檔案較 .bmp小，也許能節省上傳時間。◇◆" & _
                "sysop○●O○●2011/07/04@16:34:49○●您好, 已經加入 SAR 指標. 請在自訂版面中設定.。※★2011/06/30@16:55:34※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/07/01@11:08:10○●舉例來說, 您的需求是, 下方及中間 K 線圖都是台指期 1 分 K, 但下方圖採用延續上日, 而中間圖採用單日獨立嗎?◇◆" & _
                "sysop○●O○●2011/07/04@16:39:03○●您好, 已經加入選項, 可設定各別 K 線圖採用延續上日, 或單日獨立的設定. .《》附檔1◇◆" & _
                "traderi09○●O○●2011/07/05@12:25:07○●謝謝! 感恩!◇◆※★＃＊" & _
                "線圖顯示※★traderp16※★可否在價格座標上，增加即時的成交價的顯示，比較直觀。謝謝※★2011/07/06@21:22:03※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/07/06@21:59:42○●您好, 抱歉不太了解您的意思，可否再說明一下，或是您在其他軟體有用過類似功能，也可擷取圖檔後，使用附檔功能把相關圖檔附上，如此可以幫助我們釐清您的需求，以免做出來的功能不是您要的。謝謝!◇◆" & _
                "sysop○●O○●2011/07/08@00:07:42○●請參閱附檔。 將滑鼠移至 K 線圖時，會顯示十字線以及在右方顯示價格，您的意思是否是要將目前成交價如右方橘色框般顯示出來?《》附檔1◇◆" & _
                "sysop○●O○●2011/07/19@12:28:06○●您好, . 如您想要的功能不盡相同, 請隨時再提出來, 謝謝!◇◆" & _
                "sysop○●O○●2011/07/20@10:39:42○●您好, 下一版更新會將顏色改為上漲時紅色, 下跌時綠色, 則更為直觀. 謝謝!◇◆" & _
                "sysop○●O○●2011/07/22@11:38:49○●今日更新已經改成上漲紅色，下跌綠色。如有其他建議，歡迎再提出，謝謝!◇◆※★＃＊" & _
                "速度※★tradera01※★希望能將速度調高至300倍。※★2011/07/08@06:56:41※★※★是※★已經完成※★" & _
                "tradera01○●O○●2011/07/08@06:59:25○●您好> 關於速度是否能調高至300倍，以99倍看完一個交易日約10分鐘，> 若要看完一個波段則需約3小時，希望能將時間縮短至1小時左右。◇◆" & _
                "sysop○●O○●2011/07/08@14:56:21○●您好，下一版更新會開放至 300。◇◆" & _
                "sysop○●O○●2011/07/19@12:34:42○●您好, 目前已經加入新的機制, 300 倍功能經由測試, 已經可以在一分鐘準確顯示一天的 1 分 K 線圖. 請試試看.(300 倍 = 1 秒鐘顯示 5 根 1 分 K 棒 , so 一天 300 根 K bar 需 60 秒) 因加入新機制, 更動幅度較大, 需上線測試一段時間, 待穩定後, 會再加入更高倍數的播放機制, 以及步進模式.◇◆※★＃＊" & _
                "連續開盤※★traderb02※★希望將多日的盤串連在一起連續撥放※★2011/07/08@13:59:05※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/07/08@14:44:06○●您好，您是想要在當沖模式下，連續練習數日嗎?◇◆" & _
                "traderb02○●O○●2011/07/08@14:47:32○●是的,謝謝◇◆" & _
                "sysop○●O○●2011/07/08@15:09:53○●OK. 完成時會通知您。◇◆" & _
                "sysop○●O○●2011/07/26@03:42:46○●已完成，請參考附圖在 右上方設定。《》附檔1◇◆" & _
                "sysop○●O○●2011/07/26@22:50:57○●另外, 此模式可一直練習至當月結算日, 收盤後自動結算. (如同波段模式)◇◆※★＃＊" & _
                "威廉指標※★traderq17※★威廉指標 可輸入期間(0~999) , signal , 超買區 , 超賣區※★2011/07/11@15:00:42※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/07/11@23:23:15○●您好，因威廉指標計算的方式各人喜好不同，會影響 Y 軸數值的呈現方式，可否請您提供想要的算法和呈現的外觀?  如您有喜好的樣子，請說明一下，或附圖/網頁提供我們參考。謝謝!◇◆" & _
                "sysop○●O○●2011/07/26@03:44:47○●已完成，請在 設定。◇◆" & _
                "sysop○●O○●2011/07/26@14:04:44○●W%R 範例如 附檔 1 所示。《》附檔1◇◆※★＃＊" & _
                "波段單連續直到使用者自己按停止※★traderr18※★每日停止後，會出現是否繼續下一日             若是波段單, 可否讓他持續, 直到自己按停止謝謝※★2011/07/12@15:33:59※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/07/13@20:33:57○●OK. 下一版會多一個選項，可自動繼續下一日。◇◆" & _
                "sysop○●O○●2011/07/19@12:47:23○●您好, 目前已改為倒數 5 秒後, 繼續播放下一日。請試試看。 因軟體更動幅度較大，此功能或許需要測試一段時間，如有任何問題，請隨時告訴我們，謝謝!◇◆※★＃＊" & _
                "線圖顯示※★traders19※★K線圖，只出現一分鐘，其餘的都不要※★2011/07/13@18:15:14※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/07/13@19:34:51○●Hi, 您好, 你是只要顯示一個 1 分 K 線圖，其他兩個不要嗎? 如果不是，請再說明一下您的需求，謝謝!◇◆" & _
                "sysop○●O○●2011/07/13@19:40:01○●K 線圖個數 的選項放在 參數設定  比較不好用，之後會改成在 K 線圖右上方多幾個 icon，可以直接關閉/增加/設定線圖等等功能。◇◆" & _
                "sysop○●O○●2011/07/19@13:00:15○●您好, 目前功能需求區逾一個禮拜會將已解決項目標示為 已經完成。 如果 註解 1 尚未解決您的問題, 請再說明一下您的需求。謝謝! 由於 註解 2已經提出另一個需求項目，所以本項目視為 已經完成。◇◆※★＃＊" & _
                "多螢幕使用※★traderi09※★請問可以提供分割視窗，供多螢幕顯示使用嗎?謝謝!※★2011/08/11@19:05:47※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/08/12@02:14:28○●您好，請問你說的分割，指的是另外有獨立的視窗嗎?可否再稍微說明一下，您想要如何做分割，謝謝!◇◆" & _
                "traderi09○●O:○●2011/08/12@07:45:24○●例如：用A螢幕看五分線、十分線。B螢幕看30分線、60分線。或A螢幕看期貨、B螢幕看現貨。謝謝!◇◆" & _
                "sysop○●O:○●2011/08/12@14:17:43○●多視窗功能應該是沒問題的，請等候完成通知。◇◆" & _
                "sysop○●O:○●2011/11/11@16:35:16○●您好, 此項已經完成，請參考附檔1。做法: 點擊任一Ｋ線圖，按住左鍵不放，往右拖曳，放開左鍵，即可顯示成獨立視窗。《》附檔1◇◆※★＃＊" & _
                "時間軸功能※★tradert20※★是不是能在時間軸上加上拉bar，在不改變K棒大小比例的情形下，可以拉到之前的時間畫面看，不然要一直縮畫面，K會變得很小難以觀察。※★2011/08/12@15:27:04※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/08/12@15:42:08○●您好，目前已有提供，請參考附檔1，裡面游標便是指向時間軸 scroll bar。這是你要的嗎?《》附檔1◇◆" & _
                "sysop○●O:○●2011/08/12@15:46:52○●ScrollBar 目前提供三種模式， (1) 按 scrollbar 最左及最右邊的箭頭，一次移動一個 k bar. (2) 按 scrollbar 上空白的地方，一次移動數個 k bar (數目根據 k bar size) (3) 拖曳定位方塊至任意位置 請參考看看。◇◆" & _
                "tradert20○●O:○●2011/08/12@18:36:22○●有耶！拍謝我沒注意看到。◇◆" & _
                "sysop○●O:○●2011/08/12@18:59:30○●沒關係，那我先將此項設為完成。◇◆※★＃＊" & _
                "缺少99年10/09至10/20台指資料※★traderu21※★可請補上謝謝※★2011/08/17@17:45:19※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/08/17@22:28:45○●您好, 多謝您細心發現, 目前已經補上, 請登出後再登入更新即可.◇◆※★＃＊" & _
                "回測的疑問※★traderu21※★請問這軟體有回測的功能嗎,如果有是否有範例可供參考?煩請幫我解答謝謝※★2011/08/19@17:00:23※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/08/20@09:55:04○●您好，目前正在開發 自訂指標、買賣訊號，以及績效回測的功能，預計近期會推出。此功能會與主畫面連結，也就是說，可以對某日/某月/某種盤型做交易策略的回測。回測結果的呈現方式可參考功能列表的最後一如果有其他需求，也歡迎提出，我們會納入設計中。◇◆" & _
                "sysop○●O:○●2011/10/01@02:00:20○●功能 (初版) 目前已經開放使用, 您可先試試看.較詳細的使用說明, 之後會放在網站上, 屆時會在登入頁面公布.◇◆" & _
                "sysop○●O:○●2011/10/28@06:11:41○●整合模組已經完成，請試試看。回測範例可參考 http://www.blog.example/2011/10/blog-post.html 裡面的影片 8◇◆※★＃＊" & _
                "可以加入 移動停損 的功能嗎※★traderv22※★類似統一全球贏家的移動停損                連結網址()http://.www.pfcf.com.tw/instruction/991126a.pdf                就是可設定口數()到達高低點回檔5或10點就自動平艙或反向操作※★2011/08/31@19:07:54※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/09/01@21:49:08○●您好, 這不難做, 請等候完成通知。◇◆" & _
                "traderv22○●O:○●2011/09/02@17:43:41○●感謝板大的用心◇◆" & _
                "sysop○●O:○●2011/11/11@16:31:13○●您好, 此項目已經完成，請參考附檔一。《》附檔1◇◆" & _
                "traderv22○●O:○●2011/11/12@19:50:43○●版大辛苦了有移動停損的選項 設好後下單 好像沒有動作 可以請版大在看看嗎感謝◇◆" & _
                "sysop○●O:○●2011/11/13@00:35:22○●您好, 目前尚不支援練習中即時更改移停點數，我們自己也有測試到此問題. 請在練習前設好點數 (或先暫停，設好再開始)，應可解決您的問題. 煩請先試試看以上方式. 下一版更新會支援即時更動點數的功能.◇◆" & _
                "traderv22○●O:○●2011/11/13@09:39:41○●感謝版大講解 目前可以用了 但必須在委買委賣欄位下單 移停欄位才會有部位                以市買或市賣移停有作動()但 移停欄位則不會出現部位◇◆" & _
                "sysop○●O:○●2011/11/14@02:46:40○●市買賣的移停之前並沒有做。目前最新版已經支援市買賣移停，練習中即時更改移停點數也支援了，請試試看。◇◆" & _
                "traderv22○●O:○●2011/11/14@20:01:43○●可以了 感謝版大                那能不能用移停作反向操作()例如作多一口  移停設兩口  =反向一口 謝謝◇◆" & _
                "sysop○●O:○●2011/11/14@23:01:43○●可以的，在設定移停點數的地方會多一個選項，來設定口數。多謝您持續地提供意見，讓此功能越來越方便。如果有其他需求，也歡迎再提出來。◇◆" & _
                "sysop○●O:○●2011/11/16@21:00:59○●已經完成，請試試看。◇◆※★＃＊" & _
                "K線圖的價格軸可否讓 user 自行設定在右邊※★traderw23※★目前 K 線圖的價格軸是靠在左邊，可否增加設定選項，可以讓 user 將價格軸設定在右邊。※★2011/09/10@14:51:15※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/09/10@21:37:56○●您好, 目前已有選項 (參考附檔 1)，請左方 設為即可。《》附檔1◇◆" & _
                "traderw23○●O:○●2011/09/10@23:01:26○●看到了，不好意思，先前沒有注意到，謝謝。◇◆" & _
                "sysop○●O:○●2011/09/11@02:03:06○●沒關係, 目前功能越來越多, 有些細部設定都需要嘗試才知道其功能為何.那我先把此項目設為已完成.◇◆※★＃＊" & _
                "可以輸入一個畫面的K棒根數※★traderq17※★可以輸入一個畫面的K棒根數※★2011/09/13@23:19:48※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/09/14@14:23:28○●OK. 請等候完成通知.預計設計的行為是: 當輸入Ｋ棒數目後，所有Ｋ線圖都會套用同樣數目；而放大縮小都不會改變Ｋ棒數目，但放大時最大只能放大到與鄰近Ｋ棒相接。如有其他想法，請再提出來。◇◆" & _
                "sysop○●O:○●2011/10/28@06:13:05○●Ｋ線圖固定Ｋ棒數目已經完成，請參考附檔 1。《》附檔1◇◆※★＃＊" & _
                "增加成交提示音※★traderw23※★建議在設定選項中，增加一項「成交提示音」，方便提醒有單子成交了※★2011/09/13@23:46:25※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/09/14@14:25:53○●Good idea! 多謝建議。◇◆" & _
                "sysop○●O:○●2011/11/11@16:38:26○●您好, 此項已經完成. 請參考附檔 1 在右下方設定。《》附檔1◇◆※★＃＊" & _
                "增加設定選項，讓日期可以不顯示※★traderw23※★既然是自我訓練，為了達到盲測的效果，最好連日期都不要顯示出來。甚至可以將價格加上一個係數（這係數在重新載入時，用亂數選出），讓盲測效果達到最佳。當然，在歷史紀錄中要把日期與係數如實記錄下來，以便日後檢視。※★2011/09/13@23:51:14※★※★是※★正在進行※★" & _
                "sysop○●O:○●2011/09/14@14:54:36○●多謝您的建議，經在我們排定要做的項目中。。◇◆" & _
                "sysop○●O:○●2011/11/11@16:40:29○●您好, 隱藏日期功能已經完成，請參考附檔下方設定。《》附檔1◇◆※★＃＊" & _
                "畫線※★traderu21※★請問是否能增加畫線功能,像PCHOME股市那樣簡易型,單純劃線這樣可嗎,否則形態都畫不出來,難以做進出決策,麻煩了謝謝※★2011/09/14@00:14:53※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/09/14@15:00:27○●您好，簡易繪圖功能已在我們排定要做的項目中，請等候完成通知。之後我們會在登入視窗公布今/明年預計要做的功能項目，如有其他建議，歡迎再提出來。◇◆" & _
                "sysop○●O:○●2011/11/06@06:59:18○●您好, 簡易繪圖功能已經完成, 請試試看。◇◆※★＃＊" & _
                "讓中央分隔線可以左右移動※★sysop※★tradery25: 建議讓附件中綠色框那條分隔線可以左右移動控制右方資訊區塊大小 謝謝※★2011/09/16@14:25:25※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/09/16@14:29:43○●as attached《》附檔1◇◆" & _
                "sysop○●O:○●2011/11/14@02:51:43○●分隔線已經加入移動功能，請參考附檔 2.另外，也加入了判別文字寬度後，自動調整大小的機制，所以分隔線或許也不需要了，但還是提供此功能以保持彈性。《》附檔2◇◆※★＃＊" & _
                "連續開盤※★traderb02※★連續開盤建議增加結算完後的連續開盤~謝謝※★2011/09/30@11:33:54※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/09/30@23:43:48○●您好, 我們會增加一, 當結算日收盤自動停止後, 可按此按鈕繼續下一日, 則可再繼續至下一個結算日.多謝建議.◇◆" & _
                "sysop○●O:○●2011/11/14@02:54:14○●您好，此需求已經完成。結算日後，鍵 (三角形 Play 鍵) 繼續下一個契約月的練習。◇◆※★＃＊" & _
                "歷史資料分析模組 - 多一個以日期查詢盤勢的功能※★sysop※★(1) 以日來查當日盤勢(2) 以月來查當月盤勢※★2011/10/03@16:01:52※★※★是※★已經完成※★" & _
                "support○●O:○●2011/11/14@03:21:18○●此功能已經完成，請參考附檔 1。《》附檔1◇◆※★＃＊" & _
                "選擇形態※★traderb02※★希望能將參數設定中的選擇形態的日期表新增到功能表上的選擇形態上~來增加日期選擇的便利性~~謝謝※★2011/10/06@15:24:41※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/10/06@19:25:32○●OK. 請等候完成通知。◇◆" & _
                "sysop○●O:○●2011/10/28@06:15:23○●此項目已經完成，請參考主畫面使用。◇◆※★＃＊" & _
                "速度的切換※★traderw23※★目前的設計，速度切換是每次漸進式加減，可否增加讓使用者自行填入數值，並且有好幾個「檔數」作切換？※★2011/10/10@07:29:18※★※★否※★已經完成※★" & _
                "sysop○●O:○●2011/10/11@14:19:55○●您好，多謝建議。我們會提供一個九格的自訂速度表，讓您使用。請等候完成通知。◇◆" & _
                "sysop○●O:○●2011/10/28@06:21:08○●您好，此功能已經完成，請參考附檔 1。跟您說聲抱歉，因我們即將收費，所以將開放目前所有的私人功能。之後私人功能將只提供給附費使用者，如果您之後還有使用，並提交了私人功能，則此功能將會是您專有。《》附檔1◇◆※★＃＊" & _
                "關於指標線圖顯示※★traderx24※★希望可以調整指標線圖顯示區間，以及可以增加多個指標圖，目前好像只能顯示三個，謝謝。※★2011/10/31@10:52:39※★※★是※★正在進行※★" & _
                "traderx24○●O:○●2011/10/31@11:08:00○●如附檔 1《》附檔1◇◆" & _
                "sysop○●O:○●2011/10/31@13:15:32○● 可以的，此項已經在我們規劃改善的項目中。目前我們正在進行，可以達到沒有數目限制的做法。=> 多謝建議，我們會將此項加入改善規畫項目中。預計做法為，可在數值座標按右鍵調整值域的範圍，例如：(1) 顯示全部數值 (表示會以最大/最小值為區間來顯示); (2) 縮小 (縮小顯示範圍); (3) 放大 (放大顯示範圍)。◇◆※★＃＊" & _
                "在 K 線圖上加入一些功能小 icons※★sysop※★，之後會改成在 K 線圖右上方多幾個 icon，可以直接關閉/增加/設定線圖等等功能。※★2011/07/19@12:49:29※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/08/01@01:30:34○●已經完成。◇◆※★＃＊" & _
                "線圖顯示※★traderp16※★將價格座標間隔,設為較大整數關卡價,如5 . 10 然候 50 然候 100 是否會比較好觀察呢※★2011/07/20@15:21:44※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/07/21@10:11:02○●目前的機制是價格間隔是 5 或 10 的倍數，這樣的做法兼顧數字倍數的易讀性以及充分利用Ｋ線圖視窗空間 (thank to traderc03 & tradera01)。如果要將間隔改成 5/10/50/100，會發生視窗空間上方或下方空白空間較大的情況。可否請再說明一下甚麼情況下您覺得用 5/10/50/100 的間隔比較好? 或是麻煩使用附檔附上一些圖檔，讓我們做參考，可能有些情況我們沒考慮到。多謝!◇◆" & _
                "sysop○●O○●2011/07/26@18:08:42○●您好, 我們將會做個實驗將Ｋ線圖改為您描述的方式, 並且附上圖檔來做討論.◇◆" & _
                "sysop○●O:○●2011/10/28@03:54:31○●您好，我們提供了在價格標籤自設數值間距的功能，請參考附檔 1。可設定自動調整或自訂間距。對不同分Ｋ、日/週/月Ｋ，按照個人習慣設定不同數值。請更新軟體後試試看。《》附檔1◇◆※★＃＊" & _
                "加註意見加上擷圖功能※★sysop※★在提交新需求時，或是討論某項介面設計時，方便做參考※★2011/07/21@10:11:53※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/07/21@10:22:35○●用法：在擷圖前，先關掉或最小化其他不相關的視窗，然後按擷圖功能進行擷圖，擷取好的圖檔會放◇◆" & _
                "sysop○●O○●2011/07/26@03:45:43○●已經完成。◇◆※★＃＊" & _
                "形態搜尋分析※★sysop※★可搜尋歷史資料中某種形態(如W、M 形)，並且可以即時分析形態發生的後續行情變化※★2011/07/21@10:32:12※★※★是※★已經完成※★※★＃＊" & _
                "強化Ｋ線圖※★sysop※★1. Ｋ線圖視窗較大時，顯示較多的價格※★2011/07/21@10:35:52※★※★是※★正在進行※★" & _
                "sysop○●O○●2011/07/21@10:53:44○●2. 均線扣抵值標示:              .註解標示()4:              .更詳細的技術指標參數顯示, 參數可顯示在右方或是Ｋ線圖上 / 下方, 當參數顯示擋住Ｋ線時, 可用拖曳方式拉到其他地方5. 程式化Ｋ棒顯示：以不同條件顯示Ｋ棒外觀，例如：長紅/黑以實體紅/綠顯示、十字帶量大於某值以白色顯示、等等6. 視窗內顯示最大最小值，並可設定時間，如一年內或視窗範圍等◇◆" & _
                "sysop○●O○●2011/07/21@10:55:16○●各位如果有想要的功能，可以盡量加進去此 list。◇◆" & _
                "sysop○●O○●2011/07/22@21:56:06○●7. 成交量可與Ｋ線疊層顯示或分開顯示◇◆" & _
                "sysop○●O:○●2011/08/09@14:33:29○●1. 已經完成2:              .已經完成()6:              .已經完成() 7. 已經完成◇◆" & _
                "traderb02○●O:○●2011/08/09@19:59:29○●您好~希望能設定K線數量,因滑鼠滾輪放大縮小調整不到想要的K棒數量謝謝◇◆" & _
                "sysop○●O:○●2011/08/09@20:50:38○●OK. 設為第 8 項，請等候完成通知。 8. 設定 K 棒數量◇◆" & _
                "sysop○●O:○●2011/08/10@16:10:54○●順便請教，甚麼情況下會需要調整固定的K棒數量? 如能稍微說明您的需求情況，我們可以設計的較有彈性，或者可以順帶做一些相關功能。謝謝!◇◆" & _
                "traderb02○●O:○●2011/08/10@17:28:52○●主要只是看盤習慣~想看多一點K棒,但用滾輪縮小又縮的太小看不清楚,看到期貨看盤軟體有這功能所以才提出建議,謝謝◇◆" & _
                "sysop○●O:○●2011/10/01@01:43:41○●5. .◇◆" & _
                "sysop○●O:○●2011/10/01@01:45:52○●目前此項整理如下: 1. Ｋ線圖視窗較大時，Y 軸顯示較多的價格 (done)2:              .均線扣抵值標示(done)3:              .註解標示()4:              .詳細的技術指標參數顯示, 可顯示在Ｋ線圖左上 / 左下 / 右上 / 右下, 當參數顯示擋住Ｋ線時, 可用拖曳方式拉到其他地方(semi - done, 已完成均線部分)5. 程式化Ｋ棒顯示：以不同條件顯示Ｋ棒外觀，例如：長紅/黑以實體紅/綠顯示、十字帶量大於某值以白色顯示、等等  (done)6:              .視窗內顯示最大最小值, 並可設定時間, 如一年內或視窗範圍等(semi - done, 尚未能設定時間)7:              .成交量可與Ｋ線疊層顯示或分開顯示(done)8. 設定 K 棒數量◇◆" & _
                "sysop○●O:○●2011/10/28@03:57:30○●8. 設定 K 棒數量 (已經完成，請參考附檔 1)《》附檔1◇◆※★＃＊" & _
                "強化控制選項的功能※★sysop※★目前為輸入 hhmmss，按會跳到此時間，之後會改成※★2011/07/21@16:19:07※★※★是※★正在進行※★" & _
                "sysop○●O○●2011/07/22@02:31:51○●1. 按出現一時間軸，以滑鼠點選時間軸來設定 hhmmss2:              .可選定時間區間()3. 可選擇重複播放區間或本日◇◆※★＃＊" & _
                "繪圖功能※★traderc03※★鍵意加入簡易的繪圖功能:如畫直線、水平線、垂直線、圓、方塊線、符號(如圓點、箭頭)※★2011/07/22@08:16:01※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/07/22@11:46:06○●OK. 多謝建議，請等候完成通知。◇◆" & _
                "sysop○●O○●2011/07/23@12:05:05○●您好，繪圖功能也是我們規劃中要開發的項目。如參考國外一些軟體，其實可以做的功能有很多。但想做的多，可是人力時間有限，所以我們的做法是以使用這套軟體的使用者意見為主，畢竟才是我們開發的動力。在開發過程當中，如果您還有想到其他想要的功能，請隨時提出來。謝謝!◇◆" & _
                "sysop○●O○●2011/07/23@12:18:04○●在我們的規畫裡，除了一般常見的繪圖功能，我們常在想更深層的需求。例如，當我們畫完趨勢線、畫完壓力支撐，想做的其實是預測後續行情與思考分析這次與以前有何不同。所以如果可以搜尋歷史資料中類似的型態，交叉比對後，信心度自然會增加不少。◇◆" & _
                "sysop○●O:○●2011/11/06@06:54:29○●簡易繪圖功能已經完成。◇◆※★＃＊" & _
                "加基準線※★traderc03※★您好!想加入co co網內traderz26的基準線指標;討論網頁如下:http://coco-in.net/viewthread.php?tid=11603&extra=&page=1※★2011/07/28@06:52:15※★※★否※★已經完成※★" & _
                "sysop○●O○●2011/07/28@17:18:44○●Hi, 您好, ◇◆" & _
                "sysop○●O:○●2011/09/01@21:55:04○●您好, 我們最近在開發自訂指標及買賣訊號功能, 此項功能會納入一同開發, 待完成後會一併通知, 謝謝!◇◆" & _
                "sysop○●O:○●2011/10/01@01:52:46○●此項目目前已經完成. ◇◆※★＃＊" & _
                "好用的回測模組※★sysop※★績效回測是對交易策略的檢驗。我們將開發一個圖形化回測模組，讓使用者不用寫程式也可以對自己的交易策略做回測。※★2011/07/30@13:15:48※★※★是※★正在進行※★" & _
                "sysop○●O○●2011/07/30@13:22:15○●歡迎提供任何想法，在我們開發的過程將會納入您的想法。◇◆" & _
                "sysop○●O:○●2011/10/01@01:56:21○●此模組分為 3 階段開發◇◆※★＃＊" & _
                "KDJ※★tradery25※★如果方便的話可以開發KDJ嗎 謝謝~※★2011/07/31@07:20:53※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/08/01@00:07:43○●OK. 會在 KD 指標的參數設定裡多加一個 J 選項。完成時會再登入畫面的軟體更新做公告，以及在此加註通知。◇◆" & _
                "TRADERY25○●O○●2011/08/01@12:05:37○●感恩 感恩~◇◆" & _
                "sysop○●O○●2011/08/05@21:24:57○●已經完成。◇◆※★＃＊" & _
                "記錄Ｋ棒大小※★sysop※★匿名 提到...是否可以紀錄最後使用的K棒大小？                我覺得現在的預設K棒太小了()                都會自行調大()                但下次開啟程式時()K棒又回到預設大小※★2011/08/01@01:33:14※★※★是※★已經完成※★" & _
                "sysop○●O○●2011/08/05@12:42:22○●已經完成。◇◆※★＃＊" & _
                "工具列最小化※★traderb02※★希望縮小工具列,如自訂 隱藏或下拉,增加K線圖可視面積,謝謝※★2011/08/01@11:59:15※★※★否※★已經完成※★" & _
                "sysop○●O○●2011/08/01@14:56:14○●Hi, 您好, 工具列的彈性顯示已在我們的改善計畫中。但我們預計是要開放給所有使用者使用的。 或者也可以在我們開發完成後，再參考看看，是否有您想要加入的專屬功能。謝謝!◇◆" & _
                "traderb02○●O○●2011/08/01@22:50:31○●主要是想加大K線的可視面積,好讓圖看起來不會太扁~謝謝◇◆" & _
                "sysop○●O○●2011/08/03@00:45:23○●OK. 了解. 請等候完成通知。◇◆" & _
                "traderb02○●O○●2011/08/03@10:18:52○●謝謝◇◆" & _
                "sysop○●O○●2011/08/05@21:30:33○●目前先提供一個簡便做法，在工具列按右鍵可隱藏 (附檔1, 附檔2)。再按一次可顯示 (附檔3)。《》附檔1《》附檔2《》附檔3◇◆" & _
                "sysop○●O:○●2011/10/28@04:07:03○●新增 (附檔 4)，點選後，將滑鼠移動離開工具列，便會自動隱藏。如將滑鼠再移至隱藏的工具列，便會自動顯示。《》附檔4◇◆※★＃＊" & _
                "結算日符號區分※★traderb02※★希望能將摩台與台指結算日用不同符號作區分~~謝謝※★2011/08/01@22:16:14※★※★否※★已經完成※★" & _
                "sysop○●O○●2011/08/03@00:45:37○●OK.  請等候完成通知。◇◆" & _
                "traderb02○●O○●2011/08/03@10:31:24○●謝謝◇◆" & _
                "sysop○●O○●2011/08/04@00:48:54○●您好，可否說明一下 指的是甚麼? 是說複製後可貼上另一個地方嗎? 如果文字較難說明，麻煩附上圖檔，可幫助了解，謝謝!◇◆" & _
                "traderb02○●O○●2011/08/04@14:26:58○●抱歉沒說明清楚               請查看附檔說明()謝謝《》附檔1◇◆" & _
                "sysop○●O○●2011/08/05@12:44:16○●多謝你的附圖與解釋，這樣就很清楚了。 請等候完成通知。◇◆" & _
                "sysop○●O○●2011/08/06@21:02:37○●摩台與台指結算用不同符號區分 => 此項已經完成，請參考附檔2，在裡選擇。《》附檔2◇◆" & _
                "sysop○●O:○●2011/11/06@06:56:26○●簡易繪圖功能已經完成，裡面也包含了複製鍵功能。請參考看看。◇◆※★＃＊" & _
                "kd上限※★tradery25※★因為KDJ的J值有可能超過0或100                想請教如何把上下限調整大一點(好讓J值可以顯示完整的cycle)謝謝※★2011/08/06@17:41:14※★※★否※★已經完成※★" & _
                "sysop○●O○●2011/08/06@20:58:20○●請問你習慣的用法為何? 或是你用過的軟體如何顯示? 我們可以照你習慣的方式做。◇◆" & _
                "tradery25○●O○●2011/08/07@10:55:08○●感謝版鼎力相挺 我的意思是說KDJ 的J值可能會超過100 低於0也就是有可能是 115or -15◇◆" & _
                "sysop○●O:○●2011/08/07@20:37:38○●Hi tradery25, 你似乎一直無法上傳附檔圖。但我們自己測試是 OK 的。(如附檔 6)《》附檔6◇◆" & _
                "tradery25○●O○●2011/08/07@22:11:12○●測試後發現是jpeg檔無法正常顯示◇◆" & _
                "tradery25○●O○●2011/08/07@22:13:42○●wq《》附檔12◇◆" & _
                "sysop○●O:○●2011/08/07@22:55:58○●從附檔 12 可以了解你的需求了。我們會改成你要的。◇◆" & _
                "sysop○●O:○●2011/08/09@14:29:31○●J 值顯示的問題已經解決。請再試試看。◇◆" & _
                "tradery25○●O:○●2011/08/09@21:24:09○●今天修正過後 可以傳檔了 感謝◇◆※★＃＊" & _
                "分食交易明細表※★tradery25※★請問交易明細與最佳五檔是隨機產生的嗎?因印象中期交所歷史資料似乎沒有這一項另外請問明細表能否在能否參考內外盤價變色※★2011/08/07@19:11:11※★※★是※★已經完成※★" & _
                "sysop○●O:○●2011/08/07@20:45:15○●最佳五檔並非真實資料，但也非隨機產生，而是根據當時的量能狀況模擬而得。(如快速下單的模擬結果)雖然不如真實資料真切，但也有所根據。我們尋找很久也尚未找到真實五檔資料，如一旦尋得，會馬上以真實資料替換。 交易明細則是根據期交所 tick 資料產生的，是真實的資料。資訊變色需求是沒問題的，請問你要如何變色? 因你是首位提出此需求，我們就可以根據你的需求先修改。◇◆" & _
                "sysop○●O:○●2011/11/08@01:32:06○●您好，抱歉之前沒有看清楚您的需求。要參考內外盤價來改變的顏色目前無法做到，因為沒有內外盤資訊。◇◆※★＃＊" & _
                "KD的J值上下限※★tradery25※★KDJ的J值有可能超過100或者低於0為負數如圖※★2011/08/07@22:19:32※★※★是※★已經完成※★" & _
                "tradery25○●O○●2011/08/07@22:44:17○●我放棄了.......無法傳黨 BMP突然也不行了◇◆" & _
                "sysop○●O:○●2011/08/07@23:06:17○●Hi tradery25, 請問你是否出現問題後，繼續在此視窗傳檔?◇◆" & _
                "tradery25○●O○●2011/08/08@08:37:48○●好的! 我晚點再來試看看◇◆" & _
                "tradery25○●O○●2011/08/08@14:27:42○●test《》附檔1◇◆" & _
                "tradery25○●O○●2011/08/08@14:30:16○●還是不行 如果需要協助debug我可以截圖 請提供email◇◆" & _
                "sysop○●O:○●2011/08/08@15:04:55○●因下一版更新尚未 release (會在登入畫面通知、或是登入後自動更新就是已經 release)，麻煩更新後再請你試試看。◇◆" & _
                "tradery25○●O○●2011/08/08@16:02:51○●請問需要提供framework版本等等之類的嗎?《》附檔2◇◆" & _
                "sysop○●O:○●2011/08/08@17:38:42○●如果有一些文字訊息，也麻煩請 copy-n-paste 在 email 上。謝謝!◇◆" & _
                "tradery25○●O○●2011/08/08@18:34:34○●當然可以 這是我慣用軟體的配色而已◇◆" & _
                "sysop○●O:○●2011/08/09@14:30:28○●J 值顯示的問題已經解決。請再試試看。 傳檔的問題在今日更新版有做一些修正，也請試試看，如果還有問題，請隨時告訴我們。◇◆" & _
                "tradery25○●O:○●2011/08/09@19:12:29○●感謝~我再測試看看《》附檔3◇◆" & _
                "tradery25○●O:○●2011/08/09@19:15:26○●感謝 初步測試是ok的◇◆※★＃＊"
        Else
            ' "sysop" in any case is sent to the server as an empty ID.
            If LCase(uID) = "sysop" Then uID = ""
            ' The Using block disposes the client once the loop ends, whether or not a reply was
            ' usable.
            Using tcpc As New TCPCli(-1)
                Do
                    ' Reply bytes are decompressed with Unzip3 and decoded as Big5; when
                    ' decompression returns Nothing, rstr keeps whatever it held before.
                    Dim rbdat() As Byte = tcpc.tcpGetUserFunc(uID)
                    Dim dec() As Byte = Unzip3(rbdat, "")
                    If dec IsNot Nothing Then
                        rstr = System.Text.Encoding.GetEncoding("Big5").GetString(dec)
                    End If
                    tcpc.disconnectToServer()
                    ' At most two attempts: the first pass exits on an "ok" reply, and the second
                    ' exits whatever it got because cnt is then 1.
                    If Mid(rstr, 1, 2) = "ok" Or cnt <> 0 Then Exit Do
                    cnt += 1
                Loop
            End Using
        End If
        Return rstr
    End Function

    ''' <summary>
    ''' Rebuilds funcsDesc from a fresh payload; on a reply not starting with "ok", funcsDesc and
    ''' allUserFuncStr keep their previous contents.
    ''' </summary>
    Public Sub getUserFuncs(ByVal userID As String)
        Dim res As String = getUserFuncsFromID(userID)
        If Mid(res, 1, 2) = "ok" Then
            ReDim funcsDesc(-1)
            ' "ok" is at position 1, so this keeps text from position 4, dropping "ok:" but
            ' keeping the following space, which the per-record Trim removes.
            Dim tstr As String = Mid(res, InStr(res, "ok") + 3)
            allUserFuncStr = tstr
            ' Blank pieces, such as the one after the trailing separator, are dropped. Each kept
            ' record is trimmed before the field split, so only its first and last fields lose
            ' surrounding spaces.
            Dim sa5() As String = Split(tstr, tp1)
            For i As Integer = 0 To UBound(sa5)
                If sa5(i).Trim <> "" Then
                    Dim sa6() As String = Split(sa5(i).Trim, tp2)
                    ' The array grows by one slot per kept record.
                    ReDim Preserve funcsDesc(funcsDesc.Length)
                    funcsDesc(UBound(funcsDesc)) = sa6
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same fetch, decode and two-attempt pattern as getUserFuncsFromID, for board topics, with its
    ''' own "demo" sample.
    ''' </summary>
    Public Shared Function getBBTopicsFromID(ByVal uID As String) As String
        Dim cnt As Integer = 0
        Dim rstr As String = ""
        If LCase(uID) = "demo" Then
            rstr = "ok: 自訂指標出版推出~※★sysop※★2011/10/03@15:09:05※★各位好, 這個初版著重在基本語法架構、與主畫面連結、以及使用者介面上的設計，基本上是為回測與程式策略開發打基礎，之後的版本會逐步加強語法彈性、函數與指標的豐富性。各位如果有任何建議，無論好壞，都很歡迎。※★" & _
                "sysop○●O:○●2011/10/03@15:11:02○●網友 traderc03 大有建議: ◇◆" & _
                "sysop○●O:○●2011/10/03@15:13:02○●我們會按照內部規畫一步步完成，但如有實際功能需求 (提交在)，我們會優先開發。◇◆＃＊" & _
                "個人功能區常常會陷入「無法回應」的狀態，連帶使 JalnoTro 主程式當掉.※★traderw23※★2011/09/10@23:03:30※★個人功能區這個 idea 很棒，可讓使用者的意見得到最快速的反饋。不過我使用時常常會出現一個問題:個人功能區打開後常常會陷入無法回應的狀態，連帶使得 JalnoTro 主畫面也整個當掉，需要強制關閉程式不知道其他人會不會常遇到這樣的情形？※★" & _
                "sysop○●O:○●2011/09/11@02:00:56○●您好，請問是否有固定的操作流程會導致你提到的問題? 有時候可能背後出現了一個需回應的視窗, 但被個人功能區或加註意見視窗擋住, 所以會有卡住現象, 這時可看 windows 工作列, 是否多出一個視窗, 關閉後就可回應.  如果不是上述問題, 我們就需要再釐清發生的原因, 如果您能提供問題的操作步驟, 我們便可自行嘗試重現問題來解決. 謝謝!◇◆" & _
                "sysop○●O:○●2011/09/11@13:41:49○●對了, 此項目比較像問題討論, 所以我們移到 這裡來了.◇◆＃＊" & _
                "均線參數※★tradert20※★2011/08/19@16:09:21※★請問在設定均線參數為SMA或EMA時，假設有四條均線本來設定成SMA，當第一條改為EMA後會把全部的均線都變成EMA這是本來就設定成這樣嗎？可是?商的軟體，我沒有更動的均線他不會自動變成EMA阿？※★" & _
                "tradert20○●O:○●2011/08/19@16:12:34○●補充說明，我指的是K線圖右邊不是有日期和開高低收的資料嗎？那邊的顯示當只有SMA1變更成EMA1時，全部的均線都會變成EMA◇◆" & _
                "sysop○●O:○●2011/08/20@09:21:51○●多謝回報, MA 模式出現顯示錯誤的情形在今日的更新版本已經修正. 請再試試看.◇◆＃＊" & _
                "請問※★guest※★2011/08/13@18:50:03※★可以選擇不在結算日前後模擬嗎?新手使用 ^^※★" & _
                "sysop○●O:○●2011/08/13@22:54:54○●您好， 您只要自己選定日期，就可以控制從任何一日開始做模擬了。◇◆＃＊" & _
                "在練習的時候產生數字畫面※★tradert20※★2011/08/12@00:06:11※★出現類似55<225022 ??的數字視窗，一直關不掉，按確定後，會開新的視窗，而且前面的數字會一直增加，一直按到兩百多了，只好把軟體強迫關閉，不知道是哪裡錯了。※★" & _
                "tradert20○●O:○●2011/08/12@00:08:56○●附上圖片，不知道能不能附上《》附檔1◇◆" & _
                "sysop○●O:○●2011/08/12@02:01:35○●這個視窗其實是我們內部在測試偵錯用的，一般是當軟體變更較大時才會打開來偵錯。 以後在 release 軟體時，我們會把這個偵錯功能關掉，否則發生時的確很擾人。 多謝你的回報。◇◆＃＊" & _
                "個人化學習歷程的問題※★tradert20※★2011/08/09@18:41:24※★請問有人有碰到，當你開著學習歷程看圖的時候，去按了﹝儲存本次練習結果﹞，結果後來再開啟此功能時，所有之前儲存的學習歷程都不見了，變空白，怎麼會這樣？※★" & _
                "sysop○●O:○●2011/08/10@14:10:41○●您好，出時都會備份，請參考登入視窗的 【FAQ 3: 簡易除錯步驟 - 學習歷程有問題】 及 Step 3. 如果做完 Step 3 還不是您原先的學習歷程，可再選擇修改日期舊一點的檔案，重複 Step 3。(範例請參考附檔 1)《》附檔1◇◆" & _
                "tradert20○●O:○●2011/08/10@19:55:13○●3Q，我了解了，其實我是不小心按到，因為練習結束沒有儲存，剛好又開著學習歷程圖時去儲存才造成這樣的結果。◇◆" & _
                "tradert20○●O:○●2011/08/10@19:56:21○●3Q，我了解了，其實我是不小心按到，因為練習結束沒有儲存，剛好又開著學習歷程圖時去儲存才造成這樣的結果。◇◆＃＊" & _
                "版大真是佛心來的※★TRADERY25※★2011/08/01@12:08:50※★市面上也有很多免費的交易練習程式可是幾乎沒有提供技術指標※★" & _
                "sysop○●O○●2011/08/02@01:09:38○●您好，多謝支持。如果你也覺得這套軟體不錯的話，請幫忙分享給有需要的人，謝謝!◇◆＃＊" & _
                "大家好! 這個空間讓大家交流~※★sysop※★2011/07/28@16:21:20※★隨興閒聊，話題不限※★＃＊"
        Else
            If LCase(uID) = "sysop" Then uID = ""
            Using tcpc As New TCPCli(-1)
                Do
                    Dim rbdat() As Byte = tcpc.tcpGetBBTopic(uID)
                    Dim dec() As Byte = Unzip3(rbdat, "")
                    If dec IsNot Nothing Then
                        rstr = System.Text.Encoding.GetEncoding("Big5").GetString(dec)
                    End If
                    tcpc.disconnectToServer()
                    ' An "ok" reply or a second attempt ends the loop, as in the request fetch.
                    If Mid(rstr, 1, 2) = "ok" Or cnt <> 0 Then Exit Do
                    cnt += 1
                Loop
            End Using
        End If
        Return rstr
    End Function

    Public Sub getBBTopics(ByVal userID As String)
        Dim res As String = getBBTopicsFromID(userID)
        If Mid(res, 1, 2) = "ok" Then
            ReDim bbTopics(-1)
            Dim sa5(-1) As String
            ' Same "ok:" stripping and record/field split as getUserFuncs; bbTopics is replaced
            ' only on an "ok" reply, and the raw text isn't kept.
            sa5 = Split(Mid(res, InStr(res, "ok") + 3), tp1)
            For i As Integer = 0 To UBound(sa5)
                If sa5(i).Trim <> "" Then
                    Dim sa6() As String = Split(sa5(i).Trim, tp2)
                    ReDim Preserve bbTopics(bbTopics.Length)
                    bbTopics(UBound(bbTopics)) = sa6
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns indexes into funcsDesc chosen by which arguments are set; ind is only compared with
    ''' -1. Both set: every record for "sysop", otherwise public records plus those whose submitter
    ''' equals uID exactly. Only ind: public records. Only uID: that user's records. Neither: an
    ''' empty array. Public means field 5 equals "是".
    ''' </summary>
    Public Function getFuncIds(Optional ByVal ind As Integer = -1, Optional ByVal uID As String = "") As Integer()
        Dim i As Integer
        Dim res(-1) As Integer
        Dim testV As Boolean = False
        Try
            For i = 0 To UBound(Me.funcsDesc)
                testV = False
                If ind <> -1 AndAlso uID <> "" Then
                    If LCase(uID) = "sysop" Then
                        testV = True
                    ElseIf funcsDesc(i)(5) = "是" OrElse funcsDesc(i)(1) = uID Then
                        testV = True
                    End If
                ElseIf ind <> -1 Then
                    If funcsDesc(i)(5) = "是" Then
                        testV = True
                    End If
                ElseIf uID <> "" Then
                    If funcsDesc(i)(1) = uID Then
                        testV = True
                    End If
                End If
                If testV Then
                    ReDim Preserve res(res.Length)
                    res(UBound(res)) = i
                End If
            Next
        Catch ex As Exception
            ' An exception, such as a record with fewer than six fields, stops the scan and is
            ' shown with the arguments; the indexes found so far are still returned.
            MsgBox(ex.ToString & ": " & CStr(ind) & "," & uID & "," & CStr(UBound(funcsDesc)))
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Passes both arguments, so the result is public records plus uid's own, or every record for
    ''' "sysop".
    ''' </summary>
    Public Function getOwnFuncIds(ByVal uid As String) As Integer()
        Return getFuncIds(4, uid)
    End Function

    ''' <summary>
    ''' Public records only.
    ''' </summary>
    Public Function getPublicFuncIds() As Integer()
        Return getFuncIds(4, "")
    End Function

    ''' <summary>
    ''' Same selection as getOwnFuncIds.
    ''' </summary>
    Public Function getuId2FuncIds(ByVal uID As String) As Integer()
        Return getFuncIds(4, uID)
    End Function

    ''' <summary>
    ''' Opens a separate, non-modal window listing raw request records from rets. showMode sets the
    ''' title (0 waiting queue, 1 all requests, 2 all available) and is passed to filldgv, where 2
    ''' keeps every row with private ones masked.
    ''' </summary>
    Public Sub showAllUserFunc(ByRef rets As String, ByVal showMode As Integer)
        Dim rsa() As String = Split(rets, tp1)
        Dim i As Integer
        Dim tstr As String
        Dim sa4(-1) As String
        tstr = ""
        If showMode = 0 Then
            tstr = "目前等待序列"
        ElseIf showMode = 1 Then
            tstr = "所有功能列表"
        ElseIf showMode = 2 Then
            tstr = "所有可用功能"
        End If
        ' Each call makes a new window, so several lists can be open at once; only the latest grid
        ' stays reachable through tdgv.
        Dim fp As New System.Windows.Forms.Form
        fp.Width = 780
        fp.Height = 500
        fp.StartPosition = FormStartPosition.CenterParent
        fp.ControlBox = True
        fp.HelpButton = False
        fp.MaximizeBox = True
        fp.MinimizeBox = True
        fp.ShowIcon = True
        fp.ShowInTaskbar = True
        fp.Text = tstr
        tdgv = New DataGridView
        tdgv.Dock = DockStyle.Fill
        tdgv.ScrollBars = ScrollBars.Vertical
        ' Blank pieces are dropped so filldgv gets only real records; if none remain, it shows its
        ' placeholder row.
        For i = 0 To UBound(rsa)
            tstr = rsa(i).Trim
            If tstr <> "" Then
                ReDim Preserve sa4(sa4.Length)
                sa4(UBound(sa4)) = tstr
            End If
        Next
        fp.Controls.Add(tdgv)
        ' The grid is added to the window before filling because filldgv reads dgv.Parent.Text. No
        ' ids and no execute column put the thread in column 8, the hidden last column.
        Me.filldgv(fp.Width, tdgv, False, Nothing, sa4, showMode)

        ' The window is shortened only when the grid's bottom plus a 10-pixel margin is under 400.
        If tdgv.Location.Y + tdgv.Height + 10 < 400 Then
            fp.Height = tdgv.Location.Y + tdgv.Height + 10
        End If
        fp.Show()
    End Sub

    ''' <summary>
    ''' Records the first baseline size; the resize handler does nothing until isFormCreated is set
    ''' here.
    ''' </summary>
    Private Sub form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        toriFW = Me.Width
        toriFH = Me.Height
        isFormCreated = True
    End Sub

    ''' <summary>
    ''' Rescales every top-level control by the ratio between the new size and the last recorded
    ''' size. Overridable, so a derived form can replace the behaviour.
    ''' </summary>
    Public Overridable Sub form_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Minimising only sets the flag, and the next size change, the restore, is skipped, so
        ' minimised dimensions never become a ratio or a baseline.
        If Me.WindowState = FormWindowState.Minimized Then
            returnFromMM = True
            Exit Sub
        ElseIf returnFromMM Then
            returnFromMM = False
            Exit Sub
        End If
        If isFormCreated Then
            ' Ratios are relative to the previous size: going from 800 to 1000 wide gives 1.25.
            Dim nfw As Single = CSng(Me.Width / toriFW)
            Dim nfh As Single = CSng(Me.Height / toriFH)
            ' The handler is detached while controls are scaled, so size changes caused inside the
            ' loop don't re-enter it, and reattached afterwards.
            RemoveHandler Me.SizeChanged, AddressOf Me.form_SizeChanged
            If Me.WindowState <> FormWindowState.Minimized Then
                Dim sc As Control
                For Each sc In Me.Controls
                    setControl2FormWHL(sc, nfw, nfh)
                Next
            End If
            AddHandler Me.SizeChanged, AddressOf Me.form_SizeChanged
            ' The new size becomes the baseline, so each rescale is relative to the size before
            ' it, not the original.
            toriFW = Me.Width
            toriFH = Me.Height
        End If
    End Sub

    ''' <summary>
    ''' Overlays a centred entry panel for a new request, one row per entry in sa1. Each input is
    ''' named after its label text so tbu3_Click can find it with Controls(name). Submitter and
    ''' creation time are filled in and read-only. The public choice and the priority checkbox are
    ''' created hidden.
    ''' </summary>
    Public Sub createCenterPanel()
        Dim tstr As String
        Dim i As Integer
        Dim sLeft As Integer = 10
        Dim [sTop] As Integer = 10
        Dim p1 As New Panel
        p1.Name = "centerPanel"
        p1.BorderStyle = BorderStyle.FixedSingle
        p1.BackColor = Color.LightBlue

        Dim sa1() As String = {"功能名稱", "提交人", "功能描述", "建立時間", "是否公開", "優先權"}
        ' Maximum lengths for fields 0-3: the description allows 255 characters, the others 50.
        Dim ia1() As Integer = {50, 50, 255, 50}
        Dim txtWidth As Integer = 350
        For i = 0 To UBound(sa1)
            Dim lb1 As New Label
            lb1.Text = sa1(i) & ": "
            lb1.AutoSize = True
            p1.Controls.Add(lb1)
            lb1.Location = New Point(sLeft, [sTop])
            ' i = 5 is the priority row: its label is hidden and replaced by a hidden "使用"
            ' checkbox with a label beside it showing remaining uses.
            If i = 5 Then

                lb1.Visible = False
                Dim tcb As New CheckBox
                tcb.Visible = False
                tcb.Name = "使用"
                tcb.Text = tcb.Name
                p1.Controls.Add(tcb)
                tcb.AutoSize = True
                ' lb1.Width cancels out, so every input starts 80 pixels right of sLeft, at x =
                ' 90.
                tcb.Location = New Point(lb1.Location.X + lb1.Width + 80 - lb1.Width, [sTop])
                ' sTop grows by each placed control's height plus 5 pixels, stacking the rows
                ' downwards.
                [sTop] += tcb.Height + 5
                Dim userPrioL As New Label
                userPrioL.Visible = False
                userPrioL.AutoSize = True
                p1.Controls.Add(userPrioL)
                userPrioL.Location = New Point(tcb.Location.X + tcb.Width + 4, CInt(tcb.Location.Y + (tcb.Height / 2) - userPrioL.Height / 2))
                tstr = CType(userData(15), String)
                ' The priority checkbox stays enabled only when userData(15) is a positive number;
                ' otherwise it is disabled and the label shows no uses remain.
                If tstr <> "" AndAlso IsNumeric(tstr) AndAlso CInt(tstr) > 0 Then
                    userPrioL.Text = "(尚有 " & tstr & " 次)"
                Else
                    userPrioL.Text = "(已無次數)"
                    tcb.Enabled = False
                End If
            ElseIf i = 4 Then
                lb1.Visible = False
                Dim tr1 As New RadioButton
                tr1.Visible = False
                tr1.Name = "是"
                tr1.Text = tr1.Name
                p1.Controls.Add(tr1)
                tr1.AutoSize = True
                Dim tr2 As New RadioButton
                tr2.Visible = False
                tr2.Name = "否"
                tr2.Text = tr2.Name
                p1.Controls.Add(tr2)
                tr2.AutoSize = True
                tr1.Location = New Point(lb1.Location.X + lb1.Width + 80 - lb1.Width, [sTop])
                tr2.Location = New Point(tr1.Location.X + tr1.Width + 5, [sTop])
                [sTop] += tr1.Height + 5
                ' "是" is preselected and "否" disabled, so as built the panel submits a public
                ' request and passes the radio check in tbu3_Click.
                tr1.Checked = True
                tr2.Enabled = False
            ElseIf i = 2 Then
                Dim txt2 As New RichTextBox
                txt2.Name = sa1(i)
                p1.Controls.Add(txt2)
                txt2.Width = txtWidth
                txt2.Height = 150
                txt2.MaxLength = ia1(i)
                txt2.Location = New Point(lb1.Location.X + lb1.Width + 80 - lb1.Width, [sTop])
                [sTop] += txt2.Height + 5
            Else
                Dim txt1 As New TextBox
                txt1.Name = sa1(i)
                p1.Controls.Add(txt1)
                txt1.Width = txtWidth
                ' Timestamp in the same zero-padded "yyyy/MM/dd@HH:mm:ss" form the records use,
                ' taken when the panel is built rather than when it is submitted.
                tstr = CStr(Now.Year) & "/" & Format(Now.Month, "00") & "/" & Format(Now.Day, "00") & "@" & _
                        Format(Now.Hour, "00") & ":" & Format(Now.Minute, "00") & ":" & Format(Now.Second, "00")
                txt1.MaxLength = ia1(i)
                If i = 1 Then
                    txt1.Text = userID
                    txt1.ReadOnly = True
                End If
                If i = 3 Then
                    txt1.Text = tstr
                    txt1.ReadOnly = True
                End If
                txt1.Location = New Point(lb1.Location.X + lb1.Width + 80 - lb1.Width, [sTop])
                [sTop] += txt1.Height + 5
            End If
        Next
        Dim bu1 As New Button
        bu1.Name = "submit"
        bu1.Text = " 提交 "
        bu1.BackColor = Color.MintCream
        p1.Controls.Add(bu1)
        ' Submit is centred under the 350-pixel input width, and cancel sits 5 pixels to its
        ' right.
        bu1.Location = New Point(CInt(txtWidth / 2 - bu1.Width / 2), [sTop] + 10)
        Dim bu2 As New Button
        bu2.Text = " 取消 "
        bu2.BackColor = Color.MintCream
        p1.Controls.Add(bu2)
        bu2.Location = New Point(bu1.Location.X + bu1.Width + 5, [sTop] + 10)
        AddHandler bu1.Click, AddressOf tbu3_Click
        AddHandler bu2.Click, AddressOf tbu4_Click
        ' Sized to its contents plus 10 pixels, then added and centred on the form; the
        ' "centerPanel" name is how both button handlers find it again.
        p1.Size = New Drawing.Size(p1.PreferredSize.Width + 10, p1.PreferredSize.Height + 10)
        Me.Controls.Add(p1)
        p1.BringToFront()
        p1.Location = New Point(CInt(Me.Width / 2 - p1.Width / 2), CInt(Me.Height / 2 - p1.Height / 2))
    End Sub

    ''' <summary>
    ''' Cancel removes and disposes the entry panel without sending anything.
    ''' </summary>
    Private Sub tbu4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim p1 As Panel = CType(Me.Controls("centerPanel"), Panel)
        Me.Controls.Remove(p1)
        p1.Dispose()
    End Sub

    ''' <summary>
    ''' Submit validates the entry panel, sends the request through a new TCPCli, shows the server's
    ''' reply, charges one priority use on success, and closes the panel.
    ''' </summary>
    Private Sub tbu3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim p1 As Panel = CType(Me.Controls("centerPanel"), Panel)
        Dim tstr1 As String = p1.Controls("功能名稱").Text
        Dim tstr2 As String = p1.Controls("提交人").Text
        Dim tstr3 As String = p1.Controls("功能描述").Text
        Dim tstr4 As String = p1.Controls("建立時間").Text
        ' Each of the four text fields must be non-blank after trimming; the first blank one is
        ' reported and the panel stays open for correction.
        If tstr1.Trim = "" Then
            MsgBox("欄位 ""功能名稱"" 不可為空白。")
            Exit Sub
        End If
        If tstr2.Trim = "" Then
            MsgBox("欄位 ""提交人"" 不可為空白。")
            Exit Sub
        End If
        If tstr3.Trim = "" Then
            MsgBox("欄位 ""功能描述"" 不可為空白。")
            Exit Sub
        End If
        If tstr4.Trim = "" Then
            MsgBox("欄位 ""建立時間"" 不可為空白。")
            Exit Sub
        End If
        Dim tr1 As RadioButton = CType(p1.Controls("是"), RadioButton)
        Dim tr2 As RadioButton = CType(p1.Controls("否"), RadioButton)
        ' Submission stops when neither public choice is checked, with a message explaining that a
        ' private request is personal.
        If Not tr1.Checked AndAlso Not tr2.Checked Then
            MsgBox("請選擇此功能是否公開。" & vbCrLf & vbCrLf & "如選 ""否"" 則為個人專有。但如有他人提交相同功能，則預設為公開。" & vbCrLf & vbCrLf & "除非您提交的功能在認定上有不一樣的地方。")
            Exit Sub
        End If
        Dim splitstr As String = "△▲"
        ' Fields are joined by "△▲" in the order name, submitter, description, time, public flag,
        ' priority flag, for example "A△▲u△▲d△▲t△▲是△▲F".
        Dim putStr As String = tstr1 & splitstr & tstr2 & splitstr & tstr3 & splitstr & tstr4
        If tr1.Checked Then
            putStr &= splitstr & "是"
        End If
        If tr2.Checked Then
            putStr &= splitstr & "否"
        End If
        Dim cb1 As CheckBox = CType(p1.Controls("使用"), CheckBox)
        Dim addFunc As Boolean
        If cb1.Checked Then
            putStr &= splitstr & "T"
            addFunc = True
        Else
            putStr &= splitstr & "F"
        End If
        ' Any earlier client is disposed before a new one replaces it in the field.
        If tcpc IsNot Nothing Then tcpc.Dispose()
        tcpc = New TCPCli(-1)
        Dim cnt As Integer
        Dim res As String
        Do
            res = CStr(tcpc.tcpSubmitUserFunc(putStr))
            tcpc.disconnectToServer()
            ' Same two-attempt rule as the fetch functions; the final reply is shown whether or
            ' not it is "ok".
            If res = "ok" Or cnt <> 0 Then Exit Do
            cnt += 1
        Loop
        MsgBox(res)

        If addFunc AndAlso res = "ok" Then
            ' A priority use is deducted only when the checkbox was ticked and the server replied
            ' "ok"; because userData is shared with the caller, "3" becomes "2" there too.
            userData(15) = CStr(CDbl(userData(15)) - 1)
        End If
        Me.Controls.Remove(p1)
        p1.Dispose()
    End Sub


    ''' <summary>
    ''' Reloads the requests and writes the summary labels: system-wide totals counted from the raw
    ''' payload, and the viewer's share counted through getFuncIds.
    ''' </summary>
    Public Sub setFuncStatisStr()
        getUserFuncs(userID)
        Dim asp() As String = Split(allUserFuncStr, tp1)
        Dim i As Integer
        ' The raw payload is cleared once split, so it serves only this count; if a later reload
        ' fails, the next call counts from an empty string.
        allUserFuncStr = ""
        Dim ownCnt As Integer
        Dim sysCnt As Integer
        For i = 0 To UBound(asp)
            If asp(i).Trim <> "" Then
                ' Field 5 equal to "是" is counted as public (ownCnt); anything else as private
                ' (sysCnt).
                If Split(asp(i).Trim, tp2)(5).Trim = "是" Then
                    ownCnt += 1
                Else
                    sysCnt += 1
                End If
            End If
        Next
        Dim sysSum As Integer = funcsDesc.Length
        ' getOwnFuncIds returns public plus own records, so subtracting the public count leaves
        ' the viewer's own private requests (all private ones for "sysop"); 10 visible and 7
        ' public gives 3 private.
        Dim ownF1() As Integer = Me.getOwnFuncIds(userID)
        Dim publicF1() As Integer = Me.getPublicFuncIds()
        Dim ownFCnt As Integer = ownF1.Length
        Dim publicFCnt As Integer = publicF1.Length
        ' Label11 is updated only when records exist; with none, Label1 shows the empty message
        ' and Label11 keeps its previous text.
        If sysSum > 0 Then
            Label11.Text = "※ 系統內總共 " & CStr(ownCnt + sysCnt) & " 項個人功能，其中有 " & CStr(ownCnt) & " 個公開功能，" & CStr(sysCnt) & " 個私人功能。"
            Label1.Text = "※ 您可使用其中 " & ownFCnt & " 項個人功能 (有 " & publicFCnt & " 個公開功能，" & CStr(ownFCnt - publicFCnt) & " 個私人功能)，表列如下。"
        Else
            Label1.Text = "※ 目前沒有任何記錄。"
        End If
    End Sub

End Class
