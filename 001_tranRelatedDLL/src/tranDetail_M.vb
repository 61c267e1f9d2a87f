' Builds a topmost window with a grid of timed ticks (time, bid, ask, trade price, volume), read
' from a jagged array whose rows hold a six-digit time, a price and a volume. tranDetailIni
' creates the form and grid, and tranDetailIniDgv loads recent rows through filltranDetail, which
' later calls reuse to append one row at a time. The form lives in a module field, and the grid is
' found by the name "dgv", so tranDetailIni must run before filltranDetail is called.
Option Explicit On
Option Strict On

Public Module tranDetail_M
    Public tranDetail As Form '分時交易明細表Form
    Public tDtcbcnt As Integer

    '分時交易明細表重置
    Public Sub tranDetailReset()
        tDtcbcnt = 0
        If Not (tranDetail Is Nothing) Then
            If tranDetail.IsDisposed = False Then
                ' The grid is looked up by the name set in tranDetailIniDgv, so renaming it there
                ' breaks this lookup.
                Dim dgv As DataGridView = CType(tranDetail.Controls("dgv"), DataGridView)
                dgv.Rows.Clear()
            End If
        End If
    End Sub
    '分時交易明細表初始化
    Public Sub tranDetailIni(ByRef iconimg As Icon, ByVal tcbcnt As Integer, ByRef dfva As Object()())
        '分時交易明細表Form設定
        tranDetail = New Form
        tranDetail.Icon = iconimg
        tranDetail.Size = New Size(350, 400)
        tranDetail.Text = "分時交易明細表"
        tranDetail.StartPosition = FormStartPosition.CenterScreen
        tranDetail.MinimizeBox = True
        tranDetail.TopMost = True
        ' The form stays hidden while its grid is built, then is shown at the end.
        tranDetail.Visible = False
        '在分時交易明細表Form上面新增DataGridView
        Dim dgv As New DataGridView
        tranDetail.Controls.Add(dgv) '將DataGridView加到Form上
        '初始化dgv
        tranDetailIniDgv(dgv, tranDetail.Size, tcbcnt, dfva)
        dgv.Dock = DockStyle.Fill
        tranDetail.Visible = True
        tranDetail.Show()
    End Sub
    '初始化dgv
    Private Sub tranDetailIniDgv(ByRef dgv As DataGridView, ByVal tsize As Size, ByVal tcbcnt As Integer, _
                     ByRef dfva As Object()())
        With dgv
            .Name = "dgv"
            .ReadOnly = True
            .AllowUserToAddRows = False
            .ColumnHeadersVisible = True
            .RowHeadersVisible = False
            .BorderStyle = BorderStyle.FixedSingle
            .ScrollBars = ScrollBars.None
            '建立欄位
            .Columns.Add("c1", "時間")
            .Columns.Add("c2", "買價")
            .Columns.Add("c3", "賣價")
            .Columns.Add("c4", "成交價")
            .Columns.Add("c5", "量")
            '設定欄寬
            Dim i, j, colw As Integer
            ' Width is split into six units: a 350-pixel form gives 58 per unit and 87 for the
            ' time column, 319 in all.
            colw = CInt(tsize.Width / 6)
            .Columns.Item(0).Width = CInt(colw * 1.5)
            .Columns.Item(1).Width = colw * 1
            .Columns.Item(2).Width = colw * 1
            .Columns.Item(3).Width = colw * 1
            .Columns.Item(4).Width = colw * 1
            ' Only the last rows before tcbcnt are loaded, e.g. tcbcnt 250 gives j 150 and rows
            ' 151 to 249.
            If tcbcnt > 100 Then
                j = tcbcnt - 100
            End If
            '將資料帶入dgv中
            For i = j + 1 To tcbcnt - 1
                filltranDetail(i, dfva)
            Next
        End With
    End Sub
    '將資料帶入dgv中
    Public Sub filltranDetail(ByVal ind As Integer, ByRef dfva As Object()(), Optional ByVal updateInd As Boolean = True)
        Dim xh, k As Integer
        Dim dfvat As Object()()
        Dim presp, nowp As Single
        Dim tstr As String
        Dim style3u As New DataGridViewCellStyle
        Dim style3d As New DataGridViewCellStyle
        Dim style3v As New DataGridViewCellStyle
        Dim style3x As DataGridViewCellStyle
        Dim dgv As DataGridView = CType(tranDetail.Controls("dgv"), DataGridView)
        style3u.ForeColor = Color.DarkRed
        style3u.Font = New Font("Times New Roman", 10, Drawing.FontStyle.Bold)
        style3d.ForeColor = Color.DarkGreen
        style3d.Font = New Font("Times New Roman", 10, Drawing.FontStyle.Bold)
        style3v.ForeColor = Color.Black
        style3v.Font = New Font("Times New Roman", 10, Drawing.FontStyle.Bold)
        dfvat = dfva
        With dgv
            '刪除多餘的一些資料
            If .Rows.Count() > 200 Then
                For k = 0 To 100
                    .Rows.Remove(.Rows(0))
                Next
            End If
            xh = .Rows.Count() '取得既有的行數
            .Rows.Add() '新增加一行資料
            .CurrentCell = .Item(0, xh) '定位到新增行
            ' An index past the array end is clamped to its last row.
            If ind >= dfvat.Length Then ind = dfvat.Length - 1
            ' Pads the time to six digits, so 93015 becomes "093015" and shows as "09:30:15".
            tstr = Format(dfvat(ind)(0), "000000")
            .Item(0, xh).Value = Mid(tstr, 1, 2) + ":" + Mid(tstr, 3, 2) + ":" + Mid(tstr, 5, 2)
            nowp = CSng(dfvat(ind)(1))
            ' Row 0 has no previous price, so bid and ask both show the current price and no
            ' colour is set.
            If ind = 0 Then
                .Item(1, xh).Value = nowp
                .Item(2, xh).Value = nowp
            Else
                presp = CSng(dfvat(ind - 1)(1))
                ' Bid takes the lower and ask the higher of previous and current price; the trade
                ' price is dark red on a rise, dark green on a fall, black when unchanged.
                If presp < nowp Then
                    .Item(1, xh).Value = presp
                    .Item(2, xh).Value = nowp
                    style3x = style3u
                Else
                    .Item(1, xh).Value = nowp
                    .Item(2, xh).Value = presp
                    If presp > nowp Then
                        style3x = style3d
                    Else
                        style3x = style3v
                    End If
                End If
                .Item(3, xh).Style = style3x
            End If
            .Item(3, xh).Value = nowp
            .Item(4, xh).Value = dfvat(ind)(2)
            xh = xh + 1
        End With
    End Sub
End Module
