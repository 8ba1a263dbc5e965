' A strongly typed ADO.NET DataSet holding a single table, Countries, with one required string
' column, Country. The outer class creates that table in InitClass, or rebuilds it from a
' serialized XML schema or from an XML reader and merges the data in. InitVars must run after any
' step that replaces the table, so the cached table and column fields point at the objects now in
' the collections. CountriesDataTable produces CountriesRow objects through NewRowFromBuilder and
' re-raises the base row events as typed events carrying a CountriesRowChangeEvent.
Option Strict Off
Option Explicit On

<System.ComponentModel.ToolboxItem(True), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Serializable()> _
Public Class dsCountries
    Inherits DataSet

    Private tableCountries As CountriesDataTable

#Region " Public Constructors "

    Public Sub New()
        MyBase.New()
        Me.InitClass()
        ' The handler is attached after InitClass, and SchemaChanged acts only on removals, so
        ' adding the initial table does not trigger a rebind.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Deserialization constructor: the schema travels as an XML string under the XmlSchema key,
    ''' and the row data is restored afterwards by GetSerializationData.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New()
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If Not (strSchema Is Nothing) Then
            Dim ds As New DataSet()
            Dim schemaReader As New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema))
            ' Clearing the resolver stops the reader from fetching external resources while it
            ' parses the embedded schema.
            schemaReader.XmlResolver = Nothing
            ds.ReadXmlSchema(schemaReader)
            If Not (ds.Tables("Countries") Is Nothing) Then
                ' The copy constructor transfers only table-level settings, not columns; the
                ' Country column arrives through the Merge below.
                Me.Tables.Add(New CountriesDataTable(ds.Tables("Countries")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add creates the columns that the empty typed table lacks;
            ' InitVars then binds columnCountry to the column that Merge created.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' No schema string was stored, so the default table and column layout is built
            ' instead.
            Me.InitClass()
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler1 As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Tables.CollectionChanged, schemaChangedHandler1
        AddHandler Relations.CollectionChanged, schemaChangedHandler1
    End Sub

#End Region

#Region " DataTable Properties "

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Countries() As CountriesDataTable
        Get
            Return Me.tableCountries
        End Get
    End Property

#End Region

#Region " Public DataSet Methods "

    Overrides Public Function Clone() As DataSet
        ' The base clone holds its own table objects, so InitVars re-reads Countries from the
        ' clone's Tables collection and refreshes its cached fields.
        Dim cln As dsCountries = CType(MyBase.Clone, dsCountries)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from serializing the Tables collection, because the typed
    ''' class defines them itself.
    ''' </summary>
    Overrides Protected Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Overrides Protected Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Overrides Protected Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        ' Reset removes the existing tables, so the Countries table is recreated from the freshly
        ' read DataSet rather than merged into the old one.
        Me.Reset()
        Dim ds As New DataSet()
        ds.ReadXml(reader)
        If Not (ds.Tables("Countries") Is Nothing) Then
            Me.Tables.Add(New CountriesDataTable(ds.Tables("Countries")))
        End If
        Me.DataSetName = ds.DataSetName
        Me.Prefix = ds.Prefix
        Me.Namespace = ds.Namespace
        Me.Locale = ds.Locale
        Me.CaseSensitive = ds.CaseSensitive
        Me.EnforceConstraints = ds.EnforceConstraints
        Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
        Me.InitVars()
    End Sub

    Overrides Protected Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' The writer leaves the stream at its end; rewinding to 0 lets XmlSchema.Read parse the
        ' schema from the start.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

#End Region

#Region " Friend Methods "

    ''' <summary>
    ''' Re-looks up the table by name; if no table named Countries exists, the field and the
    ''' Countries property become Nothing.
    ''' </summary>
    Friend Sub InitVars()
        ' update me tableCountries - initialize table Countries.
        Me.tableCountries = CType(MyBase.Tables("Countries"), CountriesDataTable)
        If Not (Me.tableCountries Is Nothing) Then
            Me.tableCountries.InitVars()
        End If
    End Sub

#End Region

#Region " Private Methods "

    Private Sub InitClass()
        Me.DataSetName = "dsCountries"
        Me.Prefix = ""
        Me.Namespace = "http://www.tempuri.org/dsCountries.xsd"
        ' Fixed culture and case-insensitive comparison govern sorting, filtering and unique
        ' checks on the Country strings.
        Me.Locale = New System.Globalization.CultureInfo("en-US")
        Me.CaseSensitive = False
        Me.EnforceConstraints = True
        ' add me tableCountries - initialize table Countries.
        Me.tableCountries = New CountriesDataTable()
        MyBase.Tables.Add(Me.tableCountries)
    End Sub

    Private Function ShouldSerializeCountries() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only removals matter: after a table is removed, InitVars clears or re-points tableCountries
    ''' so it never refers to a table outside the collection.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

