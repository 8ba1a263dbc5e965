''' <summary>
''' Its only constructor calls InitializeComponent and performs no other setup.
''' </summary>
Public Class MyLabel

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
