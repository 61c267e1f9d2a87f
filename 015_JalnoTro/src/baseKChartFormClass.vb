' Hosts a candlestick chart (KChart) in a fixed-size dialog and keeps its layout in step with
' resizes. The subclass constructor builds the title and info labels, then calls setNLoad, which
' parses the date range, creates the chart panel and calls setKChart to load data and compute the
' current bar's summary in tdayinfo. The Load event then runs doFormLoad, which draws the chart
' and records the baseline size. Each later SizeChanged scales every control by the ratio of the
' new size to that baseline, then stores the new size as the next baseline.
Imports miscDLL.miscFuncs

Public Class baseKChartFormClass
    Inherits Form
    Public bbPanel As Panel = New Panel
    Public kc As KChart
    Public isFormCreated As Boolean = False
    Public tDateStr As String = ""
    Public practiceday As String
    Public pracmode As String
    Public tpMode As String
    Public charttype As String = ""
    Public transData As String = Nothing
    Public toriFW As Integer
    Public toriFH As Integer
    Public phind As Integer
    ''' <summary>
    ''' Summary of the current bar: open, high, low, close, volume, close minus open, high minus
    ''' low; the low starts at 999999 so any real low replaces it in the min comparison.
    ''' </summary>
    Public tdayinfo() As Single = {0, 0, 999999, 0, 0, 0, 0}
    Public tfont As Font
    Public Panel1 As New Panel
    Public Panel2 As New SplitContainer
    Public checkbox2 As New CheckBox
    Public bEnough As Boolean = True
    Public dtind As Integer
    ''' <summary>
    ''' Set while minimized so that the size event fired on restore is ignored.
    ''' </summary>
    Private returnFromMM As Boolean = False

    Private Sub myFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Try
            bbPanel.Dispose()
            kc.Dispose()
            ' tfont is the shared sdprFont (defThemeFont until Para sets it), which other windows
            ' still draw with, so it is left undisposed.
            If Panel1 IsNot Nothing Then Panel1.Dispose()
            If Panel2 IsNot Nothing Then Panel2.Dispose()
            If checkbox2 IsNot Nothing Then checkbox2.Dispose()
            tDateStr = ""
            tpMode = ""
            charttype = ""
            transData = ""
            ' Leaves an empty array rather than Nothing.
            ReDim tdayinfo(-1)
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    Public Sub New(w As Integer, h As Integer, titleStr As String)
        Me.Width = w
        Me.Height = h
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ControlBox = True
        Me.HelpButton = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = True
        Me.Text = titleStr
        ' The handler is attached here because the close handler has no Handles clause.
        AddHandler Me.FormClosed, AddressOf myFormClosed

        bbPanel.Name = "bbPanel"
        Me.Controls.Add(bbPanel)
        bbPanel.Dock = DockStyle.Fill
        bbPanel.Visible = True
    End Sub
    ''' <summary>
    ''' kc is ByRef, so when the caller passes the form's kc field, a chart created here is stored
    ''' back into that field, which doFormLoad and doFormSizeChanged then use.
    ''' </summary>
    Public Sub setKChart(ByRef kc As KChart, ByRef panel1 As Panel, startday As String)
        ' pracmode 1 selects the day chart "日"; 0 selects chart type "1"; any other value leaves
        ' charttype empty.
        If charttype = "" Then
            If CInt(pracmode) = 1 Then charttype = "日"
            If CInt(pracmode) = 0 Then charttype = "1"
        End If
        kcLayout(0).dti = dtind
        kcLayout(0).ct = charttype
        If kc Is Nothing Then
            kc = New KChart(panel1, panel1.Width, panel1.Height, kcLayout(0))
        Else
            kc.dTind = dtind
            kc.chartType = charttype
        End If
        With kc
            ' Day mode keeps the start day from the date range and uses a gap argument of 12;
            ' other modes clear the start day and use 2.
            If CInt(pracmode) = 1 Then
                setKGapRelated(kc, 12)
                .startDay = startday
            Else
                setKGapRelated(kc, 2)
                .startDay = ""
            End If
            .setMaxhScrollValue()
            .txdatestr = tDateStr
            ' In this branch the latest records are fetched from the date offset by one from
            ' tDateStr, and the new records after the last real index form one more group in
            ' curDataItems.
            If isMeetTM8Condition(tDateStr) Then
                Dim itd As String = getDateByOffset(tDateStr, 1)
                getLatestdataFromDay(kc, itd, Nothing, -999, False, False)
                .kcbaseInd = .tFVArealInd + 1  'gc2 use this index as base index to draw latest data and if day , it will use .tFVArealInd as last record
                mainForm.handletoday(kc, tdayinfo, dtind, Nothing, 0)
                If IsNumeric(.chartType) Then
                    ' Numeric chart types get one group per date: for example, if tFVArealInd was
                    ' 99 before the fetch and 104 after, the group size is 104 + 1 - 100 = 5.
                    ReDim Preserve .curDataItems(UBound(.curDataItems) + 1)
                    ReDim Preserve .curDataItemSize(UBound(.curDataItemSize) + 1)
                    .curDataItems(UBound(.curDataItems)) = tDateStr
                    .curDataItemSize(UBound(.curDataItemSize)) = .tFVArealInd + 1 - .kcbaseInd
                Else
                    ' Non-numeric (day) charts group by the first four characters of tDateStr, so
                    ' the new record either extends the last group by one or starts a group of
                    ' size 1.
                    Dim tbh As String = Mid(tDateStr, 1, 4)
                    If tbh = .curDataItems(UBound(.curDataItems)) Then
                        .curDataItemSize(UBound(.curDataItemSize)) += 1
                    Else
                        ReDim Preserve .curDataItems(UBound(.curDataItems) + 1)
                        ReDim Preserve .curDataItemSize(UBound(.curDataItemSize) + 1)
                        .curDataItems(UBound(.curDataItems)) = tbh
                        .curDataItemSize(UBound(.curDataItemSize)) = 1
                    End If
                End If

            ' With no loaded records, the summary is filled by getLatestdataFromDay itself through
            ' the tdayinfo argument.
            ElseIf .tFVArray.Length = 0 Then
                getLatestdataFromDay(kc, tDateStr, tdayinfo, -999, False, False)
            Else
                Dim ithValue As Object
                ' A day chart takes its summary from the single last real record, read through
                ' getKValue.
                If Not IsNumeric(charttype) Then
                    .kcbaseInd = .tFVArealInd
                    ithValue = .tFVArray(.kcbaseInd)
                    tdayinfo(0) = getKValue(ithValue, 0, .chartType)   'open
                    tdayinfo(1) = getKValue(ithValue, 1, .chartType)   'high
                    tdayinfo(2) = getKValue(ithValue, 2, .chartType)   'low
                    tdayinfo(3) = getKValue(ithValue, 3, .chartType)   'close
                    tdayinfo(4) = getKValue(ithValue, 4, .chartType)   'volume
                    tdayinfo(5) = tdayinfo(3) - tdayinfo(0)
                    tdayinfo(6) = tdayinfo(1) - tdayinfo(2)
                Else
                    ' Numeric charts fold the whole last group: with tFVArealInd 99 and a last
                    ' group size of 3, the records run from 97 to 99.
                    .kcbaseInd = .tFVArealInd - .curDataItemSize(UBound(.curDataItemSize)) + 1
                    For ik As Integer = .kcbaseInd To .tFVArealInd
                        ithValue = .tFVArray(ik)
                        If ik = .kcbaseInd Then
                            ' Each record is read at fields 1 to 5 as open, high, low, close and
                            ' volume; the first record gives the open, the last the close, and the
                            ' volume is summed onto the value already in tdayinfo(4).
                            tdayinfo(0) = ithValue(1)
                        End If
                        If ithValue(2) > tdayinfo(1) Then tdayinfo(1) = ithValue(2)
                        If ithValue(3) < tdayinfo(2) Then tdayinfo(2) = ithValue(3)
                        tdayinfo(3) = ithValue(4)
                        tdayinfo(4) += ithValue(5)
                    Next
                    tdayinfo(5) = tdayinfo(3) - tdayinfo(0)
                    tdayinfo(6) = tdayinfo(1) - tdayinfo(2)
                End If
            End If
            ' The info label is refreshed for the last array index, not the last real index.
            .updateKVinfoLabel(UBound(.tFVArray))
        End With
        initHscrollNwindow(kc)
    End Sub
    ''' <summary>
    ''' bEnough is only ever cleared here, and both halves of the split container are adjusted.
    ''' </summary>
    Public Sub checkBright(ByRef panel1 As Panel, ByRef panel2 As SplitContainer)
        If BrightEnough(panel1) = False Then
            bEnough = False
            setForeColorWhenBackColorTooDark(panel1, True)
        End If
        If BrightEnough(panel2) = False Then
            bEnough = False
            setForeColorWhenBackColorTooDark(panel2.Panel1, True)
            setForeColorWhenBackColorTooDark(panel2.Panel2, True)
        End If
    End Sub
    Public Sub doFormLoad()
        Try
            ' Windows whose title contains this text disable every submenu item under the third
            ' context-menu entry of the first picture box.
            If InStr(Me.Text, "顯示盤勢") Then
                With CType(kc.pbx(0).ContextMenuStrip.Items(2), ToolStripMenuItem).DropDownItems
                    For ind As Integer = 0 To .Count - 1
                        .Item(ind).Enabled = False
                    Next
                End With
            End If
            kc.ShowRecordMode = True
            kc.isshowAllRecord = True
            kc.scrollToMax = True
            kc.DrawAll(False, Nothing)
            ' The width and height recorded after the first draw are the baseline for the first
            ' resize ratio.
            toriFW = Width
            toriFH = Height
            isFormCreated = True
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    Private Sub form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        doFormLoad()
    End Sub
    Public Sub doFormSizeChanged()

        ' Minimizing exits without rescaling; the restore event is then skipped without updating
        ' toriFW and toriFH, so the next scaling is measured against the size before minimizing.
        If WindowState = FormWindowState.Minimized Then
            returnFromMM = True
            Exit Sub
        Else
            If returnFromMM Then
                returnFromMM = False
                Exit Sub
            End If
        End If
        If isMeCreated Then
            ' Ratios are relative to the previous size: going from 800 to 1000 wide gives ew =
            ' 1.25.
            Dim ew As Double = Width / toriFW
            Dim eh As Double = Height / toriFH
            If WindowState <> FormWindowState.Minimized Then
                ' Chart handlers are removed while controls are rescaled and re-added before the
                ' chart is resized and redrawn.
                If kc IsNot Nothing Then kc.removeAllHandler()
                For Each ctrl As Control In Controls
                    setControl2FormWHL(ctrl, ew, eh)
                Next
                If kc IsNot Nothing Then
                    kc.addAllHandler()
                    kc.resize(Nothing)
                    kc.DrawAll(False, Nothing)
                End If
            End If
            toriFW = Width
            toriFH = Height
        End If
    End Sub
    Private Sub form_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        doFormSizeChanged()
    End Sub
