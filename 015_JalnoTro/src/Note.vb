' Builds a note panel on baseNote, passing all layout, color, font and text arguments through, and
' optionally keeps a KChart to report to. Each button in lb routes to one handler that hides the
' note and hands it to the chart, restyles rt1, or opens a size dialog.
#Region "Imports"

Imports NoteDLL
Imports miscfuncsDLL
Imports Microsoft.VisualBasic.Information
#End Region

Public Class Note
    Inherits baseNote
    ''' <summary>
    ''' Set only when src is given; receives the note itself on confirm, cancel and delete.
    ''' </summary>
    Public srcCtrl As KChart

    Public Sub New(ByVal tT As String,
                   ByVal w As Integer, ByVal h As Integer,
                   ByVal typos As Single,
                   ByVal fc As Color, Optional ByVal bc As Color = Nothing,
                   Optional ByVal fn As String = Nothing, Optional ByVal fs As Integer = 0,
                   Optional ByVal txt As String = Nothing, Optional ByRef src As KChart = Nothing,
                   Optional ByVal dti As Integer = 0,
                   Optional ByVal cti As String = Nothing)

        MyBase.New(tT,
                    w, h,
                    typos,
                    fc, bc,
                  fn, fs,
                    txt,
                  dti,
                  cti)

        If src IsNot Nothing Then
            srcCtrl = src
        End If

        Dim cLB As Integer = UBound(lb) + 1
        Dim lbw As Integer = Math.Floor(w / cLB)
        ' Buttons are told apart only by Name, so each must match a Case string to act.
        For i As Integer = 0 To UBound(lb)
            AddHandler lb(i).Click, AddressOf Button_Click
        Next

    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim cb As Button = CType(sender, Button)
        Select Case cb.Name
            Case "確認"
                Visible = False
                srcCtrl.addNote(Me)
            Case "取消"
                ' Reverting to oriText discards edits made since it was stored.
                rt1.Rtf = oriText
                Visible = False
                srcCtrl.canNote(Me)
            Case "刪除"
                Visible = False
                srcCtrl.delNote(Me)
            Case "字型"
                Dim FontDialog1 As New FontDialog
                FontDialog1.ShowColor = True
                If FontDialog1.ShowDialog() = DialogResult.OK Then
                    rt1.ForeColor = FontDialog1.Color
                    rt1.Font = FontDialog1.Font
                End If
            Case "大小"
                Dim setWS As setWindowSize = New setWindowSize(Me)
                setWS.ShowDialog()
                ' ShowDialog forms are not disposed on close, so this releases it.
                setWS.Dispose()
        End Select
    End Sub

End Class
