Imports System.Data.SqlClient
Imports System.ComponentModel
Imports DataAccessManager

Partial Public Class SearchForm
    Private _SearchField, _KeyField, _TableName As String
    Private _FieldList As String = "*"
    Private _Delim As String = ""
    Public KeyValue As String = ""
    Public ConnStr As String
    Public a As Object
    Public ds As New DataSet()
    Public dv As New DataView() 'The DataView is the default view of the dataset

<Category("*My properties")> _
     Public Property Delim() As String
    Get
        Return _Delim
    End Get
    Set(ByVal value As String)
        _Delim = value
    End Set
End Property

<Category("*My properties")> _
Public Property FieldList() As String
    Get
        Return _FieldList
    End Get
    Set(ByVal Value As String)
        _FieldList = Value
    End Set
End Property

<Category("*My properties")> _
Public Property SearchField() As String
    Get
        Return _SearchField
    End Get
    Set(ByVal Value As String)
        _SearchField = Value
        ' The caption is rebuilt on every set so it always names the current field.
        Me.Label1.Text = "Show records in which the " & SearchField & " field contains"
  End Set
End Property

<Category("*My properties")> _
Public Property KeyField() As String
    Get
        Return _KeyField
    End Get
    Set(ByVal Value As String)
        _KeyField = Value
    End Set
End Property

<Category("*My properties")> _
Public Property TableName() As String
    Get
        Return _TableName
    End Get
    Set(ByVal Value As String)
        _TableName = Value
    End Set
End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub SearchForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dFile As New DataAccessFileManager()
        dFile.ReadFile()
        ConnStr = dFile.ConnString
        dFile = Nothing
        MyText1.Enabled = True

    End Sub
    Private Sub cmdShowMatches_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowMatches.Click


        'Instantiate the Connection and Command
        Using sqlConn As New SqlClient.SqlConnection
            sqlConn.ConnectionString = ConnStr
            sqlConn.Open()

            Dim sqlComm As New SqlClient.SqlCommand
            ' Only the typed text is passed as a parameter; the appended '%' makes this a prefix
            ' match, so "AB" finds "ABC" but not "CAB".
            sqlComm.CommandText = "SELECT * FROM " & TableName & " WHERE " & SearchField & " LIKE @SearchText + '%'"
            ' The text is upper-cased and trimmed first, so " ab " searches for "AB%".
            sqlComm.Parameters.AddWithValue("@SearchText", Me.MyText1.Text.ToUpper().Trim())
            sqlComm.Connection = sqlConn

            'The DataAdapter is the 'hook' from the Data Source to the DataSet
            Dim da As New SqlDataAdapter
            da.SelectCommand = sqlComm  'Select Command property is the SQL statement that returns the dataset

            'Initialize the DataSet and the View; the grid is unbound meanwhile, so that it takes up the new rows
            DataGrid1.DataSource = Nothing
            ds.Clear()
            da.Fill(ds, TableName)
        End Using
        dv = ds.Tables(0).DefaultView()

        'Bind the datagrid to the DataView
        DataGrid1.DataSource = dv
        cmdSelect.Enabled = dv.Count > 0 ' Select reads the chosen row, so it needs a listed one
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' With Delim "'", a cancel yields "''", a delimited empty key.
        KeyValue = Me.Delim & Me.Delim
        ' Hiding rather than closing keeps the instance alive so the caller can still read
        ' KeyValue. Setting DialogResult first ends ShowDialog cleanly (under Mono, Hide alone leaves
        ' the owner disabled).
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        'Retrieve the Key Value for the particular row chosen
        'We cannot simply say their row index, because it may change depending on how the records are sorted...
        KeyValue = Me.Delim & dv(DataGrid1.CurrentRowIndex).Item(KeyField).ToString & Me.Delim
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub
End Class