End Class
Public Class 顯示盤勢
    Inherits baseKChartFormClass
    Public Sub New(w As Integer, h As Integer, titlestr As String,
                       dom As Integer, dti As Integer, timestr As String,
                       dinfoLab() As Label, ByRef pInfo As Control)

        MyBase.New(w, h, titlestr)
        ' The first comma field goes in parentheses and the rest are rejoined with commas: "A,B,C"
        ' gives "顯示盤勢 (A): B,C", and "A" alone gives "顯示盤勢 (A):" once the trailing character is
        ' cut off.
        Dim tstr() As String = Split(titlestr, ",")
        Me.Text = "顯示盤勢 (" & tstr(0) & "): "
        For ik As Integer = 1 To UBound(tstr)
            Me.Text = Me.Text + tstr(ik) & ","
        Next
        Me.Text = Mid(Me.Text, 1, Me.Text.Length - 1)
        ShowIcon = True
        Icon = My.Resources.profile_pic_50x50

        ' The integer is stored in a string field that setKChart reads back with CInt.
        pracmode = dom
        dtind = dti
        Dim xs As Integer = 10
        Dim ys As Integer = 15

        For ik As Integer = 0 To UBound(dinfoLab)
            Me.Controls.Add(dinfoLab(ik))
            dinfoLab(ik).Font = New Font("新細明體", 10)
            dinfoLab(ik).TextAlign = ContentAlignment.MiddleLeft
            dinfoLab(ik).Location = New Point(xs, ys)
            dinfoLab(ik).BringToFront()
            ' Labels are laid out left to right at y = 15, each overlapping the previous one by 5
            ' pixels: widths of 100 put them at x = 10, 105 and 200.
            xs = xs + dinfoLab(ik).Width - 5
        Next
        tfont = sdprFont
        setNLoad(timestr)
    End Sub
    Public Sub setNLoad(ByRef timestr As String, Optional ByRef Panel1 As Panel = Nothing)
        Dim startday As String = ""
        ' A value without "~" is used as tDateStr unchanged; a value with "~" is split into start
        ' and end, each trimmed and stripped of "/".
        If InStr(timestr, "~") = 0 Then
            tDateStr = timestr
        Else
            Dim tstr() As String = Split(timestr, "~")
            startday = tstr(0).Trim().Replace("/", "")
            tDateStr = tstr(1).Trim().Replace("/", "")
        End If
        If Panel1 Is Nothing Then
            Panel1 = New Panel
            Me.bbPanel.Controls.Add(Panel1)
            Panel1.Location = New System.Drawing.Point(5, 44)
            ' The new panel fills the form minus fixed margins: a form 800 wide gives 800 - 5 - 15
            ' = 780.
            Panel1.Size = New System.Drawing.Size(Me.Width - Panel1.Location.X - 15, Me.Height - Panel1.Location.Y - 45)
            Panel1.BorderStyle = BorderStyle.FixedSingle
        End If
        ' The Panel1 passed here is the parameter, not the form's Panel1 field, while checkBright
        ' receives the form's Panel2 field.
        setKChart(kc, Panel1, startday)
        checkBright(Panel1, Panel2)
    End Sub
End Class
