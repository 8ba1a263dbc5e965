''' <summary>
''' Exposes TextBox1's contents through an overridden Text property, with _text mirroring the box on
''' every get and set.
''' </summary>
Public Class MyText
    Private _text As String

    Public OverRides Property Text() As String
        Get
            ' Re-read on each access, so anything typed into the box is returned.
            _text = TextBox1.Text
            Return _text
        End Get
        Set(ByVal Value As String)
            _text = Value
            TextBox1.Text = _text
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub MyText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
