' Builds and wires the controls of one chart: picture-box panes with their label and info side
' panels placed into split containers, splitters, a column of icon buttons, rows of info labels
' and a table of type-selection buttons. inipbx drives the layout: for each pane it ensures the
' controls exist, places them in scKV or the scKI chain, docks and sizes them from
' kcLayout(kcInd), builds the icon column on pane 0 and finally adds the top label. A click on a
' type button opens a shared context menu from mainForm with the matching item checked. A text
' change on button 0 maps its text to dTselInd and goes through applySetDTCT and checkNdoSetdata2,
' which stores the new types and reloads data through setData2. Controls are recreated only when
' Nothing or disposed, so these routines can run repeatedly, and most exceptions are logged with
' sendLogStrToServer rather than rethrown.
Imports System.Text
Imports miscDLL.miscFuncs
Imports JalnoTro.globalVars
Imports JalnoTro.KChart_funcs
Imports JalnoTro.globalVarsNFuncs

Partial Public Class KChart : Implements IDisposable

    'dispose resource

    'icon TLP
    Private Sub initIconTLP()
        ' Builds a column of five 17-pixel icon buttons near the top-right of infoPanel(0); the
        ' panel and its buttons are made once and reused, and later calls only reapply color,
        ' location and the first-chart disabling.
        Try

            Dim sz As Integer = 17
            ' Created only when missing or disposed, so repeated layout passes keep the same panel
            ' and the buttons already in it.
            If (icTLP Is Nothing OrElse icTLP.IsDisposed) Then
                icTLP = New TableLayoutPanel
                With icTLP
                    .Name = "icTLP"
                    .Margin = New Padding(0)
                    .Padding = New Padding(0)
                    .AutoSize = True
                    .Visible = True
                    .Height = infoPanel(0).Height
                    .Width = sz
                End With
                infoPanel(0).Controls.Add(icTLP)
            End If
            ' Parent is set here only because a new panel was added to infoPanel(0) just above.
            icTLP.BackColor = icTLP.Parent.BackColor
            icTLP.Location = New Point(infoPanel(0).Width - icTLP.Width - 1, 1) '.location x,y from toppanel.padding 下把kchart1整個蓋住

            ' Tooltip texts, one per button, in the same order as the Select Case below, which
            ' gives each index its image and click handler.
            Dim icname() As String = {"關閉此Ｋ線圖", "增加一個Ｋ線圖", "自訂版面", "自訂指標", "另存Ｋ線圖"}
            Dim icbtn(UBound(icname)) As Button
            iniToolTip()
            For i As Integer = 0 To UBound(icbtn)
                ' A button already in row i means the panel was built before; it is reused, so its
                ' click handler is not attached a second time.
                Dim tBtn = icTLP.GetControlFromPosition(0, i)
                If tBtn Is Nothing Then
                    icbtn(i) = New Button
                    With icbtn(i)
                        .Size = New Size(sz, sz)
                        .Margin = New Padding(0)
                        .TabStop = False
                        Select Case i
                            Case 0
                                .BackgroundImage = My.Resources.cancel
                                AddHandler .Click, AddressOf removeKC
                            Case 1
                                .BackgroundImage = My.Resources.edit_add__2_
                                AddHandler .Click, AddressOf addKC
                            Case 2
                                .BackgroundImage = My.Resources.apply
                                AddHandler .Click, AddressOf selfdefineKC
                            Case 3
                                .BackgroundImage = My.Resources.knewstuff
                                AddHandler .Click, AddressOf selfdefineIndic
                            Case 4
                                .BackgroundImage = My.Resources.printer
                                AddHandler .Click, AddressOf printKC
                        End Select
                        .BackgroundImageLayout = ImageLayout.Stretch
                    End With
                    icTLP.Controls.Add(icbtn(i))
                    ' Pinning the button to column 0, row i is what lets GetControlFromPosition
                    ' find it by index on the next call.
                    icTLP.SetCellPosition(icbtn(i), New TableLayoutPanelCellPosition(0, i))
                    icbtn(i).Dock = DockStyle.Fill
                    icbtn(i).Cursor = Cursors.Hand
                    tooltip1.SetToolTip(icbtn(i), icname(i))
                Else
                    icbtn(i) = tBtn
                End If

                ' On the first chart (kcInd 0) the close and add buttons are disabled, leaving
                ' layout, indicator and save active.
                If kcInd = 0 AndAlso i <= 1 Then
                    icbtn(i).Enabled = False
                End If
            Next

            ' Five buttons of 17 pixels plus one gives a column height of 86.
            icTLP.Height = icbtn.Length * sz + 1
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' When showStatus is 2 the button closes the whole form that contains it; otherwise
    ''' mainForm.doRemoveKC removes this chart.
    ''' </summary>
    Public Sub removeKC(sender As Object, e As EventArgs)
        If (kcLayout(kcInd).showStatus = 2) Then
            DirectCast(sender, Button).FindForm.Close()
        Else
            mainForm.doRemoveKC(Me)
        End If
    End Sub

    Public Sub addKC(sender As Object, e As EventArgs)
        ' Adding a chart is ignored while this chart's showStatus is 2.
        If (kcLayout(kcInd).showStatus <> 2) Then
            mainForm.doAddKC(False)
        End If

    End Sub

    Public Sub selfdefineKC(sender As Object, e As EventArgs)
        cMItem8Clicked(Me)
    End Sub

    Public Sub selfdefineIndic(sender As Object, e As EventArgs)
        cMItem9Clicked(Me)
    End Sub


    ''' <summary>
    ''' Copies the screen pixels under basePanel into a bitmap and writes it as a JPEG to the chosen
    ''' path; because CopyFromScreen reads the screen, whatever covers the panel at that moment is
    ''' captured as well.
    ''' </summary>
    Public Sub printKC(sender As Object, e As EventArgs)
        Dim file As String
        Dim SaveFileDialog1 As New SaveFileDialog
        Try
            SaveFileDialog1.RestoreDirectory = True
            SaveFileDialog1.Filter = "Image Files|*.jpg;"
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                file = SaveFileDialog1.FileName
                ' The Using blocks dispose both the bitmap and its Graphics, and the Graphics is
                ' released before Save runs.
                Using bmp As New Bitmap(basePanel.Width, basePanel.Height)
                Using gImage As Graphics = Graphics.FromImage(bmp)
                    gImage.CopyFromScreen(basePanel.PointToScreen(New Point(0, 0)), New Point(0, 0), New Size(basePanel.Width, basePanel.Height))
                End Using


                bmp.Save(file, System.Drawing.Imaging.ImageFormat.Jpeg)
                End Using
            End If
        Catch ex As Exception
            Dim strs As String = "saveFileDialog1: " & ex.ToString
            sendLogStrToServer(strs, False, False)
        Finally
            ' The dialog is disposed whether the user cancels, saves or an exception is logged.
            If Not SaveFileDialog1 Is Nothing Then SaveFileDialog1.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Y is the summed basePanel height of tkchart(i - 1) for each layout slot i from 5 down to
    ''' kcInd + 1 whose showStatus is 0, and X stays 0. Example: kcInd 3 with slots 4 and 5 at
    ''' status 0 and heights 200 and 150 gives Y 350. Chart 0 gets (0,0).
    ''' </summary>
    Private Function getbPLocation() As Drawing.Point
        If kcInd = 0 Then Return New Point
        Dim p As New Point
        Dim accuY As Single
        For i As Integer = 5 To kcInd + 1 Step -1
            If kcLayout(i).showStatus = 0 Then
                accuY += tkchart(i - 1).basePanel.Height
            End If
        Next
        p.Y = accuY

        Return p
    End Function
    ''' <summary>
    ''' Draws the prepared bmpToPrint at the page origin; HasMorePages is never set, so a single
    ''' page is printed.
    ''' </summary>
    Private Sub OnPrintPage(sender As Object, e As Drawing.Printing.PrintPageEventArgs)
        e.Graphics.DrawImage(bmpToPrint, 0, 0)
    End Sub
    ''' <summary>
    ''' Recreates the label panel, picture box and info panel of pane i only where they are Nothing
    ''' or disposed; only new panels get the layout font here, and inipbx sets it again on every
    ''' pass.
    ''' </summary>
    Private Sub initPbxLabelPanelInfoPanel(i As Integer)
        Try
            Dim pFont As System.Drawing.Font = kcLayout(kcInd).tfont
            If (labelPanel(i) Is Nothing OrElse labelPanel(i).IsDisposed) Then
                labelPanel(i) = New Panel
                labelPanel(i).Font = pFont
            End If
            If (pbx(i) Is Nothing OrElse pbx(i).IsDisposed) Then
                pbx(i) = New PictureBox
            End If
            If (infoPanel(i) Is Nothing OrElse infoPanel(i).IsDisposed) Then
                infoPanel(i) = New Panel
                infoPanel(i).Font = pFont
            End If

        Catch ex As Exception
            Dim strs As String = "initPbxLabelPanelInfoPanel:" & ex.ToString & "=>i:" & i & ",kcind:" & kcInd
            sendLogStrToServer(strs, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Puts pane pbxind's controls into Panel1 when pind is 1 or Panel2 when pind is 2; any other
    ''' pind adds nothing. The splitter is named from kcInd and pbxind, so pane 3 of chart 2 gives
    ''' "2_3", and it gets its SplitterMoved handler only when it is created.
    ''' </summary>
    Private Sub splitterAddCtrl(ByRef tsp As SplitContainer, pind As Integer, pbxind As Integer)
        Try
            If (tspl(pbxind) Is Nothing OrElse tspl(pbxind).IsDisposed) Then
                tspl(pbxind) = New Splitter
                tspl(pbxind).Name = kcInd & "_" & pbxind
                AddHandler tspl(pbxind).SplitterMoved, AddressOf tspl_SplitterMoved
            End If
            ' Add order matters for docking: later entries in the collection dock first, so
            ' infoPanel takes the outer edge, then labelPanel, then the splitter, and the Fill
            ' picture box gets the space that remains.
            If (pind = 1) Then
                tsp.Panel1.Controls.Add(pbx(pbxind))
                tsp.Panel1.Controls.Add(tspl(pbxind))
                tsp.Panel1.Controls.Add(labelPanel(pbxind))
                tsp.Panel1.Controls.Add(infoPanel(pbxind))
            ElseIf (pind = 2) Then
                tsp.Panel2.Controls.Add(pbx(pbxind))
                tsp.Panel2.Controls.Add(tspl(pbxind))
                tsp.Panel2.Controls.Add(labelPanel(pbxind))
                tsp.Panel2.Controls.Add(infoPanel(pbxind))
            End If
            tspl(pbxind).BackColor = basePanel.BackColor
            tspl(pbxind).Width = 4
        Catch ex As Exception
            Dim strs As String = ex.ToString
            sendLogStrToServer(strs, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Lays out panes 0 to pbxcnt. Pane 1 goes in scKV.Panel2; pane 0 goes in scKV.Panel1, or in
    ''' scKI(0).Panel1 when indicators exist; panes 2 to 4 fill the scKI chain. indicCnt decides
    ''' which pane is last: with 1, pane 2 goes in scKI(0).Panel2 and the loop ends; with 2, pane 2
    ''' goes in scKI(1).Panel1 and pane 3 in scKI(1).Panel2.
    ''' </summary>
    Private Sub inipbx(lpart As Single, rpart As Single, ByRef indicindex() As Integer, pbxcnt As Integer)
        Dim i As Integer
        For i = 0 To pbxcnt
            Dim flgsetcontinue As Boolean
            Try
                Call initPbxLabelPanelInfoPanel(i)
                pbx(i).Name = "pbx" & i
                ' With indicators, panes from 2 on carry their indicator index, so pane 2 with
                ' indicindex(0) = 7 is named "pbx2_7".
                If indicCnt > 0 AndAlso i > 1 Then pbx(i).Name = New StringBuilder("pbx" & i & "_" & indicindex(i - 2)).ToString
                If (i <> 1) Then
                    If (i = 0) Then
                        If indicCnt = 0 Then
                            splitterAddCtrl(scKV, 1, 0)
                        Else
                            splitterAddCtrl(scKI(0), 1, 0)
                        End If
                    ElseIf (i = 2) Then
                        If indicCnt = 1 Then
                            splitterAddCtrl(scKI(0), 2, 2)
                            ' With a single indicator pane 2 is the last pane; the flag ends the
                            ' loop once it has been docked and sized below.
                            flgsetcontinue = True
                        Else
                            splitterAddCtrl(scKI(1), 1, 2)
                        End If
                    ElseIf (i = 3) Then
                        If indicCnt = 2 Then
                            splitterAddCtrl(scKI(1), 2, 3)
                            flgsetcontinue = True
                        Else
                            splitterAddCtrl(scKI(2), 1, 3)
                        End If
                    ElseIf (i = 4) Then
                        splitterAddCtrl(scKI(2), 2, 4)
                    End If
                Else
                    splitterAddCtrl(scKV, 2, 1)
                End If

            Catch ex As Exception
                Dim strs As String = "inipbx1: " & ex.ToString & "=>i=" & i & ",kcind=" & kcInd
                sendLogStrToServer(strs, False, False)
            End Try
            Try
                pbx(i).Dock = DockStyle.Fill
                With infoPanel(i)
                    ' infoPos and pricePos choose the side for the info and price-label panels, 0
                    ' being left; the splitter always docks on the label panel's side so that
                    ' dragging it resizes that panel.
                    If kcLayout(kcInd).infoPos = 0 Then
                        .Dock = DockStyle.Left
                    Else
                        .Dock = DockStyle.Right
                    End If
                End With
                With labelPanel(i)
                    If kcLayout(kcInd).pricePos = 0 Then
                        .Dock = DockStyle.Left
                        tspl(i).Dock = .Dock
                    Else
                        .Dock = DockStyle.Right
                        tspl(i).Dock = .Dock
                    End If
                End With

                With infoPanel(i)
                    ' Side panel widths are fractions of the container: a parent 800 pixels wide
                    ' with rpart 0.1 gives an 80-pixel info panel.
                    .Width = pbx(i).Parent.Width * rpart
                    .Font = kcLayout(kcInd).tfont
                    .BackColor = kcLayout(kcInd).bc
                    .Cursor = Cursors.Default
                End With
                With labelPanel(i)
                    .Width = pbx(i).Parent.Width * lpart
                    .Font = kcLayout(kcInd).tfont
                    .BackColor = kcLayout(kcInd).bc
                    .Cursor = Cursors.Default
                End With
                pbx(i).BackColor = basePanel.BackColor
                If (i = 0) Then
                    ' The icon column is built on pane 0's info panel, so it is set up only after
                    ' that panel has been placed and sized.
                    initIconTLP()
                Else
                End If

                If (flgsetcontinue) Then Exit For


            Catch ex As Exception
                Dim strs As String = "inipbx2: " & ex.ToString & "=>i=" & i & ",kcind=" & kcInd & ",kparaTLP.parent=" & paraTLP(0).Parent.ToString & ",vparaTLP.parent=" & paraTLP(1).Parent.ToString
                sendLogStrToServer(strs, False, False)
            End Try
        Next
        'the label 30M50SMA60...on top text, AlI
        Try
            Call iniCLabel()
        Catch ex As Exception
            Dim strs As String = "inipbx2: " & ex.ToString & "=>i=" & i & ",kcind=" & kcInd
            sendLogStrToServer(strs, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the single cLabel to labelPanel(0), sizes it to its text, gives it that panel's font
    ''' and brings it in front of the panel's other controls.
    ''' </summary>
    Private Sub iniCLabel()
        If (cLabel Is Nothing OrElse cLabel.IsDisposed) Then
            cLabel = New Label
            With cLabel
                .Padding = New Padding(0)
                .Visible = True
            End With
        End If
        cLabel.AutoSize = True
        Call labelPanel(0).Controls.Add(cLabel)
        cLabel.Font = cLabel.Parent.Font
        cLabel.BackColor = Drawing.Color.LightSalmon
        cLabel.BringToFront()
    End Sub
    ''' <summary>
    ''' Gives each info panel its row of emptied labels, 20 on infoPanel(0), 9 on infoPanel(1) and 7
    ''' on each later panel, then builds and sizes the type-button table inside tlabelPanel.
    ''' </summary>
    Private Sub inikvInfoLabel()
        Dim coltButton As Integer = 2
        Dim bPY As Integer = infoPanel(0).Location.Y + 10

        Dim tstr As String = chartType
        Dim lFont As System.Drawing.Font
        Dim maxcol As Integer
        Dim align As ContentAlignment
        Try
            For coli As Integer = 0 To UBound(tInfoLabel)
                lFont = infoPanel(coli).Font
                '==infp(0)
                If coli = 0 Then
                    ' maxcol is the last label index, so panel 0 keeps labels 0 to 19.
                    maxcol = 19
                    align = ContentAlignment.MiddleCenter
                End If
                '==infp(1)
                If coli = 1 Then
                    maxcol = 8
                    align = ContentAlignment.MiddleLeft
                End If
                '==infp(2...)
                If coli >= 2 Then
                    maxcol = 6
                    align = ContentAlignment.MiddleLeft
                End If
                ' Labels above maxcol are disposed; the array is only ever grown, so disposed
                ' entries remain in it.
                If Not (tInfoLabel(coli) Is Nothing) AndAlso maxcol < UBound(tInfoLabel(coli)) Then
                    For i As Integer = maxcol + 1 To UBound(tInfoLabel(coli))
                        tInfoLabel(coli)(i).Dispose()
                    Next
                End If
                If tInfoLabel(coli) Is Nothing OrElse maxcol > UBound(tInfoLabel(coli)) Then
                    ReDim Preserve tInfoLabel(coli)(maxcol)
                End If
                For i As Integer = 0 To maxcol
                    ' Missing or disposed labels are recreated here, so labels disposed on an
                    ' earlier pass come back if maxcol grows again.
                    If (tInfoLabel(coli)(i) Is Nothing OrElse tInfoLabel(coli)(i).IsDisposed) Then
                        tInfoLabel(coli)(i) = New Label
                        With tInfoLabel(coli)(i)
                            .AutoSize = True
                            .Visible = True
                            .Margin = New Padding(0)
                            .Padding = New Padding(0)
                            .TextAlign = align
                        End With
                    End If
                    tInfoLabel(coli)(i).Font = lFont
                    infoPanel(coli).Controls.Add(tInfoLabel(coli)(i))
                    tInfoLabel(coli)(i).Text = ""
                    If (coli >= 2) Then
                        ' From panel 2 on, labels are stacked at sixths of the panel height below
                        ' its Y: a height of 120 gives 20-pixel steps, putting label 3 at 60
                        ' pixels.
                        tInfoLabel(coli)(i).Location = New Drawing.Point(coltButton, infoPanel(coli).Location.Y + (i * infoPanel(coli).Height / 6))
                    End If
                Next
            Next
        Catch ex As Exception
            Dim strs As String = "inikvInfoLabel1: " & ex.ToString
            sendLogStrToServer(strs, False, False)
        End Try

        ' The type buttons and their table are 3 pixels shorter than the label panel.
        Dim cCircleRadius As Integer = tlabelPanel.Height - 3
        Try

            Call updatekInfoLabelLocation(Me, 0, tInfoLabel(0).Length) '將最下方那列隱藏，後續設成一列一列滑動


            If (tTLP Is Nothing OrElse tTLP.IsDisposed) Then
                tTLP = New TableLayoutPanel
                With tTLP
                    .AutoSize = True
                    .Visible = True
                End With
            End If
            With tTLP
                .Height = cCircleRadius
                .Width = infoPanel(0).Width - 2
            End With
            tlabelPanel.Controls.Add(tTLP)
            tTLP.BackColor = tTLP.Parent.BackColor

            Call settTLPLocation()

        Catch ex As Exception
            Dim strs As String = "inikvInfoLabel2: " & ex.ToString
            sendLogStrToServer(strs, False, False)
        End Try

        Try
            ' Splits the table width 3 to 2 between the two buttons, less one pixel: a width of
            ' 200 gives 120 and 79.
            Dim length() As Single = {tTLP.Width * 3 / 5, tTLP.Width - tTLP.Width * 3 / 5 - 1}
            For i As Integer = 0 To UBound(typeSelectBtn)
                If (typeSelectBtn(i) Is Nothing OrElse typeSelectBtn(i).IsDisposed) Then
                    typeSelectBtn(i) = New Button
                    typeSelectBtn(i).Name = comboboxname(i)
                    typeSelectBtn(i).Margin = New Padding(1)
                    typeSelectBtn(i).Visible = True
                    typeSelectBtn(i).TabStop = True
                    ' Only chart 0 gets a fixed 9-point Arial font; other charts keep the default.
                    If kcInd = 0 Then
                        typeSelectBtn(i).Font = New Font("Arial", 9)
                    End If
                    ' Button 0 shows the data-type caption combo1items(dTind); button 1 shows the
                    ' current chartType.
                    If (i = 0) Then
                        typeSelectBtn(i).Text = combo1items(dTind)
                    Else
                        typeSelectBtn(i).Text = tstr
                    End If
                    typeSelectBtn(i).ContextMenuStrip = mainForm.productCM
                    ' Each handler is removed before it is added, so a button never ends up with
                    ' the same handler twice.
                    RemoveHandler typeSelectBtn(i).Click, AddressOf tsBtn_Clicked
                    AddHandler typeSelectBtn(i).Click, AddressOf tsBtn_Clicked
                    RemoveHandler typeSelectBtn(i).TextChanged, AddressOf tsBtn_TextChanged
                    AddHandler typeSelectBtn(i).TextChanged, AddressOf tsBtn_TextChanged
                    tTLP.Controls.Add(typeSelectBtn(i))
                    tTLP.SetCellPosition(typeSelectBtn(i), New TableLayoutPanelCellPosition(i, 0))
                End If
                typeSelectBtn(i).BackColor = Drawing.Color.FromKnownColor(KnownColor.ControlLight)
                typeSelectBtn(i).Height = cCircleRadius
                typeSelectBtn(i).Width = length(i)
                ' With dTind 2 the chart-type button is disabled, the same state that applySetDTCT
                ' sets for dTselInd 2.
                If (dTind = 2 AndAlso i = 1) Then
                    typeSelectBtn(i).Enabled = False
                Else
                End If

            Next
        Catch ex As Exception
            Dim strs As String = "inikvInfoLabel3: " & ex.ToString
            sendLogStrToServer(strs, False, False)
        End Try

    End Sub
    ''' <summary>
    ''' mode 0 detaches TextChanged from every type button so their Text can be set without running
    ''' tsBtn_TextChanged; any other mode attaches it again.
    ''' </summary>
    Public Sub rmTsBtnHandler(mode As Integer) 'mode=0 remove. mode=1 add
        For i As Integer = 0 To UBound(typeSelectBtn)
            If mode = 0 Then
                RemoveHandler typeSelectBtn(i).TextChanged, AddressOf tsBtn_TextChanged
            Else
                AddHandler typeSelectBtn(i).TextChanged, AddressOf tsBtn_TextChanged
            End If
        Next
    End Sub

    ''' <summary>
    ''' Button 0 opens mainForm.productCM with the item matching its text checked and the others
    ''' unchecked; a match at index 6 closes the menu and calls applyToKchart2(1) instead. Other
    ''' buttons open periodCM: tick mode checks item 10, sMlastSec &gt;= 0 checks item 11, and
    ''' otherwise the item with the same text among all but the last is checked, falling back to
    ''' item 6. Items 10 and 11 and the fallback also show the button text in their first drop-down
    ''' entry.
    ''' </summary>
    Private Sub tsBtn_Clicked(sender As Object, e As EventArgs)
        Dim btn As Button = sender
        If btn.Name = comboboxname(0) Then
            Dim tcm As ContextMenuStrip = mainForm.productCM
            Dim i As Integer
            For i = 0 To UBound(combo1items)
                Dim titem As ToolStripMenuItem = tcm.Items(i)
                If combo1items(i) = btn.Text Then
                    If i <> 6 Then
                        titem.Checked = True
                    Else
                        Exit For
                    End If
                Else
                    titem.Checked = False
                End If
            Next
            If i = 6 Then
                tcm.Close()
                applyToKchart2(1)
            Else
                tcm.Show(Cursor.Position.X + 5, Cursor.Position.Y + 5)
            End If
        Else
            Dim tcm As ContextMenuStrip = mainForm.periodCM
            Dim tick = kcLayout(kcInd).tickMode
            Dim tsec = kcLayout(kcInd).sMlastSec
            If (tick) Then
                Dim titem As ToolStripMenuItem = tcm.Items(10)
                titem.Checked = True
                titem.DropDownItems.Item(0).Text = btn.Text
                For i As Integer = 0 To tcm.Items.Count - 1
                    If i <> 10 Then
                        Dim tsmi As ToolStripMenuItem = tcm.Items(i)
                        tsmi.Checked = False
                    End If
                Next

            ElseIf (tsec >= 0) Then
                Dim titem As ToolStripMenuItem = tcm.Items(11)
                titem.Checked = True
                titem.DropDownItems.Item(0).Text = btn.Text

                For i As Integer = 0 To tcm.Items.Count - 1
                    If i <> 11 Then
                        Dim tsmi As ToolStripMenuItem = tcm.Items(i)
                        tsmi.Checked = False
                    End If
                Next

            Else
                Dim i As Integer
                For j As Integer = 0 To tcm.Items.Count - 1
                    Dim tsmi As ToolStripMenuItem = tcm.Items(j)
                    tsmi.Checked = False
                Next
                For i = 0 To tcm.Items.Count - 2
                    Dim titem As ToolStripMenuItem = tcm.Items(i)
                    If titem.Text = btn.Text Then
                        titem.Checked = True
                        Exit For
                    Else
                        titem.Checked = False
                    End If
                Next
                ' Exit For leaves i on the match; running off the end leaves i at Count - 1, one
                ' past the searched range, which selects the fallback.
                If (i > tcm.Items.Count - 2) Then
                    Dim titem As ToolStripMenuItem = tcm.Items(6)
                    titem.Checked = True
                    titem.DropDownItems.Item(0).Text = btn.Text
                End If
            End If
            tcm.Show(Cursor.Position.X + 5, Cursor.Position.Y + 5)

        End If

        ' This chart is recorded as mainForm.typeSelKC whichever button was clicked.
        mainForm.typeSelKC = Me
    End Sub

    ''' <summary>
    ''' dTselInd 2 forces chart type "1" and locks the chart-type button; otherwise the button's
    ''' text is the chart type. After checkNdoSetdata2 applies any change, applyToKchart reapplies
    ''' the layout when there are more than two panes under type 2, or exactly two panes while any
    ''' indicator is defined.
    ''' </summary>
    Sub applySetDTCT()
        If dTselInd = 2 Then
            typeSelectBtn(1).Enabled = False
            cTselInd = "1"
        Else
            typeSelectBtn(1).Enabled = True
            cTselInd = typeSelectBtn(1).Text
        End If


        checkNdoSetdata2(cTselInd, dTselInd)
        Dim cit() = kcLayout(kcInd).IndicatorInd
        Dim tcnt As Integer
        ' Counts the indicator slots that are not indicInd.undefined.
        For i As Integer = 0 To cit.Length - 1
            If (cit(i) <> indicInd.undefined) Then
                tcnt += 1
            End If
        Next
        If (pbx.Length > 2 AndAlso dTselInd = 2) OrElse (tcnt > 0 AndAlso pbx.Length = 2) Then
            applyToKchart(kcLayout(kcInd), kcInd - 1, Me, 1)

        End If
    End Sub
    ''' <summary>
    ''' Runs only while button 0 is enabled. Its text is looked up in combo1items, and the index,
    ''' which is UBound + 1 when nothing matches, becomes dTselInd. Index 6 goes to
    ''' applyToKchart2(1) and every other index goes to applySetDTCT, with skipDraw True only while
    ''' that runs.
    ''' </summary>
    Private Sub tsBtn_TextChanged(sender As Object, e As EventArgs)
        If typeSelectBtn(0).Enabled = True Then
            skipDraw = True
            Dim i As Integer
            For i = 0 To UBound(combo1items)
                If combo1items(i) = typeSelectBtn(0).Text Then
                    Exit For
                End If
            Next
            dTselInd = i
            If (dTselInd = 6) Then 'for setting frame1-5 
                applyToKchart2(1)
            Else
                applySetDTCT()
            End If
            skipDraw = False
        End If

    End Sub

    ''' <summary>
    ''' Centres tTLP vertically in tlabelPanel, 1 pixel from the left edge when infoPos is 0 and
    ''' otherwise 1 pixel from the right. A panel height of 30 with a table height of 27 gives Y
    ''' 1.5, which is rounded to 2 when it is converted for the Point.
    ''' </summary>
    Private Sub settTLPLocation()
        If kcLayout(kcInd).infoPos = 0 Then
            tTLP.Location = New Point(1, tlabelPanel.Height / 2 - tTLP.Height / 2) 'position of the third block as chart switching button
        Else
            tTLP.Location = New Point(tlabelPanel.Width - tTLP.Width - 1, tlabelPanel.Height / 2 - tTLP.Height / 2) 'position of the third block as chart switching button
        End If
    End Sub
    ''' <summary>
    ''' Returns 0 for 日, 週, 月 or a number from 1 to 30; anything else shows a message and returns
    ''' -1, so "45" and "abc" fail and "5" passes.
    ''' </summary>
    Private Function checkCB2(ct As String) As Object
        If (Not IsNumeric(ct) AndAlso ct <> "日" AndAlso ct <> "週" AndAlso ct <> "月") OrElse (IsNumeric(ct) AndAlso (CInt(ct) < 1 OrElse CInt(ct) > 30)) Then
            showMsgBox("請輸入 1~30 間的數字", MsgBoxStyle.OkOnly, Nothing)
            checkCB2 = -1
        Else
            checkCB2 = 0
        End If
    End Function
    ''' <summary>
    ''' On key up, invalid text is put back to the current chartType, and valid text is applied with
    ''' the data type left unchanged.
    ''' </summary>
    Public Sub ComboBox2_keyup(sender As Object, e As KeyEventArgs)
        Dim cb As ComboBox = sender
        cb.Update()
        Dim ct As String = cb.Text
        If (checkCB2(ct) = -1) Then
            cb.Text = chartType
            Exit Sub
        Else
            checkNdoSetdata2(ct, dTind)
        End If
    End Sub

    ''' <summary>
    ''' prevdtInd receives dTi, which checkNdoSetdata2 passes as the old dTind before dTind is
    ''' overwritten; the new chart type and data type are copied into kcLayout(kcInd).
    ''' </summary>
    Public Sub setdTcTprevdT(cTselI As String, dTi As Integer, dTselI As Integer)
        chartType = cTselI
        prevdtInd = dTi
        dTind = dTselI
        kcLayout(kcInd).ct = chartType
        kcLayout(kcInd).dti = dTind
    End Sub
    ''' <summary>
    ''' Does nothing unless the chart type or data type differs from the stored one. The stored
    ''' values are updated first, and data is reloaded by setData2 only when tFVArealInd and dTind
    ''' are not -1 and showStatus is not 1, with doFillData cleared on every chart except the first.
    ''' </summary>
    Public Sub checkNdoSetdata2(cTselInd As String, dTselInd As Integer)
        If cTselInd <> chartType OrElse dTselInd <> dTind Then

            Call setdTcTprevdT(cTselInd, dTind, dTselInd)
            If (tFVArealInd <> -1 AndAlso kcLayout(kcInd).showStatus <> 1 AndAlso dTind <> -1) Then 'set to K線後進入All I就卡住
                If kcInd <> 0 Then doFillData = False
                ' Data type 2 disables horizontal scrolling, and any other type turns it back on.
                If dTind = 2 Then
                    hScroll.Enabled = False
                Else
                    If hScroll.Enabled = False Then
                        hScroll.Enabled = True
                    Else

                    End If
                End If
                setData2()
            End If
        End If
    End Sub


End Class
