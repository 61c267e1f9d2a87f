' Runs a form where the user builds self-defined indicators from data objects, indicator objects
' and buy/sell objects, each shown in one of three picture boxes. The constructor sizes three
' off-screen bitmaps, resets all operand state and, when the caller passes objects, loads them
' stage by stage under funcMode 1, 2 and 3. Most handlers edit one of two operands, with index 0
' for the left side and 1 for the right side. K-bar menus rebuild a "KSrc(count,mode,offset)"
' string in osrc, while the function menu checks its source before doOperandUpdate, and each edit
' ends in showResult. Closing the form disposes the drawing surfaces and, when the form owns them,
' the object arrays.
Imports miscDLL
Imports indicCal

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    Private version As String = "0001"

    ''' <summary>
    ''' Arrays with upper bound -1 start empty, so UBound loops over them run zero times; indexes 0,
    ''' 1 and 2 of the three-element arrays below map to objArray, indicArray and bsArray, as
    ''' fallbackFocusIDs shows.
    ''' </summary>
    Private objArray(-1) As dataObj
    Private indicArray(-1) As indicObj

    ''' <summary>
    ''' Index of the focused item in each of the three lists, -1 meaning none; getApplyObjs reads
    ''' slots 1 and 2.
    ''' </summary>
    Private focusID() As Integer = {-1, -1, -1}
    ''' <summary>
    ''' Colours an item had before it was highlighted, kept per list so fallbackFocusIDs can restore
    ''' them.
    ''' </summary>
    Private oriBC(2) As Color
    Private oriFC(2) As Color

    ''' <summary>
    ''' One bitmap and its Graphics per picture box (PBX1..PBX3), built by iniPBX and cleared to _BC
    ''' by rstPBXs.
    ''' </summary>
    Private _bmp(2) As Bitmap

    Private _g(2) As Graphics
    Private _BC(2) As Color

    Private rslvant(-1) As resolvant_C
    Private equs As equStatus = equStatus.start

    Private objArea(2)() As Object
    Private cirRadius(2) As Integer

    Private pbxwparts() As Integer = {5, 5, 5}
    Private pbxhparts() As Integer = {6, 4, 2}
    Private mousePosInPbx As Point = New Point

    Private curObjInd As Integer = -1
    Private tindicObj As New indicObj
    Private bsArray(-1) As bsObj
    Private tbsObj As New bsObj
    ''' <summary>
    ''' Stays -1 when the form owns its objects; the constructor sets it to indicind when objects
    ''' are passed in, and FormClosed then skips disposing the arrays.
    ''' </summary>
    Private isDataFromKChart As Integer = -1

    Public btSetting As New btObj
    Private src() As String = {"資料來源1", "資料來源2"} 'array index={0,1} > {運算子左邊,運算子右邊}
    ''' <summary>
    ''' Operand source text per side, for example "KSrc(1,Close,0)" for a K-bar source or an object
    ''' name or ID for an object source.
    ''' </summary>
    Private osrc() As String = {"", ""}
    ''' <summary>
    ''' K-bar count, value mode and offset per side; these three are concatenated into osrc whenever
    ''' one of them changes.
    ''' </summary>
    Private ksrcct() As String = {"1", "1"}
    Private ksrcmode() As String = {"Close", "Close"}
    Private ksrcofst(1) As Integer
    ''' <summary>
    ''' ID of the object chosen as the operand source, -1 while the side uses K-bars or nothing.
    ''' </summary>
    Private osrcID() As Integer = {-1, -1}
    Private indicLeft() As String = {"", ""}
    Private indicRight() As String = {"", ""}
    ''' <summary>
    ''' 0, 1 or 2 depending on the menu branch that picked the function in
    ''' SUMToolStripMenuItem_Click; -1 until one is picked.
    ''' </summary>
    Private libTypeSel() As Integer = {-1, -1}
    Private op() As String = {"", ""}
    Private biop As String = ""

    Private Sub selfDefinedIndic_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            Dim ii As Integer

            ' Objects passed in from the chart are not disposed here.
            If isDataFromKChart = -1 Then
                Dim uj As Integer = UBound(objArray)
                For ii = 0 To uj
                    objArray(ii).Dispose()
                Next
                Dim ui As Integer = UBound(indicArray)
                For ii = 0 To ui
                    indicArray(ii).Dispose()
                Next
                Dim ub As Integer = UBound(bsArray)
                For ii = 0 To ub
                    bsArray(ii).Dispose()
                Next
                ' Emptied so that any code still running after close finds no objects.
                ReDim objArray(-1), indicArray(-1), bsArray(-1)
            End If

            ' Bitmaps and Graphics are disposed in pairs; both arrays hold three entries after
            ' iniPBX(999).
            Dim ub2 As Integer = UBound(_bmp)
            For ii = 0 To ub2
                _bmp(ii).Dispose()
                _g(ii).Dispose()
            Next

            ReDim focusID(-1), oriBC(-1), oriFC(-1), _BC(-1), _bmp(-1), _g(-1)
            ReDim rslvant(-1), objArea(-1)
            ReDim cirRadius(-1)
            ReDim pbxwparts(-1), pbxhparts(-1)

            tindicObj.Dispose()
            tbsObj.Dispose()

            ReDim src(-1), osrc(-1)
            ReDim ksrcct(-1), ksrcmode(-1), ksrcofst(-1)
            ReDim osrcID(-1)
            ReDim indicLeft(-1), indicRight(-1), libTypeSel(-1)
            ReDim op(-1)
            biop = ""

            ' The parameter form is owned by this form and closes with it.
            indipara.Close()

            GC.SuppressFinalize(Me)
        Catch ex As Exception
            Dim msg As String = ex.ToString
            ' Errors are logged, not rethrown, so an exception part way through skips the
            ' remaining cleanup steps.
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub
#Region "objlist: func, indic, bs"
    ''' <summary>
    ''' Restores the saved colours of every focused item across the three lists; focusID itself is
    ''' left unchanged, so callers must reset or replace it.
    ''' </summary>
    Public Sub fallbackFocusIDs()
        Dim uf As Integer = focusID.Length - 1, ii As Integer
        For ii = 0 To uf
            If focusID(ii) <> -1 Then
                Dim fid As Integer = focusID(ii)
                Select Case ii
                    Case 0
                        objArray(fid).backColor = oriBC(ii)
                        objArray(fid).foreColor = oriFC(ii)
                    Case 1
                        indicArray(fid).backColor = oriBC(ii)
                        indicArray(fid).foreColor = oriFC(ii)
                    Case 2
                        bsArray(fid).backColor = oriBC(ii)
                        bsArray(fid).foreColor = oriFC(ii)
                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' Highest level among the loaded data objects, raised in loadUserObjects.
    ''' </summary>
    Private curmaxlevel As Integer = -1

    ''' <summary>
    ''' Adds the same entry to the left-operand object menu (TLP2TSMI0) and the right-operand one
    ''' (TLP9TSMI0), which SUMToolStripMenuItem_Click reads as tmod2(0) and tmod2(1). A default name
    ''' is dropped: ID 3 named "Obj3" gives "Obj3: ", while the name "ma" gives "Obj3: ma".
    ''' </summary>
    Private Sub addItemToObjList(id As Integer, name As String)
        Try
            If "Obj" & id = name Then name = ""
            TLP2TSMI0.DropDownItems.Add("Obj" & id & ": " & name)
            Dim i1 As Integer = TLP2TSMI0.DropDownItems.Count - 1
            Dim tsmi As ToolStripMenuItem = TLP2TSMI0.DropDownItems(i1)
            tsmi.CheckOnClick = True
            tsmi.Name = "TLP2TSMI0_" & id
            ' Removing before adding keeps a single click handler on the item even if it was
            ' already attached.
            RemoveHandler tsmi.Click, AddressOf TLP2TSMI0_0_Click
            AddHandler tsmi.Click, AddressOf TLP2TSMI0_0_Click

            TLP9TSMI0.DropDownItems.Add("Obj" & id & ": " & name)
            Dim i9 As Integer = TLP9TSMI0.DropDownItems.Count - 1
            Dim tsmi9 As ToolStripMenuItem = TLP9TSMI0.DropDownItems(i9)
            tsmi9.CheckOnClick = True
            tsmi9.Name = "TLP9TSMI0_" & id
            RemoveHandler tsmi9.Click, AddressOf TLP2TSMI0_0_Click
            AddHandler tsmi9.Click, AddressOf TLP2TSMI0_0_Click

        Catch ex As Exception
            Dim msg As String = ex.ToString
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' kcind takes tkci; when tobj is given, indicind is stored in isDataFromKChart and the passed
    ''' objects are loaded.
    ''' </summary>
    Public Sub New(ByRef uData() As String, tkci As Integer, ByRef tobj() As Object, indicind As Integer)
        Try
            ' 此為設計工具所需的呼叫。
            InitializeComponent()

            ' Moves these containers into Panel1 so they sit inside that panel.
            GroupBox2.Parent = Panel1
            GroupBox5.Parent = Panel1
            GroupBox6.Parent = Panel1
            Panel9.Parent = Panel1
            GroupBox10.Parent = Panel1

            userData = uData
            kcind = tkci

            ' The bitmaps take the picture boxes' sizes, so this must run after
            ' InitializeComponent.
            iniPBX(999)
            ' Empties the arrays before loadUserObjects replaces them.
            resetAllGlobal()

            If tobj IsNot Nothing Then
                isDataFromKChart = indicind
                loadUserObjects(tobj)
            End If

            Panel2.HorizontalScroll.Enabled = True
            Panel2.VerticalScroll.Enabled = True
        Catch ex As Exception
            Dim msg As String = ex.ToString
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub

    Private indipara As New indicParaForm
    Private nObjParasInd As Integer = -1, lObjParasInd As Integer = -1, condKParasInd As Integer = -1
    Private udtInd As Integer '更新函數指標的索引值

    ''' <summary>
    ''' Expects tobj = {dataObj(), indicObj, bsObj or Nothing}; objArray takes the caller's array
    ''' reference itself, not a copy.
    ''' </summary>
    Private Sub loadUserObjects(ByRef tobj() As Object)
        Try
            objArray = CType(tobj(0), dataObj())
            tindicObj = CType(tobj(1), indicObj)
            If tobj(2) IsNot Nothing Then
                tbsObj = CType(tobj(2), bsObj)
            End If

            ' funcMode is switched before each stage, and the calls that follow run under that
            ' mode, so the order data, indicator, buy/sell is kept.
            funcMode = 1
            Dim ii As Integer
            Dim dobj As dataObj
            Dim uo As Integer = UBound(objArray)
            For ii = 0 To uo
                dobj = objArray(ii)
                If dobj.level > curmaxlevel Then
                    curmaxlevel = dobj.level
                End If
                ' Both operand menus get one entry per loaded object.
                addItemToObjList(dobj.ID, dobj.name)
            Next
            ' The object list is drawn once, after every entry has been added.
            drawObjListPbx(False)

            funcMode = 2
            doIndicNewOrUpdate(0, False)

            funcMode = 3
            dobsNewOrUpdate(0, False)
        Catch ex As Exception
            Dim msg As String = ex.ToString
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' What 套用 (Button26, handled by the main program) hands to the chart, the reverse of
    ''' loadUserObjects: {dataObj(), indicObj, bsObj} as copies, with the indicator (funcMode 2) or
    ''' the buy/sell object (funcMode 3) in focus and Nothing for the other; Nothing when none is in
    ''' focus. Copies, because closing the form disposes its own objects. The back-test (funcMode 4) runs
    ''' the buy/sell object in focus.
    ''' </summary>
    Public Function getApplyObjs() As Object()
        ' With funcMode 1 the first test fails (1 < 2), so the user is told nothing is selected
        ' and Nothing is returned.
        Dim fm As Integer = If(funcMode = 4, 3, funcMode)
        If fm < 2 OrElse fm > 3 OrElse focusID(fm - 1) = -1 Then MsgBox("尚未選定一個元件") : Return Nothing
        Dim objs(UBound(objArray)) As dataObj
        For ii As Integer = 0 To UBound(objArray)
            objs(ii) = New dataObj
            objArray(ii).CopyTo(objs(ii))
        Next
        Dim tind As New indicObj, tbs As New bsObj
        If fm = 2 Then
            indicArray(focusID(1)).copyTo(tind)
            Return {objs, tind, Nothing}
        End If
        bsArray(focusID(2)).copyTo(tbs)
        Return {objs, Nothing, tbs}
    End Function

    ''' <summary>
    ''' Requires iniPBX to have created _g and _BC for all three indexes.
    ''' </summary>
    Private Sub rstPBXs()
        For ii As Integer = 0 To 2
            _g(ii).Clear(_BC(ii))
        Next
    End Sub

    ''' <summary>
    ''' ind 999 builds all three surfaces; any other value from 0 to 2 rebuilds only that one at the
    ''' picture box's current size.
    ''' </summary>
    Private Sub iniPBX(ByVal ind As Integer)
        Dim ii As Integer, st As Integer, ed As Integer
        Dim bcolors() As Integer = {-1969921, -986886, -5707}

        Select Case ind
            Case 999
                st = 0
                ed = 2
            Case Else
                st = ind
                ed = ind
        End Select

        For ii = st To ed
            _BC(ii) = Color.FromArgb(bcolors(ii))
            Select Case ii
                Case 0
                    _bmp(ii) = New Bitmap(PBX1.Width, PBX1.Height)
                Case 1
                    _bmp(ii) = New Bitmap(PBX2.Width, PBX2.Height)
                Case 2
                    _bmp(ii) = New Bitmap(PBX3.Width, PBX3.Height)
            End Select
            ' The Graphics draws into the bitmap just created for the same index.
            _g(ii) = Graphics.FromImage(_bmp(ii))
            _g(ii).Clear(_BC(ii))
        Next
    End Sub

    ''' <summary>
    ''' Returns both operands to their defaults and unchecks every source and value menu item; src
    ''' is set to "" here rather than to its declared labels.
    ''' </summary>
    Private Sub resetAllGlobalwoArray()
        RichTextBox2.Text = ""
        Dim ub As Integer = UBound(osrc), i As Integer = 0
        For i = 0 To ub
            '初始資料來源為空白***
            src(i) = ""
            osrc(i) = ""
            ksrcct(i) = "1"
            ksrcmode(i) = "Close"
            ksrcofst(i) = 0
            osrcID(i) = -1
            indicLeft(i) = ""
            indicRight(i) = ""
            libTypeSel(i) = -1
            op(i) = ""
        Next
        biop = ""
        '整理 objlist menutool item: reset check status
        'local selected item
        Dim iu As Integer = TLP2TSMI0.DropDownItems.Count - 1
        For i = 0 To iu
            CType(TLP2TSMI0.DropDownItems(i), ToolStripMenuItem).Checked = False
        Next
        'main chart selected item
        Dim iu9 As Integer = TLP9TSMI0.DropDownItems.Count - 1
        For i = 0 To iu9
            CType(TLP9TSMI0.DropDownItems(i), ToolStripMenuItem).Checked = False
        Next

        Label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        Label10.Text = ""
        Label11.Text = ""

        '數值與線型選單物件-reset check status
        Dim i1 As Integer = 線型1TSMI.DropDownItems.Count - 1
        For i = 0 To i1
            CType(線型1TSMI.DropDownItems(i), ToolStripMenuItem).Checked = False
        Next
        Dim i2 As Integer = 數值1TSMI.DropDownItems.Count - 1
        For i = 0 To i2
            CType(數值1TSMI.DropDownItems(i), ToolStripMenuItem).Checked = False
        Next
        Dim i3 As Integer = 線型1TSMI.DropDownItems.Count - 1
        For i = 0 To i3
            CType(線型2TSMI.DropDownItems(i), ToolStripMenuItem).Checked = False
        Next
        Dim i4 As Integer = 數值1TSMI.DropDownItems.Count - 1
        For i = 0 To i4
            CType(數值2TSMI.DropDownItems(i), ToolStripMenuItem).Checked = False
        Next
        TSTB22.Text = "0"
        TSTB23.Text = "0"
    End Sub

    ''' <summary>
    ''' Used only by the constructor, which additionally needs the three object arrays emptied.
    ''' </summary>
    Private Sub resetAllGlobal()
        resetAllGlobalwoArray()

        ReDim objArray(-1), indicArray(-1), bsArray(-1)
    End Sub

    ''' <summary>
    ''' Shared by both K-bar type menus; a name containing "線型2" selects the right operand. Checking
    ''' an item makes its text the count, or for the custom-minute item the text of its first
    ''' dropdown textbox. Unchecking it stores "". For example, count 5 with Close and offset 0
    ''' gives "KSrc(5,Close,0)".
    ''' </summary>
    Private Sub TickToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 線型1tickTSMI.Click, 線型1分k1TSMI.Click, 線型1分k5TSMI.Click, 線型1分k10TSMI.Click, 線型1分k15TSMI.Click, 線型1分k30TSMI.Click, 線型1分k60TSMI.Click, 線型1自訂分kTSMI.Click, 線型1日kTSMI.Click, 線型1週kTSMI.Click, 線型1月kTSMI.Click, 線型2tickTSMI.Click, 線型2分k1TSMI.Click, 線型2分k5TSMI.Click, 線型2分k10TSMI.Click, 線型2分k15TSMI.Click, 線型2分k30TSMI.Click, 線型2分k60TSMI.Click, 線型2自訂分kTSMI.Click, 線型2日kTSMI.Click, 線型2週kTSMI.Click, 線型2月kTSMI.Click
        Dim tsmi As ToolStripMenuItem = sender
        Dim isiblings As ToolStripItemCollection = 線型1TSMI.DropDownItems, _
        i As Integer, strval As String
        Dim v2 As Integer = 0
        If InStr(tsmi.Name, "線型2") Then
            isiblings = 線型2TSMI.DropDownItems
            v2 = 1
        End If
        ' Radio behaviour: every sibling except the clicked item is unchecked.
        For i = 0 To isiblings.Count - 1
            If isiblings(i).Name <> tsmi.Name Then
                CType(isiblings(i), ToolStripMenuItem).Checked = False
            Else
                If tsmi.Checked Then
                    If InStr(tsmi.Name, "自訂分k") Then
                        strval = CType(CType(tsmi.DropDownItems(0), ToolStripTextBox).Text, String)
                    Else
                        strval = tsmi.Text
                    End If
                Else
                    strval = ""
                End If
                ksrcct(v2) = strval
            End If
        Next
        osrc(v2) = "KSrc(" & ksrcct(v2) & "," & ksrcmode(v2) & "," & ksrcofst(v2) & ")"
        showResult()
    End Sub

    ''' <summary>
    ''' Works like the type handler but sets the value mode; the side is taken from the owner menu's
    ''' name.
    ''' </summary>
    Private Sub ToolStripMenuItem34_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Open1TSMI.Click, High1TSMI.Click, Low1TSMI.Click, Close1TSMI.Click, Volume1TSMI.Click, Open2TSMI.Click, High2TSMI.Click, Low2TSMI.Click, Close2TSMI.Click, Volume2TSMI.Click
        Dim tsmi As ToolStripMenuItem = sender
        Dim isiblings As ToolStripItemCollection = 數值1TSMI.DropDownItems, _
        i As Integer
        Dim v2 As Integer = 0
        If InStr(tsmi.OwnerItem.Name, "數值2") Then
            isiblings = 數值2TSMI.DropDownItems
            v2 = 1
        End If
        For i = 0 To isiblings.Count - 1
            If isiblings(i).Name <> tsmi.Name Then
                CType(isiblings(i), ToolStripMenuItem).Checked = False
            Else
                If tsmi.Checked Then
                    ksrcmode(v2) = tsmi.Text
                Else
                    ksrcmode(v2) = ""
                End If
            End If
        Next
        osrc(v2) = "KSrc(" & ksrcct(v2) & "," & ksrcmode(v2) & "," & ksrcofst(v2) & ")"
        showResult()
    End Sub

    ''' <summary>
    ''' Runs on every key release, so a partly typed number such as "0" or "-" is rejected at once
    ''' and showResult is skipped.
    ''' </summary>
    Private Sub ToolStripTextBox3_KeyUp(sender As Object, e As KeyEventArgs) Handles 自訂分K1TSTB.KeyUp, Sum1nTSTB.KeyUp, Max1nToolStripMenuItem.KeyUp, ToolStripMenuItem73.KeyUp, ToolStripMenuItem60.KeyUp, ToolStripMenuItem59.KeyUp, ToolStripMenuItem61.KeyUp, ToolStripMenuItem148.KeyUp, ToolStripMenuItem57.KeyUp, 自訂分K2TSTB.KeyUp, ToolStripTextBox5.KeyUp, ToolStripTextBox6.KeyUp, ToolStripTextBox7.KeyUp, ToolStripTextBox8.KeyUp, ToolStripTextBox9.KeyUp, ToolStripTextBox10.KeyUp, ToolStripTextBox11.KeyUp, ToolStripTextBox12.KeyUp, ToolStripMenuItem74.KeyUp, ToolStripMenuItem75.KeyUp
        Dim tstb As ToolStripTextBox = sender
        If Not IsNumeric(tstb.Text) OrElse CSng(tstb.Text) <= 0 Then
            MsgBox("數值必須 > 0")
            Return
        Else
            Dim ind As Integer
            Dim tsmi As ToolStripMenuItem = tstb.OwnerItem
            ' Custom minute bars are capped at 30: "45" is refused, while "15" becomes that side's
            ' count.
            If tstb.Name = "自訂分K1TSTB" OrElse tstb.Name = "自訂分K2TSTB" Then
                If CInt(tstb.Text) > 30 Then
                    MsgBox("目前只支援 1~30 分Ｋ")
                    Return
                ElseIf tstb.Name = "自訂分K2TSTB" Then
                    ind = 1
                End If
                ksrcct(ind) = tstb.Text.Trim
            Else
                ' Other textboxes pick the right operand when the owning item's or grandparent's
                ' name contains "2"; otherwise ind keeps its default of 0.
                Dim pitm As ToolStripMenuItem = tstb.OwnerItem.OwnerItem
                If InStr(tsmi.Name, "2") OrElse (pitm IsNot Nothing AndAlso InStr(pitm.Name, "2")) Then
                    ind = 1
                End If
            End If
            doOperandUpdate(ind, tsmi)
        End If
        showResult()
    End Sub
#Region "setting below tabA in memo"
    ''' <summary>
    ''' Hides the library dropdown and unchecks the rejected item, so an invalid choice is not left
    ''' checked.
    ''' </summary>
    Private Sub showErrMsg(ByRef libs As ToolStripMenuItem, ByRef tsmi As ToolStripMenuItem, ByRef msg As String)
        libs.HideDropDown()
        tsmi.Checked = False
        MsgBox(msg)
    End Sub
    ''' <summary>
    ''' Central handler for function and indicator items. The operand side comes from the parent or
    ''' grandparent name containing "2". A checked item then follows one of three branches: use the
    ''' K-bar settings, use the selected object, or neither.
    ''' </summary>
    Private Sub SUMToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SUM1TSMI.Click, MAX1TSMI.Click, MIN1TSMI.Click, MEDIUM1TSMI.Click, STD1TSMI.Click, SMA1TSMI.Click, WMA1TSMI.Click, EMA1TSMI.Click, RSV1TSMI.Click, K1TSMI.Click, D1TSMI.Click, J1TSMI.Click, RSI1TSMI.Click, MRSI1TSMI.Click, RSIP1TSMI.Click, BBupper1TSMI.Click, BBlower1TSMI.Click, MACD1TSMI.Click, Signal1TSMI.Click, SAR1TSMI.Click, WR1TSMI.Click, PCupperTSMI.Click, PClowerTSMI.Click, SUM2TSMI.Click, MAX2TSMI.Click, MIN2TSMI.Click, MEDIUM2TSMI.Click, STD2TSMI.Click, SMA2TSMI.Click, WMA2TSMI.Click, EMA2TSMI.Click, ToolStripMenuItem96.Click, ToolStripMenuItem97.Click, RSV2TSMI.Click, ToolStripMenuItem102.Click, ToolStripMenuItem103.Click, ToolStripMenuItem104.Click, RSI2TSMI.Click, ToolStripMenuItem107.Click, ToolStripMenuItem108.Click, ToolStripMenuItem112.Click, ToolStripMenuItem113.Click, MACD2TSMI.Click, ToolStripMenuItem117.Click, SAR2TSMI.Click, WR2TSMI.Click, 依條件取值1TSMI.Click, 依條件取值2TSMI.Click, ACU2TSMI.Click, ACU1TSMI.Click, GV1TSMI.Click, GV2TSMI.Click
        Dim tsmi As ToolStripMenuItem = sender
        Dim ptsmi As ToolStripMenuItem = tsmi.OwnerItem
        Dim gptsmi As ToolStripMenuItem = tsmi.OwnerItem.OwnerItem
        Dim ind As Integer = 0

        If InStr(ptsmi.Name, "2") OrElse (gptsmi IsNot Nothing AndAlso InStr(gptsmi.Name, "2")) Then
            ind = 1
        End If

        '再設資料來源為函數***
        indicLeft(ind) = "" : indicRight(ind) = ""
        Dim libs() As ToolStripMenuItem = {函式庫選擇1TSMI, 函式庫選擇2TSMI}
        Dim tsmiarrs(1)() As ToolStripMenuItem
        Dim isptsmiindic As Boolean

        ' Unchecking an item changes no state; only showResult runs.
        If tsmi.Checked = True Then
            tsmiarrs(0) = New ToolStripMenuItem() {函數1TSMI, 指標1TSMI, PC1TSMI, KDJ1TSMI, RSI1TSMI, BB1TSMI, MACD1TSMI, 依條件取值1TSMI}
            tsmiarrs(1) = New ToolStripMenuItem() {函數2TSMI, 指標2TSMI, PC2TSMI, KDJ2TSMI, RSI2TSMI, BB2TSMI, MACD2TSMI, 依條件取值2TSMI}
            isptsmiindic = ptsmi.Text = "指標" OrElse (gptsmi IsNot Nothing AndAlso gptsmi.Text = "指標")
            ' K-bar branch, taken when the "套用K棒設定" option under the item's category (函數 or 指標) is
            ' checked for this side.
            If (ind = 0 AndAlso ((ptsmi.Text = "函數" AndAlso 函數1套用K棒設定TSMI.Checked) OrElse (isptsmiindic AndAlso 指標1套用K棒設定TSMI.Checked))) OrElse (ind = 1 AndAlso ((ptsmi.Text = "函數" AndAlso 函數2套用K棒設定TSMI.Checked) OrElse (isptsmiindic AndAlso 指標2套用K棒設定TSMI.Checked))) Then
                If ksrcct(ind) = "" OrElse ksrcmode(ind) = "" Then
                    showErrMsg(libs(ind), tsmi, "請先選擇Ｋ棒線型及數值以搭配函數計算")
                    Return
                Else
                    If ptsmi.Text = "選擇" Then
                        libTypeSel(ind) = 2
                    ElseIf ptsmi.Text <> "函數" Then
                        libTypeSel(ind) = 1 '由其他轉換而得
                    Else
                        libTypeSel(ind) = 0 '與運算子直接選擇
                    End If
                    osrc(ind) = "KSrc(" & ksrcct(ind) & "," & ksrcmode(ind) & "," & ksrcofst(ind) & ")"
                    osrcID(ind) = -1
                End If
            ElseIf (ind = 0 AndAlso 函數1套用元件選擇TSMI.Checked) OrElse (ind = 1 AndAlso 函數2套用元件選擇TSMI.Checked) Then
                ' An object is looked up only when this side has none chosen yet; a later choice
                ' keeps the earlier osrcID.
                If osrcID(ind) = -1 Then
                    Dim tmod2() As ToolStripItemCollection = {TLP2TSMI0.DropDownItems, TLP9TSMI0.DropDownItems}
                    Dim i As Integer
                    Dim ctsmi As ToolStripMenuItem = Nothing
                    Dim oid As Integer
                    For i = 0 To tmod2(ind).Count - 1
                        ctsmi = tmod2(ind).Item(i)
                        If ctsmi.Checked Then
                            Exit For
                        End If
                    Next
                    If i < tmod2(ind).Count Then
                        ' "新元件" takes the next ID, last ID + 1 or 0 when the list is empty. With a
                        ' last ID of 4 it gets 5, which the check below then rejects.
                        If ctsmi.Text = "新元件" Then
                            If objArray.Length = 0 Then
                                osrc(ind) = 0
                            Else
                                osrc(ind) = objArray(UBound(objArray)).ID + 1
                            End If
                            oid = CInt(osrc(ind))
                        Else
                            ' Reads the ID from the label, so "Obj12: ma" splits at ":" into
                            ' "Obj12", and Mid from position 4 leaves "12".
                            oid = CInt(Mid(Split(ctsmi.Text.Trim, ":")(0), 4))
                            Dim oind As Integer = getObjIndFromId(objArray, oid)
                            Dim newobjid As String = objArray(oind).ID
                            If newobjid <> "" Then
                                osrc(ind) = newobjid
                            Else
                                osrc(ind) = objArray(ind).ID
                            End If
                            updateObjByShftNum(ind)
                        End If
                        osrcID(ind) = oid
                    Else
                        showErrMsg(libs(ind), tsmi, "尚未選取元件")
                        Return
                    End If
                End If

                ' IDs beyond the last object's ID, or any ID when no objects exist, are rejected as function input.
                If objArray.Length = 0 OrElse osrcID(ind) > objArray(UBound(objArray)).ID Then
                    showErrMsg(libs(ind), tsmi, "建立新元件為 assignment (＝) type，無法套用函數")
                    Return
                End If

                Dim onewind As Integer = getObjIndFromId(objArray, osrcID(ind))

                ' Every function except the ACU items needs an array-valued object as its input.
                If InStr(tsmi.Name, "ACU") = 0 AndAlso objArray(onewind).equs <> equStatus.isArrayValue Then
                    showErrMsg(libs(ind), tsmi, "函數 " & tsmi.Text & " 計算元件時，必須搭配陣列形態元件")
                    Return
                End If

                ' Unnamed objects are shown as "Obj" plus their ID, matching addItemToObjList.
                If objArray(onewind).name = "" Then
                    osrc(ind) = "Obj" & osrcID(ind)
                Else
                    osrc(ind) = objArray(onewind).name
                End If
                libTypeSel(ind) = 0

            Else
                ' With neither option set, a 函數 item is always refused, while a 指標 item still
                ' needs both K-bar type and value selected.
                If ptsmi.Text = "函數" Then
                    If ksrcct(ind) = "" OrElse ksrcmode(ind) = "" Then
                        If osrcID(ind) = -1 Then
                            showErrMsg(libs(ind), tsmi, "函數計算需先選擇來源資料為Ｋ棒或元件")
                            Return
                        End If
                    End If
                    showErrMsg(libs(ind), tsmi, "請先選擇 ""套用Ｋ棒設定"" 或是 ""套用元件選擇""")
                    Return
                ElseIf isptsmiindic Then
                    If ksrcct(ind) = "" OrElse ksrcmode(ind) = "" Then
                        showErrMsg(libs(ind), tsmi, "指標計算需先選擇Ｋ棒線型及數值")
                        Return
                    End If
                Else
                    libTypeSel(ind) = 2
                End If

            End If
            ' Clears the previous choice under every category for this side, leaving only the new
            ' item checked.
            For j = 0 To tsmiarrs(ind).Length - 1
                setTSMICollection(tsmiarrs(ind)(j), tsmi, False)
            Next
            doOperandUpdate(ind, tsmi)
        End If
        showResult()
    End Sub
    ''' <summary>
    ''' Unchecks every item in ptsmi's dropdown except tsmi, items whose names contain "套用",
    ''' textboxes and separators; checkstatus is not read.
    ''' </summary>
    Private Sub setTSMICollection(ByRef ptsmi As ToolStripMenuItem, ByRef tsmi As ToolStripMenuItem, ByVal checkstatus As Boolean)
        Dim ticollect As ToolStripItemCollection = ptsmi.DropDownItems
        For i = 0 To ticollect.Count - 1
            If ticollect(i).Name <> tsmi.Name AndAlso InStr(ticollect(i).Name, "套用") = 0 AndAlso _
                Not TypeOf (ticollect(i)) Is ToolStripTextBox AndAlso Not (TypeOf (ticollect(i)) Is ToolStripSeparator) Then
                DirectCast(ticollect(i), ToolStripMenuItem).Checked = False
            End If
        Next
        ' The category item is unchecked unless it is the chosen item itself.
        If ptsmi.Name <> tsmi.Name Then
            ptsmi.Checked = False
        End If
    End Sub
#End Region
#End Region
End Class
