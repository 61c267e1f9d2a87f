' Lists matched records in a two-column grid of period and type, and opens a cached detail window
' when a row is clicked. The click handler stores the row in eRi, runs doDgvCellClick on a
' background thread and pumps messages behind a progress panel. The worker reports back through
' its thread Name: "ok" on success or the exception text on failure. Each detail window is kept in
' sdpr by row and rebuilt only when missing or disposed.
Imports miscDLL
Imports TCPCliDLL
Imports miscfuncsDLL
Public Class showMatchList
    Inherits baseSimpleFormClass

    Private dayOrMon As Integer, dtind As Integer, sdpr() As 顯示盤勢
    ''' <summary>
    ''' tdisb holds the records; matchind maps each grid row to the index of its record in tdisb.
    ''' </summary>
    Private dgv As New DataGridView, tdisb As Object(), tcpc As TCPCli, matchind() As Integer
    Public Sub New(titlestr As String, dom As Integer, dti As Integer, ByRef tdb As Object(), ByRef mInd() As Integer)
        MyBase.New(550, 400, titlestr)
        tdisb = tdb
        matchind = mInd
        dayOrMon = dom
        dtind = dti
        am()
    End Sub
    Private Sub am()
        With dgv
            .Name = "dgv"
            .Columns.Add("c1", "時間")
            .Columns.Add("c2", "盤勢")
        End With
        Dim i As Integer, tinfo As String, ss() As String, rwind As Integer
        For i = 0 To UBound(matchind)
            dgv.Rows.Add()
            tinfo = tdisb(matchind(i))(0).trim
            ' A period value "start ~ end" has each date reformatted separately and is rejoined
            ' with " ~ ".
            If InStr(tinfo, "~") Then '歷史盤勢 period
                ss = Split(tdisb(matchind(i))(0), "~")
                tinfo = ss(0).Trim
                Dim s1 As String
                s1 = ss(1).Trim
                tinfo = getDayStrWithSlash(tinfo)
                s1 = getDayStrWithSlash(s1)
                tinfo = tinfo + " ~ " + s1
            End If
            dgv.Item(0, rwind).Value = tinfo
            dgv.Item(1, rwind).Value = getTypeStrFromTypeInd(getInfoType(dayOrMon, dtind, matchind(i), Nothing))
            rwind = rwind + 1
        Next
        With dgv
            .BorderStyle = BorderStyle.FixedSingle
            .Width = MyBase.Width
            ' Widths are converted to Integer with rounding, e.g. a width of 550 gives colW 183,
            ' then 274 and 210.
            Dim colW As Integer = .Width / 3
            .Columns(0).Width = colW * 1.5
            .Columns(1).Width = colW * 1.15
            .Height = dgv.PreferredSize.Height
            AddHandler .CellClick, AddressOf dgv_CellClick
            MyBase.Controls.Add(dgv)
            MyBase.Height = dgv.Location.Y + dgv.Height
        End With
        ' The grid keeps its trailing new-entry row, so RowCount - 2 gives one slot per data row;
        ' the click handler skips that last row for the same reason.
        ReDim sdpr(dgv.RowCount - 2)
        Me.AutoScroll = False
        Me.AutoSize = True
    End Sub
    Private Function startprogress() As progressPanel
        Dim rpp As progressPanel = New progressPanel(200, 150, "讀取中，請稍候...")
        Controls.Add(rpp)
        rpp.Location = New Point(Me.Width / 2 - rpp.Width / 2, Me.Height / 2 - rpp.Height * 2 / 3)
        rpp.BringToFront()
        rpp.Visible = True
        Return rpp
    End Function
    Private Sub stopprogress(ByRef pb As progressPanel)
        pb.stopProgressBar()
        pb.Dispose()
    End Sub
    ''' <summary>
    ''' Row index passed from the click handler to the worker thread; it is set before the thread
    ''' starts.
    ''' </summary>
    Private eRi As Integer
    Private Sub doDgvCellClick()
        Try
            Dim d As Object() = tdisb(matchind(eRi)), ci As String = d(0), vs As String = ci, dayCl As Single
            Using tcpc As New TCPCli(-1)
                If InStr(ci, "~") Then '歷史盤勢 period
                    vs = Split(ci, "~")(0)
                End If
                ' The previous close is looked up for the date returned by getDateByOffset with an
                ' offset of 1 from the period's start date.
                dayCl = getDayCloseByDatetypeNDate(tcpc, dtind, getDateByOffset(vs, 1))
            End Using
            ' Fourteen parts alternate caption and value, so indices 1, 3, 5 and 7 hold open,
            ' high, low and close. Change is close minus previous close, e.g. 101.5 and 100 give
            ' "1.50".
            Dim s() As String = {
                "昨收: " + CType(dayCl, String) + ", 開盤: ", d(3).trim,
                ", 最高: ", d(4).trim,
                ", 最低: ", d(5).trim,
                ", 收盤: ", d(6).trim,
                ", 總量: ", d(7).trim,
                ", 震幅: ", d(1).trim,
                ", 漲跌: ", Format(d(6) - dayCl, "0.00")
            }, rL() As Label
            ReDim rL(UBound(s))
            For i As Integer = 0 To 13
                rL(i) = New Label
                rL(i).AutoSize = True
                rL(i).Text = s(i)
                rL(i).Padding = New Padding(0)
                rL(i).Margin = New Padding(0)
            Next
            ' Prices above the previous close turn red and prices below turn green; an equal price
            ' keeps the default colour.
            For i As Integer = 1 To 7 Step 2
                If CSng(s(i)) > dayCl Then
                    rL(i).ForeColor = Color.Red
                ElseIf CSng(s(i)) < dayCl Then
                    rL(i).ForeColor = Color.Green
                End If
            Next
            ' The change label is coloured by comparing the close against the previous close.
            If CSng(s(7)) > dayCl Then
                rL(13).ForeColor = Color.Red
            ElseIf CSng(s(7)) < dayCl Then
                rL(13).ForeColor = Color.Green
            End If
            sdpr(eRi) = New 顯示盤勢(sdpr_w, sdpr_h, _
                                    dgv.Item(0, eRi).Value & "," & dgv.Item(1, eRi).Value, _
                                    dayOrMon, dtind, dgv.Item(0, eRi).Value, rL, mainForm.PanelInfo)
            ' A thread name can be set only once, so it acts as a one-shot result that the UI loop
            ' polls.
            Threading.Thread.CurrentThread.Name = "ok"
        Catch ex As Exception
            Threading.Thread.CurrentThread.Name = ex.ToString
        End Try
    End Sub
    Private Sub dgv_CellClick(sender As Object, e As DataGridViewCellEventArgs)
        eRi = e.RowIndex
        If eRi >= dgv.RowCount - 1 Then Exit Sub
        If sdpr(eRi) Is Nothing OrElse sdpr(eRi).IsDisposed Then
            Dim t2 As Object = New Threading.Thread(AddressOf doDgvCellClick)
            t2.IsBackground = True
            Dim pb As progressPanel
            dgv.Enabled = False
            t2.Start()
            pb = startprogress()
            ' Pumping messages lets the progress panel paint while the disabled grid blocks
            ' further clicks.
            Do While t2.Name = ""
                Application.DoEvents()
            Loop
            dgv.Enabled = True
            stopprogress(pb)
            If t2.Name <> "ok" Then
                ' A message containing this text ends the click without showing an error.
                If InStr(t2.Name, "執行緒已經中止") Then
                    Exit Sub '連線中斷
                Else
                    showMsgBox(t2.Name, MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If
            End If
        End If
        sdpr(eRi).Show()
        sdpr(eRi).Focus()
        sdpr(eRi).BringToFront()
    End Sub
End Class
