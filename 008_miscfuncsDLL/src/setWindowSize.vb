' Shows a small dialog that resizes a panel passed in by the caller, with one row each for width
' and height and ＋ and － buttons on each row. showSizeSettings builds each row as a three-cell
' TableLayoutPanel. It names the caption label after its axis and each button after axis plus
' sign. setwinsize_click reads those button names to change the shared panel by 10 px at a time,
' then finds the caption by name to show the new size. Changes apply to the panel immediately,
' before OK is pressed.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports miscDLL

Partial Public Class setWindowSize
    Inherits baseSimpleFormClass
    ''' <summary>
    ''' Holds the caller's panel; every button click resizes it directly.
    ''' </summary>
    Dim tpanel As Panel
    Public Sub New(ByRef tp As Panel)
        MyBase.New(200, 150, "設定註解視窗大小")

        tpanel = tp
        showSizeSettings()

    End Sub
    Private Sub showSizeSettings()
        Dim i As Integer
        Dim entry() As String = {"寬", "高"}
        Dim value As String
        Dim form_info_highlight_label() As Label = {New Label, New Label}

        Dim lyl, lxl As Single
        lxl = 15
        lyl = 15

        For i = 0 To UBound(entry)
            If i = 0 Then
                value = tpanel.Width
            Else
                value = tpanel.Height
            End If

            form_info_highlight_label(i).Name = entry(i)
            ' The caption shows the current size, e.g. "寬 (300): " for a 300-px-wide panel.
            form_info_highlight_label(i).Text = entry(i) & " (" & value & "): "
            form_info_highlight_label(i).TextAlign = ContentAlignment.MiddleCenter
            form_info_highlight_label(i).AutoSize = True
            form_info_highlight_label(i).Dock = DockStyle.Left

            form_info_highlight_label(i).Font = New Font("Times New Roman", 11)
            Dim tbutton(1) As Button
            tbutton(0) = New Button

            tbutton(0).Width = 50
            tbutton(0).Name = entry(i) & "+"
            tbutton(0).Text = "＋"
            tbutton(0).Margin = New Padding(0)

            tbutton(1) = New Button

            tbutton(1).Width = 50
            tbutton(1).Name = entry(i) & "-"
            tbutton(1).Text = "－"
            tbutton(1).Margin = New Padding(0)

            AddHandler tbutton(0).Click, AddressOf setwinsize_click
            AddHandler tbutton(1).Click, AddressOf setwinsize_click

            Dim tt As New TableLayoutPanel
            tt.Visible = True
            tt.Controls.Add(form_info_highlight_label(i))
            tt.Controls.Add(tbutton(0))
            tt.Controls.Add(tbutton(1))
            tt.SetCellPosition(form_info_highlight_label(i), _
                  New TableLayoutPanelCellPosition(0, 0))
            tt.SetCellPosition(tbutton(0), _
                  New TableLayoutPanelCellPosition(1, 0))
            tt.SetCellPosition(tbutton(1), _
                  New TableLayoutPanelCellPosition(2, 0))
            ' The row is wide enough for the label plus both 50-px buttons, with 10 px to spare.
            tt.Width = form_info_highlight_label(i).Width + tbutton(0).Width + tbutton(1).Width + 10
            tt.Height = tbutton(0).Height

            If i = 0 Then
                tt.Location = New Point(lxl, lyl)

            Else
                ' Rows are placed at y = 15 and y = 15 × 3 = 45.
                tt.Location = New Point(lxl, lyl * (i + 2))
            End If

            form_info_highlight_label(i).Margin = New Padding(0)
            form_info_highlight_label(i).Padding = New Padding(0)
            form_info_highlight_label(i).Visible = True
            Me.Controls.Add(tt)

        Next

        AddHandler createOKCancelButton(5, lyl * 2 / 3, True, Nothing).Click, AddressOf SW_OK_Button_Click

    End Sub
    Private Sub setwinsize_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tbutton As Button = CType(sender, Button)

        ' InStr returns the 1-based match position, which is nonzero for width buttons and treated
        ' as True. Every other name is handled as height.
        If InStr(tbutton.Name, "寬") Then
            If tbutton.Name = "寬+" Then
                tpanel.Width += 10
            ElseIf tbutton.Name = "寬-" Then
                ' Width never drops below 100 px: at 105 the － click does nothing, since 95 < 100.
                If tpanel.Width - 10 < 100 Then Exit Sub
                tpanel.Width -= 10
            End If
            miscDLL.miscFuncs.getCtrl(Me, "寬").Text = "寬 (" & tpanel.Width & "): "
        Else
            If tbutton.Name = "高+" Then
                tpanel.Height += 10
            ElseIf tbutton.Name = "高-" Then
                ' The same check keeps height at or above 80 px.
                If tpanel.Height - 10 < 80 Then Exit Sub
                tpanel.Height -= 10
            End If
            miscDLL.miscFuncs.getCtrl(Me, "高").Text = "高 (" & tpanel.Height & "): "
        End If

    End Sub
End Class
