' Sizes a KChart's bar spacing, scroll range and starting window, and switches its controls on or
' off. It also shifts its buffer of loaded data items, reads moving-average values at a cursor bar
' and splits "|"-separated fields. The rest builds the parameter label strip, creates or reuses
' drawing boards, clears panels and snaps a dragged panel to the edges. setKGapRelated sets KGap
' and numKBars, which initHscrollNwindow then uses with hScroll.Maximum to place windowStart.
' Shared state lives in the KChart fields and in kcLayout(kcInd).
#Region "Imports"
Imports System.Math
Imports DrawingTools
Imports FastTranDLL
Imports fNameSpace
Imports indicCal
Imports miscDLL
Imports note
Imports sDIndicDLL
Imports selfDefinedK_DLL
Imports tranRelatedDLL
Imports userFunc

Imports UIComp
#End Region

Partial Public Module KChart_funcs
    'to be call after kc.hscroll min, max is set.
    Public Sub initHscrollNwindow(ByRef kc As KChart)
        With kc
            .hScroll.Minimum = 0
            ' Records left over beyond one screen: the total from sumCurDataSize over every slot
            ' of curDataItemSize, minus the bars that fit.
            Dim validHistRecCnt As Integer = sumCurDataSize(.curDataItemSize, UBound(.curDataItemSize)) - .numKBars
            If validHistRecCnt > 0 Then
                ' The window starts far enough before the scroll maximum to reach every record.
                ' With Maximum 1000, 200 spare records and KGap 4, windowStart is 200.
                .windowStart = .hScroll.Maximum - validHistRecCnt * .KGap
            Else
                ' When the data does not fill a screen, the window instead spans all records. With
                ' 50 records, 80 bars, KGap 4 and Maximum 1000, validHistRecCnt is -30, so
                ' windowStart is 1000 - 200 = 800.
                .windowStart = .hScroll.Maximum - (validHistRecCnt + .numKBars) * .KGap
            End If
        End With
    End Sub

    Public Sub getLatestdataNinitHscrollNwindow(ByRef kc As KChart, Optional ByVal baseValue As Integer = -999)
        ' Data must be loaded first so curDataItemSize is current when the window is computed.
        getLatestdata(kc, baseValue)

        initHscrollNwindow(kc)
    End Sub
    Public Sub setKGapRelated(ByRef kc As KChart, ByVal kgapv As Single)
        With kc
            Dim _kbarCnt As Integer = globalVars.kcLayout(.kcInd).kbarCnt
            ' A layout bar count of zero means the spacing given by the caller is kept and the bar
            ' count follows from it.
            If _kbarCnt = 0 Then
                .KGap = kgapv
                ' 80 pixels of the box width are left out for bars. A width of 880 with KGap 8
                ' gives 100 bars.
                .numKBars = Floor((.pbx(0).Width - 80) / .KGap)
            Else
                .numKBars = _kbarCnt
                ' A fixed bar count instead sets the spacing. A width of 880 with 100 bars gives
                ' KGap 8.
                .KGap = (.pbx(0).Width - 80) / _kbarCnt
            End If

            .hScroll.LargeChange = Ceiling(.KGap)
            .hScroll.SmallChange = Floor(.KGap)

            ' Scrolling moves at least three bar widths per large step and two per small step.
            ' These raise the Ceiling and Floor values whenever KGap is 1 or more.
            If .hScroll.LargeChange < 3 * .KGap Then
                .hScroll.LargeChange = 3 * .KGap
            End If
            If .hScroll.SmallChange < 2 * .KGap Then
                .hScroll.SmallChange = 2 * .KGap
            End If
        End With
    End Sub
    Public Sub setEssCtrl(ByRef kc As KChart, ByVal status As Boolean)
        With kc
            For i = 0 To 1
                .typeSelectBtn(i).Enabled = status
                .pbx(i).Enabled = status
            Next
            ' Whatever status is passed, a chart with dTind 2 keeps its scroll bar and second type
            ' button disabled.
            If Not .dTind = 2 Then
                .hScroll.Enabled = status
            Else
                .hScroll.Enabled = False
                .typeSelectBtn(1).Enabled = False
            End If
        End With
    End Sub

    Private Sub curDataShiftRight(ByRef kc As KChart, ByVal pred As String, ByVal predsize As Integer)
        With kc
            ' Entries slide one slot toward the end, dropping the last one, and sizes move in step
            ' with their items. curDataItemSize must be at least as long as curDataItems.
            For j = UBound(.curDataItems) To 1 Step -1
                .curDataItems(j) = .curDataItems(j - 1)
                .curDataItemSize(j) = .curDataItemSize(j - 1)
            Next
            .curDataItems(0) = pred
            .curDataItemSize(0) = predsize

        End With
    End Sub
    Private Sub curDataShiftLeft(ByRef kc As KChart, ByVal nxtd As String, ByVal nxtdsize As Integer)
        With kc
            ' The inverse of curDataShiftRight: slot 0 is dropped and the new item goes into the
            ' last slot.
            For j = 0 To UBound(.curDataItems) - 1
                .curDataItems(j) = .curDataItems(j + 1)
                .curDataItemSize(j) = .curDataItemSize(j + 1)
            Next
            .curDataItems(UBound(.curDataItems)) = nxtd
            .curDataItemSize(UBound(.curDataItems)) = nxtdsize

        End With
    End Sub
    '' mode =0: 是绘制k线图及ma线，mode=1时为绘制v及相应ma线
    Public Sub calMA(ByRef kc As KChart, mode As Integer)
        Dim j As Integer
        Dim i As Integer
        Dim tempavgLData()() As Single = Nothing
        Dim lookbackLens() As Integer
        Dim lookbackLT() As String
        With kc
            Try
                Dim kcstru As KC_LAYOUT = kcLayout(kc.kcInd)
                ' Mode 1 reads the volume lookback lists and any other mode reads the price lists.
                ' Index i of the lengths and of the line-type strings describe the same line.
                If mode = 1 Then
                    lookbackLens = kcstru.vavgLB
                    lookbackLT = kcstru.vavgLT
                Else
                    lookbackLens = kcstru.kavgLB
                    lookbackLT = kcstru.kavgLT
                End If
                If kc.dTind = 2 Or lookbackLens.Length = 0 Then
                    Exit Sub
                End If

                If .avgLData(mode) Is Nothing Then Exit Sub
                tempavgLData = kc.avgLData(mode)

                If tempavgLData.Length = 0 Then Exit Sub


                ' Values are only taken when the cursor bar lies inside the shown range. pos is
                ' relative to curFromInd because the average arrays are indexed from the window
                ' start.
                If .avgLineInd >= .curFromInd And .avgLineInd <= .curToInd Then
                    If .avgLineInfo(mode) Is Nothing OrElse .avgLineInfo(mode).Length < lookbackLens.Length Then
                        ' The array grows to one entry per lookback; an existing longer array is
                        ' kept with its values.
                        ReDim .avgLineInfo(mode)(lookbackLens.Length - 1)
                    End If
                    Dim pos = .avgLineInd - .curFromInd
                    Dim ityp As String = ""
                    For i = 0 To UBound(lookbackLens)
                        ' The third "|" field of the line descriptor is its type; only type 0
                        ' lines get a value. A non-numeric field makes CInt throw, which the
                        ' handler below logs.
                        getStrByPosNDelit(lookbackLT(i), 2, ityp)
                        ' A zero average is skipped, so that slot keeps whatever value it held
                        ' before.
                        If CInt(ityp) = 0 AndAlso tempavgLData(i) IsNot Nothing AndAlso pos <= UBound(tempavgLData(i)) AndAlso tempavgLData(i)(pos) <> 0 Then
                            Dim tempkvalue As Single
                            If pos < (lookbackLens(i) - 1) AndAlso pos < 0 Then
                                tempkvalue = 0
                            Else
                                tempkvalue = tempavgLData(i)(pos)
                            End If
                            .avgLineInfo(mode)(i) = tempkvalue
                        End If

                    Next
                End If
            Catch ex As Exception
                ' The log carries the chart index, mode and array lengths so that a failing layout
                ' or data shape can be told apart.
                sendLogStrToServer(ex.ToString & "=>kcind:" & .kcInd & ",kcLayout.lens:" & kcLayout.Length & ",mode:" & mode &
                    ",avgLData.len:" & If(tempavgLData Is Nothing, -1, tempavgLData.Length) & ",i:" & j & ",fi:" & .curFromInd & ",ti:" & .curToInd &
                    ",dt3(m).len:" & If(tempavgLData IsNot Nothing AndAlso i <= UBound(tempavgLData) AndAlso tempavgLData(i) IsNot Nothing, tempavgLData(i).Length, -1), False, False)
            End Try
        End With
    End Sub

    'remember the first field index is 0

    Public Sub getStrByPosNDelit(ByRef str As String, ByVal pind As Integer, ByRef substr As String)
        Dim spos As Integer = 1
        Dim epos As Integer
        Try
            ' Positions are 1-based as InStr and Mid require; epos ends one past the delimiter, so
            ' the field length is epos - 1 - spos.
            If pind = 0 Then
                epos = InStr(spos, str, "|") + 1
            Else
                ' For any later field the loop leaves spos at the start of that field and epos
                ' just past its closing "|", or past the end of the string for the last field.
                ' "a|bc|d" with pind 1 gives "bc".
                For i As Integer = 0 To pind
                    epos = InStr(spos, str, "|") + 1
                    If i = pind Then Exit For
                    spos = epos
                Next
                ' InStr returns 0 when the last field has no closing "|", leaving epos at 1. Len +
                ' 2 makes Mid take the rest. For "a|bc|d" with pind 2, spos is 6 and epos becomes
                ' 8, giving "d".
                If epos = 1 Then epos = Len(str) + 2
            End If
            If spos = epos Then
                substr = Mid(str, spos, 1)
            Else
                substr = Mid(str, spos, epos - 1 - spos)
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    Public Sub iniKVParaTLP(ByRef kc As KChart, ByRef pTLP As TableLayoutPanel, ByVal korv As Integer)
        ' The strip is only built when none exists or the old one was disposed. Because pTLP is
        ' ByRef, the caller's variable receives the new panel.
        If pTLP Is Nothing OrElse pTLP.IsDisposed Then
            pTLP = New TableLayoutPanel
            pTLP.Cursor = Cursors.Hand
            pTLP.Visible = False
            pTLP.BringToFront()

            Dim subTLP As New TableLayoutPanel
            Dim initWidth = 83
            Dim initHeight = 20
            ' One row of eight fixed 83 by 20 labels, each routing MouseDown to the chart's
            ' pTLP_MouseDown handler.
            For i As Integer = 0 To 7
                Dim plbl As New Label
                plbl.Margin = New Padding(0)
                plbl.Width = initWidth
                plbl.Height = initHeight
                plbl.AutoSize = False
                subTLP.Controls.Add(plbl)
                subTLP.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, plbl.Width))
                If subTLP.RowStyles.Count = 0 Then
                    subTLP.RowStyles.Add(New RowStyle(SizeType.Absolute, plbl.Height))
                End If
                subTLP.SetCellPosition(plbl, New TableLayoutPanelCellPosition(i, 0))
                AddHandler plbl.MouseDown, AddressOf kc.pTLP_MouseDown
            Next
            pTLP.Controls.Add(subTLP)
            pTLP.SetCellPosition(subTLP, New TableLayoutPanelCellPosition(0, 0))
            subTLP.BringToFront()

            ' The strip is stored under korv and hosted inside the picture box with the same
            ' index.
            kc.paraTLP(korv) = pTLP
            kc.pbx(korv).Controls.Add(kc.paraTLP(korv))
        End If
    End Sub
    Public Sub newKBoard(ByRef kc As KChart)
        Try
            With kc
                ' Each picture box gets three boards of its own size and colour. The loop stops at
                ' the first box that is missing or disposed.
                For i As Integer = 0 To UBound(.MBoard)
                    If i > UBound(.pbx) Then Exit For
                    If .pbx(i) Is Nothing OrElse .pbx(i).IsDisposed Then Exit For
                    ' The second box is skipped when the layout hides it through isShowV.
                    If i = 1 AndAlso Not kcLayout(kc.kcInd).isShowV Then
                        Continue For
                    End If
                    Dim pw As Integer, ph As Integer
                    Dim backcolor As Color

                    pw = .pbx(i).Width
                    ph = .pbx(i).Height
                    backcolor = .pbx(i).BackColor
                    If ph = 0 OrElse pw = 0 Then Continue For


                    If .MBoard(i) IsNot Nothing Then
                        If .MBoard(i)._bmp IsNot Nothing Then
                            ' Boards whose size and back colour still match are only reset rather
                            ' than rebuilt. Otherwise all three are disposed before new ones
                            ' replace them.
                            If backcolor = .MBoard(i).backColor AndAlso ph = .MBoard(i)._bmp.Height AndAlso pw = .MBoard(i)._bmp.Width Then
                                .MBoard(i).resetGlobal()
                                .CBoard(i).resetGlobal()
                                Continue For
                            Else
                                .MBoard(i).Dispose()
                                .CBoard(i).Dispose()
                                .DBoard(i).Dispose()
                            End If
                        End If
                    End If

                    .MBoard(i) = New miscDLL.baseClassPaint(pw, ph, backcolor)
                    .CBoard(i) = New miscDLL.baseClassPaint(pw, ph, backcolor)
                    .DBoard(i) = New miscDLL.baseClassPaint(pw, ph, backcolor)
                    ' Only DBoard gets high-quality smoothing, interpolation and compositing.
                    With .DBoard(i)._g
                        .SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighQuality
                        .InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                        .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    End With
                Next

            End With
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    Public Sub resetPanels(ByRef kc As KChart)

        With kc
            With .KVPanel.Controls
                ' Controls are removed one at a time from the front until none remain; Remove
                ' detaches them without disposing them.
                While (.Count > 0)
                    .Remove(.Item(0))
                End While
            End With

            With .scKV.Panel2.Controls
                While (.Count > 0)
                    .Remove(.Item(0))
                End While
            End With
        End With
    End Sub
    Public Sub doParaTLPDragDrop(ByVal e As System.Windows.Forms.DragEventArgs, ByVal sxpos As Integer, ByVal sypos As Integer)
        '取得其母类(KV柱)
        Dim dropTLP As TableLayoutPanel
        ' The dragged panel is taken from the first data format, and its parent must be a
        ' PictureBox.
        dropTLP = CType(e.Data.GetData(e.Data.GetFormats()(0)), TableLayoutPanel)
        Dim dropBox As PictureBox
        dropBox = CType(dropTLP.Parent, PictureBox)

        Dim movingXDis = e.X - sxpos
        Dim movingYDist = e.Y - sypos
        Dim dstX, dstY As Integer
        Dim frameMargin = 5
        ' A drag counts toward an edge once it exceeds one fifth of the box's width or height. For
        ' a 500-pixel-wide box, moving more than 100 pixels left snaps x to 1.
        If movingXDis < -CDbl(dropBox.Width) / frameMargin Then
            If movingYDist < -CDbl(dropBox.Height) / frameMargin Then
                dstX = 1
                dstY = 1
            ElseIf movingYDist > CDbl(dropBox.Height) / frameMargin Then
                dstX = 1
                dstY = dropBox.Height - dropTLP.Height - 1
            Else
                dstX = 1
                dstY = dropTLP.Location.Y
            End If
        ElseIf movingXDis > CDbl(dropBox.Width) / frameMargin Then
            If movingYDist > CDbl(dropBox.Height) / frameMargin Then
                ' Right and bottom snaps keep the panel fully inside the box with a one-pixel
                ' inset.
                dstX = dropBox.Width - dropTLP.Width - 1
                dstY = dropBox.Height - dropTLP.Height - 1
            ElseIf movingYDist < -CDbl(dropBox.Height) / frameMargin Then
                dstX = dropBox.Width - dropTLP.Width - 1
                dstY = 1
            Else
                dstX = dropBox.Width - dropTLP.Width - 1
                dstY = dropTLP.Location.Y
            End If
        Else
            If movingYDist > CDbl(dropBox.Height) / frameMargin Then
                dstX = dropTLP.Location.X
                dstY = dropBox.Height - dropTLP.Height - 1
            ElseIf movingYDist < -CDbl(dropBox.Height) / frameMargin Then
                dstX = dropTLP.Location.X
                dstY = 1
            Else
                ' A drag short of the threshold on both axes leaves the panel where it was.
                dstX = dropTLP.Location.X
                dstY = dropTLP.Location.Y
            End If
        End If
        dropTLP.Location = New Point(dstX, dstY)
    End Sub

End Module
