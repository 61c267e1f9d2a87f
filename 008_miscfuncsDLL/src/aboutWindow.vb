Imports System.Windows.Forms
Imports System.Drawing
Imports System.Reflection
Imports System.IO
Public Class aboutWindow
    Inherits baseSimpleFormClass
    Public Sub New()
        MyBase.New(400, 300, "")


        Dim appTitle As String

        ' Falls back to the assembly name, without its extension, when the title attribute is
        ' empty.
        If My.Application.Info.Title <> "" Then
            appTitle = My.Application.Info.Title
        Else
            appTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("關於 {0}", appTitle)

        aboutShow()
    End Sub
    Private Sub aboutShow()
        Dim i As Integer

        Dim Picture As PictureBox = New PictureBox
        Dim margin As Integer = 10
        Picture.BackgroundImage = My.Resources.profile_pic_150x150
        Picture.BackgroundImageLayout = ImageLayout.Stretch
        Picture.BorderStyle = BorderStyle.FixedSingle
        Picture.Width = Me.Width / 2
        Picture.Height = Me.Height * 4 / 5
        Me.Controls.Add(Picture)
        Picture.Location = New Point(margin, margin)
        Picture.Visible = True
        Dim ylist As String = "版本 1.9.0.1"
        Dim entry() As String = {My.Application.Info.ProductName, ylist, My.Application.Info.Copyright, My.Application.Info.CompanyName, My.Application.Info.Description}
        ' The array is untyped, so the property sets below are late-bound.
        Dim entryvalue() = {New Label, New Label, New Label, New Label, New RichTextBox}
        Dim lxl, lyl As Single
        lxl = Me.Width / 8
        ' For a 400×300 form, the row unit is 300 / (4 + 5) ≈ 33 px and each later row is 400 / 8
        ' × 3 = 150 px wide.
        lyl = Me.Height / (UBound(entryvalue) + 5)

        For i = 0 To UBound(entryvalue)

            entryvalue(i).Text = entry(i)
            ' RichTextBox has no TextAlign, so index 4 is skipped.
            If i <> 4 Then entryvalue(i).TextAlign = ContentAlignment.MiddleLeft

            If i = 0 Then
                entryvalue(i).location = New Point(Picture.Width + margin * 2, Picture.Location.Y)
            Else
                ' Each row sits lyl/8 below the bottom of the one before it. The first row keeps
                ' its default width.
                entryvalue(i).location = New Point(Picture.Width + margin * 2, entryvalue(i - 1).Location.Y + entryvalue(i - 1).Height + lyl / 8)
                entryvalue(i).width = lxl * 3

            End If
            If i = 4 Then
                entryvalue(i).height = lyl * 2.5
            Else
                entryvalue(i).height = lyl

            End If
            entryvalue(i).Visible = True
            Me.Controls.Add(entryvalue(i))

        Next

    End Sub

End Class
