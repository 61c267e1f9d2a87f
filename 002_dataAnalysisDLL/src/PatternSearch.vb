' A window for choosing a product, a chart interval, a time range and one of four chart patterns
' (W, M, V, inverted V) shows a sketch of the chosen pattern in PictureBox1. It keeps the user's
' selected ROIs in psa and lists them in RichTextBox1, and can save them to a text file and load
' them back. It also plots the public diff array as an orange line chart in PictureBox2, with five
' value labels and five count labels laid out around the box. The constructor must run initPbx2
' before doResultAnalysis, because that call creates bcp and the vLbl/hLbl labels that the plot
' reuses by name. The ROI state (psa, the RichTextBox1 lines, mcsi/mcei and the click flags) is
' shared and is reset together by CheckBox1, Button5 and Button6.
Imports System.IO

Public Class PatternSearch

    ''' <summary>
    ''' Empties the arrays, disposes the owned drawing objects, the panels and every axis label, and
    ''' then closes and disposes the window. The label arrays keep their disposed entries, so vLbl,
    ''' hLbl and the window must not be used after this call.
    ''' </summary>
    Public Sub DisposeAll()
        ReDim timerange(-1), patternstr(-1), patterns(-1), combo2items(-1)
        ct = ""
        If pb IsNot Nothing Then pb.Dispose()
        If pstcpc IsNot Nothing Then pstcpc.Dispose()
        ReDim dFVA(-1), tFVA(-1), psa(-1)
        decdir = "" : pbx2mcstr = ""
        If timg IsNot Nothing Then timg.Dispose()
        If bcp IsNot Nothing Then bcp.Dispose()
        Dim i As Integer
        For i = 0 To UBound(vLbl)
            If vLbl(i) IsNot Nothing Then vLbl(i).Dispose()
        Next
        For i = 0 To UBound(hLbl)
            If hLbl(i) IsNot Nothing Then hLbl(i).Dispose()
        Next
        ReDim diff(-1)
        Close()
        MyBase.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public dti As Integer
    Public ct As String
    Public pb As miscDLL.progressPanel
    Public pstcpc As TCPCliDLL.TCPCli
    Public dFVA()(), tFVA()() As Object
    ''' <summary>
    ''' Each entry holds four items: a text key whose part before the first "~" is what RichTextBox1
    ''' shows, then three Single values. Button4 writes an entry as one colon-separated line and
    ''' Button5 parses it back. The array starts empty so that Length checks work before any ROI
    ''' exists.
    ''' </summary>
    Public psa()() As Object = New Object(-1)() {}

    ''' <summary>
    ''' The order matters. ComboBox3 index 6, the last entry, is the custom range that enables the
    ''' two date boxes, and resetAllCbx selects Count - 2, which is index 5.
    ''' </summary>
    Private timerange() As String = {"最近1個月", "最近6個月", "最近1年", "最近2年", "最近5年", "全部資料", "自訂範圍"}
    Public patternstr() As String = {"W", "M", "V", "^"}
    ''' <summary>
    ''' Parallel to patternstr. ComboBox4 matches an item to an entry by its first character, and
    ''' the entry's index picks the background image.
    ''' </summary>
    Public patterns() As String = {"W 形", "M 形", "V 形", "倒 V 型"}
    Private combo2items() As String
    Public leftKey As Integer = Keys.D
    Public rightKey As Integer = Keys.F
    Public isRTClicked As Boolean
    Public rtBase As Integer
    Public isKCClicked As Boolean
    Public startind, endind As Integer
    ''' <summary>
    ''' -1 marks "nothing selected". CheckBox1 and Button6 set both values back to -1.
    ''' </summary>
    Public mcsi As Integer = -1, mcei As Integer = -1
    Public decdir As String
    Public pbx2mcstr As String = ""
    Public linenum As Integer = -1
    Public timg As Bitmap

    Public oriPbxBC As Color
    ''' <summary>
    ''' combo1items loses its index 2 entry in ComboBox1. ComboBox2 starts with only the last three
    ''' combo2items entries, which is the same list CheckBox1 builds when unchecked. For example,
    ''' with eight entries (0..7), ComboBox2 gets 5, 6 and 7, while ComboBox5 gets all eight.
    ''' combo2items needs at least three entries or the ComboBox2 loop starts below zero.
    ''' </summary>
    Public Sub New(ByRef combo1items() As String, ByRef tcombo2items() As String, ByVal tdecdir As String)
        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        decdir = tdecdir
        ' Array assignment shares the caller's array. CheckBox1 later rebuilds ComboBox2 from this
        ' same array.
        combo2items = tcombo2items
        Dim i As Integer
        For i = 0 To UBound(combo1items)
            If i <> 2 Then
                ComboBox1.Items.Add(combo1items(i))
            End If
        Next

        For i = UBound(combo2items) - 2 To UBound(combo2items)
            ComboBox2.Items.Add(combo2items(i))
        Next

        For i = 0 To UBound(timerange)
            ComboBox3.Items.Add(timerange(i))
        Next

        ' The date boxes stay disabled until ComboBox3 selects the custom range.
        For i = 1 To 2
            bPanel.Controls("TextBox" & i).Enabled = False
        Next

        For i = 0 To UBound(patterns)
            ComboBox4.Items.Add(patterns(i))
        Next

        For i = 0 To UBound(combo2items)
            ComboBox5.Items.Add(combo2items(i))
        Next

        ' Saved so that ComboBox4 can restore PictureBox1's original color after initPbx has set
        ' it to white.
        oriPbxBC = PictureBox1.BackColor

        ' ----------------------------------------------------------------------------- 自選roi說明
        Dim tstr As String
        tstr = "※自選 ROI (Region Of Interest: 感興趣的區域或形態)：" & vbCrLf & vbCrLf & _
        "  此功能提供使用者自行選定所關心的形態，然後觀察後續行情的漲跌變化。" & vbCrLf & vbCrLf & _
        "  使用步驟如下：" & vbCrLf & vbCrLf & _
        "  1. 核取 ""自選 ROI""" & vbCrLf & _
        "  2. 選擇商品、線圖、時間範圍" & vbCrLf & _
        "  3. 點選 ""執行"" 顯示 Step 2 所設定的 K 線圖" & vbCrLf & _
        "  4. 當 K 線圖出現 ROI 時，先在 ROI 左方按滑鼠左鍵，然後在右方再按一次完成選定，選定結果會出現在 ""搜尋或自選結果"" 區" & vbCrLf & _
        "  5. 在 ""搜尋或自選結果"" 區點選任一項目後，再按 ""執行分析"" 可觀看其後續行情變化。" & vbCrLf & vbCrLf & _
        "  PS1. 此功能支援 1/5/10/15/30/60/ｎ分，及 日/週/月Ｋ線圖，輸入ｎ可得ｎ分Ｋ線圖。" & vbCrLf & _
        "  PS2. 點選 ""《"" 或 ""》""，可將 K 線圖之時間範圍往前或往後移動，以觀察盤勢變化。" & vbCrLf & _
        "  PS3. ""儲存"" 及 ""載入"" 按鈕可儲存/載入 ROIs，方便日後再次審視。"

        Dim shtlbl As New miscDLL.helpLabel(bPanel, tstr, New Point(CheckBox1.Location.X, CheckBox1.Location.Y + CheckBox1.Height + 2))
        bPanel.Controls.Add(shtlbl)
        shtlbl.TextAlign = ContentAlignment.MiddleCenter

        ' ----------------------------------------------------------------------------- 後續行情說明
        tstr = "※後續行情分析：" & vbCrLf & vbCrLf & "選定上面列表中的某個形態後，觀察並判斷後續行情的漲跌，再按 ""執行分析"" 確認行情是否符合預期。" & vbCrLf & vbCrLf
        tstr &= "Ｘ軸：所設定之 ""時間單位""" & vbCrLf & "Ｙ軸：相對選定之 ""形態點位"" (形態 ROI 之均值/最高值/最低值)，計算價格差值" & vbCrLf & _
        "折線意義：經過 n 個時間單位後，其價格相對於""形態點位""的差值" & vbCrLf & vbCrLf & _
        "PS. 按圖形中任一位置，會在 K 線圖上秀出相對位置，以利觀察點位變化。" & vbCrLf & vbCrLf
        tstr &= "圖形簡義：線形往上，代表指數相對選定之形態走高；反之，線形往下，代表指數走低。" & vbCrLf & vbCrLf & _
        "使用範例：如所選形態為 Ｗ 形，且判斷指數後續走揚，當結果分析之線形往上，則為符合預期。" & vbCrLf & vbCrLf & _
        "當審視完 ROI 價量關係後，可先練習判斷後續行情漲跌，再按下 ""執行分析"" 顯示實際漲跌，並重新審視是否符合預期。"
        Dim shtlbl2 As New miscDLL.helpLabel(bPanel, tstr, New Point(Label8.Location.X + Label8.Width + 3, Label8.Location.Y - Label8.Height / 2))
        bPanel.Controls.Add(shtlbl2)
        shtlbl2.TextAlign = ContentAlignment.MiddleCenter

        ' Setting SelectedIndex raises the change handlers, so this already clears PictureBox1
        ' through ComboBox4 and sets the date boxes through ComboBox3. initPbx2 then builds the
        ' chart surface and its labels.
        resetAllCbx()
        initPbx2()
    End Sub
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged, ComboBox5.SelectedIndexChanged
        ' 不可在此呼叫 pbxHandler， 因為它會clear rt1內容及psa array, 此涵式可能會因為放寬 roi 之 y 軸左下角會跟者改變，而去執行搜資料動作
    End Sub

    ''' <summary>
    ''' Only index 6 (custom range) enables TextBox1 and TextBox2. Every other index disables them.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Dim i As Integer
        Dim b As Boolean = False
        If ComboBox3.SelectedIndex = 6 Then b = True
        For i = 1 To 2
            bPanel.Controls("TextBox" & i).Enabled = b
        Next
    End Sub

    ''' <summary>
    ''' Drawing is detached and the drawn image is removed first, so an empty or placeholder
    ''' selection (text containing 選擇) leaves a blank box. A real item is matched by its first
    ''' character. For example, "W 形" matches patterns(0) and shows My.Resources.W. Drawing is not
    ''' reattached here.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        Dim i As Integer
        Dim cbx As ComboBox = sender
        pbxHandler(0)
        PictureBox1.Image = Nothing
        PictureBox1.BackColor = oriPbxBC
        PictureBox1.BackgroundImageLayout = ImageLayout.Center
        If ComboBox4.Text = "" OrElse InStr(ComboBox4.Text, "選擇") <> 0 Then Exit Sub
        For i = 0 To UBound(patterns)
            If patterns(i)(0) = ComboBox4.Text(0) Then
                If i = 0 Then PictureBox1.BackgroundImage = My.Resources.W
                If i = 1 Then PictureBox1.BackgroundImage = My.Resources.M
                If i = 2 Then PictureBox1.BackgroundImage = My.Resources.V
                If i = 3 Then PictureBox1.BackgroundImage = My.Resources.rv
            End If
        Next
    End Sub

#Region "Pbx Functions"

    ''' <summary>
    ''' Returns the text of the caret's line up to its line feed. Through ByRef it also gives the
    ''' index where the line starts and the line feed's offset from that start. For example, with
    ''' text "ab" &amp; vbLf &amp; "cd" &amp; vbLf and the caret on the second line, the start index
    ''' is 3, pos is 2 and the result is "cd". If no line feed follows, pos is -1 and the result is
    ''' "".
    ''' </summary>
    Public Function getCurLineContent(ByRef rt1 As RichTextBox, ByRef indexOf1stCharOfCurLine As Integer, ByRef pos As Integer)
        Dim s As String
        indexOf1stCharOfCurLine = rt1.GetFirstCharIndexOfCurrentLine
        pos = rt1.Text.Substring(indexOf1stCharOfCurLine).IndexOf(vbLf)      ' 取得現時所選行首次出現換行字元 vbLf 的位置
        If pos = -1 Then
            s = ""
        Else
            s = rt1.Text.Substring(indexOf1stCharOfCurLine, pos)
        End If
        Return s
    End Function
    ''' <summary>
    ''' Mode 0 detaches the four PictureBox1 handlers, and any other value attaches them. AddHandler
    ''' on an attached handler would subscribe it twice, so callers detach before they attach.
    ''' </summary>
    Private Sub pbxHandler(ByVal mode As Integer)
        If mode = 0 Then
            RemoveHandler PictureBox1.MouseDown, AddressOf pb_Mousedown
            RemoveHandler PictureBox1.MouseUp, AddressOf pb_Mouseup
            RemoveHandler PictureBox1.MouseMove, AddressOf pb_MouseMove
            RemoveHandler PictureBox1.Paint, AddressOf pb_Paint
        Else
            AddHandler PictureBox1.MouseDown, AddressOf pb_Mousedown
            AddHandler PictureBox1.MouseUp, AddressOf pb_Mouseup
            AddHandler PictureBox1.MouseMove, AddressOf pb_MouseMove
            AddHandler PictureBox1.Paint, AddressOf pb_Paint
        End If
    End Sub

    Private Sub resetAllCbx()
        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0
        ComboBox3.SelectedIndex = ComboBox3.Items.Count - 2
        ComboBox4.SelectedIndex = 0
        ' Both date boxes get today's date as yyyy/MM/dd, zero-padded, for example 2/3 of a year
        ' becomes 2024/02/03.
        TextBox1.Text = Now.Year & "/" & Format(Now.Month, "00") & "/" & Format(Now.Day, "00")
        TextBox2.Text = TextBox1.Text
    End Sub
    ''' <summary>
    ''' A new bitmap sized to the box replaces timg, and the handlers are swapped out while it is
    ''' installed. pb_Paint and pb_MouseMove need timg to be set before they are attached.
    ''' </summary>
    Private Sub initPbx()
        timg = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        pbxHandler(0)
        PictureBox1.BackColor = Color.White
        PictureBox1.Image = timg          ' 秀出 Image
        PictureBox1.Refresh()
        pbxHandler(1)
    End Sub
    ' 處理繪圖事件
    Private Sub pb_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pb As PictureBox = sender
        e.Graphics.Clear(pb.BackColor)
        e.Graphics.DrawImage(timg, 0, 0)
    End Sub

    ' 移動滑鼠時繪圖
    Dim startx, starty, imgw, imgh As Integer
    Private Sub pb_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pb As PictureBox = sender
        Dim g As Graphics = Graphics.FromImage(timg)
        ' Each move draws a segment from the last point and then advances that point, so the
        ' segments join into one red polyline on timg.
        If startx Then  ' 若不為0，即已按下左鍵
            g.DrawLine(Pens.Red, startx, starty, e.X, e.Y)
            startx = e.X
            starty = e.Y
        End If
        g.Dispose()
        pb.Refresh()
    End Sub
    ' 按下滑鼠
    Private Sub pb_Mousedown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pb As PictureBox = sender
        If e.Button = MouseButtons.Left Then
            startx = e.X
            starty = e.Y
        ElseIf e.Button = MouseButtons.Right Then
            ' Right click replaces timg with a blank bitmap of the box's size, which erases every
            ' stroke.
            If timg IsNot Nothing Then
                timg = New Bitmap(pb.Width, pb.Height)   ' 清除繪圖區
                pb.Refresh()
            End If
        End If
    End Sub

    ' 放開滑鼠
    Private Sub pb_Mouseup(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        startx = 0
    End Sub

#End Region

    ''' <summary>
    ''' Unchecked shows only the last three combo2items entries in ComboBox2, and checked shows all
    ''' of them. Either way the ROI click state is reset. Only the unchecked case selects the first
    ''' item; after a check, ComboBox2 is left with no selection.
    ''' </summary>
    Public Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged       ' 自選 ROI
        Dim i, start As Integer
        start = 0

        If CType(sender, CheckBox).Checked = False Then start = UBound(combo2items) - 2 ' 只取較小之時間值 (如1/5/10...)
        isRTClicked = False
        isKCClicked = False : mcsi = -1 : mcei = -1

        ' 此為因應分與日線只能擇一，將顯示所有分取出，再判斷其是否包含各所選範圍內
        ComboBox2.Items.Clear()
        For i = start To UBound(combo2items)
            ComboBox2.Items.Add(combo2items(i))
        Next
        If CType(sender, CheckBox).Checked = False Then ComboBox2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The file format is a header "[ComboBox1 index,ComboBox2 index]" followed by one line per psa
    ''' entry, "key:v1:v2:v3", for example "[0,1]" then "a~b:1.5:2:3". The text is written in the
    ''' system default encoding. WriteLine adds a final line break, and Button5 skips the blank line
    ''' this leaves.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click        ' 儲存
        Dim str, stmp As String
        Dim mystream As Stream
        Dim i As Integer
        If RichTextBox1.Text.Trim = "" OrElse psa.Length = 0 Then MsgBox("無資料可儲存") : Exit Sub
        str = "[" & ComboBox1.SelectedIndex & "," & ComboBox2.SelectedIndex & "]" & vbCrLf
        For i = 0 To UBound(psa)
            str &= psa(i)(0) & ":" & psa(i)(1) & ":" & psa(i)(2) & ":" & psa(i)(3) & vbCrLf
        Next
        Dim saveFileDialog1 As New SaveFileDialog()
        saveFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        saveFileDialog1.FilterIndex = 2
        saveFileDialog1.RestoreDirectory = True
        If saveFileDialog1.ShowDialog() = DialogResult.OK Then
            mystream = saveFileDialog1.OpenFile()
            If mystream IsNot Nothing Then
                ' Code to write the stream goes here.
                Dim sw As StreamWriter = New StreamWriter(mystream, System.Text.Encoding.Default)
                sw.WriteLine(str)
                sw.Close()
                mystream.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the Button4 format back. The file must split into at least two vbCrLf pieces. Loading
    ''' replaces psa and the RichTextBox1 list and restores both combo selections.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click        ' 載入
        Dim mystream As Stream
        Dim openFileDialog1 As New OpenFileDialog()
        Dim str, mstr() As String
        Dim str1() As String, str2() As Object
        Dim i As Integer
        str = ""
        openFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            mystream = openFileDialog1.OpenFile()
            If mystream IsNot Nothing Then
                Dim sr As StreamReader = New StreamReader(mystream, System.Text.Encoding.Default)
                str = sr.ReadToEnd
                sr.Close()
                mystream.Close()
            End If
            mstr = Split(str, vbCrLf)
            If str.Trim = "" OrElse mstr.Length < 2 Then MsgBox("無資料可載入") : Exit Sub
            ReDim psa(-1)       ' 清除陣列
            RichTextBox1.Clear()
            PictureBox2.Refresh()

            ' Mid drops the brackets: "[0,1]" has length 5, so Mid(…, 2, 3) gives "0,1".
            str1 = Split(Mid(mstr(0), 2, mstr(0).Length - 2), ",")

            ComboBox1.SelectedIndex = CInt(str1(0))
            ComboBox2.SelectedIndex = CInt(str1(1))

            For i = 1 To UBound(mstr)
                If mstr(i).Trim <> "" Then
                    str1 = Split(mstr(i), ":")
                    ' Each nonblank line needs at least four colon-separated fields, with the last
                    ' three convertible by CSng. The key needs a "~", because the Mid below uses
                    ' the text before it and would get a negative length without one.
                    str2 = {str1(0), CSng(str1(1)), CSng(str1(2)), CSng(str1(3))}
                    ' psa grows by one slot per line and keeps the entries already read.
                    ReDim Preserve psa(psa.Length)
                    psa(UBound(psa)) = str2
                    RichTextBox1.AppendText(Mid(str1(0), 1, InStr(str1(0), "~") - 1) & vbCrLf)
                End If
            Next
        End If
    End Sub

#Region "Pbx2 Functions"

    Public bcp As miscDLL.baseClassPaint
    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pb As PictureBox = sender
        e.Graphics.Clear(pb.BackColor)
        e.Graphics.DrawImage(bcp.GetBitmap, 0, 0)
    End Sub
    ''' <summary>
    ''' Also used by Pbx2Reset to wipe the chart. bcp is rebuilt with the box's current color before
    ''' the box is set to white. The labels are created only on the first call and are repositioned
    ''' on every call. The gray zero line runs through the centre of vLbl(2), converted from panel
    ''' coordinates into box coordinates.
    ''' </summary>
    Public Sub initPbx2()
        RemoveHandler PictureBox2.Paint, AddressOf PictureBox2_Paint
        bcp = New miscDLL.baseClassPaint(PictureBox2.Width, PictureBox2.Height, PictureBox2.BackColor)
        PictureBox2.BackColor = Color.White
        PictureBox2.Image = bcp.GetBitmap          ' 秀出 Image
        AddHandler PictureBox2.Paint, AddressOf PictureBox2_Paint
        initVLbls()
        drawAxis()
        ' 繪0刻度
        Dim yy As Integer = vLbl(2).Location.Y - PictureBox2.Location.Y + vLbl(2).Height / 2
        bcp._g.DrawLine(Pens.Gray, 0, yy, PictureBox2.Width, yy)
        PictureBox2.Refresh()
    End Sub
    ''' <summary>
    ''' The label arrays are sized from lblcnt when the field is initialised. doResultAnalysis finds
    ''' labels by the names "vlbl"/"hlbl" &amp; i up to lblcnt - 1, so the value of lblcnt and the
    ''' array sizes must stay equal.
    ''' </summary>
    Public lblcnt As Integer = 5, vLbl(lblcnt - 1), hLbl(lblcnt - 1) As Label
    Private Sub initVLbls()
        ' UBound is 4, so there are four gaps. For example, a box 200 pixels high gives 50 pixels
        ' between value labels. The default texts are 1 to 5, with vLbl(2) set to "0" in the
        ' middle, and the last label of each row is aligned to the bottom or right edge.
        Dim vdist As Single = CSng(PictureBox2.Height / UBound(vLbl)), hdist As Single = CSng(PictureBox2.Width / UBound(hLbl))      ' lbl 間距
        Dim xx As Single = PictureBox2.Location.X, yy As Single = PictureBox2.Location.Y, yy2 As Single = yy + PictureBox2.Height
        For i As Integer = 0 To UBound(vLbl)
            If vLbl(i) Is Nothing Then
                vLbl(i) = New Label
                hLbl(i) = New Label
                bPanel.Controls.Add(vLbl(i))
                bPanel.Controls.Add(hLbl(i))
                vLbl(i).Name = "vlbl" & i
                hLbl(i).Name = "hlbl" & i
                vLbl(i).Margin = New Padding(0)
                vLbl(i).Padding = New Padding(0)
                vLbl(i).AutoSize = True
                vLbl(i).TextAlign = ContentAlignment.MiddleCenter

                hLbl(i).Margin = New Padding(0)
                hLbl(i).Padding = New Padding(0)
                hLbl(i).AutoSize = True
                hLbl(i).TextAlign = ContentAlignment.MiddleCenter
            End If
            hLbl(i).Text = i + 1
            vLbl(i).Text = i + 1
            If i = 2 Then vLbl(i).Text = "0"
            If i = UBound(vLbl) Then
                vLbl(i).Location = New Point(xx - vLbl(i).Width - 2, yy2 - vLbl(i).Height / 2)
            Else
                vLbl(i).Location = New Point(xx - vLbl(i).Width - 2, yy + i * vdist - vLbl(i).Height / 2)
            End If
            If i = UBound(hLbl) Then
                hLbl(i).Location = New Point(xx + PictureBox2.Width - hLbl(i).Width / 2, yy2 + 3)
            Else
                hLbl(i).Location = New Point(xx + hdist * i, yy2 + 3)
            End If
        Next
    End Sub

    Private Sub drawAxis()      ' 繪圖表座標軸
        bcp.DrawVerticalLine(PictureBox2.Height, Pens.Black, 1)
        ' The bottom axis is drawn at Height - 1 so that it stays inside the bitmap.
        bcp._g.DrawLine(Pens.Black, 0, PictureBox2.Height - 1, PictureBox2.Width, PictureBox2.Height - 1)
    End Sub

    Public diff() As Single = New Single(-1) {}
    ''' <summary>
    ''' Scales diff into the box: the maximum maps to y = 0 and the minimum maps to the bottom. For
    ''' example, with diff {10, -10, 30} in a box 300 wide and 200 high, max is 30, min is -10, pic
    ''' is 10 and the labels read 30, 20, 10, 0, -10. trate is 5, so -10 plots at y = (30 + 10) * 5
    ''' = 200. ttx is 100, so the points sit at x = 50, 150 and 250.
    ''' </summary>
    Public Sub doResultAnalysis()
        Dim i As Integer, max As Single = -99999, min As Single = 99999
        Dim yy As Single = PictureBox2.Location.Y, xx As Single = PictureBox2.Location.X
        If diff.Length <= 0 Then Exit Sub
        bcp.Clear()

        Dim trate As Single = PictureBox2.Height, pic As Single, prex As Single, prey As Single, tx As Single, ty As Single, dw As Single, dh As Single, tlbl As Label
        For i = 0 To UBound(diff)
            If diff(i) > max Then max = diff(i)
            If diff(i) < min Then min = diff(i)
        Next
        pic = (max - min) / (lblcnt - 1)
        If max - min > 0 Then
            trate = trate / (max - min)
            Dim vdist As Single = CSng(PictureBox2.Height / (lblcnt - 1)), hdist As Single = CSng(PictureBox2.Width / (lblcnt - 1)), ttx As Single, tty As Single
            For i = 0 To lblcnt - 1
                tlbl = bPanel.Controls("vlbl" & i)
                tlbl.Text = Format(max - pic * i, "0")
                tty = yy + vdist * i - tlbl.Height / 2
                tlbl.Location = New Point(xx - tlbl.Width, tty)
                tlbl = bPanel.Controls("hlbl" & i)
                ' The count labels divide the diff length evenly. For example, 8 values give the
                ' labels 0, 2, 4, 6 and 8.
                tlbl.Text = Format(diff.Length / (lblcnt - 1) * i, "0")
                If i = lblcnt - 1 Then
                    tlbl.Location = New Point(xx + hdist * i - tlbl.Width * 2 / 3, yy + PictureBox2.Height + 1)
                Else
                    tlbl.Location = New Point(xx + hdist * i - tlbl.Width / 2, yy + PictureBox2.Height + 1)
                End If
                ' Only the three inner value positions get grid lines; the axes cover the top and
                ' bottom edges.
                If i > 0 AndAlso i < lblcnt - 1 Then bcp._g.DrawLine(Pens.Black, 0, vdist * i, PictureBox2.Width, vdist * i)
            Next
            ' 繪出結果
            ttx = CSng(PictureBox2.Width / diff.Length)   ' 每diff筆距離
            If ttx > PictureBox2.Width / 2 Then ttx = PictureBox2.Width / 2
            dw = ttx / 2 : dh = dw / 2
            For i = 0 To UBound(diff)
                tx = i * ttx + ttx / 2
                ty = (max - diff(i)) * trate
                ' The dot diameter is half the point spacing, and dots are skipped once it falls
                ' to 1 pixel or less, so long series show only the line.
                If dw > 1 Then bcp._g.FillPie(Brushes.Orange, tx - dh, ty - dh, dw, dw, 0, 360)
                If i > 0 Then
                    prex = (i - 1) * ttx + ttx / 2      ' circle的x,y
                    prey = (max - diff(i - 1)) * trate
                    bcp._g.DrawLine(Pens.Orange, prex, prey, tx, ty)
                End If
            Next
        Else
            ' With all values equal there is no range to scale. The middle label ((5 - 1) / 2
            ' gives "vlbl2") shows the value, and one dot a quarter of the box width wide is
            ' centred at that label's height.
            Dim clbl As Label = bPanel.Controls("vlbl" & (lblcnt - 1) / 2)
            clbl.Text = max
            clbl.Location = New Point(xx - clbl.Width - 1, clbl.Location.Y)
            tx = PictureBox2.Width / 2
            ty = clbl.Location.Y - yy + clbl.Height / 2
            dw = PictureBox2.Width / 4 : dh = dw / 2
            bcp._g.FillPie(Brushes.Orange, tx - dh, ty - dh, dw, dw, 0, 360)
        End If
        ' The axes are drawn last so that they sit on top of the plotted line.
        drawAxis()
        PictureBox2.Refresh()
    End Sub

    Public Sub Pbx2Reset()
        initPbx2()
    End Sub

#End Region

    ''' <summary>
    ''' Clears the ROI list and every piece of click and selection state that goes with it, so the
    ''' next selection starts fresh.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click        ' 清除
        RichTextBox1.Clear()
        ReDim psa(-1)
        RichTextBox1.Name = "rt1"
        isRTClicked = False : rtBase = 0
        isKCClicked = False : startind = -1 : endind = -1
        mcsi = -1 : mcei = -1
        pbx2mcstr = ""
    End Sub

    ''' <summary>
    ''' Keeps the text up to and including the first double quote and then appends the key name and
    ''' a closing quote. For example, Left: "D" followed by pressing G becomes Left: "G". The
    ''' handler serves both boxes and tells them apart by control name: TextBox6 sets leftKey and
    ''' TextBox5 sets rightKey.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown, TextBox5.KeyDown
        sender.text = Mid(sender.Text, 1, InStr(sender.Text, Chr(34))) & e.KeyCode.ToString & Chr(34)
        If sender.name = "TextBox6" Then
            leftKey = e.KeyCode
        End If
        If sender.name = "TextBox5" Then
            rightKey = e.KeyCode
        End If
    End Sub
End Class
