''' <summary>
''' A "?" label that shows msgstr as its tool tip. The two constructors with a parent add the
''' label to that parent.
''' </summary>
Public Class helpLabel
    Inherits Label

    Private tip As New ToolTip
    Private _msgstr As String = ""

    Public Property msgstr As String
        Get
            Return _msgstr
        End Get
        Set(ByVal value As String)
            _msgstr = value
            tip.SetToolTip(Me, value)
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Me.Text = "?"
        Me.AutoSize = True
        Me.ForeColor = Color.Blue
        Me.Cursor = Cursors.Help
        tip.AutoPopDelay = 30000
    End Sub

    Public Sub New(ByVal parent As Control, ByVal text As String)
        Me.New()
        msgstr = text
        parent.Controls.Add(Me)
    End Sub

    Public Sub New(ByVal parent As Control, ByVal text As String, ByVal location As Point)
        Me.New(parent, text)
        Me.Location = location
    End Sub
End Class
