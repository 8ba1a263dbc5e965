Imports System.ComponentModel
Imports System.Data.SqlClient
Imports DataAccessManager

Public Class BaseForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Properties "

    '===== Quotation mark (for Access and text files) or "" (for MSDE SQL Server =====
    Private _Delim As String = ""
    <CategoryAttribute("*My properties")> _
    Public Property Delim() As String
        Get
            Return _Delim
        End Get
        Set(ByVal Value As String)
            _Delim = Value
        End Set
    End Property
    '=================================================================================

    '===== Name of table in database =====
    Private _TableName As String
    <CategoryAttribute("*My properties")> _
    Public Property TableName() As String
        Get
            Return _TableName
        End Get
        Set(ByVal Value As String)
            _TableName = Value
        End Set
    End Property
    '====================================

    '===== Name of key field for table =====
    Private _KeyField As String
    <CategoryAttribute("*My properties")> _
    Public Property KeyField() As String
        Get
            Return _KeyField
        End Get
        Set(ByVal Value As String)
            _KeyField = Value
        End Set
    End Property
    '=======================================

    '======== Current key value for table ========
    Private _KeyValue As String
    <CategoryAttribute("*My properties")> _
    Public Property KeyValue() As String
        Get
            Return _KeyValue
        End Get
        Set(ByVal Value As String)
            _KeyValue = Value
        End Set
    End Property
    '=============================================

    '===== Keep this as "Public" =====
    Public SearchForm As Object
    '=================================

#End Region

#Region " Controls methods "

    '========= Change inputs (textbox fields on form) from reading only to editing =========
    Sub Inputs(ByVal OnOff As Boolean)

        ' OnOff is true (enable editing) or false (disable editing)

        Dim ctl As Control
        Dim str As String

        Me.SuspendLayout()
        For Each ctl In Me.Controls
            str = ctl.Name.ToUpper()

            ' Every control whose upper-case name neither starts with CMD nor contains LABEL
            ' counts as an input.
            If Not str.StartsWith("CMD") And str.IndexOf("LABEL") < 0 Then
                ' Control is a TextBox.
                ctl.Enabled = OnOff ' When OnOff = true editing is enabled. When OnOff = false editing is disabled.
            Else
                ' Control is a button or other control
                ctl.Enabled = Not OnOff ' When OnOff = true (edit button is clicked) adding is DIS-abled. When OnOff = false (cancel button is clicked) adding is enabled.
            End If

        Next ctl

        ' The loop above gives buttons the opposite of OnOff, so Save and Cancel must be set again
        ' after it.
        cmdSave.Enabled = OnOff ' if OnOff = true (edit mode) set save button enabled
        cmdCancel.Enabled = OnOff ' if OnOff = true (edit mode) set cancel button enabled

        ' In edit mode Escape triggers Cancel instead of Close. IIf returns Object, so this
        ' assignment relies on implicit conversion.
        Me.CancelButton = IIf(OnOff, cmdCancel, cmdClose) ' if edit mode then cancel button has same function as close button.
        Me.ResumeLayout()

    End Sub
    '=======================================================================================

#End Region

#Region " Data methods "

    '===== Handles data binding when the record in the data set changes =====
    Public Sub BindData()

        ' Bind each field on the form to the TableName table of ds, as Add, Save, Cancel and Delete use it.
        ' ControlName (field name) convention is txtField. For example: txtCustomerID matches CustomerID field in ds/dv

        ' The following code assumes that the fields on the form are named txtFieldName in the database.

        Dim ctl As Control ' Any control on form
        Dim str As String ' Name of datafield
        Dim FieldName As String ' name of database field

        For Each ctl In Me.Controls

            str = ctl.Name.ToUpper

            If Not str.StartsWith("CMD") And str.IndexOf("LABEL") < 0 Then

                ' The control is not a button and is not a label. 
                ' If the object isn't a button or a label, then it must be a data field.
                ' Fields that aren't names in the standard way can be added as: TextBox1.DataBindings.Add("Text", dv, "ContactFirstName")

                FieldName = ctl.Name.Substring(3) ' Field name is assumed to be the control name minus the first three letters. For example: txtStateID becomes StateID

                Try ' Fields that don't follow the naming convention throw an exception here.
                    ctl.DataBindings.Clear()
                    ' The old bindings are cleared first because adding a second "text" binding to
                    ' the same control throws. Add also throws when dv has no column named
                    ' FieldName.
                    ctl.DataBindings.Add("text", ds, TableName & "." & FieldName) ' bind field control to data
                Catch exc As Exception
                    MsgBox(FieldName & " is not a field in the current dataset", MsgBoxStyle.Critical, "Field name error")
                End Try

            End If

        Next ctl

    End Sub
    '======================================================================================================================================

