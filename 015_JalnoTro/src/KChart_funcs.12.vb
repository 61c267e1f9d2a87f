Imports drawToolDLL.dt

Partial Public Module KChart_funcs

    ''' <summary>
    ''' doDrawTool's mode while a drawn object is dragged whole (KChart.pbx_DragOver): Off redraws
    ''' only the drawing board, fullIndicOnly the whole chart. 0, 1 and 2 are mouse down, move, up.
    ''' </summary>
    Public Enum ChartUpdateUILevel
        Off = 3
        fullIndicOnly = 4
    End Enum
    ''' <summary>
    ''' doDrawTool's mode when a dragged object is let go (KChart.pbx_DragDrop).
    ''' </summary>
    Public Enum mousepos
        drop = 5
    End Enum

    ''' <summary>
    ''' The drawing tools on chart kc, picture pbxInd, at pixel (x, y). mode 0 (mouse down): Eras
    ''' removes the object there, ErasAll every object of the chart; on an object found by
    ''' DT_MouseMove (only when dt_EP_enable), a grabbed end point follows the mouse and a grabbed
    ''' body is dragged whole; anywhere else a new object of dt_var.tarTool starts in the colour of
    ''' Button_DT_Select. An object in progress is always the last one: mode 1 moves its last point,
    ''' mode 2 fixes it. ChartUpdateUILevel and mousepos.drop move a dragged object.
    ''' </summary>
    Public Sub doDrawTool(ByRef kc As KChart, ByVal pbxInd As Integer, ByVal x As Single, ByVal y As Single, ByVal mode As Integer)
        Try
            If dt_var.dto Is Nothing Then dt.reset(dt_var)
            With dt_var
                Select Case mode
                    Case 0
                        If .tarTool = drawTool.Eras Then
                            chkNDelOneDto(kc, pbxInd, x, y)
                        ElseIf .tarTool = drawTool.ErasAll Then
                            Dim keep As New List(Of DT_Obj)
                            For Each o As DT_Obj In .dto
                                If o.kcind <> kc.kcInd Then
                                    keep.Add(o)
                                ElseIf o.tlbl IsNot Nothing Then
                                    o.tlbl.Dispose()
                                End If
                            Next
                            .dto = keep.ToArray()
                        ElseIf dt_EP_enable AndAlso .focusDto <> -1 AndAlso .focusDto <= UBound(.dto) Then
                            ' The grabbed object becomes the last one, the object in progress.
                            Dim o As DT_Obj = .dto(.focusDto)
                            For k = .focusDto To UBound(.dto) - 1
                                .dto(k) = .dto(k + 1)
                            Next
                            .dto(UBound(.dto)) = o
                            .curDtoInd = UBound(.dto) : .focusDto = -1
                            ' DT_MouseMove shows the hand cursor over an end point.
                            If mainForm.Cursor = Cursors.Hand Then
                                ' The grabbed point becomes the last one, which mode 1 moves.
                                If .focusPos = 0 AndAlso o.posInfo.Length > 1 Then
                                    Dim p As Pos_Info = o.posInfo(0) : o.posInfo(0) = o.posInfo(1) : o.posInfo(1) = p
                                End If
                                ' The fixed point is drawn where its values now are.
                                For k = 0 To UBound(o.posInfo)
                                    o.posInfo(k).x = getXPosFromValue(kc, o.pbxind, o.posInfo(k).xind)
                                    o.posInfo(k).y = getYPosFromValue(kc, o.pbxind, o.posInfo(k).yvalue)
                                Next
                                o.isDone = DTO_Status.Drawing
                                isDTDone = False
                            Else
                                ddpbx_xpos = Cursor.Position.X : ddpbx_ypos = Cursor.Position.Y
                                ddpbx_oriLoc = New Point(getXPosFromValue(kc, o.pbxind, o.posInfo(0).xind), getYPosFromValue(kc, o.pbxind, o.posInfo(0).yvalue))
                                kc.pbx(o.pbxind).DoDragDrop(kc.pbx(o.pbxind), DragDropEffects.Move)
                            End If
                        Else
                            Dim p As Pos_Info = getPosInfo(kc, pbxInd, x, y)
                            Dim o As New DT_Obj With {.dTool = dt_var.tarTool, .kcind = kc.kcInd, .pbxind = pbxInd,
                                .tcolor = mainForm.Button_DT_Select.BackColor, .isDone = DTO_Status.Drawing}
                            ' Lines, symbols and arrows have one point; the others two.
                            Select Case o.dTool
                                Case drawTool.VLine, drawTool.HLine, drawTool.CrossLine, drawTool.SymLbl, drawTool.BDArrow, drawTool.SDArrow
                                    o.posInfo = {p}
                                Case Else
                                    o.posInfo = {p, p}
                            End Select
                            If o.dTool = drawTool.SymLbl Then o.sym = dt_var.sym
                            ReDim Preserve .dto(.dto.Length)
                            .dto(UBound(.dto)) = o
                            .curDtoInd = UBound(.dto)
                            isDTDone = False
                        End If
                        If isDTDone Then doRedrawDt(kc, 0, -1, False) : kc.RefreshKVBoard()
                    Case 1, 2
                        If isDTDone OrElse .dto.Length = 0 Then Exit Sub
                        Dim o As DT_Obj = .dto(UBound(.dto))
                        o.posInfo(UBound(o.posInfo)) = getPosInfo(kc, o.pbxind, x, y)
                        doRedrawDt(kc, 0, -1, False)
                        If mode = 1 Then
                            doDrawToolByDtoByXY(kc, o, mode)
                        Else
                            o.isDone = DTO_Status.Complete
                            isDTDone = True
                            doDrawToolByDtoByTfvaIndNYValue(kc, o)
                        End If
                        kc.RefreshKVBoard()
                    Case ChartUpdateUILevel.Off, ChartUpdateUILevel.fullIndicOnly, mousepos.drop
                        If .curDtoInd < 0 OrElse .curDtoInd > UBound(.dto) Then Exit Sub
                        modifyDtoLoc(kc)
                        If mode = ChartUpdateUILevel.fullIndicOnly Then
                            kc.forceDraw = 1
                            kc.DrawAll(False, Nothing)
                        Else
                            doRedrawDt(kc, 0, -1, False)
                            kc.RefreshKVBoard()
                        End If
                End Select
            End With
        Catch ex As Exception
            sendLogStrToServer("doDrawTool: " & ex.ToString, False, False)
        End Try
    End Sub

#Region "self-defined indicators (自訂指標) on a chart"
    ''' <summary>
    ''' Opens the self-defined indicator editor of chart kcInd, one per chart in sdform: a live one
    ''' comes to the front. ind is the indicator slot whose {dataObj(), indicObj, bsObj} it edits,
    ''' or -1 for a new one.
    ''' </summary>
    Public Sub createSDIndic(ByVal kcInd As Integer, ByVal ind As Integer)
        If sdform(kcInd) IsNot Nothing AndAlso Not sdform(kcInd).IsDisposed Then
            sdform(kcInd).BringToFront()
            Exit Sub
        End If
        Dim tobj() As Object = Nothing
        If ind >= 0 Then tobj = kcLayout(kcInd).IndiPara(ind)
        sdform(kcInd) = New sDIndicDLL.sDIndicForm(userData, kcInd, tobj, ind)
        sdform(kcInd).Show()
    End Sub

    ''' <summary>
    ''' Disposes the self-defined objects a slot holds ({dataObj(), indicObj, bsObj, ...}) and
    ''' empties it.
    ''' </summary>
    Public Sub disposeOneIndiPara(ByRef indiPara As Object)
        If indiPara Is Nothing Then Exit Sub
        If TypeOf indiPara(0) Is Array Then
            For Each o In indiPara(0)
                If TypeOf o Is IDisposable Then CType(o, IDisposable).Dispose()
            Next
        End If
        For i As Integer = 1 To Math.Min(2, UBound(indiPara))
            If TypeOf indiPara(i) Is IDisposable Then CType(indiPara(i), IDisposable).Dispose()
        Next
        indiPara = Nothing
    End Sub

    ' The evaluation side of applied self-defined indicators (issue 12 joins it to sDIndicForm):
    ' these hold the places where the main program prepares, clears and reloads that state.
    Public Sub clrobjDataNrslvts(ByVal skipObjData As Boolean, ByRef indiPara As Object)
    End Sub
    Public Sub doPrepareData(ByVal kci As Integer, ByVal j As Integer, ByVal p0 As Object, ByVal p1 As Object, ByVal p2 As Object, ByRef kc As KChart)
    End Sub
    Public Sub resetBsBeforeApply(ByVal kci As Integer, ByRef kc As KChart)
    End Sub
    Public Sub iniSdindicWhenLoad(ByVal kcInd As Integer, ByVal b1 As Boolean, ByVal b2 As Boolean, ByRef kc As KChart)
    End Sub
#End Region
End Module
