Imports System
Imports System.Data.SqlClient
Imports System.IO


Public Class DataAccessFileManager
    Public FileName As String
    Public ConnString As String

    Public Sub New()
        FileName = CurDir() & "\Config.txt"
    End Sub

    Public Sub WriteFile()
        Dim outFile As StreamWriter ' this one writes out the string
        Try
            ' The path is rebuilt from the current folder on every call, so a
            ' working-directory change after construction moves the file.
            FileName = CurDir() & "\Config.txt"
            outFile = File.CreateText(FileName) ' create the file
            outFile.Write(ConnString)
            outFile.Flush()
        Catch ex As Exception
            ' Errors are shown, not rethrown, so callers cannot tell that the write failed.
            MsgBox("File could not be created or written to." & vbCrLf & _
               "Please verify that the filename is correct, and that " & _
               "you have write permissions for the desired directory." & vbCrLf & vbCrLf & _
               "Exception: " & ex.Message) ' display the exception message if something went wrong
        Finally
            If Not (outFile Is Nothing) Then outFile.Close() ' if the stream is still open, then be sure to close it
        End Try
    End Sub

    Public Sub ReadFile()
        Dim inFile As StreamReader
        Try
            FileName = CurDir() & "\Config.txt"
            inFile = File.OpenText(FileName) ' open the file for reading
            ' Only the first line counts; an empty file yields Nothing here, not the default.
            ConnString = inFile.ReadLine() ' read the connection string from the first line of the file
        Catch ex As Exception
            ' Any failure to open or read, including a missing file, falls back to this
            ' default.
            ConnString = "Server=(local);database=SampleData;UID=sa;PWD=;"
        Finally
            If Not (inFile Is Nothing) Then inFile.Close()
        End Try
    End Sub

End Class
