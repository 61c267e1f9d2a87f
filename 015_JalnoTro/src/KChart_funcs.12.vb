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
                            ' The grabbed object becomes the last one, the object in progress. In copy
                            ' mode (Button_DT_Copy, Ctrl) a copy is grabbed and the object stays.
                            Dim o As DT_Obj = .dto(.focusDto)
                            If isCtrlPressed Then
                                o = New DT_Obj With {.dTool = o.dTool, .kcind = o.kcind, .pbxind = o.pbxind,
                                    .posInfo = CType(o.posInfo.Clone(), Pos_Info()), .tcolor = o.tcolor, .isDone = o.isDone, .sym = o.sym}
                                ReDim Preserve .dto(.dto.Length)
                            Else
                                For k = .focusDto To UBound(.dto) - 1
                                    .dto(k) = .dto(k + 1)
                                Next
                            End If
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
        AddHandler CType(sdform(kcInd), sDIndicDLL.sDIndicForm).Button26.Click, AddressOf sdformButton26_Click
        sdform(kcInd).Show()
    End Sub

    ''' <summary>
    ''' The editor's 套用: the indicator (sDIndicK/I 1-3 by showInK/showInI) or the buy/sell object
    ''' (with an indicator on the K chart in its slot, else sDIndicBs) in focus goes into its
    ''' chart's slot showing the same, else the first free slot, and is drawn. 執行 on the back-test
    ''' page runs the form's checkBackTest and then the back-test.
    ''' </summary>
    Private Sub sdformButton26_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As sDIndicDLL.sDIndicForm = CType(sender, Control).FindForm()
        If f.funcMode = 4 Then
            If f.checkBackTest() <> -1 Then doBackTest(f)
            Exit Sub
        End If
        Dim tobj() As Object = f.getApplyObjs()
        If tobj Is Nothing Then Exit Sub
        Dim kcl As KC_LAYOUT = kcLayout(f.kcind), j, jfree As Integer
        Dim io As sDIndicDLL.indicObj = tobj(1), inI As Boolean = io IsNot Nothing AndAlso io.showInI
        jfree = -1
        ' The K chart draws only its first self-defined slot, so its indicator and the buy/sell
        ' object share that slot; each indicator area one has its own.
        For j = 0 To UBound(kcl.IndicatorInd)
            If kcl.IndicatorInd(j) = indicInd.undefined AndAlso jfree = -1 Then jfree = j
            If Not inI AndAlso isSdindicKoBs(kcl.IndicatorInd(j)) OrElse
                inI AndAlso isSdindicI(kcl.IndicatorInd(j)) AndAlso io.ID = CType(kcl.IndiPara(j)(1), sDIndicDLL.indicObj).ID Then Exit For
        Next
        If j > UBound(kcl.IndicatorInd) Then j = jfree
        If j = -1 Then Exit Sub
        If Not inI AndAlso kcl.IndiPara(j) IsNot Nothing Then
            If io Is Nothing Then tobj(1) = kcl.IndiPara(j)(1) Else tobj(2) = kcl.IndiPara(j)(2)
        End If
        Dim ocode As indicInd = kcl.IndicatorInd(j), code As indicInd = If(inI, indicInd.sDIndicI1, indicInd.sDIndicK1)
        If tobj(1) Is Nothing Then code = indicInd.sDIndicBs
        ' sDIndicK1..K3 and I1..I3 each keep their own kc.indic, so the first one not in use elsewhere.
        kcl.IndicatorInd(j) = indicInd.undefined
        Do While code <> indicInd.sDIndicBs AndAlso Array.IndexOf(kcl.IndicatorInd, code) >= 0
            code += 1
        Loop
        If tobj(1) IsNot Nothing AndAlso code > If(inI, indicInd.sDIndicI3, indicInd.sDIndicK3) Then kcl.IndicatorInd(j) = ocode : Exit Sub
        kcl.IndicatorInd(j) = code
        doPrepareData(f.kcind, j, tobj(0), tobj(1), tobj(2), tkchart(f.kcind - 1))
        resetBsBeforeApply(f.kcind, tkchart(f.kcind - 1))
        applyToKchart(kcl, f.kcind - 1, tkchart(f.kcind - 1), 1)
    End Sub

    ''' <summary>
    ''' 策略回測 with the settings checkBackTest took: the buy/sell object in focus runs on a
    ''' back-test chart (kcInd 0) of the product and period for each picked day, oldest first, where
    ''' handleBSobj books every signal into kc.btTranObj. The trades of the picked days open in a
    ''' 回測結果 window (單次練習成果2 on that data) with their 損益記錄, one point per trade.
    ''' </summary>
    Private Sub doBackTest(ByVal f As sDIndicDLL.sDIndicForm)
        Dim bt As sDIndicDLL.btObj = f.btSetting, tobj() As Object = f.getApplyObjs()
        If tobj Is Nothing Then Exit Sub
        Dim dti As Integer = bt.productNum, days As New List(Of String), d1, d2 As String
        Using tcp As New TCPCliDLL.TCPCli(-1)
            checkDayInfoExist(dti, tcp)
        End Using
        ' DayInfo rows are newest first, field 0 yyyyMMdd; MonInfo's field 0 is "yyyy/MM/dd~yyyy/MM/dd".
        Dim ids() As Integer = {}, dom As Integer = bt.timeBased
        d1 = Format(bt.date1, "yyyyMMdd") : d2 = If(bt.mode = 2, Format(bt.date2, "yyyyMMdd"), If(bt.mode = 1, d1, getNowDayStr()))
        If bt.mode = 5 Then
            ids = If(bt.trendType = TRENDTYPE.MMDIFF, GetInfoSortByMM(dom, Split(bt.mmdifftxt, " ")), getMatchDayOrMonByType(dom, dti, bt.trendType))
            If Not bt.allData2 Then ids = ids.Take(1).ToArray()
        ElseIf bt.mode = 1 AndAlso dom = TIMEBASED.BASEDMONTH Then
            ids = Enumerable.Range(0, MonInfo(dti).Length).Where(Function(i) Split(MonInfo(dti)(i)(0), "~")(0).Replace("/", "") <= d1 AndAlso Split(MonInfo(dti)(i)(0), "~")(1).Replace("/", "") >= d1).ToArray()
        Else
            dom = 0 : ids = Enumerable.Range(0, DayInfo(dti).Length).Where(Function(i) DayInfo(dti)(i)(0) >= d1 AndAlso DayInfo(dti)(i)(0) <= d2).ToArray()
        End If
        For Each i As Integer In ids
            If dom = 0 Then days.Add(DayInfo(dti)(i)(0)) : Continue For
            Dim m() As String = Split(MonInfo(dti)(i)(0).Replace("/", ""), "~")
            days.AddRange(DayInfo(dti).Select(Function(r) CStr(r(0))).Where(Function(d) d >= m(0) AndAlso d <= m(1)))
        Next
        ' Unregistered use stays within the month before tryoutDate, as getMatchDayOrMonByType keeps it.
        Dim edi As Integer = CInt(tryoutDate.Replace("/", ""))
        If isUnreg() Then days = days.Where(Function(d) CInt(d) >= edi - 100 AndAlso CInt(d) <= edi).ToList()
        days = days.Distinct().OrderBy(Function(d) d).ToList()
        If days.Count = 0 Then Exit Sub

        Dim j As Integer
        With kcLayout(0)
            j = Array.FindIndex(.IndicatorInd, Function(x) isSdindicKoBs(x) OrElse x = indicInd.undefined)
            If j = -1 Then j = .IndicatorInd.Length : ReDim Preserve .IndicatorInd(j), .IndiPara(j)
            .IndicatorInd(j) = indicInd.sDIndicBs : .IndiPara(j) = tobj
            .dti = dti : .ct = bt.periodTxt
        End With
        Dim pm As String = If(IsNumeric(bt.periodTxt), "0", "1"), btt() As Object = Nothing, booked As New List(Of Object)
        Dim lastClose As Single
        For Each d As String In days
            ' A day's chart also shows the days before it; only the fills on the day itself count.
            btt = {New Object(511) {}, 0, New Object(511) {}, 0, New Object(511) {}, 0}
            Dim kc As New KChart(New Panel With {.Size = New Size(sdpr_w, sdpr_h)}, sdpr_w, sdpr_h, kcLayout(0))
            Using w As New 單次練習成果2(kc, sdpr_w, sdpr_h, mainForm.PanelInfo, mainForm.PanelInfo.BackColor, pm & ":" & d & ":" & dti & ":" & getNowDayStr() & ":", -1, "", "回測結果", True)
                iniSdindicWhenLoad(-1, 0, 1, w.kc)
                w.kc.btTranObj = btt
                ' handleBSobj trades the bars shown: on bars of a period, the whole day after the
                ' last bar of the day before, on which the day's first cross is read.
                If pm = "0" Then w.kc.numKBars = w.kc.curDataItemSize.Last() + 1 : w.kc.KGap = (w.kc.pbx(0).Width - 80) / (w.kc.numKBars + 0.5)
                w.kc.DrawAll(False, Nothing)
                booked.AddRange(CType(btt(4), Object()).Take(btt(5)).Where(Function(r) Split(r(0), "@")(0) = d))
                If w.kc.tFVArealInd >= 0 Then lastClose = getKValue(w.kc.tFVArray(w.kc.tFVArealInd), kcFld.close, w.kc.chartType)
                w.kc.Dispose()
            End Using
        Next

        ' One record per contract, as doBTtrans books them; an opposite side
        ' closes the oldest open contract.
        Dim recs As New List(Of Object), gains As String = "", opens As New List(Of Single), side As Integer, realized, pg As Single, gh As String = ""
        Dim vpp As Single = miscFuncs.pricePerMinTick(dti) / miscFuncs.MinTick(dti)
        For Each r() As Object In booked
            Dim g As Single = 0
            If opens.Count > 0 AndAlso r(1) <> side Then
                g = If(side = 0, r(2) - opens(0), opens(0) - r(2)) * vpp : opens.RemoveAt(0)
            Else
                side = r(1) : opens.Add(r(2))
            End If
            realized += g : pg += g
            recs.Add(New Object() {r(0), r(1), r(2), r(3), 1})
            ' 損益記錄 reads a record's header as the practice one, mode:date:product:…, and its gain line.
            ' It has a record per two trades, an open and its close: trade line n is record n \ 2
            ' (setCrossPosNdraw), before (even n) or after (odd n) its gain.
            gh = "[" & pm & ":" & Replace(r(0), "@", ":" & dti & ":") & ":" & If(r(1) = 0, "買", "賣") & "] gain: 0,"
            If recs.Count Mod 2 = 0 Then gains &= gh & pg & ",0,0" & vbCrLf : pg = 0
        Next
        If recs.Count Mod 2 = 1 Then gains &= gh & pg & ",0,0" & vbCrLf
        Dim unreal As Single = If(opens.Count = 0, 0, (lastClose * opens.Count - opens.Sum()) * vpp * If(side = 0, 1, -1))
        Dim hdr As String = pm & ":" & If(recs.Count > 0, Split(recs(0)(0), "@")(0), days(0)) & ":" & dti & ":" & getNowDayStr() & ":"
        Dim tdata As String = "[" & hdr & "]" & vbCrLf & getCurPrac2StrByTran(recs.ToArray()) & "gain: " & recs.Count & "," & realized & "," &
            If(opens.Count = 0, "", If(side = 0, "買", "賣")) & opens.Count & " (均價: " & Format(If(opens.Count = 0, 0, opens.Average()), "0.0") & ")," & unreal & vbCrLf
        ' The result's chart books again into the same store, which is read no more.
        Dim rkc As New KChart(New Panel With {.Size = New Size(sdpr_w, sdpr_h)}, sdpr_w, sdpr_h, kcLayout(0)) With {.btTranObj = btt}
        Dim res As New 單次練習成果2(rkc, sdpr_w, sdpr_h, mainForm.PanelInfo, mainForm.PanelInfo.BackColor, hdr, -1, tdata, "回測結果", True)
        res.glrc = New 損益記錄(sdpr_w, sdpr_h \ 2, gains, "損益記錄")
        res.kc.sdpr = res : UserFuncM.sdpr = res
        ' The slot is the newest result's only.
        AddHandler res.FormClosed, Sub()
                                       If UserFuncM.sdpr Is res Then kcLayout(0).IndicatorInd(j) = indicInd.undefined : kcLayout(0).IndiPara(j) = Nothing
                                   End Sub
        res.Show() : res.glrc.nf.Show()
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

    ''' <summary>
    ''' Forgets what was worked out from a slot's objects: the per-object results (5) and the
    ''' lookup cache (7), and unless skipObjData the source series (3) too.
    ''' </summary>
    Public Sub clrobjDataNrslvts(ByVal skipObjData As Boolean, ByRef indiPara As Object)
        If indiPara Is Nothing OrElse UBound(indiPara) < 7 Then Exit Sub
        If Not skipObjData Then indiPara(3) = New Object() {}
        indiPara(5) = New Object(UBound(indiPara(4))) {}
        indiPara(7) = Nothing
    End Sub

    ''' <summary>
    ''' Lays out slot j of chart kci for the evaluation (DrawsDIndic, drawLineByIndicObj,
    ''' handleBSobj): {0 dataObj(), 1 indicObj, 2 bsObj, 3 source series, 4 the IDs of the objects to
    ''' work out, 5 their results, 6 their index in 0, 7 cache}. 4 holds the objects the lines, the
    ''' conditional bars and the buy/sell conditions name, with the ones they build on, by level.
    ''' A source series is one per KSrc bar type, {{type}, bars, last bar, current bar, day names,
    ''' bars per day} as updateCurBarForSdindic2 keeps it, from a chart of that type.
    ''' </summary>
    Public Sub doPrepareData(ByVal kci As Integer, ByVal j As Integer, ByVal p0 As Object, ByVal p1 As Object, ByVal p2 As Object, ByRef kc As KChart)
        Dim objs() As sDIndicDLL.dataObj = p0, io As sDIndicDLL.indicObj = p1, bso As sDIndicDLL.bsObj = p2
        Dim need(UBound(objs)) As Boolean, ids As New List(Of Integer), i, k As Integer
        If io IsNot Nothing Then
            For Each n As sDIndicDLL.nObjPara In io.nObjParas
                ids.Add(n.nObjID)
                If n.lObjParas IsNot Nothing Then
                    For Each l As sDIndicDLL.lObjPara In n.lObjParas : ids.Add(l.lObjID) : Next
                End If
            Next
            For Each c As sDIndicDLL.condKPara In io.condKParas : ids.Add(c.condKID) : Next
        End If
        If bso IsNot Nothing Then
            For k = 0 To 1
                If bso.bsCondRslvt(k) Is Nothing Then Continue For
                For Each r As sDIndicDLL.resolvant_C In bso.bsCondRslvt(k)
                    Dim eq As String = r.equation.Trim
                    If InStr(LCase(eq), "rslvt") <> 0 Then Continue For
                    If InStr(LCase(eq), "not") <> 0 Then eq = Mid(eq, 5)
                    ids.Add(getObjIdFromUnknowStr(objs, eq))
                Next
            Next
        End If
        For Each id As Integer In ids
            i = getObjIndFromId(objs, id)
            If i <= UBound(objs) Then need(i) = True
        Next
        ' inheritFrom holds indexes into objs; repeated until nothing more is added.
        Dim more As Boolean = True
        Do While more
            more = False
            For i = 0 To UBound(objs)
                If Not need(i) Then Continue For
                For Each k In objs(i).inheritFrom
                    If Not need(k) Then need(k) = True : more = True
                Next
            Next
        Loop
        Dim inds As List(Of Integer) = Enumerable.Range(0, objs.Length).Where(Function(x) need(x)).OrderBy(Function(x) objs(x).level).ToList()
        Dim srcs As New List(Of Object), cts As New List(Of String)
        For Each i In inds
            For Each r As sDIndicDLL.resolvant_C In objs(i).resolvant_tree
                If r.ksrc Is Nothing OrElse cts.Contains(r.ksrc(0)) Then Continue For
                cts.Add(r.ksrc(0))
                Dim ct As String = r.ksrc(0), dti As Integer = kc.dTind
                ' A back-test chart (kcInd 0) is the source of every KSrc: the strategy runs on its period.
                Dim skc As KChart = If(kc.chartType = ct OrElse kc.kcInd = 0, kc, tkchart.FirstOrDefault(Function(t) t IsNot Nothing AndAlso t.chartType = ct AndAlso t.dTind = dti))
                If skc Is Nothing OrElse skc.tFVArealInd < 0 Then Continue For
                Dim bars(skc.tFVArealInd)() As Object, last As Integer = skc.tFVArealInd
                For k = 0 To skc.tFVArealInd
                    If skc.tFVArray(k) IsNot Nothing Then bars(k) = skc.tFVArray(k).Clone()
                Next
                Dim names() As String = skc.curDataItems.Clone(), sizes() As Integer = skc.curDataItemSize.Clone()
                If IsNumeric(ct) Then
                    ' A source holds the whole day, as the chart builds it from the day's ticks it
                    ' has not reached yet; updateCurBarForSdindic2 then follows the replay through it.
                    Dim dfva() As Object = skc.dFVArray, dind As Integer = skc.dFVArealInd, sm As Integer = kcLayout(skc.kcInd).sMlastSec
                    ' The replayed day's ticks are the main window's; a chart of another day (kcInd 0) has its own.
                    If skc.dTind = dTselectedInd AndAlso skc.kcInd <> 0 Then dfva = mainForm.dFVArray : dind = mainForm.dFVArealInd
                    For t As Integer = Math.Max(skc.tcbCnt, 0) To dind
                        InputData.FillData4(dind, last, dfva, bars, t, ct, skc.dTind, skc.txdatestr, kcLayout(skc.kcInd).tickMode, sm, "")
                    Next
                    ' Bars per day end with that day: after the chart's bars unless it has begun it.
                    Dim first As Integer = skc.tFVArealInd + 1
                    If names.Length > 0 AndAlso names(UBound(names)) = skc.txdatestr AndAlso sizes.Sum() = first Then
                        first -= sizes(UBound(sizes)) : ReDim Preserve names(UBound(names) - 1), sizes(UBound(sizes) - 1)
                    End If
                    If sizes.Sum() <> first Then names = {""} : sizes = {first}
                    names = names.Concat({skc.txdatestr}).ToArray() : sizes = sizes.Concat({last - first + 1}).ToArray()
                End If
                srcs.Add(New Object() {New String() {ct, "", If(IsNumeric(ct), "2", "0")}, bars, last, skc.tFVArealInd, names, sizes})
            Next
        Next
        Dim pObj() As Object = kcLayout(kci).IndiPara(j)
        If pObj Is Nothing OrElse UBound(pObj) < 7 Then ReDim Preserve pObj(7)
        pObj(0) = objs : pObj(1) = io : pObj(2) = bso : pObj(3) = srcs.ToArray()
        pObj(4) = inds.Select(Function(x) objs(x).ID).ToArray() : pObj(5) = New Object(inds.Count - 1) {}
        pObj(6) = inds.ToArray() : pObj(7) = Nothing
        kcLayout(kci).IndiPara(j) = pObj
    End Sub

    ''' <summary>
    ''' Starts the chart's buy/sell handling afresh (firstReset, no open extremes), with as many adds
    ''' left per side as the applied buy/sell object allows.
    ''' </summary>
    Public Sub resetBsBeforeApply(ByVal kci As Integer, ByRef kc As KChart)
        For Each b As baseClassPaint In kc.MBoard
            If b Is Nothing Then Continue For
            b.resetSdGlobal()
            With kcLayout(kci)
                For j As Integer = 0 To UBound(.IndicatorInd)
                    If isSdindic(.IndicatorInd(j)) AndAlso .IndiPara(j) IsNot Nothing AndAlso .IndiPara(j)(2) IsNot Nothing Then
                        b.addCnt = CType(.IndiPara(j)(2), sDIndicDLL.bsObj).bsAddTimes.Clone()
                    End If
                Next
            End With
        Next
    End Sub

    ''' <summary>
    ''' After a chart's data is (re)loaded its self-defined indicators are laid out again from their
    ''' objects, so they draw on the new bars. kcInd (the tkchart index, or -1) and the two flags of
    ''' the callers are not needed for that: kc is the chart.
    ''' </summary>
    Public Sub iniSdindicWhenLoad(ByVal kcInd As Integer, ByVal b1 As Boolean, ByVal b2 As Boolean, ByRef kc As KChart)
        With kcLayout(kc.kcInd)
            For j As Integer = 0 To UBound(.IndicatorInd)
                If isSdindic(.IndicatorInd(j)) AndAlso .IndiPara(j) IsNot Nothing Then
                    clrobjDataNrslvts(False, .IndiPara(j))
                    doPrepareData(kc.kcInd, j, .IndiPara(j)(0), .IndiPara(j)(1), .IndiPara(j)(2), kc)
                End If
            Next
        End With
        resetBsBeforeApply(kc.kcInd, kc)
    End Sub
#End Region
End Module
