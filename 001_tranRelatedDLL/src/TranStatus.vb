' Shows a trader's order and trade records in a four-tab control: unfilled orders, filled orders,
' open positions, and a gain analysis page with three summary grids and a cumulative gain chart.
' Every record lives in tArray as an inner Object array. filldgv filters and formats those records
' into the selected tab's grid, while dodelEntry and deleteOneEntry rebuild tArray without the
' removed records. Product names, fees and tax divisors are Shared and set through globaldata_ini,
' which every constructor call repeats, so the latest values apply to all instances. The analysis
' page reads the Shared tGA counters and the evenHis history in doGainAnalysis and draws into bcp;
' the picture box's Paint handler then copies bcp's bitmap to the screen.
Imports miscDLL
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing
Public Class TranStatus : Inherits TabControl
    'this is an array of arrays with indexes (i)(j), where i is the SN
    Public tArray(-1)() As Object
    ''' <summary>
    ''' The position in this list fixes each tab's index used everywhere below: 0 unfilled orders, 1
    ''' filled orders, 2 open positions, 3 return analysis.
    ''' </summary>
    Private tpnames() As String = {"未成交委託", "已成交委託", "未平倉", "報酬分析"}
    ''' <summary>
    ''' Both arrays get UBound(tpnames)+1 = 4 slots; dgv(3) stays Nothing because the analysis page
    ''' builds its own grids, which are later found by name on that page.
    ''' </summary>
    Public tpages(UBound(tpnames)) As TabPage, dgv(UBound(tpnames)) As DataGridView
    'these are general data for all instances of TranStatus
    Private Shared combo1items() As String
    ''' <summary>
    ''' transFee and taxPerTran are indexed by dtind, not by a record's own x(0), so every
    ''' filled-order row uses the same product's fee and tax divisor.
    ''' </summary>
    Private Shared transFee() As Integer
    Private Shared taxPerTran() As Double
    Private Shared dtind As Integer
    'the following are objects used in GainAnalysis
    Public Shared tGA As GA_STRUCT
    ''' <summary>
    ''' Drawing target for the chart. It is created in iniGA_Pbx, cleared and drawn by
    ''' doGainAnalysis and resetGA_Pbx, and painted by pb_Paint, and it stays Nothing until the
    ''' analysis page exists.
    ''' </summary>
    Public bcp As baseClassPaint
    ''' <summary>
    ''' Number of value labels on the chart's vertical axis. The middle label is picked as
    ''' (lblcnt-1)/2, so the count must stay odd for that name to resolve, and iniGA_Pbx treats
    ''' index 2 as the middle, which holds only while this is 5.
    ''' </summary>
    Public lblcnt As Integer = 5
    Public Structure GA_STRUCT
        'included in Tab1 of GainAnalysis: realtime status
        Public totFee As Integer		'total handling fee
        Public totTax As Integer		'total tax charged
        ''' included in Tab2 of GainAnalysis: trading statistics
        Public contractCnt As Integer	'total number of contracts entered, equals doneCnt+missCnt
        Public doneCnt As Integer		'total number of successfully completed trades
        Public winCnt As Integer		'total number of winning trades (including even trades)
        Public lossCnt As Integer		'total number of losing trades (including even trades)
        Public maxCnt As Integer		'the maximum number of contracts the trader holds at 1 time during the life of counting losses/gains
        'included in Tab3 of GainAnalysis: profit/loss report
        Public totGain As Integer		'accumulated capital gain/loss (final gain or loss per contract)
        Public totLoss As Integer
        Public maxGain As Integer		'maximum total gain/loss per contract 
        Public maxLoss As Integer
        ''' <summary>
        ''' Shared inside the structure, so there is one history whatever GA_STRUCT value is used;
        ''' its Length is shown as the trade total and each element becomes one chart point.
        ''' </summary>
        Public Shared evenHis() As Single = {}	    'this is the history of evenBalance, including the latest item, corresonds to numEntries
    End Structure
    ''' <summary>
    ''' Zeros every counter of tGA and replaces evenHis with an empty array, so the next
    ''' doGainAnalysis skips the chart and shows NA for the ratios whose counters are now zero.
    ''' </summary>
    Public Shared Sub ini_GA_Struct()
        tGA.doneCnt = 0
        tGA.contractCnt = 0
        tGA.lossCnt = 0
        tGA.maxCnt = 0
        tGA.maxGain = 0
        tGA.maxLoss = 0
        tGA.totFee = 0
        tGA.totGain = 0
        tGA.totLoss = 0
        tGA.totTax = 0
        tGA.winCnt = 0
        GA_STRUCT.evenHis = {}
    End Sub
    ''' <summary>
    ''' Holds references to the caller's arrays rather than copies, so later changes the caller
    ''' makes to their elements show up in filldgv. A second call, including one from another
    ''' constructor, replaces these values for every instance.
    ''' </summary>
    Public Shared Sub globaldata_ini(ByRef tcis() As String, ByRef tF() As Integer, ByRef tPT() As Double, ByVal dti As Integer)
        combo1items = tcis
        transFee = tF
        taxPerTran = tPT
        dtind = dti
    End Sub
    ''' <summary>
    ''' Builds the four tabs in order. Tabs 0 and 2 get a button strip, and tab 0 also gets the
    ''' order-kind filter and the manual order row. Grids are filled right away only on those two
    ''' tabs, so tab 1's grid gets its columns on its first dofilldgv.
    ''' </summary>
    Public Sub New(ByVal w As Integer, ByVal h As Integer, ByRef tcis() As String, ByRef tF() As Integer, ByRef tPT() As Double, ByVal dti As Integer)
        globaldata_ini(tcis, tF, tPT, dti)
        Me.Name = "tc"
        Me.Width = w : Me.Height = h
        Dim i, j As Integer
        Dim tbl As TableLayoutPanel
        Dim b As Button
        Dim tlp2 As TableLayoutPanel
        ' btnitems(1) stays Nothing; the test on i below keeps it from being read.
        Dim btnitems(2)() As String
        btnitems(0) = {"全刪", "刪買單", "刪賣單"}
        btnitems(2) = {"全部平倉"}
        ' wd is the base width of one button or column unit and bh the row height, in pixels.
        Dim wd As Integer = 80, bh As Integer = 30
        For i = 0 To UBound(tpnames)
            tpages(i) = New TabPage
            tpages(i).Text = tpnames(i)
            tpages(i).Margin = New Padding(0)
            tpages(i).Padding = New Padding(0)
            Me.TabPages.Add(tpages(i))
            tpages(i).Size = New Size(w, h)
            If i < 3 Then
                dgv(i) = New DataGridView
                dgv(i).Name = "dgv" & i
                tpages(i).Controls.Add(dgv(i))
                'the array btnitems contains the names of button for i=0 and 2 only
                If i = 0 OrElse i = 2 Then
                    tbl = New TableLayoutPanel
                    tbl.AutoSize = True
                    tbl.Name = "tlp"
                    tpages(i).Controls.Add(tbl)
                    ' One wd-wide cell per button, e.g. 3 × 80 = 240 px on tab 0.
                    tbl.Size = New Size(wd * btnitems(i).Length, bh)
                    For j = 0 To UBound(btnitems(i))
                        b = New Button
                        b.Name = "button" & i & j
                        tbl.Controls.Add(b)
                        tbl.SetCellPosition(b, New TableLayoutPanelCellPosition(j, 0))
                        b.Text = btnitems(i)(j)
                        b.Dock = DockStyle.Fill
                        b.AutoSize = False
                        b.Width = wd : b.Height = bh
                        b.Margin = New Padding(0)
                        b.Padding = New Padding(0)
                    Next
                    ' After the button loop j equals the button count (3 on tab 0, 1 on tab 2),
                    ' which is the first free column for the controls that follow.
                    If i = 0 Then
                        'labels and radioButtons for i=0 only
                        Dim lbl As New Label
                        lbl.Text = "   "
                        lbl.AutoSize = True
                        lbl.Margin = New Padding(0)
                        lbl.TextAlign = ContentAlignment.MiddleRight
                        ' rbtn0 to rbtn2 choose which order kinds the unfilled grid lists. filldgv
                        ' reads them by name through the panel named tlp, so the names must stay
                        ' unique within this panel even though tlp2 reuses rbtn1 and rbtn2.
                        Dim rbtn0 As New RadioButton
                        rbtn0.Name = "rbtn0"
                        rbtn0.Checked = True
                        rbtn0.AutoSize = True
                        rbtn0.Margin = New Padding(0)
                        Dim rbtn1 As New RadioButton
                        rbtn1.Name = "rbtn1"
                        rbtn1.Checked = False
                        rbtn1.AutoSize = True
                        rbtn1.Margin = New Padding(0)
                        Dim rbtn2 As New RadioButton
                        rbtn2.Name = "rbtn2"
                        rbtn2.Checked = False
                        rbtn2.AutoSize = True
                        rbtn2.Margin = New Padding(0)
                        '''''
                        Dim tbl_lbl0 As New Label
                        tbl_lbl0.Text = "全部單"
                        tbl_lbl0.AutoSize = True
                        tbl_lbl0.Margin = New Padding(0)
                        tbl_lbl0.TextAlign = ContentAlignment.MiddleRight
                        Dim tbl_lbl1 As New Label
                        tbl_lbl1.Text = "買賣單"
                        tbl_lbl1.AutoSize = True
                        tbl_lbl1.Margin = New Padding(0)
                        tbl_lbl1.TextAlign = ContentAlignment.MiddleRight
                        Dim tbl_lbl2 As New Label
                        tbl_lbl2.Text = "觸價單"
                        tbl_lbl2.AutoSize = True
                        tbl_lbl2.Margin = New Padding(0)
                        tbl_lbl2.TextAlign = ContentAlignment.MiddleRight
                        '''''
                        tbl.Controls.Add(lbl)
                        tbl.SetCellPosition(lbl, New TableLayoutPanelCellPosition(j, 0))
                        lbl.Dock = DockStyle.Fill

                        tbl.Controls.Add(rbtn0)
                        tbl.SetCellPosition(rbtn0, New TableLayoutPanelCellPosition(j + 1, 0))
                        rbtn0.Dock = DockStyle.Fill

                        tbl.Controls.Add(tbl_lbl0)
                        tbl.SetCellPosition(tbl_lbl0, New TableLayoutPanelCellPosition(j + 2, 0))
                        tbl_lbl0.Dock = DockStyle.Fill

                        tbl.Controls.Add(rbtn1)
                        tbl.SetCellPosition(rbtn1, New TableLayoutPanelCellPosition(j + 3, 0))
                        rbtn1.Dock = DockStyle.Fill

                        tbl.Controls.Add(tbl_lbl1)
                        tbl.SetCellPosition(tbl_lbl1, New TableLayoutPanelCellPosition(j + 4, 0))
                        tbl_lbl1.Dock = DockStyle.Fill


                        tbl.Controls.Add(rbtn2)
                        tbl.SetCellPosition(rbtn2, New TableLayoutPanelCellPosition(j + 5, 0))
                        rbtn2.Dock = DockStyle.Fill

                        tbl.Controls.Add(tbl_lbl2)
                        tbl.SetCellPosition(tbl_lbl2, New TableLayoutPanelCellPosition(j + 6, 0))
                        tbl_lbl2.Dock = DockStyle.Fill
                        ' Moves j past the seven controls just placed, so the trailing filler
                        ' label on tab 0 lands in column 10; on tab 2 j stays 1.
                        j += 7
                    End If
                    Dim lbl1 As New Label
                    lbl1.Text = "    "
                    lbl1.Size = New Size(tbl.Width - wd * 3, bh)
                    tbl.Controls.Add(lbl1)
                    tbl.SetCellPosition(lbl1, New TableLayoutPanelCellPosition(j, 0))
                    tbl.Dock = DockStyle.Top
                    If i = 0 Then
                        'add tlp2 and related layout_labels
                        tlp2 = New TableLayoutPanel
                        tlp2.AutoSize = True
                        tlp2.Name = "tlp2"
                        tlp2.BackColor = Color.LightPink
                        tpages(i).Controls.Add(tlp2)

                        Dim tlbl As New Label
                        tlbl.Text = "手動下單："
                        tlbl.TextAlign = ContentAlignment.MiddleRight
                        tlbl.Margin = New Padding(0)
                        tlbl.Dock = DockStyle.Fill
                        tlbl.AutoSize = True
                        tlp2.Controls.Add(tlbl)
                        tlp2.SetCellPosition(tlbl, New TableLayoutPanelCellPosition(0, 0))

                        Dim cbox As New ComboBox
                        cbox.Size = New Size(wd * 1.1, bh)
                        cbox.Name = "cbox"
                        cbox.Margin = New Padding(0)
                        cbox.Items.Add("委買賣單")
                        cbox.Items.Add("觸價單")
                        ' Starts on the plain buy/sell order kind.
                        cbox.SelectedIndex = 0
                        tlp2.Controls.Add(cbox)
                        tlp2.SetCellPosition(cbox, New TableLayoutPanelCellPosition(1, 0))
                        cbox.Dock = DockStyle.Fill
                        cbox.Margin = New Padding(8)

                        Dim lbl0 As New Label
                        lbl0.Text = "買"
                        lbl0.AutoSize = True
                        lbl0.Margin = New Padding(0)
                        lbl0.TextAlign = ContentAlignment.MiddleRight
                        Dim lbl1_1 As New Label
                        lbl1_1.Text = "賣"
                        lbl1_1.AutoSize = True
                        lbl1_1.Margin = New Padding(0)
                        lbl1_1.TextAlign = ContentAlignment.MiddleRight
                        Dim rbtn1 As New RadioButton
                        rbtn1.Name = "rbtn1"
                        rbtn1.Checked = True
                        rbtn1.AutoSize = True
                        rbtn1.Margin = New Padding(0)
                        Dim rbtn2 As New RadioButton
                        rbtn2.Name = "rbtn2"
                        rbtn2.Checked = False
                        rbtn2.AutoSize = True
                        rbtn2.Margin = New Padding(0)

                        Dim tlbl2 As New Label
                        tlbl2.Text = "價格"
                        tlbl2.AutoSize = True
                        tlbl2.Margin = New Padding(0)
                        tlbl2.TextAlign = ContentAlignment.MiddleRight
                        Dim pt As New TextBox
                        pt.Size = New Size(wd / 2, bh)
                        pt.Name = "ptbox"

                        tlp2.Controls.Add(rbtn1)
                        tlp2.SetCellPosition(rbtn1, New TableLayoutPanelCellPosition(2, 0))
                        rbtn1.Dock = DockStyle.Fill

                        tlp2.Controls.Add(lbl0)
                        tlp2.SetCellPosition(lbl0, New TableLayoutPanelCellPosition(3, 0))
                        lbl0.Dock = DockStyle.Fill

                        tlp2.Controls.Add(rbtn2)
                        tlp2.SetCellPosition(rbtn2, New TableLayoutPanelCellPosition(4, 0))
                        rbtn2.Dock = DockStyle.Fill

                        tlp2.Controls.Add(lbl1_1)
                        tlp2.SetCellPosition(lbl1_1, New TableLayoutPanelCellPosition(5, 0))
                        lbl1_1.Dock = DockStyle.Fill

                        tlp2.Controls.Add(tlbl2)
                        tlp2.SetCellPosition(tlbl2, New TableLayoutPanelCellPosition(6, 0))
                        tlbl2.Dock = DockStyle.Fill

                        tlp2.Controls.Add(pt)
                        tlp2.SetCellPosition(pt, New TableLayoutPanelCellPosition(7, 0))
                        pt.Dock = DockStyle.Fill

                        Dim tlbl3 As New Label
                        tlbl3.Text = "口數"
                        tlbl3.AutoSize = True
                        tlbl3.Margin = New Padding(0)
                        tlbl3.TextAlign = ContentAlignment.MiddleRight
                        Dim nt As New TextBox
                        nt.Name = "ntbox"
                        ' Quantity defaults to one contract.
                        nt.Text = "1"
                        nt.Size = New Size(wd / 4, bh)

                        tlp2.Controls.Add(tlbl3)
                        tlp2.SetCellPosition(tlbl3, New TableLayoutPanelCellPosition(8, 0))
                        tlbl3.Dock = DockStyle.Fill

                        tlp2.Controls.Add(nt)
                        tlp2.SetCellPosition(nt, New TableLayoutPanelCellPosition(9, 0))
                        nt.Dock = DockStyle.Fill

                        Dim b0 As New Button
                        b0.Name = "btns"
                        b0.Margin = New Padding(0)
                        b0.Text = "送出"
                        b0.BackColor = Color.White
                        b0.Size = New Size(wd / 1.5, bh)
                        tlp2.Controls.Add(b0)
                        tlp2.SetCellPosition(b0, New TableLayoutPanelCellPosition(10, 0))
                        b0.Dock = DockStyle.Fill

                        Dim space As New Label
                        space.Text = " "
                        tlp2.Controls.Add(space)
                        tlp2.SetCellPosition(space, New TableLayoutPanelCellPosition(11, 0))

                        tlp2.Dock = DockStyle.Top
                    End If
                    ' The panel named tlp must already be on the page here, because for tab 0
                    ' filldgv looks up the filter radios through it.
                    filldgv(Me.Width, i, tArray)
                End If
                dgv(i).Dock = DockStyle.Fill
            Else
                ' Tab 3 gets no dgv entry; its grids and chart are built directly on the page.
                iniGainAnalysis(tpages(i))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Refreshes only the visible tab's grid from tArray; the analysis tab is skipped because it
    ''' has no record grid. With no tab selected, SelectedIndex is -1, which passes the test and
    ''' filldgv then treats as tab 0.
    ''' </summary>
    Public Sub dofilldgv()
        If Me.SelectedIndex < 3 Then filldgv(Me.Width, Me.SelectedIndex, tArray)
    End Sub
    ''' <summary>
    ''' Appends a new analysis page, builds its contents and replaces tpages(3) and bcp.
    ''' doGainAnalysis, resetGA_Pbx and drawAxis read TabPages(3), so this page must end up at index
    ''' 3 for them to find it.
    ''' </summary>
    Public Sub iniTabPage3()
        tpages(3) = New TabPage
        tpages(3).Text = tpnames(3)
        tpages(3).Margin = New Padding(0)
        tpages(3).Padding = New Padding(0)
        Me.TabPages.Add(tpages(3))
        iniGainAnalysis(tpages(3))
    End Sub
    ''' <summary>
    ''' Does nothing unless the analysis tab is visible. tv(0), tv(1) and tv(2) are shown as capital
    ''' C, realized gain G and unrealized gain U in the first grid; everything else comes from tGA
    ''' and evenHis.
    ''' </summary>
    Public Sub doGainAnalysis(ByRef tv() As Single)
        If Me.SelectedIndex = 3 Then
            Dim tp3 As TabPage = TabPages(3)
            If tp3.Controls.Count = 0 Then Exit Sub
            ' These grids come from iniGainAnalysis; their odd rows hold the values under the
            ' captions in the even rows above.
            Dim dgv0 As DataGridView = tp3.Controls("dgv0")
            Dim dgv1 As DataGridView = tp3.Controls("dgv1")
            Dim dgv2 As DataGridView = tp3.Controls("dgv2")
            Dim i As Integer
            Dim eH() As Single = GA_STRUCT.evenHis
            ' Starting points for the max and min search over eH.
            Dim maxG As Single = -99999
            Dim minG As Single = 99999
            ' The trade count shown as T is the length of evenHis, not tGA.doneCnt.
            Dim balpts As Integer = eH.Length
            Dim pbx As PictureBox = tp3.Controls("pbx")
            Dim lop1 As Integer = pbx.Location.Y
            Dim lop2 As Integer = pbx.Location.X
            Try
                If tp3.Controls("pbx") Is Nothing Then iniGainAnalysis(tp3)
                dgv0.Item(0, 1).Value = tv(0)
                dgv0.Item(1, 1).Value = tv(1)
                dgv0.Item(2, 1).Value = tv(2)
                dgv0.Item(3, 1).Value = tGA.totFee
                dgv0.Item(0, 3).Value = tGA.totTax
                If tv(0) = 0 Then
                    dgv0.Item(1, 3).Value = "NA"
                Else
                    ' Return rate (G+U)/C in percent, e.g. C=100000, G=1500 and U=-500 give
                    ' 100*1000/100000 = 1.0, shown as 1.0%.
                    dgv0.Item(1, 3).Value = Format(100 * (tv(1) + tv(2)) / tv(0), "0.0") & "%"
                End If
                '=============================
                dgv1.Item(0, 1).Value = balpts
                dgv1.Item(1, 1).Value = tGA.winCnt
                dgv1.Item(2, 1).Value = tGA.lossCnt
                If balpts = 0 Then
                    dgv1.Item(3, 1).Value = "NA"
                Else
                    ' Win rate D/T, e.g. 3 wins over 8 history points gives 37.5%.
                    dgv1.Item(3, 1).Value() = Format(CDbl(tGA.winCnt * 100) / CDbl(balpts), "0.0") & "%"
                End If
                dgv1.Item(0, 3).Value() = tGA.maxCnt     '最大持有部位 max number of contratcs hold at the same time 
                '=============================
                dgv2.Item(0, 1).Value() = tGA.totGain
                dgv2.Item(1, 1).Value() = tGA.totLoss
                ' The net cell is the sum of the two totals.
                dgv2.Item(2, 1).Value = tGA.totGain + tGA.totLoss
                If tGA.winCnt = 0 Then
                    dgv2.Item(3, 1).Value() = "NA"
                Else
                    ' Average gain AG = totGain/winCnt as a whole number, e.g. 3000/3 shows 1000.
                    dgv2.Item(3, 1).Value() = Format(CDbl(tGA.totGain) / CDbl(tGA.winCnt), "0")
                End If
                If tGA.lossCnt = 0 Then
                    dgv2.Item(0, 3).Value = "NA"
                Else
                    ' Average loss AL = totLoss/lossCnt, e.g. -1500/2 shows -750.
                    dgv2.Item(0, 3).Value() = Format(CDbl(tGA.totLoss) / CDbl(tGA.lossCnt), "0")
                End If
                dgv2.Item(1, 3).Value() = tGA.maxGain
                dgv2.Item(2, 3).Value() = tGA.maxLoss
                ' Reads back the formatted AG and AL texts; if either is NA there is no ratio.
                If dgv2.Item(3, 1).Value = "NA" OrElse dgv2.Item(0, 3).Value = "NA" Then
                    dgv2.Item(3, 3).Value() = "NA"
                Else
                    ' Absolute ratio of the two texts, e.g. |1000 / -750| = 1.33; Abs keeps it
                    ' positive whatever the sign of the loss.
                    dgv2.Item(3, 3).Value() = Format(Math.Abs(dgv2.Item(3, 1).Value / dgv2.Item(0, 3).Value), "0.00")
                End If
                '=================================================================
                If balpts > 0 Then
                    bcp.Clear()
                    For i = 0 To UBound(eH)
                        If eH(i) > maxG Then maxG = eH(i)
                        If eH(i) < minG Then minG = eH(i)
                    Next
                    '水平軸一般性
                    Dim HT As Single = pbx.Height
                    ' HT1 is the value step between neighboring axis labels, e.g. maxG 400 and
                    ' minG -400 with 5 labels gives 200, so the labels read 400, 200, 0, -200,
                    ' -400.
                    Dim HT1 As Single = (maxG - minG) / (lblcnt - 1)
                    Dim c1x, c1y, c2x, c2y As Single
                    Dim PTsize, midPTsize As Single
                    If maxG - minG > 0 Then
                        ' HT becomes pixels per value unit, so a value v is drawn at y = (maxG -
                        ' v) * HT: maxG at the top edge and minG at the bottom.
                        HT = HT / (maxG - minG)
                        ' Labels are spread evenly over the full height, e.g. 400 px / 4 = 100 px
                        ' apart. They are measured from the box top lop1 and right-aligned 1 px
                        ' left of its left edge lop2.
                        Dim linespacing As Single = pbx.Height / (lblcnt - 1)
                        For i = 0 To lblcnt - 1
                            tp3.Controls("vlbl" & i).Text = Format(maxG - HT1 * i, "0")
                            Dim y As Integer = lop1 + linespacing * i
                            tp3.Controls("vlbl" & i).Location = New Point(lop2 - tp3.Controls("vlbl" & i).Width - 1, y)
                            ' Only interior labels get a horizontal line, because the top and
                            ' bottom ones sit on the box edges.
                            If i > 0 AndAlso i < lblcnt - 1 Then
                                bcp._g.DrawLine(System.Drawing.Pens.Black, 0, y - lop1, pbx.Width, y - lop1)
                            End If
                        Next
                        '垂直軸一般性
                        Dim HT2 As Single = pbx.Width / balpts
                        If HT2 > pbx.Width / 2 Then HT2 = pbx.Width / 2
                        ' Dot diameter is half a slot, e.g. 50 px. When slots are 2 px or narrower
                        ' this falls to 1 or less and dots are skipped, leaving only the line.
                        PTsize = HT2 / 2
                        midPTsize = PTsize / 2
                        For i = 0 To balpts - 1
                            c2x = i * HT2 + HT2 / 2
                            c2y = (maxG - eH(i)) * HT
                            If PTsize > 1 Then bcp._g.FillPie(Brushes.Orange, c2x - midPTsize, c2y - midPTsize, PTsize, PTsize, 0, 360)
                            ' Each point after the first is joined to the one before it.
                            If i > 0 Then
                                c1x = (i - 1) * HT2 + HT2 / 2
                                c1y = (maxG - eH(i - 1)) * HT
                                bcp._g.DrawLine(Pens.Orange, c1x, c1y, c2x, c2y)
                            End If
                        Next
                    Else
                        ' All values are equal, so there is no range to scale. The single value
                        ' goes on the middle label ((lblcnt-1)/2 = 2 gives vlbl2), and one dot a
                        ' quarter of the box wide is drawn at that label's height, centered across
                        ' the box.
                        Dim lbl As Label = tp3.Controls("vlbl" & (lblcnt - 1) / 2)
                        lbl.Text = maxG
                        lbl.Location = New Point(lop2 - lbl.Width - 1, lbl.Location.Y)
                        c2x = pbx.Width / 2
                        c2y = lbl.Location.Y - lop1
                        PTsize = pbx.Width / 4
                        midPTsize = PTsize / 2
                        bcp._g.FillPie(Brushes.Orange, c2x - midPTsize, c2y - midPTsize, PTsize, PTsize, 0, 360)
                    End If
                    ' Axes are drawn after the data so they stay on top. Refresh raises Paint,
                    ' where pb_Paint copies bcp's bitmap onto the box.
                    drawAxis()
                    pbx.Refresh()
                End If
            Catch ex As Exception
                ' Any failure while filling cells or drawing is shown in a message box, and the
                ' rest of the update is skipped.
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub
    '''''
    Public Sub resetGA_Pbx()
        Dim t As String
        Dim tp3 As TabPage = TabPages(3)
        Dim i As Integer
        For i = 0 To lblcnt - 1
            ' (lblcnt-1)/2 is 2 when lblcnt is 5, so only vlbl2 gets the 0.
            If i = (lblcnt - 1) / 2 Then t = "0" Else t = ""
            If tp3.Controls("vlbl" & i) IsNot Nothing Then tp3.Controls("vlbl" & i).Text = t
        Next
        bcp.Clear()
        Dim pbx As PictureBox = tp3.Controls("pbx")
        If pbx IsNot Nothing Then pbx.Refresh()
    End Sub
    ''''
    Private Sub iniGA_Pbx(ByRef tP As TabPage, ByRef tpbx As PictureBox)
        '''開始製作所需控件，PictureBox包括y軸和x軸的坐標為PW
        Dim i, j As Integer
        tP.Controls.Add(tpbx)
        'PW是y軸和x軸的寬度
        Dim PW As Integer = tP.Width * 1 / 2
        tpbx.Name = "pbx"
        tpbx.Size = New Size(PW, PW)
        Dim topPad As Integer = 5		'TopPadding
        Dim LP As Integer = tP.Width / 2 - tpbx.Width / 2	'LeftPadding
        tpbx.BackColor = Color.SkyBlue
        tpbx.Location = New Point(LP, topPad)
        '''Label_value
        'lblcnt現時為5個，便是Y軸Label的數量
        Dim VL(lblcnt - 1) As Object
        Dim hlbl(1) As Object
        ' Initial label spacing is height/lblcnt, e.g. 400/5 = 80 px; doGainAnalysis later
        ' respaces them by height/(lblcnt-1).
        Dim spc As Integer = tpbx.Height / VL.Length	'space
        For i = 0 To VL.Length - 1
            VL(i) = New Label
            tP.Controls.Add(VL(i))
            VL(i).Name = "vlbl" & i
            If i = 2 Then VL(i).Text = "0"
            VL(i).Margin = New Padding(0)
            VL(i).Padding = New Padding(0)
            VL(i).AutoSize = True
            VL(i).TextAlign = ContentAlignment.MiddleCenter
            ' The last label is aligned to the bottom edge instead of its slot, so it ends at the
            ' box's bottom.
            If i = UBound(VL) Then
                '右邊2像素邊距，下邊VL(i).height的長度
                VL(i).Location = New Point(LP - VL(i).Width - 2, topPad + tpbx.Height - VL(i).height)
            Else
                VL(i).Location = New Point(LP - VL(i).Width - 2, topPad + i * spc)
            End If
        Next
        For i = 0 To 1
            hlbl(i) = New Label
            tP.Controls.Add(hlbl(i))
            hlbl(i).Margin = New Padding(0)
            hlbl(i).Padding = New Padding(0)
            hlbl(i).AutoSize = True
            If i = 0 Then
                hlbl(i).Name = "yaxis"
                ' One character per line so the caption reads down the left side.
                hlbl(i).Text = "累" & vbCrLf & "計" & vbCrLf & "損" & vbCrLf & "益" & vbCrLf & "變" & vbCrLf & "化"
                hlbl(i).Location = New Point(VL(0).Location.X - 60, topPad)
            Else
                hlbl(i).Name = "xaxis"
                hlbl(i).Text = "交易總數"
                ' The trade-total caption sits just right of the box, aligned to its bottom.
                hlbl(i).Location = New Point(tpbx.Location.X + tpbx.Width + 10, tpbx.Location.Y + tpbx.Height - hlbl(i).Height - 1)
            End If
        Next
        ' The drawing surface matches the box size and background color, and a new one is made
        ' each time the page is built.
        bcp = New baseClassPaint(tpbx.Width, tpbx.Height, tpbx.BackColor)
        drawAxis()
        Dim tlbl As Integer = VL(2).Location.Y
        ' Gray reference line at the height of the middle label vlbl2, which shows 0 at first.
        bcp._g.DrawLine(Pens.Gray, 0, tlbl, tpbx.Width, tlbl)
        ' Paint only copies bcp's bitmap, so anything drawn into bcp appears on the next Refresh.
        AddHandler tpbx.Paint, AddressOf pb_Paint
    End Sub
    ''' <summary>
    ''' Draws the vertical axis through bcp and the horizontal axis along the box's bottom pixel
    ''' row. It reads the box from TabPages(3), so the analysis page must be at that index.
    ''' </summary>
    Private Sub drawAxis()
        '劃出y軸和x軸
        Dim tk As Integer = 1
        Dim tpbx As PictureBox = TabPages(3).Controls("pbx")
        bcp.DrawVerticalLine(tpbx.Height, Pens.Black, tk)
        bcp._g.DrawLine(Pens.Black, 0, tpbx.Height - 1, tpbx.Width, tpbx.Height - 1)
    End Sub
    '''''
    Private Sub pb_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim tpb As PictureBox = sender
        ' Drawn at the origin without scaling, so the bitmap must match the box size, as iniGA_Pbx
        ' arranges.
        e.Graphics.DrawImage(bcp.GetBitmap(), 0, 0)
    End Sub
    ''' <summary>
    ''' Builds the chart first, then three read-only grids of captions and values stacked down the
    ''' page under their headings. Each heading sits 10 px below the grid before it.
    ''' </summary>
    Private Sub iniGainAnalysis(ByRef tP As TabPage)
        '''包括標題和DataGridView等控件
        'datagridview 的行數是4，目前不變                    
        Dim pDGK As Integer = 4
        ' These local grids hide the dgv field, so afterwards they are reachable only by their
        ' names dgv0 to dgv2 on this page.
        Dim dgv(2) As DataGridView
        Dim hlbl(2) As Label
        Dim titletext() As String = {"即時損益", "交易分析 (""交易"": 買或賣及其平倉為一筆交易)", "損益分析"}
        Dim s1()() As String
        s1 = New String(2)() {}
        ' The caption order fixes the cells doGainAnalysis writes: caption j goes to column j Mod
        ' 4 of row 2*(j\4), and its value goes one row below.
        s1(0) = {"C: 資本額", "G: 已實現損益", "U: 未實現損益", "手續費", "交易稅", "報酬率=(G+U)/C"}
        s1(1) = {"T: 交易總數", "D: 獲利交易", "P: 虧損交易", "勝率=D/T", "最大持有部位"}
        s1(2) = {"A: 總獲利", "B: 總虧損", "損益=(A-B)", "AG: 平均每筆獲利=A/D", "AL: 平均每筆虧損=B/P", "單筆最大獲利", "單筆最大虧損", "獲利虧損比=AG/AL"}
        Dim style1 As New DataGridViewCellStyle()
        style1.ForeColor = Color.DarkBlue
        style1.BackColor = Color.MintCream
        style1.Font = New Font("Times New Roman", 9, FontStyle.Bold)
        style1.Alignment = DataGridViewContentAlignment.MiddleCenter
        Dim style2 As New DataGridViewCellStyle()
        style2.ForeColor = Color.Black
        style2.Alignment = DataGridViewContentAlignment.MiddleCenter
        tP.AutoScroll = True
        Dim pbx As New PictureBox
        iniGA_Pbx(tP, pbx)
        Dim i, j, k, wid, p, q As Integer
        For i = 0 To 2
            hlbl(i) = New Label
            hlbl(i).Margin = New Padding(0)
            hlbl(i).Padding = New Padding(0)
            hlbl(i).TextAlign = ContentAlignment.MiddleLeft
            hlbl(i).Text = titletext(i)
            hlbl(i).AutoSize = True
            tP.Controls.Add(hlbl(i))
            If i = 0 Then
                hlbl(i).Location = New Point(2, tP.Controls("xaxis").Location.Y + tP.Controls("xaxis").Height + 20)
            Else
                hlbl(i).Location = New Point(2, dgv(i - 1).Location.Y + dgv(i - 1).Height + 10)
            End If
            dgv(i) = New DataGridView
            tP.Controls.Add(dgv(i))
            With dgv(i)
                .Name = "dgv" & i
                wid = 0
                For j = 0 To pDGK - 1
                    .Columns.Add("c" & j, s1(i)(j))
                    ' Four equal columns across the page less 30 px, e.g. (830-30)/4 = 200 px.
                    .Columns(j).Width = (tP.Width - 30) / pDGK
                    wid += .Columns(j).Width
                Next
                .ReadOnly = True
                .AllowUserToAddRows = False
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .BorderStyle = BorderStyle.FixedSingle
                .ScrollBars = ScrollBars.None
                For j = 0 To UBound(s1(i))
                    ' Two rows are added per group of four captions, so the 6, 5 and 8 captions
                    ' each make four rows, matching the four-row height set below.
                    If j Mod pDGK = 0 Then			  '新增一行，兩次，共兩行
                        .Rows.Add()
                        .Rows.Add()
                    End If
                    k = j Mod pDGK
                    ' E.g. j = 5 gives k = 1 and p = 2: the caption goes to (1,2) and the value
                    ' cell is (1,3), where doGainAnalysis puts the return rate.
                    p = Floor(j / pDGK) * 2
                    .Item(k, p).Value = s1(i)(j)	  '單數行填充資料
                    .Item(k, p).Style = style1
                    .Item(k, p + 1).Value = j		'雙數行不填資料，只做列號
                    .Item(k, p + 1).Style = style2
                Next
                .Width = wid
                ' Exactly four rows tall with no scroll bars, so every cell shows.
                .Height = .Item(0, 0).Size.Height * 4
                .Location = New Point(2, hlbl(i).Location.Y + hlbl(i).Height + 2)
                .Item(1, 1).Selected = True
                .Item(1, 1).Selected = False
            End With
        Next
    End Sub
    ''' <summary>
    ''' Keeps every record whose type x(1) differs from mode or that has any filled quantity x(5),
    ''' so only unfilled records of that type are dropped, e.g. mode 0 removes unfilled buy orders.
    ''' Kept records are copied element by element into new inner arrays, and the result replaces
    ''' tArray. The grid is not refreshed here, so call dofilldgv afterwards.
    ''' </summary>
    Public Sub dodelEntry(ByVal mode As Integer)
        Dim i, j As Integer
        Dim tpArray(-1)() As Object, x() As Object
        For j = 0 To tArray.Length - 1
            x = tArray(j)
            If x(1) <> mode OrElse x(5) <> 0 Then
                i = tpArray.Length
                ReDim Preserve tpArray(i)
                ReDim Preserve tpArray(i)(UBound(x))
                Array.ConstrainedCopy(x, 0, tpArray(i), 0, x.Length)
            End If
        Next
        ReDim tArray(-1)
        tArray = tpArray
    End Sub
    ''' <summary>
    ''' Clears and refills one tab's grid from tranArray and creates its columns on first use. Each
    ''' record must pass the tab's condition and, on tab 0, the kind filter; m counts the rows
    ''' actually added.
    ''' </summary>
    Private Sub filldgv(ByRef nfWidth As Integer, ByVal dgv_index As Integer, ByRef tranArray() As Object)
        'tArray is an array of undefined size; all arrays (incl. tArray, tarray) has their lower bounds alwyays = 0
        Dim i, j, BugTransIndex, k, m As Integer
        Dim g As DataGridView
        Dim x() As Object
        ' SelectedIndex is -1 when no tab is selected; this falls back to the unfilled-orders tab.
        If dgv_index < 0 Then dgv_index = 0
        g = Me.TabPages(dgv_index).Controls("dgv" & dgv_index)
        g.Rows.Clear()
        ' -1 means no kind filter; only tab 0 reads its radio buttons.
        BugTransIndex = -1
        If dgv_index = 0 Then
            ' Looked up in tlp, not tlp2, so the filter radios are found even though tlp2 has
            ' controls with the same names.
            Dim tlp As TableLayoutPanel = Me.TabPages(0).Controls("tlp")
            Dim rbtn0 As RadioButton = tlp.Controls("rbtn0")
            Dim rbtn1 As RadioButton = tlp.Controls("rbtn1")
            Dim rbtn2 As RadioButton = tlp.Controls("rbtn2")
            If rbtn0.Checked Then
                BugTransIndex = 0
            ElseIf rbtn1.Checked Then
                BugTransIndex = 1
            ElseIf rbtn2.Checked Then
                BugTransIndex = 2
            End If
        End If
        Dim NextTran As String
        m = 0 : NextTran = ""
        Dim style1(1) As DataGridViewCellStyle
        style1(0) = New DataGridViewCellStyle()
        style1(1) = New DataGridViewCellStyle()
        style1(0).ForeColor = Color.Red	  		'買
        style1(1).ForeColor = Color.Green		'賣 
        Try
            ' Columns are built once; later calls only replace the rows.
            If g.Columns.Count < 1 Then
                Dim btn As New DataGridViewButtonColumn
                If dgv_index = 0 Then
                    btn.Name = "刪單"
                    btn.Text = btn.Name         '欄表頭，因為DataGridView設定 ColumnHeadersVisible = False
                    btn.UseColumnTextForButtonValue = True
                ElseIf dgv_index = 2 Then
                    btn.Name = "平倉"
                    btn.Text = btn.Name         '欄表頭，因為DataGridView設定 ColumnHeadersVisible = False
                    btn.UseColumnTextForButtonValue = True
                End If
                With g
                    .Columns.Add("c1", "時間")
                    .Columns.Add("c2", "商品/契約")
                    .Columns.Add("c3", "買/賣")
                    .Columns.Add("c4", "價位")
                    .Columns.Add("c5", "口數")
                    ' Tabs 0 and 2 end with an action button column; tab 1 shows fee and tax
                    ' instead.
                    If dgv_index <> 1 Then
                        .Columns.Add(btn)
                    Else
                        .Columns.Add("c6", "手續費")
                        .Columns.Add("c7", "交易稅")
                    End If
                    .ReadOnly = True
                    .AllowUserToAddRows = False
                    .RowHeadersVisible = False
                    .BorderStyle = BorderStyle.FixedSingle
                    Dim wid As Integer
                    ' Widths add up to 6.8 units of nfWidth/7 on tabs 0 and 2 and to 7.8 units of
                    ' nfWidth/8 on tab 1, leaving some slack.
                    If dgv_index <> 1 Then
                        wid = nfWidth / 7
                    Else
                        wid = nfWidth / 8
                    End If
                    .Columns(0).Width = wid * 1.5
                    .Columns(1).Width = wid * 1.5
                    .Columns(2).Width = wid * 0.8
                    .Columns(3).Width = wid * 1
                    .Columns(4).Width = wid * 0.8
                    If dgv_index <> 1 Then
                        .Columns(5).Width = 1.2 * wid
                    Else
                        .Columns(5).Width = 1.1 * wid
                        .Columns(6).Width = 1.1 * wid
                    End If
                End With
            End If
            If tranArray IsNot Nothing Then
                For i = 0 To tranArray.Length - 1
                    x = tranArray(i)
                    ' Tab 0 lists records with an unfilled remainder x(4)-x(5).
                    If dgv_index <> 0 OrElse Not x(4) - x(5) = 0 Then
                        ' Tab 1 lists records with any filled quantity.
                        If dgv_index <> 1 OrElse x(5) <> 0 Then
                            ' AndAlso binds tighter than OrElse, so tab 2 lists records where both
                            ' x(5) and x(5)-x(6) are nonzero.
                            If dgv_index <> 2 OrElse x(5) - x(6) <> 0 AndAlso x(5) <> 0 Then
                                ' With the buy/sell filter, trigger types 2 and 3 are skipped;
                                ' with the trigger filter, types 0 and 1 are skipped.
                                If BugTransIndex = 2 AndAlso x(1) <= 1 Then
                                ElseIf BugTransIndex = 1 AndAlso x(1) >= 2 Then
                                Else
                                    g.Rows.Add()
                                    Dim tmp As String = x(2)
                                    ' A time text such as 093015 shows as 09:30:15. If it holds an
                                    ' @, everything up to and including the @ is kept as is, and
                                    ' the six digits after it are formatted the same way.
                                    j = InStr(tmp, "@")
                                    If j <> 0 Then
                                        Dim datestr As String = Mid(tmp, 1, j)
                                        Dim timestr As String = Mid(tmp, j + 1)
                                        g.Item(0, m).Value = datestr & Mid(timestr, 1, 2) & ":" & Mid(timestr, 3, 2) & ":" & Mid(timestr, 5, 2)
                                    Else
                                        g.Item(0, m).Value = Mid(tmp, 1, 2) & ":" & Mid(tmp, 3, 2) & ":" & Mid(tmp, 5, 2)
                                    End If
                                    g.Item(1, m).Value = combo1items(x(0))       '時間與商品/契約 ----------------------------
                                    ' A type outside 0 to 3 keeps the text from the previous row,
                                    ' or an empty text on the first row.
                                    If x(1) = 0 Then
                                        NextTran = "買"
                                    ElseIf x(1) = 1 Then
                                        NextTran = "賣"
                                    ElseIf x(1) = 2 Then
                                        NextTran = "觸買"
                                    ElseIf x(1) = 3 Then
                                        NextTran = "觸賣"
                                    End If
                                    g.Item(2, m).Value = NextTran					 '買/賣 -----------------------------------
                                    g.Item(3, m).Value = x(3)						 '價位------------------------------------
                                    If dgv_index = 0 Then
                                        g.Item(4, m).Value = x(4)					 '口數------------------------------------
                                    ElseIf dgv_index = 1 Then
                                        g.Item(4, m).Value = x(5)
                                    ElseIf dgv_index = 2 Then
                                        ' Quantity per tab: x(4) on tab 0, x(5) on tab 1, x(5) -
                                        ' x(6) on tab 2.
                                        g.Item(4, m).Value = x(5) - x(6)
                                    End If
                                    If dgv_index = 1 Then
                                        ' Fee is filled quantity times the flat fee. Tax is filled
                                        ' quantity times the rounded price/divisor, e.g. 3 filled
                                        ' at price 10000 with a divisor of 5000 gives 3 × 2 = 6.
                                        g.Item(5, m).Value = x(5) * transFee(dtind)						  '手續費-----------------------------
                                        g.Item(6, m).Value = x(5) * Math.Round(x(3) / taxPerTran(dtind))  '交易稅-----------------------------
                                    End If
                                    ' Even types (buy, trigger buy) are shown red and odd types
                                    ' (sell, trigger sell) green.
                                    k = x(1) Mod 2
                                    For j = 0 To g.Columns.Count - 1
                                        g.Item(j, m).Style = style1(k)
                                        g.Item(j, m).ReadOnly = True
                                    Next
                                    m += 1
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            g.GridColor = Color.LightGray
            g.Dock = DockStyle.Fill
            g.Visible = True
            g.Size = g.PreferredSize
            g.Width = Me.Width - 1
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes unfilled records for product dti, type buyOrsell and price tprice whose quantity
    ''' fits in what is still left to delete, stopping once exactly numCont contracts are gone. E.g.
    ''' numCont 3 and matching quantities 2, 1, 2: the first two go (3-2=1, 1-1=0) and the third
    ''' stays. A record larger than the remainder is kept, and if the matches never add up exactly,
    ''' every record that fit is still removed. The visible tab is then refreshed.
    ''' </summary>
    Public Sub deleteOneEntry(ByVal dti As Integer, ByVal buyOrsell As Integer, ByVal tprice As Single, ByVal numCont As Integer)
        Dim i, j As Integer
        Dim tpArray(-1)() As Object, x() As Object
        Dim contractsDeleted As Integer = numCont
        Dim firstOne As Boolean
        For j = 0 To tArray.Length - 1
            x = tArray(j)
            ' firstOne turns True only when the remainder reaches exactly zero, which blocks any
            ' further removal.
            If firstOne = False AndAlso x(0) = dti AndAlso x(1) = buyOrsell AndAlso x(3) = tprice AndAlso contractsDeleted >= x(4) AndAlso x(5) = 0 Then
                contractsDeleted -= x(4)
                If contractsDeleted = 0 Then firstOne = True
            Else
                i = tpArray.Length
                ReDim Preserve tpArray(i)
                ReDim Preserve tpArray(i)(UBound(x))
                Array.ConstrainedCopy(x, 0, tpArray(i), 0, x.Length)
            End If
        Next
        tArray = tpArray
        dofilldgv()
    End Sub
End Class
