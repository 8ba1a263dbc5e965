''' <summary>
''' The record row that RowContainer stacks: 100 pixels tall and as wide as the container's row
''' area, it shows each field of one record of the container's Table on its own line.
''' </summary>
Public Class UserControl1
    Inherits System.Windows.Forms.UserControl

    Friend txtRecord As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}

    Public Sub New()
        MyBase.New()
        Height = 100
        Controls.Add(txtRecord)
    End Sub

    Private Sub UserControl1_ParentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ParentChanged
        ' The container's scroll bar takes the right edge, and rows start at x = 1.
        If Parent IsNot Nothing Then Width = Parent.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 1
    End Sub

    ''' <summary>
    ''' Reads the record of Key, taking Table and KeyField from the RowContainer this row sits in
    ''' (late bound: that part references this one). A key of Nothing shows an empty row.
    ''' </summary>
    Public Sub LoadRecord(ByVal Key As String)
        Dim Lines As New System.Text.StringBuilder
        If Key IsNot Nothing Then
            Dim Container As Object = Parent
            Dim ds As DataSet = New DataAccess.DataAccessClass().GetRecord(Container.Table, Container.KeyField, Key)
            For Each Row As DataRow In ds.Tables(0).Rows
                For Each Col As DataColumn In ds.Tables(0).Columns
                    Lines.AppendLine(Col.ColumnName & ": " & Row(Col).ToString())
                Next
            Next
        End If
        txtRecord.Text = Lines.ToString()
    End Sub
End Class
