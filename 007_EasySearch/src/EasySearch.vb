Imports System.Data.SqlClient

Partial Public Class EasySearch

    Dim _FieldNames As String = ""
    Dim _TableName As String = "" 'optional
    Dim _KeyField As String = ""
    Dim _KeyValue As String = ""
    Dim _OrderBy As String = ""
    Public ConnStr As String = ""
    Public ds As New DataSet

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Properties and methods"

    Public Property KeyValue() As String
        'called from calling program after select for the key of the selected record
        Get
            Return _KeyValue
        End Get
        Set(ByVal Value As String)
            _KeyValue = Value
        End Set
    End Property


    Public Property FieldNames() As String
        Get
            Return _FieldNames
        End Get
        Set(ByVal Value As String)
            _FieldNames = Value
        End Set
    End Property

    Public Property TableName() As String
        Get
            Return _TableName
        End Get
        Set(ByVal Value As String)
            _TableName = Value
        End Set
    End Property

    Public Property KeyField() As String
        Get
            Return _KeyField
        End Get
        Set(ByVal Value As String)
            _KeyField = Value    'KeyField name
        End Set
    End Property

    Public Property OrderBy() As String
        'optional fieldname(s) for the ORDER BY clause
        Get
            Return _OrderBy
        End Get
        Set(ByVal Value As String)
            _OrderBy = Value
        End Set
    End Property

#End Region

#Region "User selects row, or displays then selects, or cancels"
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' An empty key tells the caller the user cancelled.
        KeyValue = "" 'indicate that the key wasn't set
        Me.Hide()
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        'what is the selected row position?
        Dim pos As Integer = Me.BindingContext.Item(ds, TableName).Position
        ' Reads the grid's list, which the grid sorts when a column header is clicked.
        KeyValue = CType(Me.BindingContext.Item(ds, TableName), CurrencyManager).List(pos).Item(KeyField).ToString
        Me.DialogResult = DialogResult.OK ' ends ShowDialog cleanly under Mono too
        Me.Hide()
    End Sub

#End Region

#Region "Search Contents and Display Rows matching"

    Private Sub cmdShowMatches_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowMatches.Click
        Dim criteria As String = ""
        Dim searchwildcard As Control
        Dim leadingWildcard As String = ""
        Dim params As New List(Of SqlParameter)

        Try
            If chkFuzzy.Checked Then leadingWildcard = "%" ' Fuzzy search: the text may stand anywhere
            For Each searchwildcard In Me.Controls
                If searchwildcard.Name.ToUpper.StartsWith("SEARCH") Then 'this is a search wildcard
                    If searchwildcard.Text.Length > 0 Then
                        ' Parameters are numbered by how many were added so far, so each filled
                        ' box gets a distinct name: @p0, @p1, and so on.
                        Dim paramName As String = "@p" & params.Count
                        ' The part of a control's name after its six-letter "SEARCH" prefix is
                        ' used as the column name. For example, "SEARCHCity" with "Lo" typed adds
                        ' " AND City LIKE @p0", and @p0 gets "Lo%", which matches values starting
                        ' with "Lo" (with Fuzzy search ticked, "%Lo%": values containing "Lo").
                        criteria &= " AND " & searchwildcard.Name.Substring(6) & " LIKE " & paramName
                        params.Add(New SqlParameter(paramName, leadingWildcard & searchwildcard.Text & "%"))
                    End If
                End If
            Next

            If criteria.Length > 0 Then
                ' Substring(5) drops the five characters of the leading " AND " so the first
                ' condition follows WHERE directly.
                criteria = " WHERE " & criteria.Substring(5)
            End If

            ' An empty field list becomes "*" and stays set for later searches.
            If FieldNames.Length = 0 Then FieldNames = "*"

            criteria = "SELECT " & FieldNames & " FROM " & TableName & criteria
            If Not OrderBy = "" Then
                criteria &= " ORDER BY " & OrderBy
            End If

            Using dataconn As New SqlConnection
                dataconn.ConnectionString = ConnStr
                dataconn.Open()
                Dim cmd As New SqlCommand
                cmd.CommandText = criteria
                cmd.Parameters.AddRange(params.ToArray())
                cmd.Connection = dataconn
                ' Empties the previous search's rows so the grid shows only this search's results.
                ds.Clear()
                Dim da As New SqlDataAdapter
                da.SelectCommand = cmd
                da.Fill(ds, TableName)
            End Using
            If ds.Tables(TableName).Rows.Count = 0 Then
                MsgBox("No records match", MsgBoxStyle.Exclamation, Application.ProductName)
                ' Keeps Select disabled so it is never pressed against an empty table.
                Me.cmdSelect.Enabled = False
            Else
                DataGrid1.DataSource = ds
                DataGrid1.DataMember = TableName
                Me.cmdSelect.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(criteria, MsgBoxStyle.Critical, "SQL Command failed")
            Me.cmdSelect.Enabled = False ' the rows were cleared
            If Debugger.IsAttached Then Debugger.Break()
        End Try

    End Sub
#End Region

#Region "Setup Search box events and initial searchability"

    Private Sub EasySearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim efm As New DataAccessManager.DataAccessFileManager
        efm.ReadFile()
        ConnStr = efm.ConnString
        efm = Nothing
        Dim cntrl As Control
        For Each cntrl In Me.Controls
            If cntrl.Name.ToUpper.StartsWith("SEARCH") Then
                cntrl.Enabled = True 'now prepare control to be searched
            End If
        Next
    End Sub
#End Region

End Class
