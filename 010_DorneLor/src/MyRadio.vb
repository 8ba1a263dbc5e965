''' <summary>
''' New instances are set up solely through a call to InitializeComponent.
''' </summary>
Public Class MyRadio

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
