' Shared client helpers and a base dialog form. The module keeps a sender name and a
' connection-error text, and can send a log string to the server over a short-lived TCPCli
' connection. baseSimpleFormClass sizes and centres a form, closes it on Escape, and builds an
' OK/Cancel button panel whose handlers set DialogResult. It can also relay a message through the
' server, and it rescales its child controls when the form is resized. Resizing depends on
' form_Load having recorded the starting size; each later resize scales by the ratio to the
' previous size and then records the new one.
Imports System.Windows.Forms.Label
Public Module miscfuncs
    Public sender As String = ""    'by each reference need to define it
    Public sockErrStr As String = "無法連至伺服器, 請檢查您的網路或是伺服器目前無回應。"

    ''' <summary>
    ''' Each call opens a new connection, optionally shows the text first, sends it tagged with the
    ''' module-level sender, and disconnects afterwards whatever the reply.
    ''' </summary>
    Public Sub sendLogStrToServer(ByRef str As String, Optional ByVal showMSG As Boolean = False, Optional ByVal discon As Boolean = False)
        Dim cli As New TCPCliDLL.TCPCli(-1)
        Dim result As String

        If showMSG Then
            MsgBox(str)
        End If

        result = cli.tcpSendException(sender, str)
        ' The reply is evaluated as a Boolean; a reply that converts to True shows the
        ' connection-error message.
        If result Then
            MsgBox(sockErrStr)
        End If

        cli.disconnectToServer()
    End Sub

End Module

Public Class baseSimpleFormClass
    Inherits Form

    ''' <summary>
    ''' These hold the width and height recorded at load or at the last rescale, and
    ''' form_SizeChanged divides the current size by them.
    ''' </summary>
    Public toriFW, toriFH As Integer
    Public isFormCreated As Boolean
    ''' <summary>
    ''' This is set while the form is minimized, so the next size change, the restore, is skipped
    ''' without rescaling.
    ''' </summary>
    Private returnFromMM As Boolean = False

    Public Sub New(ByVal w As Integer, ByVal h As Integer, ByVal titleStr As String)
        Me.Width = w
        Me.Height = h
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ControlBox = True
        Me.HelpButton = False
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.ShowIcon = True
        Me.ShowInTaskbar = True
        Me.Text = titleStr
    End Sub

    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds a TableLayoutPanel with an OK button in column 0, an optional Cancel button in column
    ''' 1 wired to CA_Cancel_Button_Click, and an optional helpLabel in the next column. The OK
    ''' button is returned without a Click handler, so the caller must attach one.
    ''' </summary>
    Function createOKCancelButton(ByVal wpart As Integer, ByVal hpart As Integer, Optional ByVal noCancel As Boolean = False, Optional ByRef tmsg As String = Nothing) As System.Windows.Forms.Button
        Dim buttons As New TableLayoutPanel
        Dim okb As New Button

        okb.Visible = True
        okb.AutoSize = True
        okb.Text = "確定"
        buttons.Controls.Add(okb)
        buttons.SetCellPosition(okb, New TableLayoutPanelCellPosition(0, 0))

        Me.Controls.Add(buttons)
        buttons.Height = okb.Height + 5
        buttons.Width = okb.Width + 10
        Dim idx As Integer = 1
        If noCancel = False Then
            Dim cb As New Button
            cb.Visible = True
            cb.AutoSize = True
            cb.Text = "取消"
            buttons.SetCellPosition(cb, New TableLayoutPanelCellPosition(1, 0))
            buttons.Controls.Add(cb)
            buttons.Width += cb.Width

            AddHandler cb.Click, AddressOf Me.CA_Cancel_Button_Click
            idx += 1
        End If

        If Not tmsg Is Nothing Then
            Dim ctmsg As MiscDLL.helpLabel = New MiscDLL.helpLabel(buttons, tmsg)

            ctmsg.Margin = New Padding(0)
            buttons.Controls.Add(ctmsg)
            ctmsg.Dock = DockStyle.Fill
            buttons.SetCellPosition(ctmsg, New TableLayoutPanelCellPosition(idx, 0))
            buttons.Width += ctmsg.Width
        End If

        Dim newx As Single
        Dim newy As Single
        ' wpart and hpart are in 8-pixel units. If the panel would overflow, it is pulled back
        ' from the edge: for a form 400 wide, wpart 45 gives x = 360, and a 90-wide panel
        ' overflows, so x becomes 400 - 135 = 265.
        newx = wpart * 8
        newy = hpart * 8
        If newx + buttons.Width > Me.Width Then
            newx = Me.Width - (buttons.Width * 1.5)
        End If
        If newy + buttons.Height > Me.Height Then
            newy = Me.Height - (buttons.Height * 2.5)
        End If
        buttons.Location = New System.Drawing.Point(newx, newy)

        buttons.BringToFront()
        buttons.Visible = True

        Return okb
    End Function

    Public Sub SW_OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Public Sub CA_Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Function sendMsgViaServer(ByVal sender As String, ByVal receiver As String, ByVal sMsg As String)
        Dim cli As New TCPCliDLL.TCPCli(-1)
        Dim reply As String
        Dim rlist() As String
        Dim i As Integer
        Dim ok As Boolean = True

        ' receiver is used only in the message text; the server reply alone decides the outcome.
        reply = cli.tcpSendMsg(sender, sMsg, False)

        ' Removing "ok" and splitting on commas leaves non-blank pieces only for failures. "ok"
        ' yields {""} and succeeds, while "ok,unknown" yields {"", "unknown"} and shows one
        ' not-registered message; each non-blank piece shows its own message box.
        rlist = Split(reply.Replace("ok", "").Trim, ",")
        For i = 0 To UBound(rlist)
            If rlist(i).Trim <> "" Then
                If InStr(reply, "unknown") Then
                    MsgBox("收件人 '" & receiver & "' 尚未建立帳戶。")
                Else
                    MsgBox(reply)
                End If
                ok = False
            End If
        Next

        ' On success the returned value is replaced by "ok"; on failure the raw reply is returned.
        If ok Then
            MsgBox("訊息已經送出。")
            reply = "ok"
        End If

        cli.disconnectToServer()

        Return reply
    End Function


    Private Sub form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        toriFW = Me.Width
        toriFH = Me.Height
        ' isFormCreated is set only here, so size changes from the constructor, made before any
        ' baseline exists, are not scaled.
        isFormCreated = True
    End Sub

    Public Overridable Sub form_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            returnFromMM = True
            Return
        End If

        If returnFromMM Then
            '由 minimized => maxsized or normal 不處理
            returnFromMM = False
            Return
        End If

        If isFormCreated = False Then Return

        ' Ratios are relative to the previous size, e.g. going from 400 to 600 wide gives 1.5, and
        ' they are applied to each top-level control.
        Dim ratioW As Single = Me.Width / toriFW
        Dim ratioH As Single = Me.Height / toriFH

        ' The handler is detached while controls are rescaled, so any size change they cause on
        ' the form does not re-enter it; it is re-attached afterwards.
        RemoveHandler Me.SizeChanged, AddressOf Me.form_SizeChanged
        If Me.WindowState <> FormWindowState.Minimized Then
            For Each con As Control In Me.Controls()
                miscDLL.miscFuncs.setControl2FormWHL(con, ratioW, ratioH)
            Next
        End If
        AddHandler Me.SizeChanged, AddressOf Me.form_SizeChanged

        ' Updating the baseline makes the next resize scale from this size rather than from the
        ' first one.
        toriFW = Me.Width
        toriFH = Me.Height
    End Sub

End Class
