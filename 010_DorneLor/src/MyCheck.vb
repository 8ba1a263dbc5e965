''' <summary>
''' Constructs its instance by calling InitializeComponent, with no further setup of its own.
''' </summary>
Public Class MyCheck

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
