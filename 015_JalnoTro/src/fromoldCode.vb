' Implements a practice-history chart window on top of 損益記錄, adding filter combo boxes, a
' date-range picker pair and a context menu above the chart. Every filter change goes through
' filterNreDraw, which picks records from phdata, can fold them into per-month or per-year totals,
' and passes the result to reDraw and drawPbx. indData maps each drawn position back to its phdata
' index. sethLabels builds the hover labels from those records, and clicking a label opens a
' cached 單次練習成果2 window or a new 學習歷程2 preset to one month or year. Menu actions edit pracHis and
' rebuild phdata, and closing the window writes the history back.
Imports LineShape_ns
Imports FText_ns
Imports miscDLL.miscFuncs

''' <summary>
''' Plain records are colon-separated strings: field 0 is the type (0 day trade, 1 swing, 2 and 3
''' the uncategorised forms of 0 and 1), field 1 the data date, field 2 the practice item index,
''' field 3 the practice date as yyyymmdd and field 4 the market pattern. Aggregated records use "|"
''' instead.
''' </summary>
Public Class 學習歷程2
    Inherits 損益記錄
    Public cbbox0 As ComboBox
    ''' <summary>
    ''' Four filters by position: 0 accumulation mode, 1 trade type, 2 practice item, 3 market
    ''' pattern. filterNreDraw reads them by these indexes.
    ''' </summary>
    Public cbbox(3) As ComboBox
    Public phstr As String = ""
    ''' <summary>
    ''' One result window per history index, kept so a second click on the same record focuses the
    ''' open window instead of creating another.
    ''' </summary>
    Public sdpr() As 單次練習成果2 = {}
    ''' <summary>
    ''' Inclusive from/to range, used only when cbbox(0) is on 自訂日期區間 (index 3).
    ''' </summary>
    Public dtp(1) As DateTimePicker
    Public btn As Button

    '=========================================================
    '新增 payoff list 的篩選功能, 可篩選 (a)每月各月累計 (b)當日真實/當沖/波段 ... 
    '=========================================================

    Public Sub New(w As Integer, h As Integer,
                   Optional title As String = "學習歷程: 可點選任一學習記錄顯示線圖及交易記錄")

        MyBase.New(w, h, "", title)

        ' On close, the open result windows are disposed and the edited history is written back.
        AddHandler nf.FormClosed, AddressOf nf_FormClosed3

        ' For popup menu 'Classify'
        Dim ccmenu As New ContextMenuStrip
        ' The order of these items matters: ContextMenuStrip1_VisibleChanged enables or disables
        ' them by position 0 to 3.
        Dim citem() As String = {"移至未分類", "刪除此記錄", "加入真實記錄", "移回原類別"}
        For i = 0 To UBound(citem)
            ccmenu.Items.Add(citem(i))
            If i = 0 Then
                AddHandler ccmenu.Items(i).Click, AddressOf 移至未分類ToolStripMenuItem_Click
            ElseIf i = 1 Then
                AddHandler ccmenu.Items(i).Click, AddressOf 刪除此記錄ToolStripMenuItem_Click
            ElseIf i = 2 Then
                AddHandler ccmenu.Items(i).Click, AddressOf 加入真實記錄ToolStripMenuItem_Click
            ElseIf i = 3 Then
                AddHandler ccmenu.Items(i).Click, AddressOf 移回原類別ToolStripMenuItem_Click
            End If
        Next
        AddHandler ccmenu.VisibleChanged, AddressOf ContextMenuStrip1_VisibleChanged
        nf.ContextMenuStrip = ccmenu

        Dim lab0 As New Label
        lab0.Text = "累計方式篩選"
        lab0.AutoSize = True
        lab0.Location = New Point(4, 12)
        lab0.Size = New Size(150, 15)
        nf.Controls.Add(lab0)

        Dim lab1 As New Label
        lab1.Text = "條件篩選"
        lab1.AutoSize = True
        lab1.Location = New Point(4, 42)
        lab1.Size = New Size(80, 20)
        nf.Controls.Add(lab1)

        Dim combolists()() As String = {
                               New String() {"顯示全部", "每月個別累計 (月初至月底)", "每年個別累計 (年初至年底)", "自訂日期區間"},
                               New String() {"顯示全部", "當沖", "波段", "未分類", "顯示全部(不含未分類)"},
                               New String() {"顯示全部", "台指期", "小台指", "金融期", "電子期", "真實單"},
                               New String() {"顯示全部", "上漲盤", "下跌盤", "殺多盤", "嘎空盤", "盤整盤", "結算日", "今日模式"}
                              }

        Dim combow() As Integer = {200, 135, 90, 90}
        Dim combowh() As Integer = {20, 20, 20, 20}
        ' Combo 0 sits right of lab0 on the first row; combos 1 to 3 follow lab1 on the second
        ' row, each placed 10 pixels right of the previous one.
        For i = 0 To UBound(cbbox)
            cbbox(i) = New ComboBox

            cbbox(i).Size = New Size(combow(i), combowh(i))
            Dim locx, locy As Integer
            If i = 0 Then
                locx = lab0.Location.X + lab0.Width + 10
                locy = 8
            ElseIf i = 1 Then
                locx = lab1.Location.X + lab1.Width + 10
                locy = 40
            ElseIf i = 2 Then
                locx = cbbox(i - 1).Location.X + cbbox(i - 1).Width + 10
                locy = 40
            Else
                locx = cbbox(i - 1).Location.X + cbbox(i - 1).Width + 10
                locy = 40
            End If
            cbbox(i).Location = New Point(locx, locy)
            For j = 0 To UBound(combolists(i))
                cbbox(i).Items.Add(combolists(i)(j))
            Next
            cbbox(i).Text = combolists(i)(0)
            nf.Controls.Add(cbbox(i))
            AddHandler cbbox(i).SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
        Next

        Dim lab(1) As Label
        Dim dt() As String = {"從", "到"}
        For i = 0 To 1
            dtp(i) = New DateTimePicker
            dtp(i).Enabled = False
            dtp(i).Width = dtp(i).Width * 2 / 3
            nf.Controls.Add(dtp(i))
            lab(i) = New Label
            lab(i).Text = dt(i)
            lab(i).AutoSize = True
            nf.Controls.Add(lab(i))
        Next

        ' Vertical offset that centres the 從/到 labels on combo 0's row, so they line up with the
        ' pickers placed at the combo's top.
        Dim ytcb As Integer = cbbox(0).Location.Y + cbbox(0).Height / 2 - lab(0).Height / 2

        lab(0).Location = New Point(cbbox(0).Location.X + cbbox(0).Width + 10, ytcb)
        dtp(0).Location = New Point(lab(0).Location.X + lab(0).Width + 2, cbbox(0).Location.Y)

        lab(1).Location = New Point(dtp(0).Location.X + dtp(0).Width + 10, ytcb)
        dtp(1).Location = New Point(lab(1).Location.X + lab(1).Width + 2, cbbox(0).Location.Y)

        btn = New Button
        btn.Text = "套用"
        btn.Location = New Point(dtp(1).Location.X + dtp(1).Width + 5, cbbox(0).Location.Y)
        btn.AutoSize = True
        btn.Enabled = False
        AddHandler btn.Click, AddressOf btn_Click
        nf.Controls.Add(btn)

        '===================================================
        bPanel.Dock = DockStyle.None
        ' Hidden panel docked to fill the form. Its size gives the client area used to size
        ' bPanel, which is undocked so the filter rows above it stay visible.
        Dim bw As New Panel
        nf.Controls.Add(bw)
        bw.Dock = DockStyle.Fill
        bw.Visible = False
        bPanel.Location = New Point(0, nf.Height / 9)
        bPanel.Size = New Size(bw.Width, bw.Height - bPanel.Location.Y)

        leftLabel.Text = "淨" & vbCrLf &
                            "值" & vbCrLf &
                            "變" & vbCrLf &
                            "化" & vbCrLf &
                            "累" & vbCrLf &
                            "計"
        rightLabel.Text = "練習次數索引"
        setColorByBrightness()

        ' A title without 學習歷程 comes from infoLabel_MouseClick, for example "練習年月: 2018/01, ...".
        ' Mid from char 6 drops the "練習年月: " prefix, giving "2018/01" and a range of 2018/01/01 to
        ' 2018/01/31. "練習年度: 2018" gives 2018/01/01 to 2018/12/31.
        If InStr(title, "學習歷程") = 0 Then
            Dim tstr As String = Mid(Split(title, ",")(0), 6).Trim()
            Dim y As String = "", m As String = ""
            y = Mid(tstr, 1, 4)
            If InStr(tstr, "/") <> 0 Then
                m = Mid(tstr, 6)
                dtp(0).Value = New Date(y, m, 1)
                ' The last day of the month is found by parsing the first day, adding one month
                ' and stepping back one day, so leap-year Februaries come out right.
                Dim ddd As DateTime = DateTime.Parse(tstr & "/01")
                ddd = ddd.AddMonths(1).AddDays(-1)
                dtp(1).Value = New Date(ddd.Year, ddd.Month, ddd.Day)
            Else
                dtp(0).Value = New Date(y, 1, 1)
                dtp(1).Value = New Date(y, 12, 31)
            End If

            nf.BringToFront()
            ' The window opens already in date-range mode, with the pickers enabled before the
            ' click, so filterNreDraw applies the range instead of only enabling the controls.
            cbbox(0).SelectedIndex = 3
            dtp(0).Enabled = True
            dtp(1).Enabled = True
            btn.Enabled = True
            btn.PerformClick()
        End If
    End Sub

    Sub btn_Click(sender As Object, e As EventArgs)
        Dim tb As Button = CType(sender, Button)
        filterNreDraw()
    End Sub

    Public Overrides Sub nf_FormLoad(sender As Object, e As EventArgs)
        Dim fn As String = decDir & tPracHisEnc_FN
        Dim articles() As String = Nothing
        ' Reads the history from the decDir path first; only when that returns Nothing does it
        ' fall back to PracticeHis_FN.
        If getPracHis(fn, articles) Is Nothing Then
            getPracHis(PracticeHis_FN, Nothing)
        End If

        ' Sized to one slot per history entry so showsdpr and modifyPracHis can index sdpr by the
        ' same position as pracHis.
        ReDim sdpr(UBound(pracHis))
        ' With no history, one placeholder record without ":" is added so the chart has a point.
        ' filterNreDraw skips such records because it only keeps strings that contain ":".
        If UBound(pracHis) = -1 OrElse pracHis(0) = "" Then
            ReDim Preserve phdata(UBound(phdata) + 1)
            phdata(UBound(phdata)) = {"000000", 0}
        Else
            PracHisTophData(pracHis)
            ' Spacing derived from chart width and record count, e.g. width 605 with 20 records
            ' gives floor(600/20) = 30, minus Dgap.
            checkDGAPMaxMin(Math.Floor((pbx.Width - 5) / (phdata.Length)) - Dgap)
        End If
        zoomchart()
        ' The constructor may already have chosen date-range mode before the data was loaded, so
        ' the filter is applied again here.
        If cbbox(0).SelectedIndex = 3 Then
            filterNreDraw()
        End If

        If bEnough = False Then
            setForeColorWhenBackColorTooDark(bPanel, True)
        End If
    End Sub

    Public Overrides Sub sethLabels(ByRef dt()() As Object, ByVal DGap As Single)
        Dim labx As Label
        Dim vTotCapital As Integer = 0
        Dim yyy, ddd As String
        Dim tstr As String = ""
        ' Minimum label spacing of about 30 pixels. DGap 10 gives dist 3, so only every third
        ' label stays visible.
        Dim dist As Integer = Math.Ceiling(30 / DGap)
        Dim ctarr() As String = {"當沖", "波段", "未分類", "未分類"}
        Dim fclr As Color = Color.Black
        Dim iPH As Integer = 0

        If bEnough = False Then
            fclr = Color.White
        End If

        ' The label format is chosen from the first record only; dt must hold either all plain
        ' records or all aggregated ones.
        If InStr(dt(0)(0), "|") <> 0 Then
            iPH = 1
        End If

        ' The label pool only grows; reDraw hides the surplus labels when fewer records are drawn.
        If UBound(dt) > UBound(hLab) Then
            ReDim Preserve hLab(UBound(dt))
        End If

        For i = 0 To dt.Length - 1
            If IsNothing(hLab(i)) Then
                hLab(i) = New Label
                hLab(i).ForeColor = fclr
                hLab(i).AutoSize = True
                hLab(i).Width = 5
                hPanel.Controls.Add(hLab(i))
                hLab(i).Visible = True
            End If
            labx = hLab(i)

            ' Running sum of column 1 across the labels. It gives the cumulative profit shown for
            ' plain records and the cross-check for aggregated ones.
            vTotCapital += dt(i)(1)
            If iPH = 0 Then
                ' indData is empty in month/year mode, but that mode takes the other branch. In
                ' plain mode it stops labelling once positions run past the filtered indexes.
                If indData.Length <= i Then
                    Exit For
                End If
                ' Shows the 1-based phdata index. showsdpr subtracts 1 to get the sdpr slot back.
                hLab(i).Text = indData(i) + 1

                hLab(i).Visible = True
                hLab(i).Font = prachisFont

                Dim datestr() As String = Split(dt(i)(0), ":")
                ddd = datestr(0)
                yyy = datestr(1)
                tstr = datestr(2)
                ' ctarr is indexed by type Mod 2, so an uncategorised type 2 still shows as 當沖 and
                ' type 3 as 波段. showsdpr parses this exact multi-line layout back out of Name, so
                ' both must change together.
                labx.Name = "練習類別: " & combo1items(Val(tstr)) & " (" & ctarr(Val(ddd) Mod 2) & ")" & vbCrLf &
                            "練習日期: " & getDateStrWSlashByNumStr(datestr(3)) & vbCrLf &
                            "練習盤型: " & datestr(4) & vbCrLf &
                            "資料日期: " & getDateStrWSlashByNumStr(yyy) & vbCrLf &
                            "單筆損益: " & dt(i)(1) & vbCrLf &
                            "累計損益: " & vTotCapital

                ' Removing before adding keeps one click handler per label, however often the
                ' labels are rebuilt.
                RemoveHandler hLab(i).Click, AddressOf hLab_Click
                AddHandler hLab(i).Click, AddressOf hLab_Click
            Else
                Dim datestr() As String = Split(dt(i)(0), "|")
                ddd = datestr(0)
                Dim cn As Integer = datestr(1)
                Dim vst, vtot As Single
                vst = datestr(2)
                vtot = datestr(3)
                Dim labStr As String
                ' A 6-character key is a yyyymm month group; otherwise it is a yyyy year group, as
                ' built by filterNreDraw.
                If ddd.Length = 6 Then
                    labStr = "練習年月: " & Mid(ddd, 1, 4) & "/" & Mid(ddd, 5, 2) & vbCrLf &
                         "當月練習次數: " & cn & vbCrLf &
                         "當月損益: "
                Else
                    labStr = "練習年度: " & Mid(ddd, 1, 4) & vbCrLf &
                         "當年練習次數: " & cn & vbCrLf &
                         "當年損益: "
                End If
                labx.Name = labStr & vst & vbCrLf &
                         "累積損益: " & vtot
                ' The aggregated record carries its own cumulative total; a message is shown when
                ' it differs from the sum rebuilt here.
                If vTotCapital <> vtot Then
                    MsgBox("Something Wrong?!")
                End If
                ' Aggregated labels get no click handler, since there is no single practice record
                ' to open.
                RemoveHandler hLab(i).Click, AddressOf hLab_Click
            End If

            ' Centres label i under bar i: x = vPanel.Width + 5 + DGap × i − half the label width.
            labx.Location = New Point(vPanel.Width + 5 + DGap * i - hLab(i).Width / 2, 1)
            RemoveHandler hLab(i).MouseEnter, AddressOf hLab_MouseEnter
            RemoveHandler hLab(i).MouseLeave, AddressOf hLab_MouseLeave
            AddHandler hLab(i).MouseEnter, AddressOf hLab_MouseEnter
            AddHandler hLab(i).MouseLeave, AddressOf hLab_MouseLeave

            If dist > 1 Then
                If i Mod dist = 0 Then
                Else
                    hLab(i).Visible = False
                End If
            End If

            ' The last label is always shown; the nearest earlier visible label is hidden if it
            ' lies within 1.5 label widths of it, so the two do not overlap.
            If i = UBound(dt) Then
                hLab(i).Visible = True
                For j = i - 1 To 0 Step -1
                    If hLab(j).Visible = True Then
                        If hLab(j).Location.X + hLab(j).Width * 3 / 2 >= hLab(i).Location.X Then
                            hLab(j).Visible = False
                            Exit For
                        End If
                    End If
                Next

            End If
        Next
    End Sub
    Public Overrides Sub infoLabel_MouseClick(sender As Object, e As MouseEventArgs)
        Dim dummylb As New Label
        ' An infoLabel named "?" describes an aggregated month or year. Its first three lines
        ' become the title of a new 學習歷程2, which the constructor turns into a date range.
        If infoLabel.Name = "?" Then
            Dim tstrArr() As String = Split(infoLabel.Text, vbCrLf)
            If InStr(tstrArr(0), "練習") <> 0 Then
                Dim p As Object = New 學習歷程2(800, 600, tstrArr(0) & ", " & tstrArr(1) & ", " & tstrArr(2))
                p.nf.Show()
            End If
            Exit Sub
        End If
        ' infoLabel holds the index and details the other way round from the hour labels, so they
        ' are swapped into a dummy label in the layout showsdpr expects.
        dummylb.Text = infoLabel.Name
        dummylb.Name = infoLabel.Text
        showsdpr(dummylb)

    End Sub
    Public Overrides Sub showsdpr(ByRef lb As Label)
        Try
            Dim i As Integer
            ' Text is the 1-based index written by sethLabels.
            i = CInt(lb.Text) - 1

            If UBound(sdpr) < i Then
                ReDim Preserve sdpr(i)
            End If
            ' An existing, undisposed window for this record is brought to focus instead of being
            ' opened again.
            If IsNothing(sdpr(i)) = False AndAlso IsNothing(sdpr(i)) = False AndAlso sdpr(i).IsDisposed = False Then
                sdpr(i).Focus()
                Exit Sub
            End If

            Dim indVal As Integer = cbbox(0).SelectedIndex

            ' Month and year modes show aggregated labels, so no single record is opened there.
            Select Case indVal
                Case 0, 3
                Case 1
                    Exit Sub
                Case 2
                    Exit Sub
            End Select
            '練習類別: 當沖
            '練習日期: 20171216
            '練習盤型: 上漲盤
            '資料日期: 20180119
            '單筆損益: 858
            '累計損益: 858
            Dim ctarr() As String = {"當沖", "波段"}
            Dim lstr() As String = Split(lb.Name, vbCrLf)
            Dim lstrv() As String = Split(lstr(0), ":")
            Dim lstrk() As String = Split(Trim(lstrv(1)), "(")
            Dim strV As String = Trim(Mid(lstrk(1), 1, lstrk(1).Length - 1))
            Dim timestr As String = Trim(Split(lstr(1), ":")(1))
            Dim pm As String = Trim(lstrk(0))
            Dim combo1Str As String = Trim(Split(lstr(3), ":")(1))
            Dim singleTimeVal As String = Trim(Split(lstr(2), ":")(1))
            ' Both names are turned back into indexes: the kind into its ctarr position and the
            ' item into its combo1items position.
            For j = 0 To UBound(ctarr)
                If ctarr(j) = strV Then
                    strV = j.ToString
                End If
            Next
            For j = 0 To UBound(combo1items)
                If combo1items(j) = pm Then
                    pm = j.ToString
                End If
            Next
            '選項(列表序號):日期(MMDD):練習項目index:實際日期
            Dim strParm As String = strV & ":" & combo1Str & ":" & pm & ":" & timestr & ":" & singleTimeVal
            ' The window gets the index i so it belongs to the same sdpr slot as the record.
            sdpr(i) = New 單次練習成果2(Nothing _
                                   , sdpr_w, sdpr_h, mainForm.PanelInfo, mainForm.PanelInfo.BackColor, strParm, i, Nothing, "單次練習成果", False)
            sdpr(i).Show()
        Catch ex As Exception
            Dim tstr As String = ex.ToString
            ' Any parse or window failure is only logged; the click then does nothing visible.
            sendLogStrToServer(tstr, False, False)
        End Try

    End Sub
    Public Sub nf_FormClosed3(sender As Object, e As FormClosedEventArgs)
        ' Child windows are closed before the history is serialised and written back.
        For i As Integer = 0 To sdpr.Length - 1
            If IsNothing(sdpr(i)) = False Then
                If IsNothing(sdpr(i)) = False AndAlso sdpr(i).IsDisposed = False Then
                    sdpr(i).Close()
                    sdpr(i).Dispose()
                End If
                sdpr(i) = Nothing
            End If
        Next
        ReDim sdpr(-1)
        Dim str As String = createSingleDayPracticeResult()
        writebackPracHis(str)
        For i = 0 To UBound(cbbox)
            If IsNothing(cbbox(i)) = False Then
                cbbox(i).Dispose()
            End If
        Next
        ReDim phdata(-1)
        Me.Dispose()
        practiceHistory = Nothing
    End Sub
    Public Overrides Sub setCrossPosNdraw(ind As Integer)
        ' Scrolls the chart horizontally to Dgap × floor(ind / 2), e.g. ind 7 with Dgap 12 gives
        ' 36.
        bPanel.AutoScrollPosition = New Point(Dgap * Math.Floor(ind / 2), nf.AutoScrollPosition.Y)
        showCrossPos = ind
        ' When recordstr is set, the chart held by UserFuncM.sdpr is redrawn instead of this
        ' window's filtered chart.
        If recordstr <> "" Then
            With UserFuncM.sdpr.glrc
                .drawPbx(True, Nothing)
            End With
        Else
            filterNreDraw()
        End If

    End Sub

    Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Ignores selection changes until a chart bitmap exists, including the ones made while the
        ' constructor sets defaults.
        If IsNothing(_bmp) Then
            Exit Sub
        End If
        filterNreDraw()
    End Sub
    Private Sub filterNreDraw()
        Dim cb0sel As Integer = cbbox(0).SelectedIndex
        Dim cb1sel As Integer = cbbox(1).SelectedIndex
        Dim cb2sel As Integer = cbbox(2).SelectedIndex
        Dim cb3sel As Integer = cbbox(3).SelectedIndex

        Dim idx As Integer
        Dim pm As Integer, combo1Val As Integer, combo2Val As Integer
        Dim phd()() As Object = {}
        Try
            ' pm maps the type combo to 0 當沖, 1 波段, 2 未分類 and 3 all except uncategorised.
            If cb1sel > 0 Then
                pm = cb1sel - 1
            End If

            If cbbox(0).Text = "未分類" Then
                cbbox(1).Enabled = False
                cbbox(2).Enabled = False
            Else
                cbbox(1).Enabled = True
                cbbox(2).Enabled = True
            End If

            ' Finds the combo1items position of the chosen item. If nothing matches, idx ends one
            ' past the last entry and no numeric item matches.
            If cb2sel > 0 Then
                For idx = 0 To UBound(combo1items)
                    If cbbox(2).Text = combo1items(idx) Then
                        Exit For
                    End If
                Next
                combo1Val = idx
            End If
            ' Uses the first type2str entry contained in the combo text; the record's pattern
            ' field must then equal it exactly.
            If cb3sel > 0 Then
                For i = 0 To UBound(type2str)
                    If InStr(cbbox(3).Text, type2str(i)) <> 0 Then
                        combo2Val = i
                        Exit For
                    End If
                Next
            End If
            ' The three filters are applied first for every accumulation mode. phd collects the
            ' passing records and indData their phdata positions, in the same order.
            ReDim indData(-1)
            For i = 0 To UBound(phdata)
                Dim tstr As String = phdata(i)(0)
                Dim strArr() As String
                If InStr(tstr, ":") <> 0 Then
                    strArr = Split(tstr, ":")
                    ' A record passes when its type equals pm. With pm 2, types 2 and 3 pass,
                    ' and with pm 3, only types 0 and 1 pass.
                    If cb1sel > 0 AndAlso ((pm < 3 AndAlso pm <> Val(strArr(0)) AndAlso Not (pm = 2 AndAlso Val(strArr(0)) = 3)) OrElse (pm = 3 AndAlso Val(strArr(0)) >= 2)) Then
                        Continue For
                    End If
                    ' A record passes when its item index equals the choice, or when 真實單 is chosen
                    ' and its item field starts with "r".
                    If cb2sel > 0 AndAlso (combo1Val <> Val(strArr(2))) _
                                    AndAlso (cbbox(2).Text = "真實單" AndAlso strArr(2)(0) = "r") = False Then
                        Continue For
                    End If
                    If cb3sel > 0 AndAlso type2str(combo2Val) <> strArr(4) Then
                        Continue For
                    End If
                    ReDim Preserve phd(phd.Length)
                    phd(UBound(phd)) = phdata(i)
                    ReDim Preserve indData(indData.Length)
                    indData(UBound(indData)) = i
                End If
            Next

            Dim datestrArr()() As Object = {}
            Dim indDataArr() As Integer = {}
            ' Date-range mode. The first time it is chosen it only enables the pickers and the
            ' apply button; drawing waits for 套用.
            If cb0sel = 3 Then
                If dtp(0).Enabled = False Then
                    dtp(0).Enabled = True
                    dtp(1).Enabled = True
                    btn.Enabled = True
                    Exit Sub
                End If
                Dim datestr As Date = dtp(0).Value
                Dim datestr2 As Date = dtp(1).Value
                ' Dates become yyyymmdd integers, e.g. 2018/1/5 gives 20180105, so they compare
                ' directly with field 3.
                Dim timestr As Integer = Format(datestr.Year, "0000") & Format(datestr.Month, "00") & Format(datestr.Day, "00")
                Dim timestr2 As Integer = Format(datestr2.Year, "0000") & Format(datestr2.Month, "00") & Format(datestr2.Day, "00")
                Dim difV As Integer = timestr - timestr2
                ' A start date after the end date shows a message and leaves the chart unchanged.
                If difV > 0 Then
                    MsgBox("套用的日期" & Space(1) &
                           datestr.Year & "/" &
                           datestr.Month & "/" &
                           datestr.Day & Space(1) &
                           "不應大於" & Space(1) &
                           datestr2.Year & "/" &
                           datestr2.Month & "/" &
                           datestr2.Day)
                    Exit Sub
                End If
                For i = 0 To UBound(phd)
                    Dim tstr As String = phd(i)(0)
                    Dim dtV As Integer
                    Dim strArr() As String
                    If InStr(tstr, ":") <> 0 Then
                        strArr = Split(tstr, ":")
                        dtV = CInt(strArr(3))
                        ' Both ends are inclusive.
                        If dtV - timestr >= 0 AndAlso dtV - timestr2 <= 0 Then
                            ReDim Preserve datestrArr(datestrArr.Length)
                            datestrArr(UBound(datestrArr)) = phd(i)
                            ReDim Preserve indDataArr(indDataArr.Length)
                            indDataArr(UBound(indDataArr)) = indData(i)
                        End If
                    End If
                Next
                ' indData is narrowed to the same records so the labels still carry their phdata
                ' indexes.
                ReDim indData(-1)
                indData = indDataArr
                reDraw(datestrArr)
                Exit Sub
            Else
                ' Leaving date-range mode locks the pickers again.
                dtp(0).Enabled = False
                dtp(1).Enabled = False
                btn.Enabled = False
                If cb0sel = 0 Then
                    '全部
                    reDraw(phd)
                    Exit Sub
                ElseIf cb0sel = 1 OrElse cb0sel = 2 Then
                    '0:顯示全部, 1: "每月個別累計 (月初至月底)", 2: "每年個別累計 (年初至年底)"
                    Dim pertimes As Integer = 0, vsteptot As Single = 0, vTotal As Single = 0
                    Dim ssbefore As Integer = 0
                    ' Group key length: 6 characters of the yyyymmdd practice date for months, 4
                    ' for years.
                    Dim tpri As Integer = 6
                    If cb0sel = 2 Then
                        tpri = 4
                    End If
                    For i = 0 To UBound(phd)
                        Dim tstr As String = phd(i)(0)
                        Dim dtV As Integer
                        Dim strArr() As String
                        Dim vstep As Single
                        If InStr(tstr, ":") <> 0 Then
                            strArr = Split(tstr, ":")
                            dtV = CInt(Mid(strArr(3), 1, tpri))
                            vstep = phd(i)(1)
                            ' A key greater than the current one closes the group. Groups follow
                            ' record order, so a record with a smaller key is added to the running
                            ' group. Example, monthly: 20180105 +100, 20180120 −30, 20180203 +50
                            ' emits "201801|2|70|70" when the third record arrives, and
                            ' "201802|1|50|120" at the end.
                            If dtV > ssbefore Then
                                If ssbefore > 0 Then
                                    ReDim Preserve datestrArr(datestrArr.Length)
                                    datestrArr(UBound(datestrArr)) = {ssbefore & "|" & pertimes & "|" & vsteptot & "|" & vTotal, vsteptot}
                                End If
                                ssbefore = dtV
                                pertimes = 1
                                vsteptot = vstep
                            Else
                                pertimes += 1
                                vsteptot += vstep
                            End If
                            ' The running total is updated after any emit, so each emitted
                            ' record's total covers only the groups before the new one.
                            vTotal += vstep
                        End If
                    Next
                    ' Emits the last open group. With no records, pertimes stays 0 and nothing is
                    ' drawn.
                    If pertimes > 0 Then
                        ReDim Preserve datestrArr(datestrArr.Length)
                        datestrArr(UBound(datestrArr)) = {ssbefore & "|" & pertimes & "|" & vsteptot & "|" & vTotal, vsteptot}
                    End If
                End If
                ' Aggregated records have no single source index, so indData is left empty.
                ReDim indData(-1)
                indData = indDataArr
                reDraw(datestrArr)
            End If
        Catch ex As Exception
            Dim tstr As String = ex.ToString & "=>phdata.lens=" & phdata.Length
            sendLogStrToServer(tstr, False, False)
            Exit Sub
        End Try
    End Sub
    Private Sub reDraw(ByRef phd()() As Object)

        Try
            Call drawPbx(True, phd)
            ' Labels at positions beyond the drawn records stay allocated but are hidden.
            For i = 0 To UBound(hLab)
                If i <= UBound(phd) Then
                    hLab(i).Visible = True
                Else
                    hLab(i).Visible = False
                End If
            Next
        Catch ex As Exception
            Dim tstr As String = ex.ToString
            sendLogStrToServer(tstr, False, False)
        End Try

    End Sub
    Public Sub ContextMenuStrip1_VisibleChanged(sender As Object, e As EventArgs)
        Dim ctsp As ContextMenuStrip = CType(sender, ContextMenuStrip)
        ' numOverNote −1 means no record is under the pointer, so the move and delete items are
        ' disabled.
        If numOverNote = -1 Then
            ctsp.Items(0).Enabled = False
            ctsp.Items(1).Enabled = False
        Else
            ' Records already of type 2 or 3 are uncategorised and cannot be moved there again.
            If pracHis(numOverNote)(0) = "2" OrElse pracHis(numOverNote)(0) = "3" Then
                ctsp.Items(0).Enabled = False
            Else
                ctsp.Items(0).Enabled = True
            End If
            ctsp.Items(1).Enabled = True
        End If
        ' 移回原類別 is only offered in date-range mode with a record under the pointer, and 移至未分類 is
        ' disabled in that mode. 加入真實記錄 is never disabled here.
        If cbbox(0).SelectedIndex <> 3 Then
            ctsp.Items(3).Enabled = False
        Else
            ctsp.Items(0).Enabled = False

            If numOverNote = -1 Then
                ctsp.Items(3).Enabled = False
            Else
                ctsp.Items(3).Enabled = True
            End If
        End If
    End Sub
    Private Sub 移至未分類ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Call modifyPracHis(numOverNote, 0)
        filterNreDraw()
    End Sub
    Private Sub 刪除此記錄ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Call modifyPracHis(numOverNote, 1)
        filterNreDraw()
    End Sub

    Private Sub 加入真實記錄ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim a As New addRealRecord
        a.ShowDialog()
        ' A record for pracHis is expected in phstr once the dialog closes. It is appended, phdata
        ' is rebuilt, and phstr is cleared so the next add starts empty.
        If phstr <> "" Then
            ReDim Preserve pracHis(pracHis.Length)
            pracHis(UBound(pracHis)) = phstr
            '=================================================
            '重新整理phdate
            '=================================================
            PracHisTophData(pracHis)
            filterNreDraw()
            phstr = ""
        End If
    End Sub
    Private Sub 移回原類別ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Call modifyPracHis(numOverNote, 3)
        filterNreDraw()
    End Sub
    Private Sub modifyPracHis(phind As Integer, cmd As Integer)
        Dim ostr As String = ""
        If cmd = 0 Then
            ostr = pracHis(phind)
            ' Uncategorising changes only the first character: 0 becomes 2 and 1 becomes 3, so
            ' 移回原類別 (cmd 3) can restore the original type.
            If ostr(0) = "0" Then '日內盤
                ostr = "2" & Mid(ostr, 2)
            ElseIf ostr(0) = "1" Then ' 波段盤
                ostr = "3" & Mid(ostr, 2)
            Else
                If ostr(0) = "2" OrElse ostr(0) = "3" Then
                    showMsgBox("已是未分類", MsgBoxStyle.OkOnly, Nothing)
                Else
                    showMsgBox("Err@modifyPracHis: Unsupported type?", MsgBoxStyle.OkOnly, Nothing)
                End If

                Exit Sub
            End If
            pracHis(phind) = ostr
            '=================================================
            '重新整理phdate
            '=================================================
            PracHisTophData(pracHis)
        ElseIf cmd = 1 Then
            '刪除此紀錄
            If CInt(showMsgBox("確定要刪除記錄嗎？", MsgBoxStyle.YesNo, Nothing)) = 6 Then
                ' 6 is the Yes result. sdpr is first grown to the length of pracHis so both arrays
                ' can be shifted together and stay aligned by index.
                If UBound(sdpr) < UBound(pracHis) Then
                    ReDim Preserve sdpr(UBound(pracHis))
                End If
                ' Entries after the deleted one move down one place; the duplicated last slot is
                ' then cut off by shrinking both arrays by one.
                If phind < UBound(pracHis) Then
                    For i = phind To UBound(pracHis) - 1
                        pracHis(i) = pracHis(i + 1)
                        sdpr(i) = sdpr(i + 1)
                    Next
                End If
                ReDim Preserve pracHis(pracHis.Length - 2)
                ReDim Preserve sdpr(sdpr.Length - 2)
            End If
            '=================================================
            '重新整理phdate
            '=================================================
            PracHisTophData(pracHis)
        ElseIf cmd = 3 Then
            ' Reverses cmd 0: 2 becomes 0 and 3 becomes 1. Any other type only shows a message and
            ' leaves the history unchanged.
            ostr = pracHis(phind)
            If ostr(0) = "2" Then '日內盤
                ostr = "0" & Mid(ostr, 2)
            ElseIf ostr(0) = "3" Then ' 波段盤
                ostr = "1" & Mid(ostr, 2)
            Else

                showMsgBox("Err@modifyPracHis: Unsupported type?", MsgBoxStyle.OkOnly, Nothing)

                Exit Sub
            End If
            pracHis(phind) = ostr
            '=================================================
            '重新整理phdate
            '=================================================
            PracHisTophData(pracHis)
        End If
    End Sub
End Class
