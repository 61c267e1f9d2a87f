' A dialog form that closes on Escape and records its size when loaded. On each later resize it
' scales every child control by the ratio of the new width and height to the previous ones, then
' keeps the new size as the baseline for the next resize.
Imports System.Windows.Forms
Public Class addCommentForm

    Public toriFW As Int32
    Public toriFH As Int32

    Public isFormCreated As Boolean

    ''' <summary>
    ''' Set when the form is minimized, so both the minimize event and the following restore event
    ''' are skipped and controls are never scaled against minimized dimensions.
    ''' </summary>
    Private returnFromMM As Boolean = False
    Public Sub New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        Me.MinimizeBox = False
        Me.MaximizeBox = False

        Me.HelpLabel1.msgstr = "※加註意見: " + vbCrLf + vbCrLf + _
                               "  目的在於和提交人交換意見，使所提之功能在過程中越趨清晰。其他使用者亦可在此表達看法，參與討論。" + vbCrLf + _
                               vbCrLf + _
                               "※私密: " + vbCrLf + _
                               vbCrLf + _
                               "  此次加註意見只有您、提交人、以及私密訊息接收人三者之間可以看得到。" + vbCrLf

    End Sub

    Private Sub addComment_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown, rt1.KeyDown, rt2.KeyDown, lb1.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            Me.Close()
        End If
    End Sub
    Private Sub form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        toriFW = Me.Width
        toriFH = Me.Height
        isFormCreated = True

    End Sub
    Public Overridable Sub form_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            returnFromMM = True
            Return
        ElseIf returnFromMM Then
            returnFromMM = False
            Return
        End If

        ' Size events before Load have a zero baseline, which would make the ratios divide by
        ' zero.
        If isFormCreated Then
            Dim sw, sh As Double
            ' Example: a width change from 400 to 500 gives sw = 1.25.
            sw = Me.Width / toriFW
            sh = Me.Height / toriFH

            ' Detached during the loop so a SizeChanged raised while scaling does not re-enter
            ' this method.
            RemoveHandler Me.SizeChanged, AddressOf form_SizeChanged
            If Me.WindowState <> FormWindowState.Minimized Then

                For Each mctrl As Control In Me.Controls
                    Call miscDLL.miscFuncs.setControl2FormWHL(mctrl, sw, sh)
                Next

            End If
            AddHandler Me.SizeChanged, AddressOf form_SizeChanged
            ' Each ratio is relative to the previous size, not the original one.
            toriFW = Me.Width
            toriFH = Me.Height

        End If
    End Sub

End Class
