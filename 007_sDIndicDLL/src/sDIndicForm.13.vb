' Draws three picture-box panels of circles: data objects laid out in one column per level, and
' indicators and buy/sell signals laid out column by column. Drawing goes into per-panel graphics
' _g over bitmaps _bmp, and each circle's top-left and array index goes into objArea, with the
' radius in cirRadius. Paint only copies the bitmap to the screen, so the draw methods must run
' before Refresh. Mouse moves hit-test against objArea and show item details in RichTextBox1, and
' for panel 0 they add arrows from the parents. Label and menu hovers show hint text, and a color
' menu recolors item curObjInd on the panel under the mouse.
Imports miscDLL
Imports indicCal

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' One entry per panel. Each element holds a Single array with the top-left of a circle's box
    ''' and its index in the source array.
    ''' </summary>
    'Dim objArea()() As Object
#End Region

#Region "Const"
#End Region

#Region "PBX Usage"
    ''' <summary>
    ''' Redraws panel 0: each data object becomes a filled circle with its name, in column obx.level
    ''' and at the next free row of that column. Its box and index go into objArea(0), which
    ''' PBX1_MouseMove hit-tests. With woClear True the old drawing is kept under the new one.
    ''' </summary>
    Private Sub drawObjListPbx(Optional ByVal woClear As Boolean = False)
        Dim obx As dataObj
        Dim i, j, k, l, drawedCnt As Integer
        ' nObjs sizes objArea(0); a deleted object keeps its slot but leaves it Nothing, so the
        ' hover code checks for Nothing.
        Dim nObjs As Integer = objArray.Length

        Try
            Dim ofs As Single
            ' Cell size comes from the current picture-box size split into pbxwparts(0) columns
            ' and pbxhparts(0) rows. For example, width 600 over 5 columns gives wPart 120 and
            ' radius r = 40.
            Dim wPart As Single = PBX1.Width / pbxwparts(0)
            Dim hPart As Single = PBX1.Height / pbxhparts(0)
            Dim r As Integer = wPart / 3

            ' When the deepest level needs more columns than exist, the box is widened so each
            ' column keeps its width, and the panel is re-initialized. On that path and the
            ' row-growth path the explicit Clear is skipped.
            If curmaxlevel + 1 > pbxwparts(0) Then
                pbxwparts(0) = curmaxlevel + 1
                PBX1.Width = pbxwparts(0) * wPart
                wPart = PBX1.Width / pbxwparts(0)

                iniPBX(0)
            Else
                ' The row count grows to the largest number of objects found on one level, and the
                ' height is scaled the same way.
                Dim tmphcnt As Integer = getMaxCntByLevel()
                If tmphcnt > pbxhparts(0) Then
                    pbxhparts(0) = tmphcnt
                    PBX1.Height = pbxhparts(0) * hPart
                    hPart = PBX1.Height / pbxhparts(0)

                    iniPBX(0)
                End If

                If Not woClear Then
                    _g(0).Clear(_BC(0))
                End If
            End If

            ' Rebuilt on every draw, so indices in objArea(0) always match objArray as it is now.
            ReDim objArea(0)(nObjs - 1)

            Using brush As New SolidBrush(Color.White), blackbrush As New SolidBrush(Color.Black)
                ' Walks levels upward from 0. The loop stops once drawn plus deleted objects add
                ' up to objArray.Length, so with an empty objArray it leaves on level 0.
                For i = 0 To 99999
                    ' k is the row reached on this level and l counts deleted objects on it; both
                    ' feed drawedCnt so the exit test can be met.
                    k = 0 : l = 0
                    For j = 0 To nObjs - 1
                        obx = objArray(j)
                        If obx.level = i Then
                            If obx.isDeleted Then
                                l += 1
                            Else
                                brush.Color = obx.backColor
                                blackbrush.Color = obx.foreColor
                                ' Circle centre: column i, row k. For example, level 2, row 1 with
                                ' wPart 120 and hPart 100 gives centre (300,150) and stored box
                                ' corner (260,110).
                                ofs = wPart * i + wPart / 2
                                Dim ofsh As Single = hPart * k + hPart / 2

                                Dim content As String
                                ' Unnamed objects are labelled with "Obj" and their ID, the same
                                ' form showObjInfo uses for parents.
                                If obx.name = "" Then
                                    content = "Obj" & obx.ID
                                Else
                                    content = obx.name
                                End If
                                ' Half the text size centres the label on the circle; the extra +1
                                ' in x shifts it right by one pixel.
                                Dim ofs2x As Single = _g(0).MeasureString(content, Panel2.Font).Width / 2
                                Dim ofs2y As Single = _g(0).MeasureString(content, Panel2.Font).Height / 2
                                _g(0).FillPie(brush, ofs - r, ofsh - r, r * 2, r * 2, 0, 360)
                                _g(0).DrawString(content, Panel2.Font, blackbrush, ofs - ofs2x + 1, ofsh - ofs2y)
                                ' The index j is stored as a Single so one array can hold x, y and
                                ' index together; readers use area(2) as an array index.
                                objArea(0)(j) = New Single() {ofs - r, ofsh - r, j} '1st: x, 2nd:y, 3rd: index
                                k += 1

                            End If
                        End If
                    Next

                    drawedCnt += k + l
                    If drawedCnt = objArray.Length Then
                        Exit For
                    End If
                Next
            End Using

            ' Saved so hit tests and arrow endpoints use the same radius as this drawing.
            cirRadius(0) = r

            PBX1.Refresh()

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub

    ''' <summary>
    ''' Redraws panel 1 (indicators from indicArray) or panel 2 (signals from bsArray) by filling
    ''' each column top-down before moving right. The boxes go into objArea(pbxind) and the radius
    ''' into cirRadius(pbxind). Only 1 and 2 are handled: any other value leaves pbx as Nothing, and
    ''' the resulting exception is logged by the Catch.
    ''' </summary>
    Private Sub drawListPbx(pbxind As Integer, Optional ByVal woClear As Boolean = False)
        Dim ind As indicObj
        Dim sig As bsObj
        Dim i, j, k, maxlevelincurline As Integer
        Dim nObjs As Integer = indicArray.Length
        Dim pbx As PictureBox = Nothing
        Dim ofs As Single
        Dim wPart, hPart As Single
        Dim r As Integer

        Dim content As String = ""
        Dim ofs2x, ofs2y As Single

        Dim f As Font = Nothing
        ' A local that starts at 0 on each call; here it is the current column and is separate
        ' from the field used by drawObjListPbx.
        Dim curmaxlevel As Integer

        Try
            Select Case pbxind
                Case 1 '"PBX2"
                    nObjs = indicArray.Length
                    pbx = PBX2
                    f = Panel8.Font
                    ' When the picture box no longer matches its host panel's size, the panel is
                    ' re-initialized before cell sizes are taken.
                    If pbx.Size <> Panel8.Size Then
                        iniPBX(1)
                    End If
                Case 2 '"PBX3"
                    nObjs = bsArray.Length
                    pbx = PBX3
                    f = Panel10.Font
                    If pbx.Size <> Panel10.Size Then
                        iniPBX(2)
                    End If
            End Select

            wPart = pbx.Width / pbxwparts(pbxind)
            hPart = pbx.Height / pbxhparts(pbxind)
            r = wPart / 3

            ' Adds one column when the items would not fit at the current row count. For example,
            ' 13 items over 4 rows is 3.25, which is above 3 columns, so a 4th column is added.
            ' Only one column is added per call.
            If nObjs / pbxhparts(pbxind) > pbxwparts(pbxind) Then
                pbxwparts(pbxind) += 1
                pbx.Width = pbxwparts(pbxind) * wPart
                wPart = pbx.Width / pbxwparts(pbxind)

                iniPBX(pbxind)
            Else
                If Not woClear Then
                    _g(pbxind).Clear(_BC(pbxind))
                End If
            End If

            ReDim objArea(pbxind)(nObjs - 1)
            maxlevelincurline = 0

            Using brush As New SolidBrush(Color.White), blackbrush As New SolidBrush(Color.Black)
                For j = 0 To nObjs - 1
                    ' Moves to the next column when one more row would pass the bottom edge of the
                    ' box.
                    If (maxlevelincurline + 1) * hPart > pbx.Height Then
                        curmaxlevel += 1
                        maxlevelincurline = 0
                    End If

                    Select Case pbxind
                        Case 1
                            ind = indicArray(j)
                            ' A deleted item is skipped before it takes a row, and its objArea
                            ' slot stays Nothing.
                            If ind.isDeleted Then
                                Continue For
                            End If
                            brush.Color = ind.backColor
                            blackbrush.Color = ind.foreColor

                            If ind.name = "" Then
                                content = "Ind" & ind.ID
                            Else
                                content = ind.name
                            End If
                        Case 2
                            sig = bsArray(j)
                            If sig.isDeleted Then
                                Continue For
                            End If
                            brush.Color = sig.backColor
                            blackbrush.Color = sig.foreColor

                            If sig.name = "" Then
                                content = "Sig" & sig.ID
                            Else
                                content = sig.name
                            End If
                    End Select

                    ' Same centre and box arithmetic as panel 0, but the column comes from the
                    ' running column counter, not from a level.
                    ofs = wPart * curmaxlevel + wPart / 2
                    Dim ofsh As Single = hPart * maxlevelincurline + hPart / 2
                    ofs2x = _g(pbxind).MeasureString(content, f).Width / 2
                    ofs2y = _g(pbxind).MeasureString(content, f).Height / 2

                    _g(pbxind).FillPie(brush, ofs - r, ofsh - r, r * 2, r * 2, 0, 360)
                    _g(pbxind).DrawString(content, f, blackbrush, ofs - ofs2x + 1, ofsh - ofs2y)
                    objArea(pbxind)(j) = New Single() {ofs - r, ofsh - r, j} '1st: x, 2nd:y, 3rd: index

                    maxlevelincurline += 1
                    k += 1
                Next
            End Using

            cirRadius(pbxind) = r

            pbx.Refresh()
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub

    ''' <summary>
    ''' Shared paint handler for the three boxes. It takes the digits after "PBX" in the control's
    ''' name, so PBX1 becomes 1 and then bitmap index 0, which means these controls must keep that
    ''' naming.
    ''' </summary>
    Sub pb_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PBX1.Paint, PBX2.Paint, PBX3.Paint

        Dim pbxminus1 As Integer = CInt(Mid(CType(sender, PictureBox).Name, 4)) - 1
        e.Graphics.DrawImage(_bmp(pbxminus1), 0, 0)

    End Sub

    ''' <summary>
    ''' The hint is written only when nothing is focused on the panel last found under the mouse, so
    ''' a focused item's details are not overwritten.
    ''' </summary>
    Private Sub showMsgInRt1(ByRef msg As String)
        If focusID(isOverPbx) = -1 Then
            RichTextBox1.Text = msg
        End If
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove, Label4.MouseMove
        Dim msg As String = "選擇Ｋ棒為資料來源：" + "必須再選擇線型與數值"
        showMsgInRt1(msg)
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove, Label5.MouseMove
        Dim msg As String = "選擇現有元件為資料來源：" + vbCrLf + vbCrLf + "必須從現有元件擇一，可在右方選擇，或者從左方列表拖曳至此"
        showMsgInRt1(msg)
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove, Label6.MouseMove
        Dim msg As String = "從函式庫中選擇函數或指標做為資料來源：" + vbCrLf + vbCrLf + "函數可搭配上方的Ｋ線設定或現有元件做運算；指標則只能搭配Ｋ線設定做運算。"
        showMsgInRt1(msg)
    End Sub

    Private Sub 套用k棒設定1TSMI_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim msg As String = "選擇函數或指標之前，必須先選擇套用Ｋ線設定或是元件選擇"
        showMsgInRt1(msg)
    End Sub

    ''' <summary>
    ''' Picks a function or indicator description by searching the menu item's name for a key. The
    ''' first matching branch wins, and an unmatched name leaves the text empty.
    ''' </summary>
    Private Sub SUM2TSMI_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SUM1TSMI.MouseMove, SUM2TSMI.MouseMove, MAX1TSMI.MouseMove, MAX2TSMI.MouseMove, MIN1TSMI.MouseMove, MIN2TSMI.MouseMove, MEDIUM1TSMI.MouseMove, MEDIUM2TSMI.MouseMove, STD1TSMI.MouseMove, STD2TSMI.MouseMove, SMA1TSMI.MouseMove, SMA2TSMI.MouseMove, WMA1TSMI.MouseMove, WMA2TSMI.MouseMove, EMA1TSMI.MouseMove, EMA2TSMI.MouseMove, PC1TSMI.MouseMove, PC2TSMI.MouseMove, RSV1TSMI.MouseMove, RSV2TSMI.MouseMove, KDJ1TSMI.MouseMove, KDJ2TSMI.MouseMove, RSI1TSMI.MouseMove, RSI2TSMI.MouseMove, BB1TSMI.MouseMove, BB2TSMI.MouseMove, MACD1TSMI.MouseMove, MACD2TSMI.MouseMove, SAR1TSMI.MouseMove, SAR2TSMI.MouseMove, WR1TSMI.MouseMove, WR2TSMI.MouseMove, ACU1TSMI.MouseMove, ACU2TSMI.MouseMove, GV1TSMI.MouseMove, GV2TSMI.MouseMove
        Dim TSML As ToolStripMenuItem = sender
        Dim desc As String = ""
        Dim tmp As String

        If InStr(TSML.Name, "PC") Then
            desc = indipara.PC_des
        ElseIf InStr(TSML.Name, "RSV") Then
            desc = indipara.RSV_des
        ElseIf InStr(TSML.Name, "MACD") Then
            desc = indipara.MACD_des
        ElseIf InStr(TSML.Name, "KDJ") Then
            desc = indipara.KDJ_des
        ElseIf InStr(TSML.Name, "RSI") Then
            desc = indipara.RSI_des & vbCrLf & indipara.RSIMP_des
        ElseIf InStr(TSML.Name, "BB") Then
            desc = indipara.BB_des
        ElseIf InStr(TSML.Name, "SAR") Then
            desc = indipara.SAR_des
        ElseIf InStr(TSML.Name, "WR") Then
            desc = indipara.WR_des
        ElseIf InStr(TSML.Name, "ACU") Then
            desc = ACU_des
        ElseIf InStr(TSML.Name, "SUM") Then
            desc = SUM_des
        ElseIf InStr(TSML.Name, "MAX") Then
            desc = MAX_des
        ElseIf InStr(TSML.Name, "MIN") Then
            desc = MIN_des
        ElseIf InStr(TSML.Name, "MEDIUM") Then
            desc = MEDIUM_des
        ElseIf InStr(TSML.Name, "STD") Then
            desc = indipara.STD_des
        ElseIf InStr(TSML.Name, "SMA") Then
            desc = indipara.SMA_des
        ElseIf InStr(TSML.Name, "WMA") Then
            desc = indipara.WMA_des
        ElseIf InStr(TSML.Name, "EMA") Then
            desc = indipara.EMA_des
        ElseIf InStr(TSML.Name, "GV") Then
            desc = GV_des
        End If

        ' Collapses double line breaks so the description fits the box more tightly.
        tmp = desc.Replace(vbCrLf & vbCrLf, vbCrLf)
        showMsgInRt1(tmp)
    End Sub

    ''' <summary>
    ''' Shows a data object's ID, equation, level, parents, value kind and description. descOnly,
    ''' passed as True from hovering, limits output to RichTextBox1; False also fills the equation
    ''' and comment boxes.
    ''' </summary>
    Private Sub showObjInfo(ByVal focusid As Integer, ByVal descOnly As Boolean)
        Dim obx As dataObj = Nothing, i As Integer
        Dim resu As String = "", re As String

        Try
            obx = objArray(focusid)
            If obx.inheritFrom.Length > 0 Then
                Dim obx1 As dataObj
                For i = 0 To obx.inheritFrom.Length - 1
                    ' -1 marks an empty parent slot and is not listed.
                    If obx.inheritFrom(i) = -1 Then
                        Continue For
                    End If
                    obx1 = objArray(obx.inheritFrom(i))
                    ' Parent list example: parents 3 "a" and 5 "b" give "Obj3 (a), Obj5 (b)". The
                    ' trailing ", " is cut off below.
                    resu &= "Obj" & obx1.ID & " (" & obx1.name & "), "
                Next
                If resu.Length > 0 Then
                    resu = Mid(resu, 1, resu.Length - 2)
                End If
            End If
            Select Case obx.equs
                Case equStatus.isArrayValue
                    re = "陣列值"
                Case equStatus.isDoubleValue
                    re = "算數值"
                Case equStatus.isLogicValue
                    re = "邏輯值"
                Case Else
                    ' An unexpected value kind is shown with its numeric value.
                    re = "unknown: " & CInt(obx.equs)
            End Select

            RichTextBox1.Text = "元件" & obx.ID &
                vbCrLf & "算式：" & obx.equation &
                vbCrLf & "階層：" & obx.level & "；繼承：" & resu &
                vbCrLf & "屬性：" & re &
                vbCrLf & "描述：" & obx.description

            If Not descOnly Then
                RichTextBox2.Text = obx.equation
                RichTextBox3.Text = "元件註解：" & obx.description
            End If


        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Shows an indicator's ID and the names of the data objects its parameters refer to. It also
    ''' removes, from ind.nObjParas, each parameter whose object ID no longer resolves to an element
    ''' of objArray.
    ''' </summary>
    Private Sub showIndicInfo(ByVal focusIndic As Integer, ByVal descOnly As Boolean)
        Dim ind As indicObj = Nothing, i, j, k As Integer
        Dim resu As String = "數值元件 ", tarInds() As Integer
        tarInds = {}
        Try
            ind = indicArray(focusIndic)
            For i = 0 To ind.nObjParas.Count - 1
                j = CInt(ind.nObjParas(i).nobjid)
                k = getObjIndFromId(objArray, j)
                ' When the looked-up index lies past the last element of objArray, the parameter's
                ' position is recorded for removal instead of being listed.
                If k <= UBound(objArray) Then
                    resu &= objArray(k).name & ","
                ElseIf Array.IndexOf(tarInds, i) = -1 Then
                    ReDim Preserve tarInds(UBound(tarInds) + 1)
                    tarInds(UBound(tarInds)) = i
                End If
            Next
            ' Removal runs from the highest position down, so earlier removals do not shift the
            ' positions still waiting to be removed.
            Array.Sort(tarInds)
            For i = UBound(tarInds) To 0 Step -1
                ind.nObjParas.RemoveAt(tarInds(i))
            Next


            ' Drops the final character, which is the trailing comma when any names were added,
            ' and appends a fixed suffix.
            resu = Mid(resu, 1, resu.Length - 1) & ".... 等等"

            RichTextBox1.Text = "指標" & ind.ID &
                vbCrLf & "使用：" & resu &
                vbCrLf

            If Not descOnly Then
                RichTextBox3.Text = "指標註解：" & ind.description
            End If


        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a signal's ID and the plain condition equations from its two condition groups, 0 and
    ''' 1. A group that is Nothing is skipped.
    ''' </summary>
    Private Sub showBsInfo(ByVal focusBs As Integer, ByVal descOnly As Boolean)
        Dim bs As bsObj = Nothing, i, j As Integer
        Dim resu As String = ""

        Try
            bs = bsArray(focusBs)
            With bs
                For i = 0 To 1
                    If .bsCondRslvt(i) Is Nothing Then
                        Continue For
                    End If
                    For j = 0 To UBound(.bsCondRslvt(i))
                        Dim t As String = .bsCondRslvt(i)(j).equation
                        Dim t2 As String = LCase(t)
                        ' Compound conditions are built as "rslvtA and rslvtB", so an equation
                        ' that names a resolvant is left out, and only the rest are listed.
                        If InStr(t2, "rslvt") = 0 Then
                            resu &= t & ","
                        End If
                    Next
                Next
            End With

            RichTextBox1.Text = "買賣訊號" & bs.ID &
                vbCrLf & "使用：" & resu &
                vbCrLf

            If Not descOnly Then
                RichTextBox3.Text = "訊號註解：" & bs.description
            End If


        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Hover handler for all three boxes. It works out which panel is under the mouse, hit-tests
    ''' the circles recorded in objArea, shows the hit item's details, and redraws that panel. For
    ''' panel 0 it also draws arrows from each parent to the hovered object.
    ''' </summary>
    Private Sub PBX1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBX1.MouseMove, PBX2.MouseMove, PBX3.MouseMove
        Dim j, i As Integer
        Dim area() As Single = Nothing

        Try
            mousePosInPbx = e.Location
            ' Panel choice uses the mouse's screen Y minus the form's top and a fixed 30. It tests
            ' the lowest group box first, so each threshold only has to rule out the panels below
            ' it.
            Dim tmp As Integer = Control.MousePosition.Y - Me.Location.Y - 30

            If tmp > GroupBox17.Location.Y Then
                isOverPbx = 2
            ElseIf tmp > GroupBox3.Location.Y Then
                isOverPbx = 1
            Else
                isOverPbx = 0
            End If

            ' With an item focused on this panel, hovering changes nothing, so the focused display
            ' stays.
            If focusID(isOverPbx) <> -1 Then
                Exit Sub
            End If

            Dim objarea_sel As Object() = objArea(isOverPbx)
            If objarea_sel Is Nothing OrElse objarea_sel.Length = 0 Then
                Exit Sub
            End If

            Dim obx As dataObj = Nothing
            With objarea_sel
                For i = 0 To .Length - 1
                    area = objarea_sel(i)
                    ' The hit test uses the circle's square bounding box, so corners just outside
                    ' the circle still count.
                    If area IsNot Nothing AndAlso e.X >= area(0) AndAlso e.X <= area(0) + cirRadius(isOverPbx) * 2 AndAlso e.Y >= area(1) AndAlso e.Y <= area(1) + cirRadius(isOverPbx) * 2 Then
                        Select Case isOverPbx
                            Case 0
                                obx = objArray(area(2))
                                showObjInfo(area(2), True)
                            Case 1
                                Dim ind As indicObj = indicArray(area(2))
                                showIndicInfo(area(2), True)
                            Case 2
                                Dim bs As bsObj = bsArray(area(2))
                                showBsInfo(area(2), True)
                        End Select
                        Exit For
                    End If
                Next
                ' i stops below .Length only when Exit For ran, that is, when a circle was hit.
                If i < .Length Then
                    If isOverPbx = 0 Then
                        ' The redraw clears earlier arrows before the new ones are drawn, and
                        ' objArea(0) is rebuilt with the same layout.
                        drawObjListPbx(False)  'clear and re-draw

                        Dim originw As Integer = CInt(i)
                        Dim tmpid As Integer
                        Dim tmpnInheritFrom As Integer = obx.inheritFrom.Length
                        If tmpnInheritFrom > 0 Then
                            For i = 0 To tmpnInheritFrom - 1
                                tmpid = obx.inheritFrom(i)
                                If tmpid = -1 Then
                                    Continue For
                                End If
                                'chk if tmpid exist in obj array
                                For j = 0 To .Length - 1
                                    area = objarea_sel(j)
                                    If area IsNot Nothing AndAlso area(2) = tmpid Then
                                        Exit For
                                    End If
                                Next
                                ' A parent with no drawn circle (a deleted one) is skipped, and
                                ' later parents still get their lines.
                                If j = .Length Then
                                    Continue For
                                End If

                                'draw line
                                Dim ofs2x As Integer = area(0) + cirRadius(0)
                                Dim ofs2y As Integer = area(1) + cirRadius(0)
                                Dim x As Integer = objarea_sel(originw)(0) + cirRadius(0)
                                Dim y As Integer = objarea_sel(originw)(1) + cirRadius(0)
                                modifyposNdrawLine(ofs2x, ofs2y, x, y)
                            Next
                        End If

                    Else
                        drawListPbx(isOverPbx, False)
                    End If
                    ' Shows the redrawn bitmap through pb_Paint.
                    sender.Refresh()
                End If
            End With

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub

    ''' <summary>
    ''' Draws a blue arrow on panel 0 from one circle to another. Before drawing the shaft, it moves
    ''' both endpoints off the centres by the radius and draws a 5-pixel arrowhead at the target.
    ''' The ByRef arguments come back changed.
    ''' </summary>
    Private Sub modifyposNdrawLine(ByRef xposf As Integer, ByRef yposf As Integer, ByRef xpost As Integer, ByRef ypost As Integer)
        Dim cradius As Integer
        Const ofs As Integer = 5
        Dim errmsg As String
        Dim p As Pen = Nothing
        Try
            cradius = cirRadius(0)
            p = New Pen(Color.Blue)
            ' Vertical case: endpoints move up or down by the radius, and the head opens away from
            ' the direction of travel.
            If xpost = xposf Then
                If ypost > yposf Then
                    ypost = ypost - cradius
                    yposf = yposf + cradius
                    _g(0).DrawLine(p, xpost - ofs, ypost - ofs, xpost, ypost)
                    _g(0).DrawLine(p, xpost + ofs, ypost - ofs, xpost, ypost)
                Else
                    ypost = ypost + cradius
                    yposf = yposf - cradius
                    _g(0).DrawLine(p, xpost - ofs, ypost + ofs, xpost, ypost)
                    _g(0).DrawLine(p, xpost + ofs, ypost + ofs, xpost, ypost)
                End If

            ElseIf xpost > xposf Then
                ' Horizontal example with radius 40, from (100,150) to (300,150): the ends become
                ' 140 and 260, and the head lines run from (255,145) and (255,155) to (260,150).
                If yposf = ypost Then
                    xpost = xpost - cradius
                    xposf = xposf + cradius
                    _g(0).DrawLine(p, xpost - ofs, ypost - ofs, xpost, ypost)
                    _g(0).DrawLine(p, xpost - ofs, ypost + ofs, xpost, ypost)
                ElseIf yposf < ypost Then
                    ' Diagonal cases move each end by the radius on both axes, toward the corner
                    ' of its bounding box rather than exactly onto the circle, and draw a
                    ' right-angle head.
                    xpost = xpost - cradius
                    ypost = ypost - cradius
                    xposf = xposf + cradius
                    yposf = yposf + cradius
                    _g(0).DrawLine(p, xpost - ofs, ypost, xpost, ypost)
                    _g(0).DrawLine(p, xpost, ypost - ofs, xpost, ypost)
                Else
                    xpost = xpost - cradius
                    ypost = ypost + cradius
                    xposf = xposf + cradius
                    yposf = yposf - cradius
                    _g(0).DrawLine(p, xpost - ofs, ypost, xpost, ypost)
                    _g(0).DrawLine(p, xpost, ypost + ofs, xpost, ypost)
                End If
            Else
                ' A target left of the source is only logged, and nothing is drawn; the Finally
                ' still disposes the pen.
                errmsg = "Err@modifypos: cr=" & cradius & ",yposf=" & yposf & ",ypost=" & ypost & ",xposf=" & xposf & ",xpost=" & xpost & ",ofs=" & ofs
                sendLogStrToServer(errmsg, False, False)
                Exit Sub
            End If
            _g(0).DrawLine(p, xposf, yposf, xpost, ypost)
        Catch ex As Exception
            errmsg = ex.ToString
            sendLogStrToServer(errmsg, False, False)
        Finally
            If p IsNot Nothing Then
                p.Dispose()
            End If
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Opens a color dialog preset to tc and returns the chosen color, or tc unchanged if the
    ''' dialog is cancelled.
    ''' </summary>
    Private Function getCDColor(ByVal tc As Color) As Color
        Using cld As New ColorDialog()
            cld.Color = tc
            If cld.ShowDialog() = DialogResult.OK Then
                tc = cld.Color
            End If
        End Using

        Return tc
    End Function

    ''' <summary>
    ''' Color menu for the item curObjInd on the panel under the mouse: ToolStripMenuItem20 sets the
    ''' text color, and the other item sets the fill color.
    ''' </summary>
    Private Sub ToolStripMenuItem17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem17.Click, ToolStripMenuItem20.Click
        Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim tc As Color

        Try
            Select Case isOverPbx
                Case 0 'modify obx
                    If tsmi.Name = "ToolStripMenuItem20" Then
                        tc = getCDColor(objArray(curObjInd).foreColor)
                        objArray(curObjInd).foreColor = tc
                    Else
                        tc = getCDColor(objArray(curObjInd).backColor)
                        objArray(curObjInd).backColor = tc
                    End If

                Case 1 'modify ind
                    If tsmi.Name = "ToolStripMenuItem20" Then
                        tc = getCDColor(indicArray(curObjInd).foreColor)
                        indicArray(curObjInd).foreColor = tc
                    Else
                        tc = getCDColor(indicArray(curObjInd).backColor)
                        indicArray(curObjInd).backColor = tc
                    End If

                Case 2 'modify sig
                    If tsmi.Name = "ToolStripMenuItem20" Then
                        tc = getCDColor(bsArray(curObjInd).foreColor)
                        bsArray(curObjInd).foreColor = tc
                    Else
                        tc = getCDColor(bsArray(curObjInd).backColor)
                        bsArray(curObjInd).backColor = tc
                    End If

            End Select
            ' An item that is not focused is redrawn at once with its new color. For the focused
            ' item the color is stored in oriBC for that panel instead of redrawing.
            If focusID(isOverPbx) <> curObjInd Then
                Select Case isOverPbx
                    Case 0
                        drawObjListPbx(False)
                    Case Else
                        drawListPbx(isOverPbx, False)
                End Select

            Else
                oriBC(isOverPbx) = tc
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

End Class
