Partial Class MyCombo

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


    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.Enabled = False
        Me.ComboBox1.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'MyCombo
        '
        Me.Controls.Add(Me.ComboBox1)
        Me.Name = "MyCombo"
        Me.Size = New System.Drawing.Size(242, 23)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
