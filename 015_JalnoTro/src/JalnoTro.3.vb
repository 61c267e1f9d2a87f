' Sets up the main practice form: the constructor wires the background worker and the speed and
' toolbar context menus, and the Load handler builds the chart panels, a 2x2 panel grid and the
' initial label, global and control values in a fixed order. The speed-menu handlers keep
' practiceSpeed, ps_speed, psStepMode and psSMKey in step with which items are checked, and
' refresh Button28's caption. doLayout rebuilds the SplitContainer tree that hosts five KChart
' panels, in one of two arrangements chosen by layoutMode. Most layout work goes through mainForm,
' so Load sets it before any layout call.
Imports dataAnalysisDLL.dataAnalysisDLL
Imports fastTranDLL
Imports miscDLL.miscFuncs
Imports selfDefinedK_DLL

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only when ltForm exists and is not disposed. It first rebuilds its grid from the
    ''' previous close, price pattern and minimum tick of the selected index, then sets its labels
    ''' to the combo item text, the previous close and the time label, and finally resets it.
    ''' </summary>
    Private Sub init_fastTran()
        If ltForm IsNot Nothing Then
            If Not ltForm.IsDisposed Then
                ltForm.init_dgv(prevDayClose, getpricepattern(dTselectedInd), MinTick(dTselectedInd), dTselectedInd)
                ltForm.initLabels({combo1items(dTselectedInd), CStr(prevDayClose), timeLabel.Text})
                ltForm.ResetAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each handler is removed before it is added, so calling this more than once on the same
    ''' worker leaves a single registration; RemoveHandler on a handler that is not attached does
    ''' nothing.
    ''' </summary>
    Private Sub bwInit(ByRef bw As System.ComponentModel.BackgroundWorker)

        ' Without this, CancelAsync on the worker throws InvalidOperationException.
        bw.WorkerSupportsCancellation = True
        RemoveHandler bw.DoWork, AddressOf bw_DoWork
        RemoveHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted
        AddHandler bw.DoWork, AddressOf bw_DoWork
        AddHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted

    End Sub

    ''' <summary>
    ''' Upper bound -1 makes this an empty jagged array rather than Nothing, so UBound and Length
    ''' work on it before any data arrives.
    ''' </summary>
    Public dFVArray(-1)() As Object  '準備改以datetime為key 用hashtable或SortSet來裝dFVArray9和之後的相關資料
    ''' <summary>
    ''' Starts at -1, matching the empty dFVArray above.
    ''' </summary>
    Friend dFVArealInd As Integer = -1
    Dim tFVArealInd As Integer = -1
    Dim dFVA2realInd As Integer = -1
    ''' <summary>
    ''' Four panels, indices 0 to 3, and three splitters, indices 0 to 2.
    ''' </summary>
    Dim vpkpanel(3) As Panel, vpsplitter(2) As SplitContainer

    ''' <summary>
    ''' Configured once by bwInit in the constructor.
    ''' </summary>
    Dim bw As New System.ComponentModel.BackgroundWorker

    Dim isfinish As Boolean = False
    Dim isLoadingErr As Boolean = False
    Dim thdsToday(1) As Threading.Thread, is_thdstoday_safe(1) As Boolean  '搭配FileImport.vb之loadTodayData2 with multi-thread
    Private skipdFVA As Boolean = False
    Private keepTranData As Boolean = False

    Private ShowTimeOnly As Boolean = False
    Private ShowTimeCnt As Integer = 0
    Private TimeToShow As Integer = 84500
    Public TXdataDate As String = "", TXdataFile As String = ""
    Private dayLow As Single = 100000

    Friend menustrip1itemOriW(3) As Single

    Public Sub New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        FLLog(getCurInfo)

        ' Handlers must be attached before the worker is ever started.
        bwInit(bw)

        ' Lets controls be changed from worker threads without the cross-thread
        ' InvalidOperationException that is otherwise raised under the debugger.
        Control.CheckForIllegalCrossThreadCalls = False

        isMeCreated = True

        ' Original form size; setIniValueToGlobals records it again during Load.
        toriFW = Me.Width : toriFH = Me.Height
        ' The three buttons share one speed menu, so its checked state is the same whichever
        ' button opens it.
        Button3.ContextMenuStrip = uic.spcm : Button4.ContextMenuStrip = uic.spcm : Button28.ContextMenuStrip = uic.spcm
        AddHandler uic.spcm.Opened, AddressOf SPCM_Opend
        AddHandler uic.spcm.Closed, AddressOf SPCM_Closed
        ' Every speed item, multipliers and special modes alike, goes through TSMI_Clicked.
        For i = 0 To uic.spcm.Items.Count - 1
            AddHandler uic.spcm.Items(i).Click, AddressOf TSMI_Clicked
            ' Under Mono an item with a sub-menu (1…300 倍, 步進模式) raises no Click and is not checked on click: its MouseDown does both there.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then AddHandler uic.spcm.Items(i).MouseDown, Sub(s As Object, e As MouseEventArgs) If CType(s, ToolStripMenuItem).HasDropDownItems Then CType(s, ToolStripMenuItem).Checked = Not CType(s, ToolStripMenuItem).Checked : TSMI_Clicked(s, e)
        Next

        ' Each toolbar-menu item is routed to hideToolBar_Click.
        PanelMenu.ContextMenuStrip = uic.tbcm
        For i = 0 To uic.tbcm.Items.Count - 1
            AddHandler uic.tbcm.Items(i).Click, AddressOf hideToolBar_Click
        Next

    End Sub

    ''' <summary>
    ''' Runs only for a speed of at least 1. It checks the first multiplier item whose first
    ''' drop-down entry rounds to practiceSpeed; ibak stops later items with the same rounded value
    ''' from also being checked. Math.Round rounds halves to even, so an entry of "2.5" matches
    ''' speed 2 and "2.6" matches speed 3.
    ''' </summary>
    Private Sub SPCM_Opend(sender As Object, e As System.EventArgs)
        If practiceSpeed >= 1 Then
            Dim stmi As ToolStripMenuItem, thevs As String, tspd As Single, hhc As ToolStripItemCollection = uic.spcm.Items
            Dim ibak As Boolean
            ' Covers every item except the last four. Each of these items needs at least one
            ' drop-down entry, because entry 0 holds its multiplier text.
            For i = 0 To hhc.Count - 5
                stmi = hhc.Item(i)
                thevs = CType(hhc.Item(i), ToolStripMenuItem).DropDownItems(0).Text
                If IsNumeric(thevs) AndAlso Math.Round(CDbl(thevs)) >= 1 Then
                    tspd = Math.Round(CDbl(thevs))
                    If practiceSpeed = tspd AndAlso ibak = False Then
                        stmi.Checked = True : ibak = True
                    End If
                End If
            Next

            ' With no multiplier matched, the item at Count-4, Count-3 or Count-2 is checked for
            ' 60, 3600 or 86400; once a multiplier was matched, the Count-4 item is unchecked
            ' instead.
            For i = hhc.Count - 4 To hhc.Count - 1
                If ibak = False Then
                    Select Case practiceSpeed
                        Case 60 : CType(hhc.Item(hhc.Count - 4), ToolStripMenuItem).Checked = True
                        Case 3600 : CType(hhc.Item(hhc.Count - 3), ToolStripMenuItem).Checked = True
                        Case 86400 : CType(hhc.Item(hhc.Count - 2), ToolStripMenuItem).Checked = True
                    End Select
                Else
                    CType(hhc.Item(hhc.Count - 4), ToolStripMenuItem).Checked = False
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds ps_speed from each multiplier item's first drop-down entry, so ps_speed(i) lines up
    ''' with menu item i. An entry that is not numeric or rounds below 1 leaves tspd unchanged, so
    ''' the slot repeats the previous item's value, or 0 for the first item.
    ''' </summary>
    Private Sub SPCM_Closed(sender As Object, e As System.Windows.Forms.ToolStripDropDownClosedEventArgs)
        Dim tspd As Single, thevs As String, hhc As ToolStripItemCollection = uic.spcm.Items
        With uic
            For i = 0 To hhc.Count - 5
                thevs = CType(hhc.Item(i), ToolStripMenuItem).DropDownItems(0).Text
                If IsNumeric(thevs) AndAlso Math.Round(CDbl(thevs)) >= 1 Then
                    tspd = Math.Round(CDbl(thevs))
                End If
                ps_speed(i) = tspd
            Next
            ' Step mode is only switched on here; it is switched off in TSMI_Clicked when its item
            ' is unchecked.
            If .TSMI_SM.Checked = True Then
                psStepMode = True
                Dim tstrx As String = .TSTB_SK.Text.Trim
                ' Takes the character after the full-width colon in the key text and stores
                ' its character code as a string, e.g. "…：A" gives "65". With no colon InStr
                ' returns 0 and the first character is used; with no character the key stays.
                Dim tkey As String = Mid(tstrx, InStr(tstrx, "：") + 1)
                If tkey <> "" Then psSMKey = CStr(Val(Asc(tkey)))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Treats Checked as the item's state after the click; the Mono MouseDown handler flips it
    ''' before calling here. Unchecking a speed item leaves practiceSpeed as it was, and only
    ''' unchecking the step-mode item changes psStepMode.
    ''' </summary>
    Public Sub TSMI_Clicked(sender As Object, e As System.EventArgs)
        Dim tstmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem), hhc As ToolStripItemCollection = uic.spcm.Items
        Dim thevs As String
        If tstmi.Checked = False Then
            If tstmi.Text = "步進模式" Then psStepMode = False
        Else
            If tstmi.Text <> "步進模式" Then
                ' Acts like a radio group for every item except the last one, which is never
                ' unchecked here.
                For i = 0 To hhc.Count - 2
                    If hhc.Item(i).Name <> tstmi.Name Then CType(hhc.Item(i), ToolStripMenuItem).Checked = False
                Next
            End If
            ' InStr returns the character position, and any nonzero value counts as True.
            If InStr(tstmi.Text, "倍") Then
                ' The text before "倍" is converted implicitly, so "10倍" gives a speed of 10; text
                ' that is not numeric raises InvalidCastException.
                practiceSpeed = Mid(tstmi.Text, 1, InStr(tstmi.Text, "倍") - 1)
            Else
                Select Case tstmi.Text
                    Case "以分鐘跳動" : practiceSpeed = 60
                    Case "以小時跳動" : practiceSpeed = 3600
                    Case "以日跳動" : practiceSpeed = 86400
                    Case "步進模式" : psStepMode = True
                        Dim tstrx As String = uic.TSTB_SK.Text.Trim
                        Dim tkey As String = Mid(tstrx, InStr(tstrx, "：") + 1)
                        ' Same key parsing as SPCM_Closed, but the character code is stored as a
                        ' number here and as a string there; "A" gives 65 in both.
                        If tkey <> "" Then psSMKey = Val(Asc(tkey))

                End Select
            End If
        End If
        ' Runs on every click, checked or not, so the button always shows the current setting.
        thevs = getPSstr()
        Button28.Text = thevs
    End Sub

    ''' <summary>
    ''' setIniValueToTranSec reuses this to clear the transaction figures before it clears the day
    ''' figures.
    ''' </summary>
    Public Sub resetTranLables()

        unclosedtransLabel.Text = "0"
        gain2Label.Text = "0"
        gain1Label.Text = "0"
        transLabel.Text = "0"

    End Sub

    Private Sub setIniValueToTranSec()

        ' Trade figures go first, then the day's open, high, low, close, volume, change and range
        ' labels.
        resetTranLables()
        dayopenLabel.Text = "0"
        dayhighLabel.Text = "0"
        daylowLabel.Text = "0"
        daycloseLabel.Text = "0"
        dayvolumeLabel.Text = "0"
        daydiffLabel.Text = "0"
        dayMMLabel.Text = "0"

    End Sub

    ''' <summary>
    ''' In text-button mode Button20 also gets its enabled caption.
    ''' </summary>
    Private Sub setIniValueToControls()
        setIniValueToTranSec()
        If isTextButton = True Then
            Button20.Text = txtButton20Enabled
        End If
        RichTextBox1.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Stores [width, height] as a two-element Single array in slot ind of oriPanelWH.
    ''' </summary>
    Private Sub setWHOfPanelIntoArray(ByRef pnl As Control, ByRef ind As Integer)
        Dim twh(1) As Single
        twh(0) = pnl.Width : twh(1) = pnl.Height
        oriPanelWH(ind) = twh
    End Sub

    Private Sub setIniValueToGlobals()
        toriFW = Me.Width : toriFH = Me.Height

        ' Slot 0 is the menu panel, slot 1 the info panel and slots 2 onward are the chart panels;
        ' with tpanel(0..4) that gives slots 0..6. tpanel must already be allocated by doLayout.
        ReDim Preserve oriPanelWH(2 + UBound(tpanel))
        setWHOfPanelIntoArray(PanelMenu, 0)
        setWHOfPanelIntoArray(PanelInfo, 1)
        For i = 0 To UBound(tpanel)
            setWHOfPanelIntoArray(tpanel(i), i + 2)
        Next
        ' The TCP client is created only on the first call and kept afterwards.
        If tcpc1 Is Nothing Then
            tcpc1 = New TCPCliDLL.TCPCli(-1)
        End If
    End Sub

    Private Sub setControlsContainerAndProperties()  '    與    setIniValueToControls()   有相當類似之處，允許可以在setIniValueToControls()投入較多時間時，單獨來做
        'init panel Top level items setting and init other general controls

        interface0Panel1Setting()
        panelInfoLocationSetting()

        ToolTip1.IsBalloon = True   '      設定以氣球樣式顯示tooltips
        ToolTip1.AutoPopDelay = 10000

        ' Button5 is hidden by interface0Panel1Setting just before this disposes it; these three
        ' buttons must not be used after this point.
        Button5.Dispose()
        Button14.Dispose()
        Button27.Dispose()

    End Sub

    Private Sub interface0Panel1Setting()

        Button5.Visible = False

    End Sub

    '將上按鈕放在下面的Group3 Group4 Button4 Button3
    '這兩組按鈕原文字替換成所對應的圖片，原圖片對應到text
    '所以要建兩個shares var做為反查table
    Private Sub setinterface0Panel1Buttons()

        ' Each group box swaps its buttons between text and image form according to isTextButton.
        setButtonMode(GroupBox3)
        setButtonMode(GroupBox4)

    End Sub


    ''' <summary>
    ''' ht is ByRef, so a table that is Nothing is created and handed back to the caller's variable,
    ''' such as panel1ButtonImages. A missing key is added; an existing non-Nothing entry is
    ''' overwritten.
    ''' </summary>
    Private Sub checkNAddOrModifyHash(ByRef ht As Hashtable, key As String, val As Object)
        If ht Is Nothing Then
            ht = New Hashtable
        End If
        If ht(key) Is Nothing Then
            ht.Add(key, val)
        Else
            ht(key) = val
        End If
    End Sub

    ''' <summary>
    ''' Looks only at direct child buttons. Whatever each mode removes, an image or a caption, is
    ''' first saved by button name, so switching back restores it; a button is restored only when
    ''' its slot is empty and a saved value exists.
    ''' </summary>
    Private Sub setButtonMode(ByRef obj As Control)
        Dim ctl As Control
        For Each ctl In obj.Controls
            If TypeOf ctl Is Button Then
                If isTextButton = True Then
                    If ctl.BackgroundImage IsNot Nothing Then
                        checkNAddOrModifyHash(panel1ButtonImages, ctl.Name, ctl.BackgroundImage)
                    End If
                    ctl.BackgroundImage = Nothing

                    If ctl.Text = "" AndAlso panel1ButtonTexts IsNot Nothing Then
                        Dim tx As String = CType(panel1ButtonTexts(ctl.Name), String)
                        If tx IsNot Nothing Then
                            ctl.Text = tx
                        End If
                    End If
                Else
                    If ctl.Text <> "" Then
                        checkNAddOrModifyHash(panel1ButtonTexts, ctl.Name, ctl.Text)
                    End If
                    ctl.Text = ""

                    If ctl.BackgroundImage Is Nothing AndAlso panel1ButtonImages IsNot Nothing Then
                        Dim imgx As Image = CType(panel1ButtonImages(ctl.Name), Image)
                        If imgx IsNot Nothing Then
                            ctl.BackgroundImage = imgx
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub setTxtSize(ByRef obj As Object, Optional tfont As Font = Nothing)
        Dim ctl As Control, stdf As Font
        ctl = obj : stdf = tfont
    End Sub

    Private Sub interface0LocationSetting()

        ' The menu panel ends 2 pixels below GroupBox1; for example, Y 10 and height 50 give a
        ' height of 62.
        PanelMenu.Height = GroupBox1.Location.Y + GroupBox1.Height + 2

    End Sub

    Private Sub panelInfoLocationSetting()

        ' The info and transaction panels get identical font, background and contrast handling.
        setTxtSize(PanelInfo, globalVars.panelInfoFont)
        PanelInfo.BackColor = globalVars.panelInfoBackColor
        setForeColorWhenBackColorTooDark(PanelInfo, True)
        setTxtSize(PanelTran, globalVars.panelInfoFont)
        PanelTran.BackColor = globalVars.panelInfoBackColor
        setForeColorWhenBackColorTooDark(PanelTran, True)

    End Sub

    Private Sub FuturePractice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FLLog(getCurInfo)
        ' doLayout and doInit reach the splitters through mainForm, so this must be set before
        ' doLayout(1) below.
        mainForm = Me
        loadSYSParasFromFile()
        Control.CheckForIllegalCrossThreadCalls = False
        TextBox8.Text = "134300"
        Me.Name = "JalnoTro"
        Dim pw As Integer = Screen.PrimaryScreen.Bounds.Width, ph As Integer = Screen.PrimaryScreen.Bounds.Height
        Dim w As Integer = CInt(pw / 11), h As Integer = CInt(ph / 11)
        If w + Me.Width > pw Then w = 0
        ' Centres the form on the primary screen; a 1920-pixel screen and an 800-pixel form give x
        ' = 560.
        Me.SetDesktopLocation(CInt(pw / 2 - Me.Width / 2), CInt(ph / 2 - Me.Height / 2))
        doLayout(1)
        ' Sized from tpanel(0), so this needs doLayout to have run first.
        vppanel = New Panel()
        vppanel.Size = New System.Drawing.Size(tpanel(0).Width, tpanel(0).Height)
        For i = 0 To vpkpanel.Length - 1
            vpkpanel(i) = New Panel()
        Next
        For i = 0 To vpsplitter.Length - 1
            vpsplitter(i) = New SplitContainer()
        Next
        ' Builds a 2x2 grid: splitter 0 keeps the default vertical split and holds splitters 1 and
        ' 2, and each of those is split horizontally around two panels.
        For i = 0 To vpsplitter.Length - 1
            With vpsplitter(i)
                ' Layout stays suspended until the whole tree is attached to vppanel and resumed
                ' below.
                .SuspendLayout()
                .ForeColor = System.Drawing.SystemColors.Control
                .Location = New System.Drawing.Point(0, 0)
                .Name = "vpSplitContainer" & CStr(i)
                .SplitterWidth = 2
                If i = 0 Then
                    .SplitterDistance = vppanel.Width / 2
                    .Panel1.Controls.Add(vpsplitter(1))
                    .Panel2.Controls.Add(vpsplitter(2))
                Else
                    .Orientation = System.Windows.Forms.Orientation.Horizontal
                    .SplitterDistance = vppanel.Height / 2
                    ' Picks the panel pair for each inner splitter: i = 1 gives panels 0 and 1,
                    ' and i = 2 gives panels 2 and 3.
                    Dim pndx As Integer = Math.Floor(i / 2) * 2
                    .Panel1.Controls.Add(vpkpanel(pndx))
                    vpkpanel(pndx).Dock = System.Windows.Forms.DockStyle.Fill
                    vpkpanel(pndx).Location = New System.Drawing.Point(0, 0)
                    .Panel2.Controls.Add(vpkpanel(pndx + 1))
                    vpkpanel(pndx + 1).Dock = System.Windows.Forms.DockStyle.Fill
                    vpkpanel(pndx + 1).Location = New System.Drawing.Point(0, 0)
                End If
            End With
        Next
        vppanel.Controls.Add(vpsplitter(0))

        For i = 0 To vpsplitter.Length - 1
            vpsplitter(i).ResumeLayout()
        Next

        ' Order matters: setIniValueToGlobals reads tpanel, which doLayout has just allocated.
        setIniValueToControls()  'Ｍｏｖｅｄ　ｆｒｏｍ　modParameters.　..(ｅｎｄ)
        setIniValueToGlobals()
        setControlsContainerAndProperties()
        setInterfaceParameters(0)
        setProgressBar()  '   ui.vb
        ResetGlobal(False, False)

        FLLog(getCurInfo)

        inittStatus()

        PanelInfo.Panel1.Name = "PanelInfoUp"
        PanelInfo.Panel2.Name = "PanelInfoDn"

        AddHandler SplitContainer1.Panel1.MouseMove, AddressOf PanelInfo_MouseMove
        AddHandler SplitContainer1.Panel1.MouseEnter, AddressOf PanelInfo_MouseEnter
        AddHandler SplitContainer1.Panel2.MouseEnter, AddressOf PanelInfo_MouseEnter
        AddHandler SplitContainer1.Panel1.DragEnter, AddressOf PanelInfo_Panel2_DragEnter
        AddHandler SplitContainer1.Panel1.DragDrop, AddressOf PanelInfo_Panel2_DragDrop
        AddHandler PanelInfo.Panel1.MouseHover, AddressOf panelInfo_MouseHover
        AddHandler PanelInfo.Panel2.MouseHover, AddressOf panelInfo_MouseHover
        BringToFront()

    End Sub

    Public Sub doInit()

        ' ReDim without Preserve replaces the array, so when mainForm is this form the four
        ' containers are newly created on every call. Minimum sizes of 0 let doLayout fully
        ' collapse a pane by setting a distance of 0.
        ReDim tsplitter(3)
        With mainForm
            For i = 0 To 3
                If .tsplitter(i) Is Nothing Then .tsplitter(i) = New SplitContainer
                .tsplitter(i).BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlLight)
                .tsplitter(i).SplitterWidth = 4
                .tsplitter(i).Panel1MinSize = 0
                .tsplitter(i).Panel2MinSize = 0
            Next

        End With

    End Sub

    Public Sub doLayout(Optional ByVal enHandler As Integer = 1)
        'enHandler =1 means enable handler
        Dim ind As Integer, sind As Integer, pheight As Single, pwidth As Single
        With mainForm
            ' Both arrays are replaced on each call with five slots, 0..4; chart k is always built
            ' with kcLayout(k + 1).
            ReDim tkchart(4)
            ReDim tpanel(4)
            doInit()
            ' One fifth of the chart area's height, for mode 0's five stacked charts.
            pheight = CShort(.PanelChart.Height / 5)
            pwidth = CShort(.PanelChart.Width / 2)

            ' Mode 0 builds a chain: splitter 0 sits in PanelChart, each later splitter sits in
            ' the previous one's Panel1, and each Panel2 holds one chart panel, with tpanel(4) in
            ' the last Panel1. For a height of 500, pheight is 100 and the distances run 400, 300,
            ' 200, 100, giving each chart about one fifth.
            If layoutMode = 0 Then
                For i = 0 To 4
                    If .tpanel(i) Is Nothing Then .tpanel(i) = New Panel
                    If i > 0 Then
                        sind = i - 1
                        If .tsplitter(sind) Is Nothing Then .tsplitter(sind) = New SplitContainer
                        If sind = 0 Then
                            PanelChart.Controls.Add(Me.tsplitter(0))
                        Else
                            tsplitter(sind - 1).Panel1.Controls.Add(Me.tsplitter(sind))
                        End If
                        tsplitter(sind).Orientation = System.Windows.Forms.Orientation.Horizontal
                        tsplitter(sind).Dock = System.Windows.Forms.DockStyle.Fill
                        tsplitter(sind).SplitterDistance = (5 - i) * pheight
                        If enHandler = 1 Then
                            RemoveHandler tsplitter(sind).SplitterMoved, AddressOf Splitter5_SplitterMoved
                            AddHandler tsplitter(sind).SplitterMoved, AddressOf Splitter5_SplitterMoved
                        End If
                        tsplitter(sind).Panel2.Controls.Add(.tpanel(sind))
                        tpanel(sind).Dock = DockStyle.Fill
                        tkchart(sind) = New KChart(tpanel(sind), tpanel(sind).Width, tpanel(sind).Height, kcLayout(sind + 1))
                        If i = 4 Then
                            tsplitter(sind).Panel1.Controls.Add(tpanel(i))
                            tpanel(i).Dock = DockStyle.Fill
                            tkchart(i) = New KChart(tpanel(i), tpanel(i).Width, tpanel(i).Height, kcLayout(i + 1))
                        End If
                    End If
                Next
            ElseIf layoutMode = 1 Then
                ' Counts the charts whose showStatus is 0; when there are none, chart 1 is forced
                ' visible so that at least one row exists.
                For i = 0 To UBound(tkchart) : If kcLayout(i + 1).showStatus = 0 Then ind += 1
                Next
                If ind = 0 Then ind = 1 : kcLayout(1).showStatus = 0 : tsplitter(0).Panel2Collapsed = False

                Dim ord As Integer = ind      'orind: origin assumed ind after div by 2 && ceil res by 2

                ' Two charts per row: for example, 3 visible charts give ord 3 and ind 2, and a
                ' height of 600 then gives hgt 300 and a top area of 300 above the bottom row.
                If layoutMode = 1 Then ind = Math.Ceiling(ind / 2)
                Dim hgt As Integer
                ' A chart area shorter than 100 pixels is first grown to 600.
                If PanelChart.Height < 100 Then PanelChart.Height = 600 : hgt = CInt(600 / ind) Else hgt = CInt(PanelChart.Height / ind)
                pwidth = (PanelChart.Width / 2)
                PanelChart.Controls.Add(Me.tsplitter(0))
                tsplitter(0).Orientation = System.Windows.Forms.Orientation.Horizontal
                tsplitter(0).SplitterDistance = hgt * (ind - 1)
                tsplitter(0).Dock = System.Windows.Forms.DockStyle.Fill
                tsplitter(0).Panel2.Controls.Add(Me.tsplitter(1))
                tsplitter(1).Orientation = System.Windows.Forms.Orientation.Vertical
                tsplitter(1).Dock = System.Windows.Forms.DockStyle.Fill

                If tpanel(0) Is Nothing Then tpanel(0) = New Panel
                tsplitter(1).Panel1.Controls.Add(tpanel(0))
                tpanel(0).Dock = DockStyle.Fill
                tkchart(0) = New KChart(tpanel(0), tpanel(0).Width, tpanel(0).Height, kcLayout(1))
                If tpanel(1) Is Nothing Then tpanel(1) = New Panel
                tsplitter(1).Panel2.Controls.Add(tpanel(1))
                tpanel(1).Dock = DockStyle.Fill
                tkchart(1) = New KChart(tpanel(1), tpanel(1).Width, tpanel(1).Height, kcLayout(2))

                ' With a single chart, distance 0 collapses tpanel(0) and gives the whole bottom
                ' row to tpanel(1).
                If ord = 1 Then tsplitter(1).SplitterDistance = 0 Else tsplitter(1).SplitterDistance = pwidth

                tsplitter(0).Panel1.Controls.Add(Me.tsplitter(2))
                tsplitter(2).Orientation = System.Windows.Forms.Orientation.Horizontal
                tsplitter(2).Dock = System.Windows.Forms.DockStyle.Fill
                If tpanel(4) Is Nothing Then tpanel(4) = New Panel
                tsplitter(2).Panel1.Controls.Add(tpanel(4))
                tpanel(4).Dock = DockStyle.Fill
                tkchart(4) = New KChart(tpanel(4), tpanel(4).Width, tpanel(4).Height, kcLayout(5))
                ' Only with five charts does tpanel(4) get a row of its own at the top; otherwise
                ' it is collapsed to 0.
                If ord > 4 Then tsplitter(2).SplitterDistance = hgt Else tsplitter(2).SplitterDistance = 0

                tsplitter(3).Orientation = System.Windows.Forms.Orientation.Vertical
                ' With three or more charts, tpanel(2) and tpanel(3) share their row; otherwise
                ' distance 0 collapses tpanel(2).
                If ord > 2 Then tsplitter(3).SplitterDistance = pwidth Else tsplitter(3).SplitterDistance = 0
                tsplitter(2).Panel2.Controls.Add(Me.tsplitter(3))
                tsplitter(3).Dock = System.Windows.Forms.DockStyle.Fill
                If tpanel(2) Is Nothing Then tpanel(2) = New Panel
                If tpanel(3) Is Nothing Then tpanel(3) = New Panel
                tsplitter(3).Panel1.Controls.Add(tpanel(2))
                tsplitter(3).Panel2.Controls.Add(tpanel(3))
                tpanel(2).Dock = DockStyle.Fill
                tpanel(3).Dock = DockStyle.Fill
                tkchart(2) = New KChart(tpanel(2), tpanel(2).Width, tpanel(2).Height, kcLayout(3))
                tkchart(3) = New KChart(tpanel(3), tpanel(3).Width, tpanel(3).Height, kcLayout(4))

            End If

        End With
    End Sub

    Private Sub GroupBox5_Clicked(sender As Object, e As EventArgs)

        ' In the basic version (swVerType 0) the user only gets a message; no other version does
        ' anything here either.
        If swVerType = 0 Then
            showMsgBox("基本版不支援繪圖功能", MsgBoxStyle.OkOnly, Nothing)
            Exit Sub
        End If


    End Sub

    Private Sub FuturePractice_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' The login form is shown after the main form has first appeared on screen.
        showLoginForm()

        'modJalnoTro的讀資料檔   的初始化   由fLoad2And3move關閉時執行
    End Sub
End Class
