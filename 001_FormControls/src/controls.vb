Public Class FormControls

Public Class MyText : Inherits System.Windows.Forms.TextBox

    Public Sub New()
        Text = "" : Width = 200
        Enabled = False : BackColor = System.Drawing.SystemColors.ControlLight
    End Sub
    Sub EnterHandler(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        ForeColor = System.Drawing.Color.White
        BackColor = System.Drawing.Color.Blue
    End Sub
    ''' <summary>
    ''' Leaving always restores white, even if the colour before Enter was different.
    ''' </summary>
    Sub LeaveHandler(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        ForeColor = System.Drawing.Color.Black
        BackColor = System.Drawing.Color.White
    End Sub
    Sub DisableHandler(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        ' White while enabled and light grey while disabled, on every change of Enabled.
        Sender.BackColor = IIf(Sender.enabled, Color.White, SystemColors.ControlLight)
    End Sub

End Class

Public Class MyEdit : Inherits System.Windows.Forms.TextBox

    Public Sub New()
        Text = "" : Width = 200
        Multiline = True
        Enabled = False : BackColor = System.Drawing.SystemColors.ControlLight
    End Sub
    Sub EnterHandler(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        ForeColor = System.Drawing.Color.White
        BackColor = System.Drawing.Color.Blue
    End Sub
    Sub LeaveHandler(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        ForeColor = System.Drawing.Color.Black
        BackColor = System.Drawing.Color.White
    End Sub
    Sub DisableHandler(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        Sender.BackColor = IIf(Sender.enabled, Color.White, SystemColors.ControlLight)
    End Sub
End Class

Public Class MyCombo : Inherits System.Windows.Forms.ComboBox
    Public Sub New()
        Text = "" : Width = 200
        Enabled = False : BackColor = System.Drawing.SystemColors.ControlLight
    End Sub
    Sub DisableHandler(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        Sender.BackColor = IIf(Sender.enabled, Color.White, SystemColors.ControlLight)
    End Sub
End Class
Public Class MyCheck : Inherits System.Windows.Forms.CheckBox
    Public Sub New()
        Text = "" : Width = 200
        Enabled = False
    End Sub
End Class
Public Class MyRadio : Inherits System.Windows.Forms.RadioButton
    Public Sub New()
        Text = "" : Width = 200
        Enabled = False
    End Sub
End Class
Public Class MyLabel : Inherits System.Windows.Forms.Label
    Public Sub New()
        Text = "" : TextAlign = System.Drawing.ContentAlignment.MiddleRight : Height = 12
    End Sub
End Class

''' <summary>
''' Fills itself from TableName, DisplayName and ValueName when LoadData is called, and unlike the
''' other controls it starts enabled.
''' </summary>
Public Class MySelfLoadingCombo : Inherits FormControls.MyCombo

    Private _TableName As String = ""
    Public Property TableName() As String
        Get
            Return _TableName
        End Get
        Set(ByVal Value As String)
            _TableName = Value
        End Set
    End Property

    Private _DisplayName As String = ""
    Public Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
        Set(ByVal Value As String)
            _DisplayName = Value
        End Set
    End Property

    Private _ValueName As String = ""
    Public Property ValueName() As String
        Get
            Return _ValueName
        End Get
        Set(ByVal Value As String)
            _ValueName = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' The base constructor leaves it disabled; re-enabling raises EnabledChanged, so the
        ' background turns white.
        Enabled = True
        Tag = "SELFLOADING"
    End Sub

    Public Sub LoadData()
        ' With no TableName nothing is queried and the current items stay.
        If TableName <> "" Then
            Dim DA As New DataAccessManager.DataAccessFileManager
            DA.ReadFile()
            Dim ConStr As String = DA.ConnString
            DA = Nothing

            Dim oDA As System.Data.SqlClient.SqlDataAdapter
            Dim oDT As System.Data.DataTable
            ' The names are inserted as given, e.g. ValueName "Id", DisplayName "Name", TableName
            ' "Dept" gives "SELECT Id,Name FROM Dept ORDER BY Name".
            Dim strSQL As String = "SELECT " & Me.ValueName & "," & Me.DisplayName & " FROM " & Me.TableName & " ORDER BY " & Me.DisplayName

            oDA = New System.Data.SqlClient.SqlDataAdapter(strSQL, ConStr)
            oDT = New System.Data.DataTable()
            ' Fill opens the closed connection itself and closes it again afterwards.
            oDA.Fill(oDT)
            Me.DataSource = oDT
            ' These member names match the selected columns because they come from the same
            ' properties.
            Me.DisplayMember = Me.DisplayName
            Me.ValueMember = Me.ValueName
            oDA = Nothing
        End If
    End Sub
End Class

End Class
