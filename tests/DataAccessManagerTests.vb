''' <summary>
''' Checks that DataAccessFileManager falls back to a default connection string when its folder has
''' no Config.txt, writes ConnString verbatim to Config.txt in the current directory, and that a
''' second manager reads the same value back. The test works in a fresh temporary folder and
''' restores the previous directory in Finally.
''' </summary>
Public Class DataAccessManagerTests
    <Fact>
    Public Sub WriteFileStoresConnStringThatReadFileReadsBack()
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Dim Before As String = CurDir()
        ChDir(Folder)
        Try
            Dim Manager As New DataAccessManager.DataAccessFileManager
            Manager.ReadFile()
            Assert.Equal("Server=(local);database=SampleData;UID=sa;PWD=;", Manager.ConnString)
            Manager.ConnString = "Server=localhost;database=Other;UID=sa;PWD=;"
            Manager.WriteFile()
            Assert.Equal(Manager.ConnString, File.ReadAllText(Path.Combine(Folder, "Config.txt")))
            Dim Reader As New DataAccessManager.DataAccessFileManager
            Reader.ReadFile()
            Assert.Equal(Manager.ConnString, Reader.ConnString)
        Finally
            ChDir(Before)
        End Try
    End Sub
End Class