#End Region

#Region " Defined DataTables "

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class CountriesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnCountry As DataColumn

#Region " DataTable Events "

        Public Event CountriesRowDeleting As CountriesRowChangeEventHandler

        Public Event CountriesRowDeleted As CountriesRowChangeEventHandler

        Public Event CountriesRowChanged As CountriesRowChangeEventHandler

        Public Event CountriesRowChanging As CountriesRowChangeEventHandler

#End Region

#Region " Public Constructors "

        Friend Sub New()
            MyBase.New("Countries")
            Me.InitClass()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            ' Each setting is copied only when it differs from the source DataSet's value;
            ' otherwise the new table inherits it from the DataSet it joins. The source table must
            ' belong to a DataSet, because table.DataSet is dereferenced.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                MyBase.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                MyBase.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                MyBase.Namespace = table.Namespace
            End If
            MyBase.Prefix = table.Prefix
            MyBase.MinimumCapacity = table.MinimumCapacity
            MyBase.DisplayExpression = table.DisplayExpression
        End Sub

#End Region

#Region " DataTable Properties "

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count includes rows marked Deleted until AcceptChanges removes them.
                Return MyBase.Rows.Count
            End Get
        End Property

#End Region

#Region " Friend Properties "

        Friend ReadOnly Property CountryColumn() As DataColumn
            Get
                Return Me.columnCountry
            End Get
        End Property

#End Region

#Region " Indexers "

        Default Public ReadOnly Property Item(ByVal index As Integer) As CountriesRow
            Get
                ' Every row is a CountriesRow, so the cast holds; an index outside 0 to Count-1
                ' throws from the Rows collection.
                Return CType(Me.Rows(index), CountriesRow)
            End Get
        End Property

#End Region

#Region " Public DataTable Methods "

        Overloads Public Sub AddCountriesRow(ByVal row As CountriesRow)
            Me.Rows.Add(row)
        End Sub

        Overloads Public Function AddCountriesRow(ByVal Country As String) As CountriesRow
            ' NewRow goes through NewRowFromBuilder, so it yields a CountriesRow; the
            ' single-element ItemArray fills the one Country column by position.
            Dim rowCountriesRow As CountriesRow = CType(Me.NewRow, CountriesRow)
            rowCountriesRow.ItemArray = New Object() {Country}
            Me.Rows.Add(rowCountriesRow)
            Return rowCountriesRow
        End Function

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Overrides Public Function Clone() As DataTable
            ' The base Clone builds the instance through CreateInstance, which is what makes this
            ' cast valid.
            Dim cln As CountriesDataTable = CType(MyBase.Clone, CountriesDataTable)
            cln.InitVars()
            Return cln
        End Function

        Overrides Protected Function CreateInstance() As DataTable
            Return New CountriesDataTable()
        End Function

#End Region

#Region " Friend Methods "

        ''' <summary>
        ''' Called after cloning or merging, when the column object may differ from the one
        ''' InitClass created.
        ''' </summary>
        Friend Sub InitVars()
            ' Init me.columnCountry - initialize column Country.
            Me.columnCountry = MyBase.Columns("Country")
        End Sub

#End Region