#End Region

#Region " Control events "

    '========= Exits the form =========
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    '=================================

    '========= Adds a new row to the dataset, clearing all existing fields =========
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Try
            ' Clearing removes every loaded row but keeps the table schema, so the new row becomes
            ' the only row in the table.
            ds.Clear()
            Me.BindingContext(ds, TableName).AddNew() ' AddNew does not affect the database. It only clears the fields.
            Inputs(True) ' Set all input fields to ReadOnly=False so user can add a record.
        Catch exc As Exception
            MsgBox("Error:  " & exc.Message)
        End Try
    End Sub
    '=================================================================================

    '========= Turns on inputs for editing an existing record =========
    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        ' Begins the edit that Cancel undoes (Mono's binding does not begin it itself); after a Delete there is no row to edit.
        If Me.BindingContext(ds, TableName).Count > 0 Then Me.BindingContext(ds, TableName).Current.BeginEdit()
        Inputs(True)
    End Sub
    '=================================================================

    '========= Deletes current row =========
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Try
            ' Delete a record from SQL server. 
            ' Note that this deletion does not work unless the table has a primary key
            ' (delete command will not work unless primary key specified).
            Me.BindingContext(ds, TableName).RemoveAt(0)
            ' RemoveAt(0) removes the first row in the binding list, whatever the current position
            ' is. After a find that loads one row, that is the displayed record.
            Dim cbd As New SqlCommandBuilder
            cbd.DataAdapter = da
            da.DeleteCommand = cbd.GetDeleteCommand()
            da.Update(ds, TableName)
            ds.Tables(TableName).AcceptChanges()
            MsgBox("Record deleted", MsgBoxStyle.Information, "My app")
        Catch exc As Exception
            MsgBox("Error:  " & exc.Message)
            If Debugger.IsAttached Then Stop
        End Try
    End Sub
    '=======================================

    '========= Saves changes in fields to database =========
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        Try

            Me.BindingContext(ds, TableName).EndCurrentEdit() ' Must end current edit to make sure all changes get saved.
            ' With VB.NET binding, any changes to any controls bound to the current row are reflected immediately in the data table. 
            ' However, the data table row is still marked as being edited until you explicitly end the edit. This explains why the 
            ' dataset's HasChanges property still returns true. HasChanges returns true as long as any row in any table in the dsDs 
            ' dataset is still in edit mode.

            ' This line gets the records from the database
            Dim cmd As New SqlCommand
            cmd.CommandText = "SELECT * FROM " & TableName & " WHERE " & KeyField & "=@KeyValue"
            ' Only the key value is a parameter; TableName and KeyField go straight into the SQL
            ' text. The value is read from the first row of the first table, so an empty dataset
            ' throws here and the error is shown below.
            cmd.Parameters.AddWithValue("@KeyValue", ds.Tables(0).Rows(0)(KeyField))
            cmd.Connection = cn

            ' Manually create the dataadapter since we want to use dataset that 
            ' has already been created
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd

            ' This line tells the data adapter to create the update command for us
            Dim cbd As New SqlCommandBuilder
            cbd.DataAdapter = da
            ' SqlCommandBuilder builds the UPDATE from the schema the SELECT returns. The select
            ' must return a primary key or unique column, or GetUpdateCommand throws.
            da.UpdateCommand = cbd.GetUpdateCommand()

            da.Update(ds, TableName) ' Cause ds record to be updated with changed values

            ' Accept changes
            ds.Tables(TableName).AcceptChanges()

            Inputs(False) ' Turn inputs back to read only

        Catch exc As Exception
            MsgBox("Error:  " & exc.Message)
            If Debugger.IsAttached Then Debugger.Break()
        End Try

        Inputs(False)

    End Sub
    '=======================================================

    '========= Cancels changes to fields since last save. =========
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.BindingContext(ds, TableName).CancelCurrentEdit() ' Cancel editing changes and return to previous values found in dataset
            Inputs(False) ' Turn off edit mode
        Catch exc As Exception
            MsgBox("Error:  " & exc.Message)
            If Debugger.IsAttached Then Debugger.Break()
        End Try
    End Sub
    '===============================================================

    '========= Shows findform and rebinds data if a find has found a new record. =========
    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click

        ' SearchForm is late bound. It must be assigned before Find is clicked and must expose
        ' ShowDialog and KeyValue. An empty KeyValue means no record was chosen.
        SearchForm.showdialog() ' Search for a customer to display in the form

        If SearchForm.KeyValue = "" Then
            cmdEdit.Enabled = False
            cmdDelete.Enabled = False
        Else
            cmdEdit.Enabled = True
            cmdDelete.Enabled = True

            ' Connect to the database
            cn.Close()
            ' ConnectionString can only be set on a closed connection, which is why the Close
            ' comes first.
            cn.ConnectionString = ConnStr
            cn.Open()

            ' Set the delimiter and build the query
            Dim cmd As New SqlCommand
            ' If the key already starts with Delim, Delim is set to "" and stays "" for every
            ' later find. With Delim = "" the test always passes, so no quotes are added. For
            ' example, Delim = "'" and key 42 give KeyText '42', which KeyLiteralValue turns back
            ' into 42.
            Delim = IIf(SearchForm.KeyValue.ToString().StartsWith(Delim), "", Delim)
            Dim KeyText As String = Delim + SearchForm.KeyValue.ToString() + Delim
            cmd.CommandText = "SELECT * FROM " + TableName + " WHERE " + KeyField + "=@KeyValue"
            cmd.Parameters.AddWithValue("@KeyValue", KeyLiteralValue(KeyText))
            cmd.Connection = cn

            da.SelectCommand = cmd ' the form's da, which Delete builds its command from
            ' Fill adds rows to the existing TableName table, so old rows are cleared first so
            ' they don't pile up.
            If ds.Tables.Count > 0 Then
                ds.Clear()
            End If

            Try
                da.Fill(ds, TableName) ' Fill the dataset
                ' The form binds to the first table, so TableName must be the only table, or the
                ' first one, in ds.
                dv = ds.Tables(0).DefaultView ' ds table defaults to view of the first table
            Catch exc As Exception
                MsgBox(exc.Message & vbNewLine & exc.Source)
                If Debugger.IsAttached Then Debugger.Break()
                cmdEdit.Enabled = False ' nothing was found to edit or delete
                cmdDelete.Enabled = False
                Exit Sub
            End Try

            cmd = Nothing ' Destroy the commmand object

            BindData()
        End If

    End Sub
    '=================================================================================================================================================

    '===== Turns a delimited key text into its plain value =====
    Private Function KeyLiteralValue(ByVal literal As String) As String
        ' A text of two or more characters that starts and ends with the same single or double
        ' quote loses those quotes, and doubled inner quotes become single. For example,
        ' 'O''Brien' becomes O'Brien. Anything else, including an empty string or 'abc", comes
        ' back unchanged.
        If literal.Length >= 2 Then
            Dim q As Char = literal(0)
            If (q = "'"c OrElse q = """"c) AndAlso literal(literal.Length - 1) = q Then
                Return literal.Substring(1, literal.Length - 2).Replace(New String(q, 2), q.ToString())
            End If
        End If
        Return literal
    End Function
    '=======================================================

    '===== Connect to default database used for the form =====
    Private Sub BaseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ConnStr is only set here, so Find needs the form to have loaded first.
        Dim dFile As New DataAccessFileManager
        dFile.ReadFile()
        ConnStr = dFile.ConnString
        dFile = Nothing
    End Sub
    '=======================================================

#End Region

#Region " ADO stuff "

    Private cn As New SqlConnection ' SQL Server connection. Note delimiter property of form.
    Private ConnStr As String
    Public ds As New DataSet ' Dataset used to bind form to datasource
    Public dv As New DataView ' Dataview to bind data from dataset to form
    Public da As New SqlDataAdapter ' Data adapter

#End Region

End Class
