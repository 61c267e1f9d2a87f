' Menu click handlers and loader routines that move settings between the indicator being edited,
' tindicObj, and the editor's checked list boxes and menu items. The click handlers make sibling
' menu items exclusive. They write the chosen style into the entry selected by nObjParasInd,
' lObjParasInd or condKParasInd, and store nothing when that index is -1. The setCLB and
' set...Para routines go the other way: they tick list items whose IDs appear in the object and
' copy stored colors, styles, widths and symbols into menu items. They often use PerformClick, so
' any Click handlers on those items run as well. doIndicNewOrUpdate checks the form, then either
' appends tindicObj to indicArray with a new ID or replaces the focused entry, and in both cases
' starts a fresh tindicObj. Each method catches its own exceptions and passes the text to
' sendLogStrToServer.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.ComponentModel
Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form
#Region "kindMenu event"
    ''' <summary>
    ''' Keeps the line-style items of TLP6TSMI1 mutually exclusive and stores the choice as a string
    ''' in llineStyle. The first character is the item index, and the last item also appends the
    ''' text of TLP6TSMI1_5_0. With six items and TLP6TSMI1_5_0.Text = "x", clicking the last one
    ''' stores "5x". Unchecking an item stores "0". setCLB2Para decodes this by using character 0 as
    ''' the item index and character 1 as the custom text.
    ''' </summary>
    Private Sub TLP6TSMI1_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TLP6TSMI1_0.Click, TLP6TSMI1_1.Click, TLP6TSMI1_2.Click, TLP6TSMI1_3.Click, TLP6TSMI1_4.Click, TLP6TSMI1_5.Click
        Dim tsmi As ToolStripMenuItem, tsii As ToolStripItemCollection
        Dim msna As String, ind As Integer
        Dim tlobj As lObjPara

        tsmi = sender

        tsii = TLP6TSMI1.DropDownItems

        msna = ""

        Try
            If tsmi.Checked Then
                ' Items are matched by Name, so the clicked item keeps its check while every other
                ' item is cleared. ind records the clicked item's position.
                For j = 0 To tsii.Count - 1
                    If tsii(j).Name <> tsmi.Name Then
                        CType(tsii(j), System.Windows.Forms.ToolStripMenuItem).Checked = False
                    Else
                        ind = j
                    End If
                Next

                If (lObjParasInd <> -1) Then
                    msna = CStr(ind)

                    ' Only the last item carries extra text from TLP6TSMI1_5_0.
                    If ind = tsii.Count - 1 Then
                        msna = msna & TLP6TSMI1_5_0.Text
                    End If
                End If
            Else
                msna = "0"
            End If

            If (lObjParasInd <> -1) Then
                ' The entry is copied to a local, changed and stored back. If lObjPara is a
                ' structure, this write-back is what makes the change stick.
                tlobj = tindicObj.nObjParas(nObjParasInd).lobjparas(lObjParasInd)
                tlobj.llineStyle = msna
                tindicObj.nObjParas(nObjParasInd).lobjparas(lObjParasInd) = tlobj
            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the condition-K style (TLP7TSMI1_0/1_1 → 0/1) or line (TLP7TSMI2_0/2_1 → 0/1) of the
    ''' selected condKParas entry and unchecks the paired item. The other items wired to this
    ''' handler fall into Case Else and are only logged. When the clicked item ends up unchecked,
    ''' the values already read are written back unchanged.
    ''' </summary>
    Private Sub TLP7TSMI2_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TLP7TSMI1_0.Click, TLP7TSMI1_1.Click, TLP7TSMI2_0.Click, TLP7TSMI2_1.Click, ToolStripMenuItem15.Click, ToolStripMenuItem22.Click, ToolStripMenuItem54.Click, ToolStripMenuItem71.Click
        Dim tsmi As ToolStripMenuItem, pityp As Integer
        Dim tcondKPara As condKPara, sKstyle As Integer, sKline As Integer
        Dim chk As Boolean
        Dim msgstr As String

        tsmi = sender

        pityp = CInt(Mid(tsmi.Name, tsmi.Name.Length))

        ' Gives a default object for the case condKParasInd is -1, where nothing is read or
        ' stored.
        tcondKPara = New condKPara

        Try
            If (condKParasInd <> -1) Then
                tcondKPara = tindicObj.condKParas(condKParasInd)

                sKstyle = tcondKPara.condKStyle
                sKline = tcondKPara.condKLine
            End If

            If tsmi.Checked Then
                Select Case tsmi.Name
                    Case "TLP7TSMI2_0"
                        TLP7TSMI2_1.Checked = False
                        sKline = 0
                    Case "TLP7TSMI2_1"
                        TLP7TSMI2_0.Checked = False
                        sKline = 1
                    Case "TLP7TSMI1_0"
                        TLP7TSMI1_1.Checked = False
                        sKstyle = 0
                    Case "TLP7TSMI1_1"
                        TLP7TSMI1_0.Checked = False
                        sKstyle = 1
                    Case Else
                        msgstr = "TLP7TSMI2_1_Click: unknown event"
                        sendLogStrToServer(msgstr)
                End Select
            End If

            If (condKParasInd <> -1) Then
                tcondKPara.condKStyle = sKstyle
                tcondKPara.condKLine = sKline
                tindicObj.condKParas(condKParasInd) = tcondKPara
            End If

        Catch ex As Exception
            msgstr = ex.ToString
            sendLogStrToServer(msgstr)
        End Try
    End Sub
#End Region
#Region "sD indic element item datainput"
    ''' <summary>
    ''' Ticks each CLB1 item whose ID, parsed from its text by getObjIdFromUnknowStr, equals the
    ''' nObjID of some entry in tobj.nObjParas.
    ''' </summary>
    Private Sub setCLB1(ByRef tobj As indicObj)
        Dim tarray As ArrayList, chk As Boolean
        Dim msgstr As String

        tarray = tobj.nObjParas
        Try
            ' The ItemCheck handler is detached while checks are set from code, so CLB1_ItemCheck
            ' does not react to this reload. It is attached again after the loop.
            RemoveHandler CLB1.ItemCheck, AddressOf CLB1_ItemCheck
            For i = 0 To CLB1.Items.Count - 1
                For j = 0 To tarray.Count - 1
                    chk = (getObjIdFromUnknowStr(CStr(CLB1.Items(i))) = tarray(j).nObjID)
                    If chk Then
                        Call CLB1.SetItemChecked(i, chk)
                        Exit For
                    End If
                Next

                ' When the inner loop ends without a match, chk is False and the item is
                ' unchecked.
                If chk = False Then Call CLB1.SetItemChecked(i, chk)
            Next
            AddHandler CLB1.ItemCheck, AddressOf CLB1_ItemCheck

            ' Clears the first item's selection, then selects the first checked item, if any, so
            ' the selection points at stored data.
            If CLB1.Items.Count > 0 Then
                CLB1.SetSelected(0, False)

                For i = 0 To CLB1.Items.Count - 1
                    If (CLB1.GetItemChecked(i) = True) Then
                        CLB1.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            msgstr = ex.ToString
            sendLogStrToServer(msgstr)
        End Try
    End Sub
    ''' <summary>
    ''' Same matching as setCLB1, but against the lObjid values of the lObjParas list inside
    ''' nObjParas(ind).
    ''' </summary>
    Private Sub setCLB2(ByRef tobj As indicObj, ByVal ind As Integer)
        Dim tarray As ArrayList, chk As Boolean
        Dim msgstr As String

        tarray = tobj.nObjParas(ind).lObjParas

        Try
            If tarray Is Nothing Then ' 才剛被加入 nobjpara    
                rstCLB2Para()
                resetCLBasUnchecked(CLB2)
                Exit Sub
            End If

            RemoveHandler CLB2.ItemCheck, AddressOf CLB2_ItemCheck
            For i = 0 To CLB2.Items.Count - 1
                For j = 0 To tarray.Count - 1
                    chk = (getObjIdFromUnknowStr(CStr(CLB2.Items(i))) = tarray(j).lObjid)
                    If chk Then
                        Call CLB2.SetItemChecked(i, True)
                        Exit For
                    End If
                Next

                If chk = False Then Call CLB2.SetItemChecked(i, False)
            Next
            AddHandler CLB2.ItemCheck, AddressOf CLB2_ItemCheck

            If CLB2.Items.Count > 0 Then
                CLB2.SetSelected(0, False)
                For i = 0 To CLB2.Items.Count - 1
                    If (CLB2.GetItemChecked(i) = True) Then
                        CLB2.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            msgstr = ex.ToString
            sendLogStrToServer(msgstr)
        End Try
    End Sub
    ''' <summary>
    ''' Same matching as setCLB1, but against the condKID values of tobj.condKParas.
    ''' </summary>
    Private Sub setCLB3(ByRef tobj As indicObj)
        Dim tarray As ArrayList, chk As Boolean
        Dim msgstr As String

        tarray = tobj.condKParas

        Try
            If tarray Is Nothing Then ' 才剛被加入 condKPARA 
                rstCLB3Para()
                resetCLBasUnchecked(CLB3)
                Exit Sub
            End If

            RemoveHandler CLB3.ItemCheck, AddressOf CLB3_ItemCheck
            For i = 0 To CLB3.Items.Count - 1
                For j = 0 To tarray.Count - 1
                    chk = (getObjIdFromUnknowStr(CStr(CLB3.Items(i))) = tarray(j).condKID)
                    If chk Then
                        Call CLB3.SetItemChecked(i, chk)
                        Exit For
                    End If
                Next
                If chk = False Then Call CLB3.SetItemChecked(i, chk)
            Next
            AddHandler CLB3.ItemCheck, AddressOf CLB3_ItemCheck

            If CLB3.Items.Count > 0 Then
                CLB3.SetSelected(0, False)
                For i = 0 To CLB3.Items.Count - 1
                    If (CLB3.GetItemChecked(i) = True) Then
                        CLB3.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            msgstr = ex.ToString
            sendLogStrToServer(msgstr)
        End Try
    End Sub
   
    ''' <summary>
    ''' Puts the TLP5 panel back to defaults: Control back color, first line style, width 1, and
    ''' hide and show-value unchecked. It then re-enables CLB1.
    ''' </summary>
    Private Sub rstCLB1Para() 'lineStyle, lineWidth, lineHide
        TLP5TSMI0.BackColor = Color.FromKnownColor(KnownColor.Control)

        With CType(TLP5TSMI1.DropDownItems(0), ToolStripMenuItem)
            ' PerformClick is used rather than setting Checked, so whatever Click handling the
            ' item has also runs.
            If (.Checked = False) Then .PerformClick()
        End With

        TLP5TSMI2_0.Text = 1
        TLP5TSMI3_0.Checked = False
        TLP5TSMI4_0.Checked = False

        CLB1.Enabled = True
    End Sub
    ''' <summary>
    ''' Loads nObjParas(ind) into the TLP5 menu items, then fills CLB2 from that entry's lObjParas.
    ''' </summary>
    Private Sub setLineParaNCLB2(ByRef tobj As indicObj, ByVal ind As Integer)
        Dim tnobjpara As nObjPara, ptsmi As ToolStripMenuItem
        Dim msgstr As String

        Try
            tnobjpara = tobj.nObjParas(ind)

            TLP5TSMI0.BackColor = tnobjpara.nlineColor

            With TLP5TSMI1
                ' nlineStyle uses the same encoding as llineStyle. Val of the first character
                ' picks the drop-down item, and a second character, if present, becomes the custom
                ' text.
                ptsmi = .DropDownItems(Val(tnobjpara.nlineStyle(0)))

                If (tnobjpara.nlineStyle.Length > 1) Then
                    TLP5TSMI1_5_0.Text = tnobjpara.nlineStyle(1)
                End If

                If (ptsmi.Checked = False) Then ptsmi.PerformClick()
            End With


            TLP5TSMI2_0.Text = tnobjpara.nlineWidth
            TLP5TSMI3_0.Checked = tnobjpara.nlineHide

            ' An empty or missing nlineShowValue leaves show-value unchecked and fills the label
            ' with the indicator's name. An unnamed indicator with ID 3 gets "Obj3".
            If (Not tnobjpara.nlineShowValue Is Nothing) AndAlso tnobjpara.nlineShowValue.Length > 0 Then
                TLP5TSMI4_0.Checked = True
                TLP5TSMI5_0_0.Text = tnobjpara.nlineShowValue
            Else
                TLP5TSMI4_0.Checked = False

                If tobj.name = "" Then
                    TLP5TSMI5_0_0.Text = "Obj" & tobj.ID
                Else
                    TLP5TSMI5_0_0.Text = tobj.name
                End If
            End If

            setCLB2(tobj, ind)
        Catch ex As Exception
            msgstr = ex.ToString
            sendLogStrToServer(msgstr)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the TLP6 panel back to defaults: Control back color, first style, width 1, and no
    ''' symbol side. It then re-enables CLB2.
    ''' </summary>
    Private Sub rstCLB2Para()
        TLP6TSMI0.BackColor = Color.FromKnownColor(KnownColor.Control)

        With CType(TLP6TSMI1.DropDownItems(0), ToolStripMenuItem)
            If (.Checked = False) Then .PerformClick()
        End With

        TLP6TSMI2_0.Text = 1 'width
        TLP6TSMI3_1.Checked = False
        TLP6TSMI3_2.Checked = False

        CLB2.Enabled = True
    End Sub
    ''' <summary>
    ''' Loads lObjParas(ind2) of the entry at the form-level nObjParasInd, not at a parameter, into
    ''' the TLP6 menu items.
    ''' </summary>
    Private Sub setCLB2Para(ByRef tobj As indicObj, ByVal ind2 As Integer)
        Dim tlobj As lObjPara, ptsmi As ToolStripMenuItem, s As String
        Dim str As String, llen As Integer, tarr As ArrayList, lcnt As Integer

        s = ""

        Try
            tlobj = tobj.nObjParas(nObjParasInd).lObjParas(ind2)

            TLP6TSMI0.BackColor = tlobj.llineColor

            With TLP6TSMI1
                s = tlobj.llineStyle
                ' Clicking an unchecked style item runs TLP6TSMI1_0_Click when it is one of the
                ' items that handler is wired to. That handler writes the style back into the
                ' entry at lObjParasInd.
                ptsmi = .DropDownItems(Val(s(0)))

                If ptsmi.Checked = False Then
                    ptsmi.PerformClick()
                End If

                If s.Length > 1 Then TLP6TSMI1_5_0.Text = s(1)

            End With

            TLP6TSMI2_0.Text = tlobj.llineWidth

            ' lsymbol holds the symbol in character 0 and a side flag in character 1. For example,
            ' "*0" shows "*" and checks TLP6TSMI3_1, and any other flag checks TLP6TSMI3_2.
            If tlobj.lsymbol.Length > 0 Then
                TLP6TSMI3_0.Text = tlobj.lsymbol(0)
                If tlobj.lsymbol(1) = "0" Then
                    TLP6TSMI3_1.Checked = True
                    TLP6TSMI3_2.Checked = False
                Else
                    TLP6TSMI3_1.Checked = False
                    TLP6TSMI3_2.Checked = True
                End If
            Else
                TLP6TSMI3_1.Checked = False
                TLP6TSMI3_2.Checked = False
            End If

        Catch ex As Exception
            ' The log line adds the indexes and list sizes involved, such as nObjParas count,
            ' ind2, lObjParas count and the style string, so a bad index can be traced.
            str = ex.ToString & "=>nobjparasind=" & nObjParasInd
            tarr = Nothing
            Dim ps As String = ""

            If Not (tobj.nObjParas Is Nothing) Then llen = tobj.nObjParas.Count
            If nObjParasInd >= 0 AndAlso nObjParasInd < tobj.nObjParas.Count Then tarr = tobj.nObjParas(nObjParasInd).lObjParas

            If Not (tarr Is Nothing) Then lcnt = tarr.Count

            If Not (s Is Nothing) Then ps = s

            str = str & ",nopscnt=" & llen & ",ind2=" & ind2 & ",lopscnt=" & lcnt & ",ps=" & ps
            sendLogStrToServer(str)
        End Try
    End Sub
    ''' <summary>
    ''' Returns -1 after showing a message when the form cannot form an indicator, otherwise 0. With
    ''' no nObjParas and neither RadioButton4 nor RadioButton5 chosen, nothing is set. With
    ''' nObjParas present but neither RadioButton1 nor RadioButton3 chosen, no display area has been
    ''' picked.
    ''' </summary>
    Function checkIndicNewOrUpdate() As Integer
        Dim bnopar As Boolean, bnoOS As Boolean, bnoOB As Boolean

        bnopar = (tindicObj.nObjParas.Count = 0)
        bnoOS = (RadioButton1.Checked = False) AndAlso (RadioButton3.Checked = False)
        bnoOB = (RadioButton4.Checked = False) AndAlso (RadioButton5.Checked = False)

        If (bnopar = True) AndAlso (bnoOB = True) Then
            MsgBox("沒有設定任何項目，所以不能新增指標")
            Return -1
        End If

        If (bnopar = False) AndAlso (bnoOS = True) Then
            MsgBox("請選擇顯示於Ｋ線圖或指標區")
            Return -1
        End If

        Return 0
    End Function
    ''' <summary>
    ''' mode 0 adds tindicObj as a new indicator, and any other mode replaces the focused one.
    ''' wUIchk True first runs the checks and copies vNum and the description from the form into
    ''' tindicObj.
    ''' </summary>
    Private Sub doIndicNewOrUpdate(ByVal mode As Integer, ByVal wUIchk As Boolean)
        Dim nstr As String, tfID As Integer
        Dim msgstr As String

        Try
            If wUIchk Then
                If (Me.checkIndicNewOrUpdate() = -1) Then
                    Exit Sub
                End If

                If RadioButton4.Checked Then '成交量
                    ' OrElse means the <= 0 comparison is reached only when the text is numeric,
                    ' so text such as "abc" shows the message instead of failing the conversion.
                    If IsNumeric(vNum.Text) = False OrElse vNum.Text <= 0 Then
                        MsgBox("成交量需大於0")
                        Exit Sub
                    End If
                End If

                If IsNumeric(vNum.Text) Then tindicObj.sKbVnum = CInt(vNum.Text)

                nstr = RichTextBox3.Text.Trim

                ' Drops a four-character label followed by a full-width colon. "ABCD：text" has "："
                ' at index 4, and Mid from position 6 (1-based) leaves "text".
                If nstr.Length > 4 Then
                    If nstr(4) = "：" Then
                        nstr = Mid(nstr, 6)
                    End If
                End If

                tindicObj.description = nstr
            End If

            If mode = 0 Then ' new
                If wUIchk Then
                    tindicObj.backColor = Color.White
                    tindicObj.foreColor = Color.Black
                End If

                setIndicObjNreDraw()
            Else ' update
                ' tfID = -1 means no element is focused, and the update stops there.
                tfID = focusID(1)

                If tfID = -1 Then
                    MsgBox("尚未選定一個元件")
                    Exit Sub
                End If

                ' The old object is disposed before its slot takes tindicObj. tindicObj is then
                ' replaced with a new object so the stored one is no longer edited through it.
                If Not (indicArray(tfID) Is Nothing) Then indicArray(tfID).Dispose()

                indicArray(tfID) = tindicObj

                tindicObj = New indicObj
                doClickOneIndic(tfID)
            End If
        Catch ex As Exception
            msgstr = ex.ToString
            sendLogStrToServer(msgstr)
        End Try
    End Sub
    ''' <summary>
    ''' Appends tindicObj to indicArray with ID = last element's ID + 1, or 0 when the array is
    ''' empty. Example: three elements with the last ID 7 grow to four, and element 3 gets ID 8.
    ''' </summary>
    Private Sub setIndicObjNreDraw()
        Dim tid As Integer
        Dim msgstr As String

        Try
            If indicArray.Length > 0 Then
                tid = indicArray(UBound(indicArray, 1)).ID + 1
            End If

            ' ReDim with upper bound equal to the old Length adds exactly one slot and keeps the
            ' existing elements.
            ReDim Preserve indicArray(indicArray.Length)
            tindicObj.ID = tid
            indicArray(UBound(indicArray, 1)) = tindicObj
            ' A fresh object is started so later edits do not change the stored indicator.
            ' Button8's click and drawListPbx then run on the updated array.
            tindicObj = New indicObj
            Button8.PerformClick()
            drawListPbx(1, False)

        Catch ex As Exception
            msgstr = ex.ToString
            sendLogStrToServer(msgstr)
        End Try
    End Sub
    ''' <summary>
    ''' Puts the condition-K panel back to defaults: no colors, first style and first line item,
    ''' ratio 1, and no symbol side. It then re-enables CLB3, RadioButton1 and TLP7.
    ''' </summary>
    Private Sub rstCLB3Para()
        TLP7TSMI0_0.BackColor = Color.FromKnownColor(KnownColor.Control)
        TLP7TSMI0_0.Checked = False
        TLP7TSMI0_1.Checked = False

        With CType(TLP7TSMI1.DropDownItems(0), ToolStripMenuItem)
            If (.Checked = False) Then .PerformClick()
        End With

        With CType(TLP7TSMI2.DropDownItems(0), ToolStripMenuItem)
            If (.Checked = False) Then .PerformClick()
        End With

        TLP7TSMI3_0.Text = 1
        TLP7TSMI4_1.Checked = False
        TLP7TSMI4_2.Checked = False

        CLB3.Enabled = True

        RadioButton1.Enabled = True
        TLP7.Enabled = True
    End Sub
    ''' <summary>
    ''' Loads condKParas(ind) into the TLP7 menu items.
    ''' </summary>
    Private Sub setCLB3Para(ByRef tobj As indicObj, ByVal ind As Integer)
        Dim tcondKPara As condKPara, ptsmi As ToolStripMenuItem
        Dim msgstr As String

        Try
            tcondKPara = tobj.condKParas(ind)

            ' A second color whose Name is "0", "Empty" or "Control" counts as unset. That selects
            ' single-color mode, whose check state is set directly instead of by a click.
            If (tcondKPara.condKColor(1).Name <> "0") AndAlso (tcondKPara.condKColor(1).Name <> "Empty") AndAlso (tcondKPara.condKColor(1).Name <> "Control") Then
                TLP7TSMI0_1_0.BackColor = tcondKPara.condKColor(0)
                TLP7TSMI0_1_1.BackColor = tcondKPara.condKColor(1)

                If (TLP7TSMI0_1.Checked = False) Then TLP7TSMI0_1.PerformClick()
            Else
                TLP7TSMI0_0.BackColor = tcondKPara.condKColor(0)

                If (TLP7TSMI0_0.Checked = False) Then
                    TLP7TSMI0_0.Checked = True
                    TLP7TSMI0_1.Checked = False
                End If
            End If

            With TLP7TSMI1
                ' condKStyle and condKLine are used directly as drop-down indexes, so they must
                ' lie within each menu's item count.
                ptsmi = .DropDownItems(tcondKPara.condKStyle)

                If (ptsmi.Checked = False) Then ptsmi.PerformClick()
            End With

            With TLP7TSMI2
                ptsmi = .DropDownItems(tcondKPara.condKLine)

                If (ptsmi.Checked = False) Then ptsmi.PerformClick()
            End With

            TLP7TSMI3_0.Text = tcondKPara.condKRatio

            ' condKSbl uses the lsymbol layout: character 0 is the symbol text and character 1
            ' equal to "0" selects TLP7TSMI4_1.
            If (tcondKPara.condKSbl.Length > 0) Then
                TLP7TSMI4_0.Text = tcondKPara.condKSbl(0)

                If (tcondKPara.condKSbl(1) = "0") Then
                    TLP7TSMI4_1.Checked = True
                    TLP7TSMI4_2.Checked = False
                Else
                    TLP7TSMI4_1.Checked = False
                    TLP7TSMI4_2.Checked = True
                End If
            Else
                TLP7TSMI4_1.Checked = False
                TLP7TSMI4_2.Checked = False
            End If
        Catch ex As Exception
            msgstr = ex.ToString
            sendLogStrToServer(msgstr)
        End Try

    End Sub
    ''' <summary>
    ''' Loads all of tindicObj into the form: CLB1, then either volume mode or condition-K mode,
    ''' then the display flags and the paired settings for index 0 (ob) and index 1 (os).
    ''' </summary>
    Private Sub setIndicSetting()
        Dim tindicObj1 As indicObj
        Dim msgstr As String


        tindicObj1 = tindicObj
        Try
            setCLB1(tindicObj1)
            ' showKbyV takes precedence. The condition-K list is loaded only when showKbyV is
            ' False and condKParas has entries.
            If (tindicObj1.showKbyV) Then 'vnum
                vNum.Text = tindicObj1.sKbVnum
                RadioButton4.PerformClick()
            Else
                If (tindicObj1.condKParas.Count > 0) Then
                    RadioButton5.PerformClick()
                    setCLB3(tindicObj1) ' condkpara id  condKStyle condKLine condK color上下 condKPara width
                End If
            End If

            With tindicObj1
                RadioButton1.Checked = .showInK
                RadioButton3.Checked = .showInI
                CheckBox1.Checked = .hideOriK

                obSoH.Checked = .obsEnabled(0)
                osSoH.Checked = .obsEnabled(1)

                obTSMI000.Text = .obsNum(0)
                osTSMI000.Text = .obsNum(1)

                obTSMI01.BackColor = .obsColor(0)
                osTSMI01.BackColor = .obsColor(1)

                ' obsStyle values are used as drop-down indexes, and the click checks the stored
                ' style item.
                With CType(obTSMI02.DropDownItems(CInt(.obsStyle(0))), ToolStripMenuItem)
                    If (.Checked = False) Then .PerformClick()
                End With

                With CType(osTSMI02.DropDownItems(CInt(.obsStyle(1))), ToolStripMenuItem)
                    If (.Checked = False) Then .PerformClick()
                End With

                ' The symbol text is loaded only when obTSMI025 is checked, and that state is read
                ' after the style click above.
                If (obTSMI025.Checked) Then
                    obTSMI0250.Text = .obssymbol(0)
                End If

                If (osTSMI025.Checked) Then
                    osTSMI0250.Text = .obssymbol(1)
                End If

                obTSMI030.Text = .obsWidth(0)
                osTSMI030.Text = .obsWidth(1)

            End With

        Catch ex As Exception
            msgstr = ex.ToString
            sendLogStrToServer(msgstr)
        End Try
    End Sub
#End Region

End Class
