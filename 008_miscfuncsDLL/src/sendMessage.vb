' Shows a compose-message form with rows for sender, receiver, title, content and attachment. On
' OK it joins the field texts with a full-width ＃ and passes them to sendMsgViaServer. sendMsg
' lays out a caption column and a value column and names each value control after its caption. The
' click handler later finds fields only by those names. The raw attachment string is kept in a
' hidden label named 夾檔. The form closes with DialogResult.OK only when the server call returns
' "ok".
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class sendMessage
    Inherits baseSimpleFormClass
    Public Sub New(ByVal tsender As String, Optional ByVal title As String = "", Optional ByRef msg As String = "", Optional ByRef attach As String = "")
        MyBase.New(400, 350, "寄送訊息")
        sender = tsender
        sendMsg(title, msg, attach)

    End Sub
    Private Sub sendMsg(ByVal title As String, ByRef msg As String, ByRef attach As String)
        Dim i As Integer
        Dim entry() As String = {"寄件人", "收件人", "標題", "內容", "附檔"}
        Dim entrylabel() As Label = {New Label, New Label, New Label, New Label, New Label}
        Dim entryvalue() = {New TextBox, New TextBox, New TextBox, New RichTextBox, New Label}

        Dim attachlabel As New Label

        attachlabel.Visible = False
        attachlabel.Text = attach
        attachlabel.Name = "夾檔"
        Me.Controls.Add(attachlabel)

        entryvalue(0).text = sender
        entryvalue(2).text = title
        entryvalue(3).text = msg

        ' The visible attachment row is a label built from the sender and message text. It stays
        ' empty when no attachment is passed.
        If (attach <> "") Then
            entryvalue(4).text = sender & "_" & msg & "_交易記錄"
            entryvalue(4).textalign = ContentAlignment.MiddleLeft
            CType(entryvalue(4), Label).BorderStyle = BorderStyle.FixedSingle

        End If

        Dim tw As Integer = Me.Width
        Dim th As Integer = Me.Height
        Dim lx1 As Integer
        Dim lxl As Single = tw / 10
        ' For a 350-px-high form the row unit is 350 / (4 + 5) ≈ 38 px. lyl and lxl drive all
        ' spacing below.
        Dim lyl As Single = th / (UBound(entry) + 5)
        Dim i1 As Integer
        For i = 0 To UBound(entry)

            Me.Controls.Add(entrylabel(i))
            entrylabel(i).Text = entry(i) & ": "
            entrylabel(i).TextAlign = ContentAlignment.MiddleLeft
            entrylabel(i).AutoSize = True
            If i = 0 Then
                entrylabel(i).Location = New Point(lxl, lyl / 2)
            Else
                If i = 4 Then
                    ' The attachment caption goes below the content row, which is two row units
                    ' tall, plus half a unit of gap.
                    i1 = entrylabel(i - 1).Location.Y + lyl * 2 + lyl / 2
                Else
                    i1 = entrylabel(i - 1).Location.Y + entrylabel(i - 1).Height + lyl / 2
                End If
                entrylabel(i).Location = New Point(lxl, i1)

            End If
            ' lx1 ends as the right edge of the widest caption, so every value control starts in
            ' one aligned column.
            If entrylabel(i).Location.X + entrylabel(i).Width > lx1 Then
                lx1 = entrylabel(i).Location.X + entrylabel(i).Width
            End If
            If i = 4 Then
                entrylabel(i).Height = lyl * 2
            End If
            entrylabel(i).Margin = New Padding(0)
            entrylabel(i).Padding = New Padding(0)
            entrylabel(i).Visible = True

        Next

        'show 值


        For i = 0 To UBound(entry)
            Me.Controls.Add(entryvalue(i))
            ' SM_OK_Button_Click finds the values by these names. The attachment display label is
            ' named 附檔, which the handler does not look up.
            entryvalue(i).name = entry(i)

            If i = 0 Then
                entryvalue(i).location = New Point(lx1 + 1, lyl / 2)
            Else
                entryvalue(i).location = New Point(lx1 + 1, entrylabel(i).Location.Y)
            End If
            entryvalue(i).width = tw - lx1 - lxl
            If i = 3 Then
                entryvalue(i).height = lyl * 2
                CType(entryvalue(i), RichTextBox).MaxLength = 255

            End If
        Next
        AddHandler createOKCancelButton(lxl, Me.Height, False, Nothing).Click, AddressOf SM_OK_Button_Click


    End Sub
    Private Sub SM_OK_Button_Click(ByVal eventsender As System.Object, ByVal e As System.EventArgs)
        Dim i1 As String = "＃" ' separator
        Dim i, i_entry As Integer
        Dim entry() As String = {"寄件人", "收件人", "標題", "內容", "夾檔"}
        Dim entryvalue As Control
        Dim valuen As String = ""
        Dim receiver, sender As String
        receiver = ""
        sender = ""
        ' The outer loop fixes the output order. Any control whose Name equals the current caption
        ' adds its text, so the hidden 夾檔 label supplies the attachment field. The unnamed caption
        ' labels never match.
        For i_entry = 0 To UBound(entry)
            For i = 0 To Controls.Count - 1
                entryvalue = Controls.Item(i)


                If entryvalue.Name = entry(i_entry) Then
                    If i_entry = 0 Then
                        sender = entryvalue.Text.Trim
                    End If
                    If i_entry = 1 Then
                        If Trim(entryvalue.Text) = "" Then
                            MsgBox("收件人尚未填入。")
                            Exit Sub
                        Else
                            receiver = entryvalue.Text.Trim
                        End If
                    End If

                    valuen = valuen & entryvalue.Text & i1


                End If
            Next
        Next

        ' Drops the trailing separator, e.g. "A＃B＃T＃C＃F＃" becomes "A＃B＃T＃C＃F".
        valuen = Mid(valuen, 1, valuen.Length - 1)


        '下列程式將傳值到server
        Try

            ' Any reply other than "ok" leaves the dialog open with no result set.
            If sendMsgViaServer(sender, receiver, valuen) <> "ok" Then
                Exit Sub
            End If


        Catch ex As Exception
            ' An exception is logged and the dialog stays open without a result.
            sendLogStrToServer(ex.ToString, False, False)
            Exit Sub
        End Try

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
