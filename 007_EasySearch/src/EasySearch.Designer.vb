Partial Public Class EasySearch
    Inherits System.Windows.Forms.Form

    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents chkFuzzy As System.Windows.Forms.CheckBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Public WithEvents cmdShowMatches As System.Windows.Forms.Button
    Public WithEvents cmdSelect As System.Windows.Forms.Button

    Dim components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.cmdShowMatches = New System.Windows.Forms.Button
        Me.cmdSelect = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.chkFuzzy = New System.Windows.Forms.CheckBox
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(6, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(256, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Show records having the following characteristics:"
        '
        'DataGrid1
        '
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(6, 66)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(582, 255)
        Me.DataGrid1.TabIndex = 1
        '
        'cmdShowMatches
        '
        Me.cmdShowMatches.Location = New System.Drawing.Point(458, 39)
        Me.cmdShowMatches.Name = "cmdShowMatches"
        Me.cmdShowMatches.Size = New System.Drawing.Size(130, 23)
        Me.cmdShowMatches.TabIndex = 2
        Me.cmdShowMatches.Text = "Show matching records"
        '
        'cmdSelect
        '
        Me.cmdSelect.Enabled = False
        Me.cmdSelect.Location = New System.Drawing.Point(247, 326)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(48, 23)
        Me.cmdSelect.TabIndex = 3
        Me.cmdSelect.Text = "&Select"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(298, 326)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(48, 23)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "&Cancel"
        '
        'chkFuzzy
        '
        Me.chkFuzzy.Location = New System.Drawing.Point(458, 21)
        Me.chkFuzzy.Name = "chkFuzzy"
        Me.chkFuzzy.Size = New System.Drawing.Size(104, 13)
        Me.chkFuzzy.TabIndex = 5
        Me.chkFuzzy.Text = "Fuzzy search"
        '
        'EasySearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(592, 353)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkFuzzy)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSelect)
        Me.Controls.Add(Me.cmdShowMatches)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "EasySearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EasySearch inheritable form"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
