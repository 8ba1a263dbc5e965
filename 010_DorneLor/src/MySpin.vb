''' <summary>
''' The constructor just calls InitializeComponent; nothing else is defined here.
''' </summary>
Public Class MySpin

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
