''' <summary>
''' Creating an instance runs InitializeComponent; no other behavior is added here.
''' </summary>
Public Class MyCombo

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