#Region " Private Methods "

        Private Sub InitClass()
            ' add me.columnCountry - define column Country.
            Me.columnCountry = New DataColumn("Country", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCountry)
            ' With AllowDBNull False, adding a row whose Country is DBNull is rejected when the
            ' row is added to the table.
            Me.columnCountry.AllowDBNull = False
        End Sub

#End Region

#Region " Public DataTable Methods "

        Public Function NewCountriesRow() As CountriesRow
            Return CType(MyBase.NewRow, CountriesRow)
        End Function

#End Region

#Region " Protected DataTable Methods "

        ''' <summary>
        ''' Every row this table creates, whether through NewRow, Load or Merge, comes from here,
        ''' which keeps the CountriesRow casts throughout the class valid.
        ''' </summary>
        Overrides Protected Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New CountriesRow(builder)
        End Function

        Overrides Protected Function GetRowType() As System.Type
            Return GetType(CountriesRow)
        End Function

        Overrides Protected Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            ' The base handler runs first, so untyped RowChanged subscribers see the change before
            ' the typed event is raised.
            MyBase.OnRowChanged(e)
            ' The typed event and its argument object are created only when at least one handler
            ' is attached.
            If (Not Me.CountriesRowChangedEvent Is Nothing) Then
                RaiseEvent CountriesRowChanged(Me, New CountriesRowChangeEvent(CType(e.Row, CountriesRow), e.Action))
            End If
        End Sub

        Overrides Protected Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not Me.CountriesRowChangingEvent Is Nothing) Then
                RaiseEvent CountriesRowChanging(Me, New CountriesRowChangeEvent(CType(e.Row, CountriesRow), e.Action))
            End If
        End Sub

        Overrides Protected Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            ' Same ordering as OnRowChanged: base event first, then the typed CountriesRowDeleted
            ' with the same row and action.
            MyBase.OnRowDeleted(e)
            If (Not Me.CountriesRowDeletedEvent Is Nothing) Then
                RaiseEvent CountriesRowDeleted(Me, New CountriesRowChangeEvent(CType(e.Row, CountriesRow), e.Action))
            End If
        End Sub

        Overrides Protected Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not Me.CountriesRowDeletingEvent Is Nothing) Then
                RaiseEvent CountriesRowDeleting(Me, New CountriesRowChangeEvent(CType(e.Row, CountriesRow), e.Action))
            End If
        End Sub

#End Region

#Region " Public Methods "

        Public Sub RemoveCountriesRow(ByVal row As CountriesRow)
            ' Rows.Remove detaches the row immediately instead of marking it Deleted, so no
            ' pending change is left for an update.
            Me.Rows.Remove(row)
        End Sub

#End Region

    End Class

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class CountriesRow
        Inherits DataRow

        Private tableCountries As CountriesDataTable

#Region " Friend Constructors "

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table so the Country property can reach CountryColumn without
            ' casting Table each time.
            Me.tableCountries = CType(MyBase.Table, CountriesDataTable)
        End Sub

#End Region

#Region " DataRow Properties "

        Public Property Country() As String
            Get
                ' Looks up the value by column object rather than by name; CountryColumn must be
                ' bound, which InitClass or InitVars ensures.
                Return CType(Me(Me.tableCountries.CountryColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.tableCountries.CountryColumn) = Value
            End Set
        End Property

#End Region

    End Class

#End Region

#Region " DataRow Events "

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class CountriesRowChangeEvent
        Inherits EventArgs

        ''' <summary>
        ''' Captured once in the constructor; the event object exposes the row and action read-only.
        ''' </summary>
        Private eventRow As CountriesRow

        Private eventAction As DataRowAction

#Region " DataRowChange Constructors "

        Public Sub New(ByVal row As CountriesRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

#End Region

#Region " DataRowChange Properties "

        Public ReadOnly Property Row() As CountriesRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Handler signature shared by all four typed row events of CountriesDataTable.
    ''' </summary>
    Public Delegate Sub CountriesRowChangeEventHandler(ByVal sender As Object, ByVal e As CountriesRowChangeEvent)

#End Region

End Class
