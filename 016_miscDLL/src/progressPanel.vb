''' <summary>
''' A busy panel placed over a form while background work runs: a message label (Name "label"), a marquee
''' progress bar (Name "progressbar", cntDown), a cancel button (tbutton, Name "cancel") and a help label (Name "hl").
''' </summary>
Public Class progressPanel
    Inherits Panel

    Public isStopped As Boolean = False
    Public tbutton As Button
    Private lbl As Label
    Private pbar As ProgressBar
    Private hl As helpLabel

    Public Sub New(ByVal w As Integer, ByVal h As Integer, ByVal msg As String)
        MyBase.New()
        Me.Width = w
        Me.Height = h
        Me.BorderStyle = BorderStyle.FixedSingle
        lbl = New Label With {.Name = "label", .Text = msg, .AutoSize = False, .TextAlign = ContentAlignment.MiddleCenter,
                              .Location = New Point(5, 5), .Size = New Size(w - 10, h / 3)}
        pbar = New ProgressBar With {.Name = "progressbar", .Style = ProgressBarStyle.Marquee, .MarqueeAnimationSpeed = 30,
                                     .Location = New Point(10, lbl.Bottom + 5), .Size = New Size(w - 20, 20)}
        tbutton = New Button With {.Name = "cancel", .Text = "取消", .AutoSize = True}
        tbutton.Location = New Point(w / 2 - tbutton.Width / 2, pbar.Bottom + 10)
        hl = New helpLabel(Me, "按 [取消] 可中止背景工作。") With {.Name = "hl"}
        hl.Location = New Point(tbutton.Right + 5, tbutton.Top)
        Me.Controls.AddRange(New Control() {lbl, pbar, tbutton})
        AddHandler tbutton.Click, Sub() isStopped = True
    End Sub

    ''' <summary>
    ''' msg replaces the message. value, when above 0, switches the bar to a 0-100 value; 0 keeps
    ''' it running as a marquee. flag enables the cancel button. mode is the caller's stage
    ''' (1 start, 2 loading, 3 finishing) and is kept in Tag.
    ''' </summary>
    Public Sub updateLblText(ByVal msg As String, ByVal value As Integer, ByVal flag As Boolean, ByVal mode As Integer)
        lbl.Text = msg
        If value > 0 Then
            pbar.Style = ProgressBarStyle.Continuous
            pbar.Value = Math.Min(value, pbar.Maximum)
        Else
            pbar.Style = ProgressBarStyle.Marquee
        End If
        tbutton.Enabled = flag
        Me.Tag = mode
        Me.Refresh()
    End Sub

    Public Sub stopProgressBar()
        isStopped = True
        pbar.Style = ProgressBarStyle.Continuous
        pbar.Value = 0
    End Sub
End Class
