' A combo box that fills itself from a database table. Once TableName, ValueName and DisplayName
' are set, LoadData reads a connection string, selects those two columns sorted by the display
' column, and binds the rows as the list's data source, display member and value member.
Partial Public Class FormControls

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
        Enabled = True
        Tag = "SELFLOADING"
    End Sub

    Public Sub LoadData()
        ' An empty TableName makes LoadData do nothing, so any data source bound earlier stays in
        ' place.
        If TableName <> "" Then
            Dim DA As New DataAccessManager.DataAccessFileManager
            DA.ReadFile()
            Dim ConStr As String = DA.ConnString
            DA = Nothing

            Dim oDA As System.Data.SqlClient.SqlDataAdapter
            Dim oDT As System.Data.DataTable
            ' For example, ValueName Id, DisplayName Name and TableName Country give SELECT
            ' Id,Name FROM Country ORDER BY Name.
            Dim strSQL As String = "SELECT " & Me.ValueName & "," & Me.DisplayName & " FROM " & Me.TableName & " ORDER BY " & Me.DisplayName

            oDA = New System.Data.SqlClient.SqlDataAdapter(strSQL, ConStr)
            oDT = New System.Data.DataTable()
            ' Fill opens and closes the connection itself, so no connection object is managed
            ' here.
            oDA.Fill(oDT)
            Me.DataSource = oDT
            ' These member names must match the column names the query returns.
            Me.DisplayMember = Me.DisplayName
            Me.ValueMember = Me.ValueName
            oDA = Nothing
        End If
    End Sub
End Class

End Class
