''' <summary>
''' Fills the container with as many stacked row controls as fit its height, then loads one record
''' key into each row. On load it builds the rows, fetches keys starting at TopRecord and passes
''' them to LoadRows. Scrolling moves TopRecord and repeats the fetch and load. NumRows, TopRecord
''' and KeyList are shared between these steps, so rows must exist before LoadRows runs.
''' </summary>
Public Class RowContainer
#Region "Variables"
    Public TopRecord As String = ""
    Public KeyList() As String
    Public NumRows As Integer = 0
    Dim DAL As New DataAccess.DataAccessClass
    Dim ds As DataSet
    Private _Table As String = ""
    Private _KeyField As String
    Private _KeyValue As String

    Private sep As String = "---"
#End Region

#Region "Subs and Functions"
    Property Table() As String
        Get
            Return _Table
        End Get
        Set(ByVal value As String)
            _Table = value
        End Set
    End Property
    Property KeyField() As String
        Get
            Return _KeyField
        End Get
        Set(ByVal value As String)
            _KeyField = value
        End Set
    End Property
    Property KeyValue() As String
        Get
            Return _KeyValue
        End Get
        Set(ByVal value As String)
            _KeyValue = value
        End Set
    End Property
#End Region

#Region "Form Events"
    Private Sub RowContainer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' At least one row is always added. With a height of 100 and rows 30 high, rows 1 to 3 are
        ' placed at 0, 30 and 60, and the loop stops because a fourth row would end at 120.
        Dim RowNum As Integer = 1
        Do
            Dim NewRow As New MultiLineUserControl.UserControl1
            With NewRow
                .Name = "Row" & RowNum.ToString
                .Location = New System.Drawing.Point(1, ((RowNum - 1) * .Height))
            End With
            NumRows = RowNum
            Me.Controls.Add(NewRow)

            RowNum += 1
            If (RowNum * NewRow.Height) > Me.Height Then
                Exit Do
            End If
        Loop
        KeyList = DAL.GetKeys(TopRecord, Table, KeyField, NumRows)
        LoadRows(KeyList)
    End Sub
#End Region

#Region "Scroll Events"
    ''' <summary>
    ''' Finds each row by the "Row" plus number name that Load gave it, so KeyList needs at least
    ''' NumRows entries.
    ''' </summary>
    Public Sub LoadRows(ByVal KeyList)
        Dim RowNum As Integer = 0
        Dim MyRow As MultiLineUserControl.UserControl1
        For RowNum = 1 To NumRows
            MyRow = Me.Controls("Row" & RowNum.ToString)
            With MyRow
                .LoadRecord(KeyList(RowNum - 1))
            End With
        Next
    End Sub
    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        ' The scroll position counts records down from the highest key; past the last record the top stays.
        TopRecord = If(DAL.GetKeys("", Table, KeyField, e.NewValue + 1)(e.NewValue), TopRecord)
        KeyList = DAL.GetKeys(TopRecord, Table, KeyField, NumRows)
        LoadRows(KeyList)
    End Sub

#End Region

End Class
