Option Strict Off
Option Explicit On 

''' <summary>
''' Wraps one SQL Server connection for reading a record by key, listing keys in descending pages,
''' and running caller-supplied SQL. GetRecord and GetKeys bracket table and column names through
''' QuoteName and pass values as parameters, then fill a DataSet through an adapter that opens and
''' closes the connection itself. SaveRecord opens the connection explicitly and closes it in
''' Finally. Each query replaces the ds field.
''' </summary>
Public Class DataAccessClass
    Public conn As SqlClient.SqlConnection
    Private ds As DataSet
    Public Sub New()
        conn = New SqlClient.SqlConnection("Server=localhost;Database=Northwind;UID=sa;PWD=;")
    End Sub

    Public Function GetRecord(ByVal pTable As String, ByVal pKeyField As String, ByVal pKeyValue As String) As DataSet

        Dim sql As String
        Dim da As SqlClient.SqlDataAdapter
        sql = "SELECT * FROM " & QuoteName(pTable) & " WHERE " & QuoteName(pKeyField) & "=@keyValue"

        Dim cmd As New SqlClient.SqlCommand(sql, conn)
        cmd.Parameters.Add(New SqlClient.SqlParameter("@keyValue", pKeyValue))
        da = New SqlClient.SqlDataAdapter(cmd)
        ds = New DataSet
        da.Fill(ds)
        Return ds

    End Function

    Public Function SaveRecord(ByVal pCmd As String) As String
        Dim res As String = "Ok"
        Try
            Dim cmd As New SqlClient.SqlCommand(pCmd, conn)
            cmd.CommandType = CommandType.Text
            conn.Open()
            cmd.ExecuteNonQuery()
        Catch e As Exception
            ' Any exception, including a failed Open, is reported only as this string.
            res = "Update failed"
        Finally
            conn.Close()
        End Try
        Return res
    End Function


    Public Function GetKeys(ByVal pTopRecord As String, ByVal pTable As String, ByVal pKeyField As String, _
           ByVal pNumRecs As Integer) As Array

        ' The bound is the upper index, so there are pNumRecs+1 slots, and TOP leaves at least the
        ' last one Nothing.
        Dim keys(pNumRecs) As String
        Dim whereClause As String = ""
        Dim keyField As String = QuoteName(pKeyField)
        ' An empty pTopRecord starts from the highest key; otherwise the page starts at that key,
        ' inclusive.
        If pTopRecord <> "" Then
            whereClause = " WHERE " & keyField & "<=@topRecord"

        End If
        Dim sql As String = "SELECT TOP " & pNumRecs.ToString & " " & keyField & " FROM " & QuoteName(pTable) & whereClause & _
                " ORDER BY " & keyField & " DESC"
        Dim cmd As New SqlClient.SqlCommand(sql, conn)
        If pTopRecord <> "" Then
            cmd.Parameters.Add(New SqlClient.SqlParameter("@topRecord", pTopRecord))
        End If
        Dim da As New SqlClient.SqlDataAdapter(cmd)
        ds = New DataSet
        da.Fill(ds)
        Dim row As DataRow, i As Integer = 0
        For Each row In ds.Tables(0).Rows
            keys(i) = row.Item(0)
            i += 1
        Next
        Return keys
    End Function

    Private Function QuoteName(ByVal pName As String) As String
        Dim parts() As String = pName.Split("."c)
        Dim i As Integer
        For i = 0 To parts.Length - 1
            Dim p As String = parts(i).Trim()
            ' An already bracketed part is unwrapped first so it is not quoted twice, e.g.
            ' "dbo.[My]]Tab]" becomes "[dbo].[My]]Tab]".
            If p.Length >= 2 AndAlso p.StartsWith("[") AndAlso p.EndsWith("]") Then
                p = p.Substring(1, p.Length - 2).Replace("]]", "]")
            End If
            parts(i) = "[" & p.Replace("]", "]]") & "]"
        Next
        Return String.Join(".", parts)
    End Function


End Class
