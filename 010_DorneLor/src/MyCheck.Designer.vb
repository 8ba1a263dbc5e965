Partial Class MyCheck

    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then

            If Not (components Is Nothing) Then
                components.Dispose()
            End If

        End If

        MyBase.Dispose(disposing)


    End Sub

    'UserControl overrides dispose to clean up the component list.


    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(0, 0)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabIndex = 0
        '
        'MyCheck
        '
        Me.Controls.Add(Me.CheckBox1)
        Me.Name = "MyCheck"
        Me.Size = New System.Drawing.Size(264, 24)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
