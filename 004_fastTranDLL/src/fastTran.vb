''' <summary>
''' Shows a price-ladder window: a grid whose middle column lists prices one tick apart around the
''' current price, with order counts from the shared buyHash and sellHash tables on either side and
''' generated volumes next to the price column. updateAllInfo is the main entry point. It turns the
''' price change into a row offset, repaints prices with fillPrice (which keeps or moves the
''' current-price row depending on centric), regenerates volumes with fillBuySellVol, and totals row
''' 1 with fillColsVolInfo. The mouse wheel, the ▲ cell and 往下3 scroll only the top or bottom four
''' price rows, using a short-lived background thread, and fillPrice leaves those rows alone until
''' they line up with the ladder again. setLong must run before construction, because the shared row
''' count fixes the grid size, and each new instance replaces the shared order tables.
''' </summary>
Public Class fastTran
    ''' <summary>
    ''' Last price painted. updateAllInfo measures the next move from it, and 0 means no price has
    ''' arrived yet, so the first update moves no rows.
    ''' </summary>
    Public curPrice As Single
    ''' <summary>
    ''' Number of price rows. The grid has priceRowCnt + 2 rows: row 0 holds the headers, row 1 the
    ''' totals and ▲, and rows 2 to priceRowCnt + 1 the prices. It is shared and is read when the
    ''' grid is built.
    ''' </summary>
    Public Shared priceRowCnt As Integer = 19
    Public Shared wheight As Integer = 485
    ''' <summary>
    ''' Two tables per side, keyed by price as a boxed Single and holding counts. fillPrice paints
    ''' buyHash(k) into column k and sellHash(k) into column 5 + k. Because they are Shared, every
    ''' open instance reads and clears the same tables.
    ''' </summary>
    Public Shared buyHash(1) As Hashtable
    Public Shared sellHash(1) As Hashtable
    Public isUpdating As Boolean                    ' 為了關form時可以判斷是否還在做更新
    Private tlw As Integer
    ''' <summary>
    ''' Row height from the constructor: form height divided by priceRowCnt + 6.
    ''' </summary>
    Private tlh As Integer
    ''' <summary>
    ''' Reference price for colouring. Prices above it use cs(1) (dark red), prices below it use
    ''' cs(2) (dark green), and the labels use the same rule.
    ''' </summary>
    Private prevDC As Single
    Private P1Width, P2Width As Integer
    ''' <summary>
    ''' Index into the tdiff table of fillBuySellVol. Only 0 to 5 exist, and that lookup sits
    ''' outside its Try.
    ''' </summary>
    Private dtind As Integer
    ''' <summary>
    ''' Column of the price ladder: Floor(7 / 2) = 3 for the seven header columns.
    ''' </summary>
    Public priceColInd As Integer
    ''' <summary>
    ''' Position of the current-price row counted from row 2. The grid row is priceRowInd + 2, so
    ''' with 19 rows it starts at 9, which is grid row 11.
    ''' </summary>
    Public priceRowInd As Integer
    ''' <summary>
    ''' Price step between neighbouring rows. Combined with the row offset it gives every ladder
    ''' price.
    ''' </summary>
    Public tminTick As Single
    ''' <summary>
    ''' Format pattern passed to Format for every price shown.
    ''' </summary>
    Public tpp As String
    Public ColSize As Integer
    ''' <summary>
    ''' When True, fillPrice forces the row offset to 0, so the current price stays in the same row
    ''' and the prices slide past it.
    ''' </summary>
    Public centric As Boolean = True
    Public singleMC As Boolean = True  'True=單擊，false=雙擊
    Public doubleMC As Boolean
    Public isCereated As Boolean
    ''' <summary>
    ''' Shared cell styles: 0 header, 1 above prevDC, 2 below prevDC, 3 current price (yellow), 4
    ''' plain, 5 to 7 the tinted order columns.
    ''' </summary>
    Private cs(7) As DataGridViewCellStyle
    Private tColor() As System.Drawing.Color = {Color.FromArgb(&HFFF0F0FA), _
                                                Color.FromArgb(&HFFFEE7EF), _
                                                Color.FromArgb(&HFFF5FFFA), _
                                                Color.DarkRed, _
                                                Color.DarkGreen}
    Public touchMode As Integer
    Public tstbValue As Integer   '停損 價位移動設定
    Public tstbValue2 As Integer  '停損 口數移動設定
    ''' <summary>
    ''' Price step that priceRunning adds to each scrolled row per pass. Setting it to 0 ends that
    ''' loop.
    ''' </summary>
    Private isOnRunning As Single
    ''' <summary>
    ''' Nonzero means fillPrice must keep the top four (up) or bottom four (down) price rows as
    ''' scrolled. Both flags are cleared once a row there equals its ladder price again.
    ''' </summary>
    Private isPriceRunUp, isPriceRunDn As Integer
    ''' <summary>
    ''' Direction for priceRunning: positive scrolls the top block, negative scrolls the bottom
    ''' block.
    ''' </summary>
    Private isRunDir As Integer

    ''' <summary>
    ''' Thread from the latest checkPriceRunning call. The scroll methods and FormClosed abort it.
    ''' </summary>
    Dim thd As Threading.Thread

    ''' <summary>
    ''' tprevDC is the colouring reference, tcurPrice the starting price, pp the price format,
    ''' minTick the row step and dti the tdiff index.
    ''' </summary>
    Public Sub New(ByVal tprevDC As Single, ByVal tcurPrice As Single, ByVal pp As String, ByVal minTick As Single, ByVal dti As Integer)
        InitializeComponent()
        Me.curPrice = tcurPrice
        ' Controls are set before their CheckedChanged handlers are attached further down, so
        ' these assignments do not trigger centring or change the click mode.
        Me.CheckBox1.Checked = Me.centric
        Me.RadioButton1.Checked = Me.singleMC
        Me.RadioButton2.Checked = Me.doubleMC
        prevDC = tprevDC
        dtind = dti
        ' Replaces the shared tables, which empties the orders for every existing instance as
        ' well.
        initBuySellHash()

        Dim tVN = {"觸價", "委買", "買量", "價格", "賣量", "委賣", "觸價"}

        ColSize = tVN.Length

        Dim i As Integer
        Dim tdfs = Me.dgv.DefaultCellStyle
        Dim boldF = New Font(tdfs.Font.Name, tdfs.Font.Size, FontStyle.Bold)

        tpp = pp
        tminTick = minTick
        ' priceColInd and priceRowInd must be set before any fill method, because all of them
        ' index the grid through these two values.
        priceColInd = Math.Floor(ColSize / 2)
        priceRowInd = Math.Floor(priceRowCnt / 2)
        ' Any exception from here on ends construction silently at that step, and the later steps,
        ' such as the handler hookups, are then not run.
        Try
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
            For i = 0 To UBound(cs)
                cs(i) = New DataGridViewCellStyle
                cs(i).Alignment = DataGridViewContentAlignment.MiddleCenter
                cs(i).Font = boldF
                Select Case i
                    Case 0
                        cs(i).BackColor = Color.DarkCyan
                        cs(i).ForeColor = Color.White
                    Case 1
                        cs(i).ForeColor = Color.DarkRed
                    Case 2
                        cs(i).ForeColor = Color.DarkGreen
                    Case 3
                        cs(i).ForeColor = Color.Black
                        cs(i).BackColor = Color.Yellow
                    Case 4
                        cs(i).Font = boldF
                    Case 5
                        cs(i).Font = boldF
                        cs(i).BackColor = tColor(0)
                    Case 6
                        cs(i).Font = boldF
                        cs(i).BackColor = tColor(1)
                    Case 7
                        cs(i).Font = boldF
                        cs(i).BackColor = tColor(2)
                End Select
            Next
            'boldF.Dispose()     ' the cell styles cs() still draw with boldF; under Mono a disposed font fails the grid's paint

            tlh = Me.Height / (priceRowCnt + 6)

            ' Row 0 holds the seven column headers in the cs(0) style.
            Me.dgv.Rows.Add()
            Me.dgv.Rows(0).Height = tlh
            For i = 0 To UBound(tVN)
                Me.dgv.Item(i, 0).Value = tVN(i)
                Me.dgv.Item(i, 0).Style = cs(0)
            Next
            ' Row 1 holds the column totals, with ▲ in the price column. Pressing that cell
            ' scrolls the top block up one tick.
            Me.dgv.Rows.Add()
            Me.dgv.Rows(1).Height = tlh
            Me.dgv.Item(priceColInd, 1).Value = "▲"

            AddHandler dgv.CellMouseDown, AddressOf dgv_CellMouseDown
            AddHandler dgv.CellMouseUp, AddressOf dgv_CellMouseUp
            AddHandler dgv.MouseWheel, AddressOf dgv_MouseWheel

            ' Adds the price rows 2 to priceRowCnt + 1.
            For i = 2 To priceRowCnt + 1
                Me.dgv.Rows.Add()
                Me.dgv.Rows(i).Height = tlh
            Next
            'Vista 和 win7 時依 form 高度調整列高
            If Environment.OSVersion.Version.Major = 6 Then
                ' Divides the form height by the row count plus three. With 21 rows on a 485-pixel
                ' form this gives about 20 pixels per row.
                Dim hs As Single = Me.Height / (Me.dgv.Rows.Count + 3)
                For i = 0 To Me.dgv.Rows.Count - 1
                    Me.dgv.Rows(i).Height = hs
                Next
            End If
            ' Order matters: prices first, then the -999 volume seed around priceRowInd, then the
            ' column styles, then the row 1 totals, which read the filled cells.
            Me.fillPrice(curPrice, 0)
            Me.fillBuySellVol(-999, 0)
            Me.initColsStyle()
            Me.fillColsVolInfo()

            ' Names of buttons inside tlp, each paired with the tColor index at the same position.
            Dim colorNames = {"全刪0", "全刪1", "市買2", "市賣5", "全刪6", "全刪7"}
            Dim colorInd = {0, 1, 3, 4, 2, 0}
            For i = 0 To UBound(colorNames)
                Me.tlp.Controls.Item(colorNames(i)).BackColor = tColor(colorInd(i))
                ' The buttons at positions 2 and 3 sit on DarkRed or DarkGreen, so they need white
                ' text.
                If i = 2 OrElse i = 3 Then
                    Me.tlp.Controls.Item(colorNames(i)).ForeColor = Color.White
                End If
            Next

            ' Panel widths remembered here let Button12 and the Panel2 click collapse and restore
            ' the right-hand area.
            P1Width = Me.SC1.Panel1.Width
            P2Width = Me.SC1.Panel2.Width

            Me.ComboBox1.Items.Clear()
            Me.ComboBox1.Text = "買賣訊息"
            Me.ComboBox1.Font = New System.Drawing.Font("Times New Roman", 8)
            setTopMost(True)

            ToolTip2.SetToolTip(Me.Button12, "隱藏右方資訊設定區，在剩餘資訊區點擊可再次顯示")

            Me.dgv.Item(priceColInd, priceRowInd + 2).Selected = True
            Me.dgv.Item(priceColInd, priceRowInd + 2).Selected = False

            ' add event to radio btns and check box

            AddHandler Me.RadioButton1.CheckedChanged, AddressOf RadioButton2_CheckedChanged
            AddHandler Me.RadioButton2.CheckedChanged, AddressOf RadioButton2_CheckedChanged
            AddHandler Me.CheckBox1.CheckedChanged, AddressOf CheckBox1_CheckedChanged

            ' 清掉設計期的東西
            ReDim colorNames(-1)
            ReDim colorInd(-1)

            ' CInt throws on non-numeric text, which ends the constructor through the empty Catch.
            ' A 0 result (Integer Nothing) falls back to 10 and 1.
            tstbValue = CInt(Me.TSTB1.Text)
            tstbValue2 = CInt(Me.TSTB2.Text)
            If tstbValue = Nothing Then
                tstbValue = 10
            End If
            If tstbValue2 = Nothing Then
                tstbValue2 = 1
            End If
            ' Under Mono a text box in a drop-down raises no KeyUp: TSTB1/TSTB2 are read once CM1 has closed, so their message box shows outside the menu grab.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then
                AddHandler CM1.Closed, Sub(s As Object, e As ToolStripDropDownClosedEventArgs) BeginInvoke(New KeyEventHandler(AddressOf TSTB1_KeyUp), TSTB1, Nothing)
                AddHandler CM1.Closed, Sub(s As Object, e As ToolStripDropDownClosedEventArgs) BeginInvoke(New KeyEventHandler(AddressOf TSTB2_KeyUp), TSTB2, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Chooses between 19 price rows with a weight of 485 and 31 rows with 620. It only affects
    ''' instances constructed afterwards.
    ''' </summary>
    Public Shared Sub setLong(ByVal bv As Boolean)
        Dim tw As Integer = 485
        Dim tc As Integer = 19
        If bv Then
            tw = 620
            tc = 31
        End If
        wheight = tw
        priceRowCnt = tc
    End Sub

    Private Sub initBuySellHash()
        For i As Integer = 0 To UBound(buyHash)
            buyHash(i) = New Hashtable
            sellHash(i) = New Hashtable
        Next
    End Sub

    ''' <summary>
    ''' Runs on the background thread. It adds isOnRunning to the price cells of the top block (rows
    ''' 2 to 5) or the bottom block (the last four rows), repaints, and repeats every 400 ms until
    ''' isOnRunning is 0.
    ''' </summary>
    Private Sub priceRunning()
        Dim stRow, edRow As Integer
        Dim tclm = Me.priceColInd
        Dim tr As Single
        Dim i As Integer
        If Me.isRunDir > 0 Then
            stRow = 2
            edRow = 5
            ' Stops the top block from sinking into the ladder. With tick 1, row 5 at 106 and row
            ' 6 at 105, a -1 step gives 105 <= 105, so nothing moves, while a +1 step lets rows 2
            ' to 5 become 110 down to 107.
            If CSng(Me.dgv.Item(tclm, edRow).Value) + isOnRunning <= Me.dgv.Item(tclm, edRow + 1).Value Then
                Exit Sub
            End If
        ElseIf Me.isRunDir < 0 Then
            stRow = priceRowCnt - 2
            edRow = priceRowCnt + 1
            ' Mirror check for the bottom block: its first row may not rise to or above the row
            ' just above it.
            If CSng(Me.dgv.Item(tclm, stRow).Value) + isOnRunning >= Me.dgv.Item(tclm, stRow - 1).Value Then
                Exit Sub
            End If
        End If


        While Me.isOnRunning <> 0
            For i = stRow To edRow
                tr = CSng(Me.dgv.Item(tclm, i).Value) + Me.isOnRunning
                Me.dgv.Item(tclm, i).Value = Format(tr, Me.tpp)
                If tr < Me.prevDC Then
                    Me.dgv.Item(tclm, i).Style = cs(2)
                ElseIf tr > Me.prevDC Then
                    Me.dgv.Item(tclm, i).Style = cs(1)
                End If
            Next

            ' Repaints the rest of the ladder and the order columns. fillPrice skips the scrolled
            ' block while isPriceRunUp or isPriceRunDn is set.
            fillPrice(curPrice, 0)
            Threading.Thread.Sleep(400)
        End While
    End Sub

    ''' <summary>
    ''' Only the two arrow strings start a thread. The flag set here makes fillPrice protect that
    ''' block until it realigns.
    ''' </summary>
    Private Sub checkPriceRunning(ByVal ts As String)
        If ts = "▲" OrElse ts = "▼" Then
            Select Case ts
                Case "▲"
                    Me.isPriceRunUp = 1
                    Me.isRunDir = 1
                Case "▼"
                    Me.isPriceRunDn = -1
                    Me.isRunDir = -1
            End Select
            thd = New System.Threading.Thread(AddressOf priceRunning)
            thd.IsBackground = True
            thd.SetApartmentState(System.Threading.ApartmentState.STA)
            thd.Start()
        End If
    End Sub
    ''' <summary>
    ''' Sets the step to tminTick × di, lets the thread run for 200 ms, then zeroes the step and
    ''' aborts the thread. One call therefore usually shifts the block by one step.
    ''' </summary>
    Public Sub topNumScroll(ByVal di As Integer)
        ' 順轉一勾 就多跳一格
        isOnRunning = Me.tminTick * di
        checkPriceRunning("▲")
        Threading.Thread.Sleep(200)
        isOnRunning = 0
        If thd IsNot Nothing Then
            If thd.IsAlive Then
                thd.Abort()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same sequence as topNumScroll for the bottom block. A negative di moves those rows to lower
    ''' prices.
    ''' </summary>
    Public Sub bottomNumScroll(ByVal di As Integer)
        ' 向下值減少
        isOnRunning = Me.tminTick * di
        checkPriceRunning("▼")
        Threading.Thread.Sleep(200)
        isOnRunning = 0
        If thd IsNot Nothing Then
            If thd.IsAlive Then
                thd.Abort()
            End If
        End If
    End Sub

    Private Sub dgv_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Dim tc = e.ColumnIndex
        Dim tr = e.RowIndex
        Dim tval = Me.dgv.Item(tc, tr).Value
        ' Only the ▲ text in row 1 reacts. Numeric price cells and other text do nothing here.
        If Not IsNumeric(tval) Then
            If tval = "▲" Then
                topNumScroll(1)
            End If
        End If
    End Sub
    Private Sub dgv_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Dim x = sender.item(e.ColumnIndex, e.RowIndex).value
    End Sub
    Private Sub dgv_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim x = e.Location.X
        Dim y = e.Location.Y
        ' One wheel notch in either direction gives a single step of +1 or -1, whatever the size
        ' of Delta.
        Dim mdir = 1 * Math.Sign(e.Delta)

        ' The bands are fixed pixel ranges of the grid, so changing column widths, row heights or
        ' priceRowCnt changes which cells they cover.
        If x >= 180 AndAlso x <= 260 Then   ' 價格欄
            If y >= 45 AndAlso y <= 130 Then
                ' 這是 top row
                topNumScroll(mdir)
            ElseIf y >= 390 AndAlso y <= sender.size.height Then
                ' 這是下面幾row
                bottomNumScroll(mdir)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub 往下3_Mousedown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles 往下3.MouseDown
        ' Moves the bottom block down one tick per press.
        bottomNumScroll(-1)
    End Sub

    Private Sub 往下3_Mouseup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles 往下3.MouseUp
    End Sub

    ''' <summary>
    ''' Gives each non-price column its tint for the price rows, and gives row 1 the header style.
    ''' The price column keeps the colours that fillPrice assigns.
    ''' </summary>
    Private Sub initColsStyle()
        For i = 0 To ColSize - 1
            If Not i = priceColInd Then
                For j = 2 To priceRowCnt + 1
                    If i = 0 OrElse i = ColSize - 1 Then
                        Me.dgv.Item(i, j).Style = cs(5)
                    ElseIf i = 1 Then
                        Me.dgv.Item(i, j).Style = cs(6)
                    ElseIf i = ColSize - 2 Then
                        Me.dgv.Item(i, j).Style = cs(7)
                    Else
                        Me.dgv.Item(i, j).Style = cs(4)
                    End If
                Next
                Me.dgv.Item(i, 1).Style = cs(0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes each column's total into row 1. Columns 0, 1, 5 and 6 sum all counts in their hash
    ''' table, including prices outside the visible rows. Columns 2 and 4 sum the numeric cells they
    ''' show.
    ''' </summary>
    Public Sub fillColsVolInfo()
        Dim i As Integer
        For cCnt As Integer = 0 To ColSize - 1
            If cCnt <> priceColInd Then
                i = 0
                If cCnt <= 1 Then
                    For Each p2vol As Single In buyHash(cCnt).Keys
                        i += buyHash(cCnt).Item(p2vol)
                    Next
                    Me.dgv.Item(cCnt, 1).Value = i
                ElseIf cCnt >= 5 Then
                    ' Column 5 maps to sellHash(0) and column 6 to sellHash(1), matching the
                    ' layout that fillPrice paints.
                    For Each p2vol As Single In sellHash(cCnt - 5).Keys
                        i += sellHash(cCnt - 5).Item(p2vol)
                    Next
                    Me.dgv.Item(cCnt, 1).Value = i
                Else
                    Dim vl As Integer = 0
                    Dim getv
                    For j = 2 To priceRowCnt + 1
                        getv = Me.dgv.Item(cCnt, j).Value
                        If IsNumeric(getv) Then
                            vl += CInt(getv)
                        End If
                    Next
                    Me.dgv.Item(cCnt, 1).Value = vl
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Generates volume figures with Random. It must run after fillPrice for the same update,
    ''' because tRow is read from the priceRowInd that fillPrice has just moved.
    ''' </summary>
    Public Sub fillBuySellVol(ByVal vofs As Integer, ByVal vDiff As Integer)
        ' ofs= 0 正常, 跟著走    1 由上向下 不跟著走     -1 由下向上 不跟著走
        '         記得兩排 又朝反向 那排也要不跟著走

        Dim tRow As Integer = Me.priceRowInd + 2     ' 現價所在的 row
        Dim tcl As Integer = Me.priceColInd
        Dim tv As String
        Dim c As String
        Dim aa1 As String
        Dim nlV As Integer

        Dim newv(priceRowCnt + 1) As Integer
        Dim minr(1), maxr(1) As Integer
        Dim maxri As Integer = Me.dgv.Rows.Count - 1
        ' Per-product spread for the random values. For index 0, values from (rnd.Next Mod 50) + 3
        ' fall in 3 to 52. The -1 entries make Mod give 0, so every value becomes 3.
        Dim tdiff As Integer = (New Integer() {50, -1, -1, 50, 20, 20})(dtind)
        Try
            If tRow < 1 OrElse tRow > maxri + 1 Then Exit Sub
            Dim rnd = New Random
            ' Seeding case: the bid volume column (priceColInd - 1) gets the current row and the
            ' four rows below, and the ask volume column (priceColInd + 1) gets the five rows
            ' above. With tRow 11 that means rows 11 to 15 and rows 6 to 10, and every other row
            ' is blanked.
            If vofs = -999 Then
                For i As Integer = 0 To 1
                    If i = 0 Then
                        nlV = tcl - 1
                        For j = 0 To maxri
                            If j >= tRow AndAlso j <= tRow + 4 Then
                                newv(j) = (rnd.Next Mod tdiff) + 3
                            End If
                        Next
                    Else
                        nlV = tcl + 1
                        For j = 0 To maxri
                            If j >= tRow - 5 AndAlso j <= tRow - 1 Then
                                newv(j) = (rnd.Next Mod tdiff) + 3
                            End If
                        Next
                    End If
                    For j = 2 To UBound(newv)
                        If newv(j) = 0 Then
                            Me.dgv.Item(nlV, j).Value = ""
                        Else
                            Me.dgv.Item(nlV, j).Value = newv(j)
                        End If
                    Next
                    Array.Clear(newv, 0, newv.Length)
                Next
                Return
            End If

            '''vofs=-1 向上
            '''vofs=0不變
            '''vofs=1向下

            If vofs = 0 Then
                Try
                    For i = -1 To 1
                        For j = -3 To 3
                            If tRow + j >= 2 AndAlso tRow + j < Me.dgv.Rows.Count Then
                                c = Me.dgv.Item(tcl + i, tRow + j).Value
                                If i <> 0 Then
                                    If IsNumeric(c) Then
                                        aa1 = CStr((rnd.Next Mod 10) + 1)
                                        If (CDbl(aa1) Mod 2) <> 0 Then
                                            c = CDbl(c) + CInt(aa1)
                                        Else
                                            c = CDbl(c) - CInt(aa1)
                                        End If
                                        If CDbl(c) <= 0 Then
                                            c = aa1
                                        End If
                                        Me.dgv.Item(tcl + i, tRow + j).Value = c
                                    End If
                                    ' After both cells of the current row have changed, the two
                                    ' sides are netted. With bid 12 and ask 5 the result is bid 8
                                    ' and a blank ask.
                                    If i = 1 AndAlso j = 0 Then
                                        Dim ts1 As String = Me.dgv.Item(tcl - 1, tRow).Value
                                        Dim ts2 As String = Me.dgv.Item(tcl + 1, tRow).Value
                                        If ts1 <> "" AndAlso ts2 <> "" Then
                                            If CDbl(ts1) >= CDbl(ts2) Then
                                                ts1 = CDbl(ts1) - CInt(ts2) + 1
                                                ts2 = ""
                                            Else
                                                ts2 = CDbl(ts2) - CInt(ts1) + 1
                                                ts1 = ""
                                            End If
                                            Me.dgv.Item(tcl - 1, tRow).Value = ts1
                                            Me.dgv.Item(tcl + 1, tRow).Value = ts2
                                        End If
                                    End If
                                End If

                            End If
                        Next
                    Next
                    ' 檢查 tcl-1 , tcl+1       Index tRow
                    Dim tcolInd As Integer
                    tcolInd = tcl - 1
                    tcolInd = tcl - 1
                    ' Takes the bid cell of the current row, or the ask cell if the bid is not
                    ' numeric, and a random value if both are empty. It then subtracts vDiff, or
                    ' halves and rounds up when vDiff is not smaller. For example, 8 becomes 5
                    ' with vDiff 3, and 4 with vDiff 10.
                    c = Me.dgv.Item(tcolInd, tRow).Value
                    If Not IsNumeric(c) Then
                        tcolInd = tcl + 1
                        c = Me.dgv.Item(tcolInd, tRow).Value
                    End If
                    If c = "" Then
                        c = (rnd.Next Mod tdiff) + 1
                    End If
                    If CDbl(c) > vDiff Then
                        c = CDbl(c) - vDiff
                    Else
                        c = Math.Ceiling(CDbl(c) / 2)
                    End If
                    Me.dgv.Item(tcolInd, tRow).Value = c
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
                Exit Sub
            End If
            Try
                ' Non-centric moves of exactly one row adjust the cell the price has just reached
                ' (ask for an upward move, bid for a downward move). They end early when the
                ' opposite side already has a number in the neighbouring row.
                If Not centric Then
                    If vofs = 1 Then
                        c = Me.dgv.Item(tcl + 1, tRow).Value
                        aa1 = rnd.Next Mod 10
                        If Not IsNumeric(c) Then
                            c = 15 - aa1
                        Else
                            c = CDbl(c) - vDiff
                        End If
                        If CDbl(c) <= 0 Then
                            c = aa1 + 1
                        End If
                        Me.dgv.Item(tcl + 1, tRow).Value = c
                        If IsNumeric(Me.dgv.Item(tcl - 1, tRow + 1).Value) Then
                            Exit Sub
                        End If
                    ElseIf vofs = -1 Then
                        c = Me.dgv.Item(tcl - 1, tRow).Value
                        aa1 = rnd.Next Mod 10
                        If Not IsNumeric(c) Then
                            c = 15 - aa1
                        Else
                            c = CDbl(c) - vDiff
                        End If
                        If CDbl(c) <= 0 Then
                            c = aa1 + 1
                        End If
                        Me.dgv.Item(tcl - 1, tRow).Value = c
                        If IsNumeric(Me.dgv.Item(tcl + 1, tRow - 1).Value) Then
                            Exit Sub
                        End If
                    End If
                End If
                ' Both branches build the same bands: bid rows tRow to tRow + 4 and ask rows from
                ' 5 to 1 rows above, with everything shifted down one row when vofs > 0. With tRow
                ' 11 and vofs 2 this gives bid 12 to 16 and ask 7 to 11.
                If Not centric Then
                    minr(0) = tRow
                    maxr(0) = minr(0) + 4
                    If vofs > 0 Then   '+
                        minr(0) += 1
                        maxr(0) += 1
                    End If

                    minr(1) = minr(0) - 5
                    maxr(1) = minr(0) - 1
                Else
                    minr(0) = tRow
                    maxr(0) = minr(0) + 4
                    If vofs > 0 Then   '+
                        minr(0) += 1
                        maxr(0) += 1
                    End If

                    minr(1) = minr(0) - 5
                    maxr(1) = minr(0) - 1
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            Try
                tcl = Me.priceColInd - 1
                For i = 0 To 1
                    If i = 1 Then
                        tcl = Me.priceColInd + 1
                    End If
                    For j = 0 To maxri
                        ' Only rows inside the band and inside the price rows are generated. Every
                        ' other row in the column is blanked when newv is written.
                        If j >= minr(i) AndAlso j <= maxr(i) AndAlso j >= 2 AndAlso j <= Me.dgv.Rows.Count - 1 Then
                            ' Non-centric: prices stay in their rows, so each row reuses its own
                            ' old volume.
                            If Not centric Then
                                ' 換成價，依現在顯示位置當作可能的價格
                                nlV = j
                                tv = Me.dgv.Item(tcl, nlV).Value
                                If tv = "" Then
                                    tv = rnd.Next Mod (tdiff - 10)
                                End If
                                If j = tRow Then
                                    If tv <> "" Then
                                        If CDbl(tv) > vDiff Then
                                            tv = CDbl(tv) - vDiff
                                        Else
                                            tv = Math.Ceiling(CDbl(tv) / 2)
                                        End If
                                    End If
                                Else
                                    ' Rows next to the current price change by up to tdiff / 2,
                                    ' odd draws adding and even draws subtracting, with a floor of
                                    ' 1. Values of 5 or less then gain 1 to 4.
                                    If Math.Abs(j - tRow) <= 1 Then
                                        Dim adjv As Integer = rnd.Next Mod (tdiff / 2)
                                        If adjv Mod 2 <> 0 Then
                                            tv = CDbl(tv) + adjv
                                        Else
                                            tv = CDbl(tv) - adjv
                                        End If
                                        If CDbl(tv) <= 0 Then
                                            tv = 1
                                        End If
                                    End If
                                    If CDbl(tv) <= 5 Then
                                        tv = CDbl(tv) + (rnd.Next Mod 4 + 1)
                                    End If
                                End If
                                newv(nlV) = CInt(tv)
                            Else
                                ' Centric: prices slide by vofs rows, so the old volume of a price
                                ' sits at row j - vofs. With tick 1, a move from 100 to 102 puts
                                ' 102 at row 11, which held it at row 9 before.
                                nlV = j - vofs
                                If nlV >= 2 AndAlso nlV <= maxri Then
                                    tv = Me.dgv.Item(tcl, nlV).Value
                                    If tv = "" Then
                                        tv = rnd.Next Mod (tdiff - 10)
                                        newv(j) = CInt(tv)
                                    Else
                                        If j = tRow Then
                                            If CDbl(tv) > vDiff Then
                                                tv = CDbl(tv) - vDiff
                                            Else
                                                tv = Math.Ceiling(CDbl(tv) / 2)
                                            End If
                                        Else
                                            If Math.Abs(j - tRow) <= 1 Then
                                                Dim adjv As Integer = rnd.Next Mod (tdiff / 2)
                                                If adjv Mod 2 <> 0 Then
                                                    tv = CDbl(tv) + adjv
                                                Else
                                                    tv = CDbl(tv) - adjv
                                                End If
                                                If CDbl(tv) <= 0 Then
                                                    tv = 1
                                                End If
                                            End If
                                            If CDbl(tv) <= 5 Then
                                                tv = CDbl(tv) + (rnd.Next Mod 4 + 1)
                                            End If
                                        End If
                                        newv(j) = CInt(tv)
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' Writes the whole column from newv and clears newv before the other side
                    ' reuses it.
                    For j = 2 To UBound(newv)
                        If newv(j) = 0 Then
                            Me.dgv.Item(tcl, j).Value = ""
                        Else
                            Me.dgv.Item(tcl, j).Value = newv(j)
                        End If
                    Next
                    Array.Clear(newv, 0, newv.Length)
                Next
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the count stored under exactly curP, or blank. The lookup compares boxed Singles, so a
    ''' key added as another numeric type, or a Single that differs by rounding, is not found.
    ''' </summary>
    Private Sub checkNsetDgvItem(ByVal ci As Integer, ByVal ri As Integer, ByRef tH As Hashtable, ByVal curP As Single)
        If Not tH Is Nothing Then
            Dim ax = tH.Item(curP)
            If Not ax Is Nothing Then
                Me.dgv.Item(ci, ri).Value = ax.ToString
            Else
                Me.dgv.Item(ci, ri).Value = ""
            End If
        Else
            Me.dgv.Item(ci, ri).Value = ""
        End If
    End Sub


    Public Sub fillPrice(ByVal tcurPrice As Single, ByVal vofs As Integer)
        curPrice = tcurPrice
        If centric Then vofs = 0
        ' cr is the new current-price row, clamped to the price rows. With priceRowInd 9 and vofs
        ' 2 it becomes row 9, which moves the highlight up as the price rises.
        Dim cr As Integer = priceRowInd + 2 - vofs, i As Integer
        Try
            If cr < 2 Then
                cr = 2
            ElseIf cr > Me.dgv.Rows.Count - 1 Then
                cr = Me.dgv.Rows.Count - 1
            End If

            For j As Integer = 2 To priceRowCnt + 1
                Dim tval As Single
                ' Inside a scrolled block the existing cell value is kept and only the order
                ' columns are refreshed for it. When the cell equals its ladder price again, the
                ' flag for that block is cleared.
                If (isPriceRunUp AndAlso (j <= 5)) OrElse (isPriceRunDn AndAlso (j >= priceRowCnt - 2)) Then
                    tval = CSng(Me.dgv.Item(priceColInd, j).Value)

                    If tval = curPrice + tminTick * (cr - j) Then
                        If j <= 5 Then
                            Me.isPriceRunUp = 0
                        End If
                        If j >= priceRowCnt - 2 Then
                            Me.isPriceRunDn = 0
                        End If
                    Else
                        For k = 0 To 1
                            checkNsetDgvItem(k, j, Me.buyHash(k), tval)
                            checkNsetDgvItem(5 + k, j, Me.sellHash(k), tval)
                        Next
                        Continue For
                    End If
                End If
                ' Rows above cr get higher prices. With curPrice 100, tick 1 and cr 11, row 2
                ' shows 109 and row 20 shows 91.
                tval = curPrice + tminTick * (cr - j)
                Me.dgv.Item(priceColInd, j).Value = Format(tval, Me.tpp)

                If j = cr Then
                    Me.dgv.Item(priceColInd, j).Style = cs(3)
                ElseIf tval < prevDC Then
                    Me.dgv.Item(priceColInd, j).Style = cs(2)
                ElseIf tval > prevDC Then
                    Me.dgv.Item(priceColInd, j).Style = cs(1)
                Else
                    Me.dgv.Item(priceColInd, j).Style = cs(4)
                End If

                For k = 0 To 1
                    checkNsetDgvItem(k, j, Me.buyHash(k), tval)
                    checkNsetDgvItem(5 + k, j, Me.sellHash(k), tval)
                Next
            Next
            ' Saved so the next call, and fillBuySellVol, start from the row just painted. The
            ' empty Catch leaves this unset if painting fails.
            priceRowInd = cr - 2
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' vofs is the price change in ticks rounded to an Integer, and fillPrice and fillBuySellVol use it
    ''' as a row count. It must be taken before fillPrice overwrites curPrice. On the first update
    ''' (curPrice 0) nothing moves.
    ''' </summary>
    Public Sub updateAllInfo(ByVal dayclose As Single, ByVal volDiff As Integer, Optional ByVal isT2Enable As Boolean = True)
        Dim vofs As Integer = 0
        If Me.curPrice <> 0 Then
            ' With curPrice 100, dayclose 102.5 and tick 0.5 this gives vofs 5, so a non-centric
            ' ladder moves the current row up five rows.
            vofs = (dayclose - Me.curPrice) / Me.tminTick
        End If
        'vofs < 0 往下走, > 0 往上
        Me.fillPrice(dayclose, vofs)

        If isT2Enable Then
            Me.fillBuySellVol(vofs, volDiff)
        End If
        Me.fillColsVolInfo()
        ' fillPrice has already stored this value. It is set again after the volume and total
        ' updates.
        Me.curPrice = dayclose
    End Sub

    ''' <summary>
    ''' Resets the product parameters and re-centres the row offset. It writes prevDC unformatted
    ''' into the middle price cell and reseeds volumes, while the other price rows keep their text
    ''' until the next fillPrice.
    ''' </summary>
    Public Sub init_dgv(ByVal tprevDC As Single, ByVal pp As String, ByVal minTick As Single, ByVal dti As Integer)
        prevDC = tprevDC
        tpp = pp
        tminTick = minTick
        dtind = dti
        priceRowInd = Math.Floor(priceRowCnt / 2)
        ' prevDC is written unformatted; only the middle cell changes here.
        Me.dgv.Item(priceColInd, priceRowInd + 2).Value = prevDC
        Me.fillBuySellVol(-999, 0)
    End Sub

    ''' <summary>
    ''' lbValues(0) is the label text, lbValues(1) a number placed in all four price labels with a
    ''' volume of 0, and lbValues(2) the time text.
    ''' </summary>
    Public Sub initLabels(ByRef lbValues() As String)
        Me.Label_product.Text = lbValues(0)
        Dim tvs As Single() = {CSng(lbValues(1)), CSng(lbValues(1)), CSng(lbValues(1)), CSng(lbValues(1)), 0}
        Me.setLabels(tvs, lbValues(2))
    End Sub
    ''' <summary>
    ''' Red when val is above cmpValue, green when below, black when equal.
    ''' </summary>
    Private Sub setLabel(ByRef lbl As Label, ByVal val As Single, ByVal cmpValue As Single)
        lbl.Text = val
        If val > cmpValue Then
            lbl.ForeColor = Color.DarkRed
        ElseIf val < cmpValue Then
            lbl.ForeColor = Color.DarkGreen
        Else
            lbl.ForeColor = Color.Black
        End If
    End Sub
    ''' <summary>
    ''' Indexes 0 to 3 fill the four price labels, coloured against prevDC. Index 4 is shown as is.
    ''' The change is index 3 minus prevDC, so with prevDC 100, 102.5 and tpp "0.0" the label reads
    ''' ▲2.5.
    ''' </summary>
    Public Sub setLabels(ByRef lbvalues() As Single, ByVal curtime As String)
        Me.Label_time.Text = curtime
        setLabel(Me.Label_open, lbvalues(0), Me.prevDC)
        setLabel(Me.Label_high, lbvalues(1), Me.prevDC)
        setLabel(Me.Label_low, lbvalues(2), Me.prevDC)
        setLabel(Me.Label_close, lbvalues(3), Me.prevDC)
        Me.Label_volume.Text = lbvalues(4)
        Dim tv As Single = lbvalues(3) - Me.prevDC
        If tv > 0 Then
            Me.Label_updown.Text = "▲" & Format(tv, Me.tpp)
            Me.Label_updown.ForeColor = Color.DarkRed
        ElseIf tv < 0 Then
            Me.Label_updown.Text = "▼" & Format(tv * -1, Me.tpp)
            Me.Label_updown.ForeColor = Color.DarkGreen
        Else
            Me.Label_updown.Text = tv
            Me.Label_updown.ForeColor = Color.Black
        End If
    End Sub

    Public Sub setLabels2(ByRef lbvalues() As String)
        Label17.Text = lbvalues(0)
        ' 實現
        setLabel(Me.Label15, CSng(lbvalues(1)), 0)
        Label13.Text = lbvalues(2) ' 未平
        ' The colour depends on the first character, so lbvalues(2) must not be empty.
        If lbvalues(2)(0) = "+" Then
            Me.Label13.ForeColor = Color.DarkRed
        Else
            Me.Label13.ForeColor = Color.DarkGreen
        End If
        setLabel(Me.Label11, CSng(lbvalues(3)), 0)   ' 未實
    End Sub

    ''' <summary>
    ''' Clears both scroll flags so fillPrice overwrites any scrolled block. If the current price is
    ''' not in the middle row afterwards, it resets the offset and repaints prices, seeded volumes
    ''' and totals.
    ''' </summary>
    Public Sub makecentric()
        Me.isPriceRunUp = 0
        Me.isPriceRunDn = 0
        Dim tcp As Single = Me.curPrice
        fillPrice(tcp, 0)
        If priceRowInd <> Math.Floor(priceRowCnt / 2) OrElse Me.dgv.Item(priceColInd, priceRowInd + 2).Value <> tcp Then
            Me.priceRowInd = Math.Floor(priceRowCnt / 2)
            fillPrice(tcp, 0)
            fillBuySellVol(-999, 0)
            fillColsVolInfo()
        End If
    End Sub

    Public Sub form_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Maximized leaves TopMost as it was.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.TopMost = False
        ElseIf Me.WindowState = FormWindowState.Normal Then
            Me.TopMost = True
        End If
    End Sub
    ''' <summary>
    ''' ctCnt -1 uses the quantity chosen with Button1 to Button8. curCI values other than 1, 2, 4,
    ''' 5, 7 and 8 add an empty entry.
    ''' </summary>
    Public Sub addTranInfoToCbx(ByVal curCI As Integer, ByVal price As Single, Optional ByVal ctCnt As Integer = -1)
        Dim newStr As String = Me.Label_time.Text & "@" & price
        Dim tcCnt = ctCnt
        If tcCnt = -1 Then
            tcCnt = Me.contractCnt
        End If

        Dim cCountUnit = tcCnt & " 口"
        Dim ktext As String = ""
        Select Case curCI
            Case 1
                ktext = newStr & " 委買 " & cCountUnit
            Case 2
                ktext = newStr & " 市買 " & cCountUnit
            Case 4
                ktext = newStr & " 市賣 " & cCountUnit
            Case 5
                ktext = newStr & " 委賣 " & cCountUnit
            Case 7
                ktext = newStr & " 買進 " & cCountUnit
            Case 8
                ktext = newStr & " 賣出 " & cCountUnit
        End Select
        Me.ComboBox1.Items.Add(ktext)
        Me.ComboBox1.Text = ktext
    End Sub

    Public contractCnt As Integer = 1

    Private bbc As Color = Color.LightGoldenrodYellow
    Private dbc As Color

    ''' <summary>
    ''' Shared handler for the eight quantity buttons. The first loop picks up the normal back
    ''' colour from any button not highlighted. The second loop highlights the clicked button and
    ''' takes its number as contractCnt, or turns it back if it was highlighted, leaving contractCnt
    ''' unchanged.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click, Button7.Click, Button6.Click, Button5.Click, Button4.Click, Button3.Click, Button2.Click, Button1.Click
        Dim tbtn As Button = sender
        Dim tbn As Control
        For i = 1 To 8
            tbn = Me.tlp3.Controls("Button" & i)
            If tbn.Name <> tbtn.Name Then
                If tbn.BackColor <> Me.bbc Then
                    Me.dbc = tbn.BackColor
                End If
            End If
        Next
        For i = 1 To 8
            tbn = Me.tlp3.Controls("Button" & i)
            If tbn.Name = tbtn.Name Then
                If tbtn.BackColor = Me.bbc Then
                    tbtn.BackColor = Me.dbc
                Else
                    tbtn.BackColor = Me.bbc
                    Me.contractCnt = CInt(tbtn.Text)
                End If
            Else
                tbn.BackColor = Me.dbc
            End If
        Next
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim tform As New Form
        tform.Text = "口數設定"
        tform.Width = 170
        tform.Height = 170
        tform.ShowIcon = False
        tform.MaximizeBox = False
        tform.MinimizeBox = False

        Dim i As Integer
        Dim tbtn As Control
        Dim tb(7) As TextBox
        Dim x As Integer = 5
        Dim y As Integer = 5
        ' Text boxes are named TextBox1 to TextBox8 so oktb_Click can find them. They are laid out
        ' in columns of 3, 3 and 2, starting a new column after indexes 2 and 5.
        For i = 0 To UBound(tb)
            tbtn = Me.tlp3.Controls("Button" & i + 1)
            If tb(i) Is Nothing Then
                tb(i) = New TextBox
            End If
            tb(i).Name = "TextBox" & i + 1
            tb(i).Text = tbtn.Text
            tform.Controls.Add(tb(i))
            tb(i).Width = 40
            tb(i).Location = New Point(x, y)

            y = y + tb(i).Height + 5

            If i = 2 OrElse i = 5 Then
                x = x + tb(0).Width + 5
                y = 5
            End If
        Next
        Dim btnOk As Button = New Button
        btnOk.Text = "確認"
        btnOk.AutoSize = True
        tform.Controls.Add(btnOk)
        btnOk.Location = New Point(5, tb(2).Location.Y + tb(2).Height + 10)
        AddHandler btnOk.Click, AddressOf oktb_Click

        tform.StartPosition = FormStartPosition.CenterParent
        tform.TopMost = True
        tform.Location = New Point(MousePosition.X, MousePosition.Y + 10)
        tform.ShowDialog()

    End Sub

    Private Sub oktb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The OK button sits directly on the dialog, so its parent is the form holding the text
        ' boxes.
        Dim tform As Form = sender.parent
        Dim tpl = Me.tlp3
        Dim ts As String
        For i = 1 To 8
            ts = tform.Controls("TextBox" & i).Text.Trim
            ' Stops at the first non-numeric entry. Buttons before it have already taken their new
            ' text, and contractCnt is not changed here.
            If Not IsNumeric(ts) Then
                MsgBox(ts & " 不是數字")
                Exit Sub
            Else
                tpl.Controls("Button" & i).Text = ts
            End If
        Next
        tform.Close()
    End Sub

    ''' <summary>
    ''' Attached to both radio buttons in the constructor, so singleMC and doubleMC always mirror
    ''' the pair.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.singleMC = Me.RadioButton1.Checked
        Me.doubleMC = Me.RadioButton2.Checked
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.centric = False
        ' Turning the option on also clicks 置中4.
        If CheckBox1.Checked Then
            Me.centric = True
            Me.置中4.PerformClick()
        End If
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim sb As New System.Text.StringBuilder(256)
        sb.Append("※價格置中：" + ControlChars.CrLf + _
                  "　當日成交價會置中於視窗中間列。如沒設，會隨波動上下遊走，可按下方的置中鍵 (⊕) 將成交價置中。" + ControlChars.CrLf + _
                  "" + ControlChars.CrLf + _
                  "※置中鍵(⊕)：" + ControlChars.CrLf + _
                  "　當日成交價會置中於視窗中間列。" + ControlChars.CrLf + _
                  "" + ControlChars.CrLf + _
                  "※價格選擇鍵(▲▼)：" + ControlChars.CrLf + _
                  "　使用滑鼠左鍵點擊並按住，可滑動價格以便選擇較高/較低的價格。" + ControlChars.CrLf + _
                  "" + ControlChars.CrLf + _
                  "※單擊/雙擊下單：" + ControlChars.CrLf + _
                  "　設定滑鼠左鍵單擊或雙擊來下單。" + ControlChars.CrLf + _
                  "" + ControlChars.CrLf + _
                  "※刪單：" + ControlChars.CrLf + _
                  "　除了按視窗下方的 ""全刪"" 鍵來刪除外，針對某價格，可按滑鼠右鍵來刪單。" + ControlChars.CrLf + _
                  "" + ControlChars.CrLf + _
                  "※視窗縮放：" + ControlChars.CrLf + _
                  "　按視窗上方的 ""綠底向左向右"" 鍵來隱藏右方資訊設定區，在隱藏的剩餘資訊區點擊可再次顯示。")
        MsgBox(sb.ToString, , "操作說明")

    End Sub

    Private Sub fastTran_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' The button shows T while the window is not topmost, so a click swaps the state.
        setTopMost(Button10.Text = "T")
    End Sub
    Private Sub setTopMost(ByVal tv As Boolean)
        If tv Then
            Me.TopMost = True
            Button10.Text = "N"
            ToolTip2.SetToolTip(Button10, "設為非最上層顯示")
        Else
            Me.TopMost = False
            Button10.Text = "T"
            ToolTip2.SetToolTip(Button10, "設為最上層顯示")
        End If

    End Sub
    ''' <summary>
    ''' buyOrsell selects the table: 0 buyHash(1), 1 sellHash(0), 2 buyHash(0), 3 sellHash(1). With
    ''' 5 stored at a price, numCont 2 leaves 3 and numCont 5 removes the entry. A missing price
    ''' changes nothing, and the grid shows the result only after the next fillPrice and
    ''' fillColsVolInfo.
    ''' </summary>
    Public Sub fTDelOneEntry(ByVal buyOrsell As Integer, ByVal cP As Single, ByVal numCont As Integer)
        Dim tv
        If buyOrsell = 0 Then
            tv = Me.buyHash(1).Item(cP)
            If Not tv Is Nothing Then
                If CInt(tv) > numCont Then
                    Me.buyHash(1).Item(cP) = CInt(tv) - numCont
                Else
                    Me.buyHash(1).Remove(cP)
                End If
            End If
        ElseIf buyOrsell = 1 Then
            tv = Me.sellHash(0).Item(cP)
            If Not tv Is Nothing Then
                If CInt(tv) > numCont Then
                    Me.sellHash(0).Item(cP) = CInt(tv) - numCont
                Else
                    Me.sellHash(0).Remove(cP)
                End If
            End If
        ElseIf buyOrsell = 2 Then
            tv = Me.buyHash(0).Item(cP)
            If Not tv Is Nothing Then
                If CInt(tv) > numCont Then
                    Me.buyHash(0).Item(cP) = CInt(tv) - numCont
                Else
                    Me.buyHash(0).Remove(cP)
                End If
            End If
        ElseIf buyOrsell = 3 Then
            tv = Me.sellHash(1).Item(cP)
            If Not tv Is Nothing Then
                If CInt(tv) > numCont Then
                    Me.sellHash(1).Item(cP) = CInt(tv) - numCont
                Else
                    Me.sellHash(1).Remove(cP)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empties the shared order tables for every instance and repaints the price rows. Row 1 totals
    ''' keep their old values until fillColsVolInfo runs.
    ''' </summary>
    Public Sub ResetAll()
        For i = 0 To 1
            Me.buyHash(i).Clear()
            Me.sellHash(i).Clear()
        Next
        Me.fillPrice(Me.curPrice, 0)
        Me.ComboBox1.Items.Clear()
        Me.ComboBox1.Text = "買賣訊息"
        Me.isOnRunning = 0
        Me.isPriceRunUp = 0
        Me.isPriceRunDn = 0
    End Sub

    Private Sub SC1_Panel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SC1.Panel2.Click
        ' Restores the width remembered in the constructor, showing the right-hand panel again.
        Me.Width = P1Width + P2Width + 10
        Me.SC1.SplitterDistance = P1Width + 2
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' Narrows the form to the left panel only. SC1_Panel2_MouseMove checks this exact width to
        ' detect the collapsed state.
        Me.Width = P1Width + 10
        Me.SC1.SplitterDistance = P1Width + 15
    End Sub

    Private Sub SC1_Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SC1.Panel2.MouseMove
        If Me.Width = P1Width + 10 AndAlso ToolTip2.GetToolTip(SC1.Panel2) = "" Then
            ToolTip2.SetToolTip(SC1.Panel2, "當此區隱藏時，點選空白處可顯示")
        End If
    End Sub

    Private Sub fastTran_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.ToolTip2.Dispose()
        If thd IsNot Nothing Then
            thd.Abort()
        End If
        MyBase.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub fastTran_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Pumps messages until other code clears isUpdating. If it is never cleared, the close
        ' does not finish.
        Do While isUpdating
            Application.DoEvents()
        Loop
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ' The menu holds TSTB1 and TSTB2, the stop settings.
        Me.Button13.ContextMenuStrip = Me.CM1
        Me.CM1.Show(Cursor.Position.X, Cursor.Position.Y)
    End Sub

    Private Sub TSTB1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TSTB1.KeyUp
        Dim tstbText As String = Me.TSTB1.Text
        ' IsNumeric accepts decimals and CInt rounds them, so "1.5" is stored as 2 and "0.4" is
        ' rejected. Rejected text keeps the previous value.
        If Not IsNumeric(tstbText) OrElse CInt(tstbText) <= 0 Then
            MsgBox("移動停損點數需為大於 0 的整數")
            Return
        End If
        Me.tstbValue = CInt(tstbText)
    End Sub

    Private Sub TSTB2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TSTB2.KeyUp
        Dim tstbText As String = Me.TSTB2.Text
        ' Same check as TSTB1_KeyUp, applied to the quantity setting.
        If Not IsNumeric(tstbText) OrElse CInt(tstbText) <= 0 Then
            MsgBox("移動停損口數需為大於 0 的整數")
            Return
        End If
        Me.tstbValue2 = CInt(tstbText)
    End Sub

End Class
