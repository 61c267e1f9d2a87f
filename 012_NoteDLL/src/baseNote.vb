' A note panel that puts a rich text box in the top four fifths and a row of five equal-width
' buttons beneath it. The constructor fills the box with the given text, or with a bracketed
' heading built from the tag. On every resize, each child is scaled by the ratio of the new size
' to the last recorded one. Each time the panel becomes visible, its formatted text is saved, and
' a right-click opens a font dialog for the selection.
Imports System.windows.forms
Imports miscDLL

Public Class baseNote
    Inherits baseSimplePanelClass

    Public dtInd As Integer
    Public ct As String
    Public rt1 As RichTextBox
    Public lb(4) As Button
    ''' <summary>
    ''' Holds the box's RTF as captured in p_VisibleChanged, so it keeps formatting as well as text.
    ''' </summary>
    Public oriText As String = ""
    Public indexToNote As Integer = -1
    Public tagTime As String = ""
    Public ypos As Single
    ''' <summary>
    ''' The last recorded panel size, which p_SizeChanged divides the new size by to get its scaling
    ''' ratios.
    ''' </summary>
    Public twidth, theight As Integer
    ''' <summary>
    ''' Releases the base panel, the text box and all five buttons, then clears the strings.
    ''' </summary>
    Public Sub DisposeNote()
        '刪除成員
        MyBase.Dispose()
        ct = ""
        rt1.Dispose()
        For i = 0 To lb.Length - 1
            lb(i).Dispose()
        Next
        oriText = ""
        tagTime = ""
        GC.SuppressFinalize(Me)
    End Sub
    Public Sub New(ByVal tT As String, ByVal w As Integer, ByVal h As Integer, ByVal typos As Single, ByVal fc As Color, ByVal bc As Color, ByVal fn As String, ByVal fs As Integer, ByRef txt As String, ByVal dti As Integer, ByVal cti As String)
        MyBase.New(w, h)
        twidth = w
        theight = h
        tagTime = tT
        dtInd = dti
        ct = cti
        ypos = typos
        '建立文字方塊
        rt1 = New RichTextBox
        With rt1
            .Width = w
            ' For example, h = 100 gives a 80-pixel box, and the buttons get the remaining 20 (see
            ' the button height below).
            .Height = h * 4 / 5
            .BackColor = bc
            .ForeColor = fc
            .Font = New Font(fn, fs)
            If txt IsNot Nothing AndAlso txt <> "" Then
                .Text = txt
            Else
                ' A tag containing "/" is shown as is; any other tag gets the prefix. The heading ends in a
                ' line feed, as a RichTextBox keeps its lines: a CR LF would split the saved note record.
                If InStr(tagTime, "/") <> 0 Then
                    .Text = "【" & tagTime & "】" & vbLf
                Else
                    .Text = "【" & "註解@" & tagTime & "】" & vbLf
                End If
            End If
            .EnableAutoDragDrop = True
            .BorderStyle = BorderStyle.FixedSingle
            Me.Controls.Add(rt1)
            .Dock = DockStyle.Top
            AddHandler .MouseDown, AddressOf rt_MouseDown
        End With
        '控制物件
        Dim ltxt() As String = {"確認", "取消", "刪除", "字型", "大小"}
        ' For example, w = 203 gives 203 / 5 = 40.6, which Int truncates to 40, so the row ends 3
        ' pixels short of the right edge.
        Dim bw As Integer = Int(w / (UBound(lb) + 1))
        For i = 0 To UBound(lb)
            lb(i) = New Button
            lb(i).Text = ltxt(i)
            lb(i).Name = ltxt(i)
            lb(i).Padding = New Padding(0)
            lb(i).Visible = True
            lb(i).AutoSize = False
            lb(i).TextAlign = ContentAlignment.MiddleCenter
            lb(i).BackColor = Color.BurlyWood
            lb(i).Height = Me.Height - rt1.Height
            lb(i).Width = bw
            lb(i).Cursor = Cursors.Hand
            Me.Controls.Add(lb(i))
        Next
        ' Each button starts at the previous one's right edge, on the line where the text box
        ' ends.
        lb(0).Location = New Point(0, rt1.Height)

        lb(1).Location = New Point(lb(0).Width, rt1.Height)
        lb(2).Location = New Point(lb(1).Location.X + lb(1).Width, rt1.Height)
        lb(3).Location = New Point(lb(2).Location.X + lb(2).Width, rt1.Height)
        lb(4).Location = New Point(lb(3).Location.X + lb(3).Width, rt1.Height)
        rt1.Visible = True
        AddHandler Me.VisibleChanged, AddressOf p_VisibleChanged
        AddHandler Me.SizeChanged, AddressOf p_SizeChanged
    End Sub
    Private Sub p_SizeChanged(sender As System.Object, e As System.EventArgs)
        ' For example, growing from 200 to 300 wide gives a ratio of 1.5, so a 40-wide button at x
        ' = 40 becomes 60 wide at x = 60.
        Dim wpro As Single = (Me.Width) / twidth
        Dim hpro As Single = (Me.Height) / theight
        For Each c As Control In Me.Controls
            c.Width = c.Width * wpro
            c.Height = c.Height * hpro
            c.Location = New Point(c.Location.X * wpro, c.Location.Y * hpro)
        Next
        ' Storing the new size makes the next resize scale relative to the current layout rather
        ' than the first one.
        twidth = Me.Width
        theight = Me.Height
    End Sub
    Private Sub p_VisibleChanged(sender As System.Object, e As System.EventArgs)
        If sender.visible = True Then
            oriText = rt1.Rtf
        End If
    End Sub
    Private Sub rt_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        ' Only the right button acts; on OK the chosen colour and font apply to the current
        ' selection, and on cancel the selection is left as it was.
        If e.Button = MouseButtons.Right Then
            Dim sizerul As New FontDialog
            sizerul.Reset()
            sizerul.ShowColor = True
            If sizerul.ShowDialog = DialogResult.OK Then
                rt1.SelectionColor = sizerul.Color
                rt1.SelectionFont = sizerul.Font
            End If
        End If
    End Sub
End Class
