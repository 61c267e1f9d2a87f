' Hosts a chart inside a given panel: the constructor copies the layout values, sizes the panel,
' wires the background worker, empties every indicator slot, calls new_KCLayout, then adds a
' hidden progress panel. Event wiring is grouped in paired methods, and addAllHandler always
' removes before adding, so calling it again does not stack duplicate handlers. The handler loops
' over scKI and pbx stop at the first Nothing entry, so those arrays must be filled from index 0
' upward. Drag-and-drop on the picture boxes and side panels is routed by the name of the first
' data format offered.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports miscDLL

Partial Public Class KChart
    Implements IDisposable

    Public basePanel As Panel
    ''' <summary>
    ''' In VB a bound of (1) gives two elements, indices 0 and 1, matching the two-entry pbx,
    ''' labelPanel and infoPanel arrays.
    ''' </summary>
    Public MBoard(1) As baseClassPaint
    Public CBoard(1) As baseClassPaint
    Public DBoard(1) As baseClassPaint

    Public KGap As Single = 6
    Public numTimeLabels As Integer = 25
    Public priceLab(1)() As Label
    ''' <summary>
    ''' Sized once at construction to numTimeLabels + 1 elements, which is 26 with the default of
    ''' 25; changing numTimeLabels afterwards does not resize this array.
    ''' </summary>
    Public tLab(numTimeLabels) As Label
    Public notestr As String = ""
    Public commentTLP As TableLayoutPanel
    Public tTLP As TableLayoutPanel ' time label panel
    Public icTLP As TableLayoutPanel
    Public ComboBox1 As ComboBox
    Public typeSelectBtn(1) As Button
    Public InfoLabel As New Label
    Public tInfoLabel()() As Label
    Public cLabel As New Label
    Public indicLabel()() As Label
    ''' <summary>
    ''' Starts as an empty jagged array with upper bound -1 rather than Nothing, so UBound returns
    ''' -1 and loops over it run zero times; the same pattern is used for the FV arrays, DIF and
    ''' posa.
    ''' </summary>
    Public mrPos()() As Integer = New Integer(-1)() {} ' mouserecord and operation
    Public srPos() As Integer ' start pos
    Public xposOverPb As Integer
    Public yposOverPb As Integer
    Public curFromInd As Integer
    Public curToInd As Integer
    Public chartType As String
    Public sc1 As New SplitContainer
    Public scKV As New SplitContainer
    Public scKI(2) As SplitContainer
    Public KVPanel As New Panel
    Public labelPanel(1) As Panel
    Public infoPanel(1) As Panel
    Public tlabelPanel As New Panel
    Public pbx(1) As PictureBox
    Public tspl() As Splitter
    Public hScroll As New HScrollBar
    Public scrollToMax As Boolean = False
    Dim hratioUpPn1 As Single = 0.9230769
    Dim hratiohscroll As Single = 0
    Dim hratioK As Single = 0.8
    Dim wratiolabelPanel As Single = 1 / 16 ' 0.0625
    Dim wratioinfopanel As Single = 1 / 8 ' 0.125 

    Public trandtInd As Integer
    Public prevdtInd As Integer
    Public dTind As Integer
    Public tcbCnt As Integer
    Public dFVArray()() As Object = New Object(-1)() {}
    Public tFVArray()() As Object = New Object(-1)() {}
    Public DIF()() As Object = New Object(-1)() {}
    Public tcbCnt2 As Integer
    Public dFVArray2()() As Object = New Object(-1)() {}
    Public tFVArray2()() As Object = New Object(-1)() {}
    Public dFVArealInd As Integer = -1
    Public tFVArealInd As Integer = -1
    Public dFVA2realInd As Integer = -1
    Public tFVA2realInd As Integer = -1
    Public txdatestr As String = Nothing

    Public kcbaseInd As Integer
    Public targetbarInd As Integer
    Public isShowAllNotes As Boolean = False
    Public ShowRecordMode As Boolean = False
    Public isshowAllRecord As Boolean = True
    Public DayLongShortRecord() As Object = New Object() {}
    Public singleRecord() As Object
    Public bw As New BackgroundWorker
    Public numDaysToKeep As Integer = 4
    Public curDataItems() As String = New String() {}
    Public curDataItemSize() As Integer = New Integer() {}
    Public windowStart As Integer
    Public numKBars As Integer
    Public kcInd As Integer
    Public isRealOverBoard As Boolean
    Public isOverBoard As Boolean
    Public doFillData As Boolean = True
    Public dTselInd As Integer
    Public cTselInd As String
    Public posa() As Integer = New Integer(-1) {}
    Public prevDayClose As Single
    Public HpadSize As Single

    Public labelDis As Single
    Public multiplyfac As Single
    Public kbarWithLastDay As Boolean = True

    ' average price line
    Public avgLData(1)()() As Single ' bar data related, for avg, sum price and last n-1 K bar data In Next day
    Public avgLineInfo(1)() As Single   ' bar volume only related
    Public avgLineInd As Integer
    Public isLoading As Boolean
    Public jobname As String
    Public skipDraw As Boolean = False
    Public showAvgLine As Boolean = True

    Public startDay As String = ""
    Public ktcpc As TCPCliDLL.TCPCli

    Public forceDraw As Integer = 0
    Public isDrawing As Boolean
    ''' <summary>
    ''' Holds 999 slots, indices 0 to 998; the constructor ReDims each slot to an empty array before
    ''' any layout is applied.
    ''' </summary>
    Public indic(998)()() As Single
    Public paraTLP(1) As TableLayoutPanel
    Public btTranObj As Object ' of tranRelatedDLL.bt_tran or j64
    Public lastItemForBT As Boolean

    Dim pb As progressPanel
    Public isUseFillData As Integer = 0 ' 0 default and for after hour, 1 fill avail data, 2 for norm
    Public tlabelPanelHeight As Integer = 25
    Public indicCnt As Integer = 0
    Dim bmpToPrint As Bitmap
    Dim startScrollValue As Integer
    Dim checkScrollValue As Integer
    Dim hsdonecnt As Integer
    Dim ttimer2 As New Timer
    Public inHscrollBigstep As Boolean = False

    Public prevHScrollValue As Integer
    Public isBWDone As Boolean = False


    ''' <summary>
    ''' The whole body sits in one Try, so any exception is sent to sendLogStrToServer and
    ''' swallowed, and the caller still gets an instance whose later steps did not run.
    ''' avgLineInfo(0) and (1) take their lengths from the upper bounds of kavgLB and vavgLB in the
    ''' layout.
    ''' </summary>
    Public Sub New(ByRef bPanel As Panel, ByVal width As Integer, ByVal height As Integer, ByRef tkc_layout As globalVars.KC_LAYOUT)
        Try
            HpadSize = 10
            tFVArray = New Object(-1)() {}
            basePanel = bPanel
            chartType = tkc_layout.ct
            dTind = tkc_layout.dti
            kcInd = tkc_layout.index
            ' pbx_DragDrop searches dropped panel names for "bPanel", so this prefix separates a
            ' chart's own base panel from other draggable panels.
            basePanel.Name = "bPanel_" & kcInd
            ' trandtInd is set only for the chart with index 0; other instances keep the default
            ' 0.
            If kcInd = 0 Then trandtInd = dTind
            ReDim avgLineInfo(0)(UBound(tkc_layout.kavgLB))
            ReDim avgLineInfo(1)(UBound(tkc_layout.vavgLB))
            basePanel.Width = width
            basePanel.Height = height

            tlabelPanel.Name = "tlabelPanel"
            initBW()
            ' ReDim with bound -1 leaves each slot a zero-length array, so UBound on it gives -1
            ' instead of failing on Nothing.
            For i As Integer = 0 To UBound(indic)
                ReDim indic(i)(-1)
            Next
            new_KCLayout(tkc_layout, 1)
            ' The progress panel is added to the base panel but kept hidden and stopped until
            ' needed.
            pb = New progressPanel(240, 150, "...")
            pb.Name = "tempPB"
            basePanel.Controls.Add(pb)
            pb.BorderStyle = BorderStyle.None
            miscFuncs.setForeColorWhenBackColorTooDark(pb, True)
            pb.Visible = False
            pb.stopProgressBar()
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    Sub resetSize(ByVal width As Integer, ByVal height As Integer)
        basePanel.Width = width
        basePanel.Height = height
    End Sub

    ''' <summary>
    ''' RemoveHandler on a handler that is not attached does nothing, so removing first lets this
    ''' run repeatedly while leaving exactly one DoWork and one RunWorkerCompleted subscription.
    ''' </summary>
    Sub initBW()
        bw.WorkerSupportsCancellation = True
        RemoveHandler bw.DoWork, AddressOf bw_DoWork
        RemoveHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted

        AddHandler bw.DoWork, AddressOf bw_DoWork
        AddHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted
    End Sub

    ''' <summary>
    ''' Inside the pbx loop the labelPanel(i) and infoPanel(i) entries are also used, so both must
    ''' exist for every non-Nothing pbx(i).
    ''' </summary>
    Sub removeAllHandler()

        RemoveHandler hScroll.Scroll, AddressOf hscroll_scroll2
        RemoveHandler basePanel.KeyDown, AddressOf panel_keydown
        RemoveHandler basePanel.KeyUp, AddressOf panel_keyup
        RemoveHandler basePanel.MouseWheel, AddressOf panel_mousewheel
        RemoveHandler scKV.SplitterMoved, AddressOf sc_SplitterMoved

        RemoveHandler tlabelPanel.MouseHover, AddressOf panel_MouseHover

        RemoveHandler ttimer2.Tick, AddressOf ttimer2_Tick

        ' Exits at the first Nothing, so any entries after a gap are never reached.
        For i As Integer = 0 To UBound(scKI)
            If scKI(i) Is Nothing Then Exit For
            RemoveHandler scKI(i).SplitterMoved, AddressOf sc_SplitterMoved
        Next
        For i As Integer = 0 To UBound(pbx)
            If pbx(i) Is Nothing Then Exit For
            RemoveHandler pbx(i).Paint, AddressOf pb_Paint
            RemoveHandler pbx(i).MouseMove, AddressOf pbx_MouseMove
            RemoveHandler pbx(i).MouseLeave, AddressOf pbx_MouseLeave
            RemoveHandler pbx(i).MouseEnter, AddressOf pbx_MouseEnter
            RemoveHandler pbx(i).MouseDoubleClick, AddressOf pbx_MouseDoubleClick
            RemoveHandler pbx(i).DragEnter, AddressOf pbx_DragEnter
            RemoveHandler pbx(i).DragDrop, AddressOf pbx_DragDrop
            RemoveHandler pbx(i).DragOver, AddressOf pbx_DragOver
            RemoveHandler pbx(i).MouseDown, AddressOf pbx_MouseDown
            RemoveHandler pbx(i).MouseUp, AddressOf pbx_MouseUp
            RemoveHandler labelPanel(i).MouseHover, AddressOf panel_MouseHover
            RemoveHandler infoPanel(i).MouseHover, AddressOf panel_MouseHover
            RemoveHandler labelPanel(i).DragEnter, AddressOf pbx_DragEnter
            RemoveHandler labelPanel(i).DragDrop, AddressOf pbx_DragDrop
            RemoveHandler infoPanel(i).DragEnter, AddressOf pbx_DragEnter
            RemoveHandler infoPanel(i).DragDrop, AddressOf pbx_DragDrop

        Next
    End Sub

    ''' <summary>
    ''' Only MouseMove and MouseDoubleClick are toggled, and nothing is removed before adding, so
    ''' calling with a nonzero mode twice attaches each of these handlers twice.
    ''' </summary>
    Sub setMouseHandlersForDrawTool(ByVal mode As Integer)
        ' mode 0 remove, 1 add

        For i As Integer = 0 To UBound(pbx)
            If pbx(i) Is Nothing Then Exit For
            If mode <> 0 Then
                AddHandler pbx(i).MouseMove, AddressOf pbx_MouseMove
                AddHandler pbx(i).MouseDoubleClick, AddressOf pbx_MouseDoubleClick
            Else
                RemoveHandler pbx(i).MouseMove, AddressOf pbx_MouseMove
                RemoveHandler pbx(i).MouseDoubleClick, AddressOf pbx_MouseDoubleClick
            End If

        Next
    End Sub

    ''' <summary>
    ''' Calling removeAllHandler first keeps repeated layout passes from firing every event handler
    ''' more than once; AllowDrop is also enabled here so the drag events can fire at all.
    ''' </summary>
    Sub addAllHandler()
        removeAllHandler()
        AddHandler hScroll.Scroll, AddressOf hscroll_scroll2
        AddHandler basePanel.KeyDown, AddressOf panel_keydown
        AddHandler basePanel.KeyUp, AddressOf panel_keyup
        AddHandler basePanel.MouseWheel, AddressOf panel_mousewheel
        AddHandler scKV.SplitterMoved, AddressOf sc_SplitterMoved

        AddHandler tlabelPanel.MouseHover, AddressOf panel_MouseHover

        AddHandler ttimer2.Tick, AddressOf ttimer2_Tick

        For i As Integer = 0 To UBound(scKI)
            If scKI(i) Is Nothing Then Exit For
            AddHandler scKI(i).SplitterMoved, AddressOf sc_SplitterMoved
        Next

        For i As Integer = 0 To UBound(pbx)
            If pbx(i) Is Nothing Then Exit For
            AddHandler pbx(i).Paint, AddressOf pb_Paint
            AddHandler pbx(i).MouseMove, AddressOf pbx_MouseMove
            AddHandler pbx(i).MouseLeave, AddressOf pbx_MouseLeave
            AddHandler pbx(i).MouseEnter, AddressOf pbx_MouseEnter
            AddHandler pbx(i).MouseDoubleClick, AddressOf pbx_MouseDoubleClick
            AddHandler pbx(i).MouseDown, AddressOf pbx_MouseDown
            AddHandler pbx(i).MouseUp, AddressOf pbx_MouseUp
            AddHandler pbx(i).DragEnter, AddressOf pbx_DragEnter
            AddHandler pbx(i).DragDrop, AddressOf pbx_DragDrop
            AddHandler pbx(i).DragOver, AddressOf pbx_DragOver
            pbx(i).AllowDrop = True

            AddHandler labelPanel(i).MouseHover, AddressOf panel_MouseHover
            AddHandler infoPanel(i).MouseHover, AddressOf panel_MouseHover

            AddHandler labelPanel(i).DragEnter, AddressOf pbx_DragEnter
            AddHandler labelPanel(i).DragDrop, AddressOf pbx_DragDrop
            labelPanel(i).AllowDrop = True
            AddHandler infoPanel(i).DragEnter, AddressOf pbx_DragEnter
            AddHandler infoPanel(i).DragDrop, AddressOf pbx_DragDrop
            infoPanel(i).AllowDrop = True

        Next
    End Sub

    Private Sub pbx_DragOver(sender As Object, e As DragEventArgs)
        ' Reacts only to picture-box drags. The new position is the original location plus the
        ' mouse movement since the drag began: with ddpbx_oriLoc.X 100, ddpbx_xpos 20 and e.X 50,
        ' newX is 130.
        If e.Data.GetFormats()(0).ToString().Contains("PictureBox") Then
            With dt_var.dto(dt_var.curDtoInd)
                Dim newX = ddpbx_oriLoc.X + e.X - ddpbx_xpos
                Dim newY = ddpbx_oriLoc.Y + e.Y - ddpbx_ypos

                ' dt_EP_enable selects whether the redraw during the drag runs at fullIndicOnly or
                ' with UI updates Off.
                If dt_EP_enable Then
                    doDrawTool(Me, .pbxind, newX, newY, KChart_funcs.ChartUpdateUILevel.fullIndicOnly)
                Else
                    doDrawTool(Me, .pbxind, newX, newY, KChart_funcs.ChartUpdateUILevel.Off)
                End If
            End With
        End If
    End Sub

    Private Sub pbx_DragEnter(sender As Object, e As DragEventArgs)
        ' Accepts every effect, so filtering by data format happens later, in DragOver and
        ' DragDrop.
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub pbx_DragDrop(sender As Object, e As DragEventArgs)
        ' The TableLayoutPanel test must come before the Panel test, because "TableLayoutPanel"
        ' also contains "Panel" and would otherwise take the panel branch.
        Dim fmt As String = e.Data.GetFormats()(0).ToString()
        If fmt.Contains("TableLayoutPanel") Then
            doParaTLPDragDrop(e, sxpos, sypos)
            Exit Sub
        End If
        If fmt.Contains("Panel") Then
            Dim tpanel As Panel = e.Data.GetData(e.Data.GetFormats()(0))
            ' InStr returns 0 when "bPanel" is absent, so only panels that are not chart base
            ' panels go to mainForm; a dropped base panel falls through and nothing is done here.
            If InStr(tpanel.Name, "bPanel") = 0 Then
                mainForm.doPanTranDragDrop(e)
                Exit Sub
            End If
        Else
            ' A dropped picture box finishes the current draw-tool object at the drop coordinates,
            ' using the drop mouse state.
            If fmt.Contains("PictureBox") Then
                Dim pb As PictureBox = e.Data.GetData(e.Data.GetFormats()(0))
                doDrawTool(Me, dt_var.dto(dt_var.curDtoInd).pbxind, e.X, e.Y, mousepos.drop)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Integer fields start at 0, so sxpos and sypos reach doParaTLPDragDrop as 0 until something
    ''' assigns them.
    ''' </summary>
    Dim clickcnt As Integer
    Dim sxpos As Integer
    Dim sypos As Integer
    Dim cnt As Integer

    Dim tooltip1 As ToolTip

#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

#End Region
End Class
