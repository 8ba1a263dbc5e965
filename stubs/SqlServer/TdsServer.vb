' STAND-IN for SQL Server, which can't be had here. A small TDS 7.4 server on 127.0.0.1:1433 that
' answers the part of the protocol that Mono's System.Data.SqlClient uses (pre-login without
' encryption, login, SQL batches, sp_executesql RPC calls, result sets, row counts, browse-mode key
' information for SqlCommandBuilder, errors) and runs the SQL on SQLite. Each *.sql script in the
' folder named by the first argument (default: databases) is one database, created fresh in memory
' at start and named after the file.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module TdsServer
    ReadOnly Databases As New Dictionary(Of String, SqliteConnection)(StringComparer.OrdinalIgnoreCase)
    ' SQL_Latin1_General_CP1_CI_AS
    ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(ByVal args As String())
        Dim Folder As String = If(args.Length > 0, args(0), "databases")
        For Each Script As String In Directory.GetFiles(Folder, "*.sql")
            Dim Conn As New SqliteConnection("Data Source=:memory:")
            Conn.Open()
            Using Cmd As New SqliteCommand(File.ReadAllText(Script), Conn)
                Cmd.ExecuteNonQuery()
            End Using
            Databases(Path.GetFileNameWithoutExtension(Script)) = Conn
        Next
        Dim Listener As New TcpListener(IPAddress.Loopback, 1433)
        Listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:1433 with " & String.Join(", ", Databases.Keys))
        Do
            Dim Client As TcpClient = Listener.AcceptTcpClient()
            Dim Worker As New Thread(AddressOf New Session(Client).Run)
            Worker.IsBackground = True
            Worker.Start()
        Loop
    End Sub

    Private Class Session
        Private ReadOnly Client As TcpClient
        Private ReadOnly Net As NetworkStream
        Private Db As SqliteConnection
        Private FmtOnly, Browse As Boolean

        Sub New(ByVal Client As TcpClient)
            Me.Client = Client
            Net = Client.GetStream()
        End Sub

        Sub Run()
            Try
                Dim Type As Byte
                Dim Payload As Byte() = ReadMessage(Type)
                Do While Payload IsNot Nothing
                    Dim Out As New MemoryStream
                    Dim W As New BinaryWriter(Out, Encoding.Unicode)
                    Try
                        Select Case Type
                            Case &H12 : PreLogin(W)
                            Case &H10 : Login(Payload, W)
                            Case &H1 : Batch(SkipHeaders(Payload), W)
                            Case &H3 : Rpc(SkipHeaders(Payload), W)
                            Case &H6 : Done(W, &HFD, &H20, 0, 0)
                            Case Else : Done(W, &HFD, 0, 0, 0)
                        End Select
                    Catch ex As Exception When Not TypeOf ex Is IOException
                        ' A request that this stand-in can't read is answered with an error.
                        Out.SetLength(0)
                        [Error](W, 50000, ex.Message)
                        Done(W, &HFD, 2, 0, 0)
                    End Try
                    Send(Out.ToArray())
                    Payload = ReadMessage(Type)
                Loop
            Catch ex As IOException
            Finally
                Client.Close()
            End Try
        End Sub

        ' One message of the client: the payloads of its packets up to the one marked end-of-message.
        Private Function ReadMessage(ByRef Type As Byte) As Byte()
            Dim Message As New MemoryStream
            Do
                Dim Header As Byte() = ReadExactly(8)
                If Header Is Nothing Then Return Nothing
                Type = Header(0)
                Dim Body As Byte() = ReadExactly(Header(2) * 256 + Header(3) - 8)
                If Body Is Nothing Then Return Nothing
                Message.Write(Body, 0, Body.Length)
                If (Header(1) And 1) = 1 Then Return Message.ToArray()
            Loop
        End Function

        Private Function ReadExactly(ByVal Count As Integer) As Byte()
            Dim Buffer(Count - 1) As Byte
            Dim Done As Integer = 0
            While Done < Count
                Dim N As Integer = Net.Read(Buffer, Done, Count - Done)
                If N = 0 Then Return Nothing
                Done += N
            End While
            Return Buffer
        End Function

        ' Tabular results go out in packets of at most 4096 bytes.
        Private Sub Send(ByVal Data As Byte())
            Dim Offset As Integer = 0, Id As Byte = 1
            Do
                ' Packets are capped at 4096 bytes here whatever packet size the client asked for
                ' at login, whereas SQL Server uses the size negotiated at login.
                Dim Size As Integer = Math.Min(4088, Data.Length - Offset)
                Dim Last As Boolean = Offset + Size = Data.Length
                Dim Header As Byte() = {&H4, If(Last, CByte(1), CByte(0)), CByte((Size + 8) >> 8), CByte((Size + 8) And &HFF), 0, 0, Id, 0}
                Net.Write(Header, 0, 8)
                Net.Write(Data, Offset, Size)
                Offset += Size : Id = CByte((Id + 1) Mod 256)
                If Last Then Exit Do
            Loop
        End Sub

        Private Shared Function SkipHeaders(ByVal Payload As Byte()) As BinaryReader
            Dim R As New BinaryReader(New MemoryStream(Payload), Encoding.Unicode)
            R.BaseStream.Position = R.ReadUInt32()
            Return R
        End Function

        Private Shared Sub PreLogin(ByVal W As BinaryWriter)
            ' VERSION, ENCRYPTION (2 = not supported), INSTOPT, MARS; then the terminator and the data.
            W.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF})
            W.Write(New Byte() {11, 0, 0, 0, 0, 0, 2, 0, 0})
        End Sub

        Private Sub Login(ByVal Payload As Byte(), ByVal W As BinaryWriter)
            ' Only the database name is taken from the login, so the user name and password are
            ' never checked and any credentials are accepted, unlike SQL Server.
            Dim Name As String = Encoding.Unicode.GetString(Payload, BitConverter.ToUInt16(Payload, 68), 2 * BitConverter.ToUInt16(Payload, 70))
            ' An empty database name selects the database of the first script loaded, whereas SQL
            ' Server falls back to the login's default database.
            If Name = "" Then Name = Databases.Keys.First()
            If Not Databases.TryGetValue(Name, Db) Then
                [Error](W, 4060, "Cannot open database """ & Name & """ requested by the login. The login failed.")
                Done(W, &HFD, 2, 0, 0)
                Return
            End If
            Dim Env As New MemoryStream, E As New BinaryWriter(Env, Encoding.Unicode)
            E.Write(CByte(1)) : BVarChar(E, Name) : BVarChar(E, "master")
            Sized(W, &HE3, Env)
            Env = New MemoryStream : E = New BinaryWriter(Env, Encoding.Unicode)
            E.Write(CByte(7)) : E.Write(CByte(5)) : E.Write(Collation) : E.Write(CByte(0))
            Sized(W, &HE3, Env)
            Env = New MemoryStream : E = New BinaryWriter(Env, Encoding.Unicode)
            E.Write(New Byte() {1, &H74, 0, 0, 4}) : BVarChar(E, "SQL Server stand-in") : E.Write(New Byte() {11, 0, 0, 0})
            Sized(W, &HAD, Env)
            Done(W, &HFD, 0, 0, 0)
        End Sub

        Private Sub Batch(ByVal R As BinaryReader, ByVal W As BinaryWriter)
            Dim Sql As String = Encoding.Unicode.GetString(R.ReadBytes(CInt(R.BaseStream.Length - R.BaseStream.Position)))
            If Execute(Sql, New List(Of SqliteParameter), W, &HFD) Then Done(W, &HFD, 0, 0, 0)
        End Sub

        ' Only sp_executesql is served: its statement, its declarations (not needed by SQLite), then
        ' the named parameters.
        Private Sub Rpc(ByVal R As BinaryReader, ByVal W As BinaryWriter)
            Dim NameLength As UShort = R.ReadUInt16()
            Dim Proc As String = If(NameLength = &HFFFF, If(R.ReadUInt16() = 10, "sp_executesql", "?"), New String(R.ReadChars(NameLength)))
            R.ReadUInt16()
            Dim Values As New List(Of SqliteParameter)
            While R.BaseStream.Position < R.BaseStream.Length
                Dim Name As String = New String(R.ReadChars(R.ReadByte()))
                R.ReadByte()
                Values.Add(New SqliteParameter(Name, ReadValue(R)))
            End While
            ' As in SQL Server, SET options given inside sp_executesql end with it.
            Dim Outer As Boolean() = {FmtOnly, Browse}
            ' Any procedure other than sp_executesql gets error 2812 here, where SQL Server would
            ' run the named stored procedure.
            If Proc.ToLower() <> "sp_executesql" Then
                [Error](W, 2812, "Could not find stored procedure '" & Proc & "'.")
                Done(W, &HFE, 2, 0, 0)
            ElseIf Execute(CStr(Values(0).Value), Values.Skip(2).ToList(), W, &HFF) Then
                W.Write(CByte(&H79)) : W.Write(0)
                Done(W, &HFE, 0, 0, 0)
            End If
            FmtOnly = Outer(0) : Browse = Outer(1)
        End Sub

        Private Shared Function ReadValue(ByVal R As BinaryReader) As Object
            Dim Type As Byte = R.ReadByte()
            Select Case Type
                Case &H30, &H32 : Return CLng(R.ReadByte())
                Case &H34 : Return CLng(R.ReadInt16())
                Case &H38 : Return CLng(R.ReadInt32())
                Case &H7F : Return R.ReadInt64()
                Case &H3E : Return R.ReadDouble()
                Case &H26, &H68, &H6D ' INTN, BITN, FLTN
                    R.ReadByte()
                    Select Case R.ReadByte()
                        Case 0 : Return DBNull.Value
                        Case 1 : Return CLng(R.ReadByte())
                        Case 2 : Return CLng(R.ReadInt16())
                        Case 4 : Return If(Type = &H6D, CDbl(R.ReadSingle()), CLng(R.ReadInt32()))
                        Case Else : Return If(Type = &H6D, R.ReadDouble(), CObj(R.ReadInt64()))
                    End Select
                Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, VARCHAR, CHAR
                    Dim Max As UShort = R.ReadUInt16()
                    R.ReadBytes(5)
                    Dim Enc As Encoding = If(Type = &HE7 OrElse Type = &HEF, Encoding.Unicode, Encoding.GetEncoding(1252))
                    If Max <> &HFFFF Then
                        Dim Length As UShort = R.ReadUInt16()
                        Return If(Length = &HFFFF, DBNull.Value, CObj(Enc.GetString(R.ReadBytes(Length))))
                    End If
                    ' Partially length-prefixed: a total length, then chunks up to one of length 0.
                    If R.ReadUInt64() = UInt64.MaxValue Then Return DBNull.Value
                    Dim Text As New MemoryStream
                    Dim Chunk As Integer = R.ReadInt32()
                    While Chunk > 0
                        Text.Write(R.ReadBytes(Chunk), 0, Chunk)
                        Chunk = R.ReadInt32()
                    End While
                    Return Enc.GetString(Text.ToArray())
                Case Else
                    Throw New NotSupportedException("Parameter type 0x" & Hex(Type) & " is not supported.")
            End Select
        End Function

        ' Runs each statement of the text with the session's SET FMTONLY and SET NO_BROWSETABLE state,
        ' writing its results; on an error writes the error and the closing DONE, and returns False.
        Private Function Execute(ByVal Text As String, ByVal Values As List(Of SqliteParameter), ByVal W As BinaryWriter, ByVal DoneToken As Byte) As Boolean
            Dim Options As New Regex("SET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)\s*;?", RegexOptions.IgnoreCase)
            Dim Start As Integer = 0
            Try
                For Each M As Match In Options.Matches(Text)
                    If Text.Substring(Start, M.Index - Start).Trim() <> "" Then Statement(Text.Substring(Start, M.Index - Start), Values, W, DoneToken)
                    If M.Groups(1).Value.ToUpper() = "FMTONLY" Then FmtOnly = M.Groups(2).Value.ToUpper() = "ON" Else Browse = M.Groups(2).Value.ToUpper() = "ON"
                    Start = M.Index + M.Length
                Next
                If Text.Substring(Start).Trim() <> "" Then Statement(Text.Substring(Start), Values, W, DoneToken)
                Return True
            Catch ex As Exception When TypeOf ex Is SqliteException OrElse TypeOf ex Is NotSupportedException
                ' Every SQLite error goes out as number 50000 with severity 16, not with the
                ' number SQL Server gives for the same fault, so code that tests
                ' SqlException.Number sees only 50000.
                [Error](W, 50000, ex.Message)
                Done(W, If(DoneToken = &HFF, &HFE, &HFD), 2, 0, 0)
                Return False
            End Try
        End Function

        Private Sub Statement(ByVal Sql As String, ByVal Values As List(Of SqliteParameter), ByVal W As BinaryWriter, ByVal DoneToken As Byte)
            Dim Verb As String = Regex.Match(Sql, "^\s*(\w*)").Groups(1).Value.ToUpper()
            If FmtOnly AndAlso Verb <> "SELECT" Then
                Done(W, DoneToken, 1, 0, 0)
                Return
            End If
            SyncLock Db
                Using Cmd As New SqliteCommand(Translate(Sql), Db)
                    For Each Value As SqliteParameter In Values
                        Cmd.Parameters.Add(New SqliteParameter(Value.ParameterName, Value.Value))
                    Next
                    Using Reader As SqliteDataReader = Cmd.ExecuteReader()
                        If Reader.FieldCount = 0 Then
                            Done(W, DoneToken, &H11, If(Verb = "INSERT", &HC3, If(Verb = "DELETE", &HC4, &HC5)), Reader.RecordsAffected)
                            Return
                        End If
                        Dim Kinds As Char() = ColumnMetadata(Reader, W)
                        If Browse Then KeyInfo(Reader, Sql, W)
                        Dim Rows As Long = 0
                        While Not FmtOnly AndAlso Reader.Read()
                            W.Write(CByte(&HD1))
                            For I As Integer = 0 To Kinds.Length - 1
                                Dim Value As Object = Reader.GetValue(I)
                                If Kinds(I) = "S"c Then
                                    If IsDBNull(Value) Then W.Write(UShort.MaxValue) Else USVarBytes(W, Convert.ToString(Value))
                                ElseIf IsDBNull(Value) Then
                                    W.Write(CByte(0))
                                Else
                                    W.Write(CByte(8))
                                    If Kinds(I) = "I"c Then W.Write(Convert.ToInt64(Value)) Else W.Write(Convert.ToDouble(Value))
                                End If
                            Next
                            Rows += 1
                        End While
                        Done(W, DoneToken, &H11, &HC1, Rows)
                    End Using
                End Using
            End SyncLock
        End Sub

        ' Integer columns go out as bigint, real ones as float, and the rest as nvarchar(4000).
        Private Shared Function ColumnMetadata(ByVal Reader As SqliteDataReader, ByVal W As BinaryWriter) As Char()
            Dim Kinds(Reader.FieldCount - 1) As Char
            W.Write(CByte(&H81)) : W.Write(CUShort(Reader.FieldCount))
            For I As Integer = 0 To Reader.FieldCount - 1
                Dim Declared As String = Reader.GetDataTypeName(I).ToUpper()
                ' A column is typed only by its declared type name, so for example a declared date
                ' or money column reaches the client as a string, while SQL Server sends each
                ' column's own type.
                Kinds(I) = If(Declared.Contains("INT"), "I"c, If(Regex.IsMatch(Declared, "REAL|FLOA|DOUB"), "F"c, "S"c))
                W.Write(0) : W.Write(CUShort(&H9))
                Select Case Kinds(I)
                    Case "I"c : W.Write(New Byte() {&H26, 8})
                    Case "F"c : W.Write(New Byte() {&H6D, 8})
                    Case Else : W.Write(CByte(&HE7)) : W.Write(CUShort(8000)) : W.Write(Collation)
                End Select
                BVarChar(W, Reader.GetName(I))
            Next
            Return Kinds
        End Function

        ' Browse mode: the table named after FROM (TABNAME) and, for each column, whether it is a
        ' column of that table and part of its primary key (COLINFO).
        Private Sub KeyInfo(ByVal Reader As SqliteDataReader, ByVal Sql As String, ByVal W As BinaryWriter)
            ' Only the first table named after FROM is reported, so in a join every column of the
            ' other tables is marked as not belonging to a table, while SQL Server reports each
            ' table.
            Dim Table As String = Regex.Match(Sql, "\bFROM\s+\[?(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
            Dim Columns As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
            Using Cmd As New SqliteCommand("PRAGMA table_info([" & Table & "])", Db), Info As SqliteDataReader = Cmd.ExecuteReader()
                While Info.Read()
                    Columns(CStr(Info("name"))) = Convert.ToInt64(Info("pk")) > 0
                End While
            End Using
            Dim Body As New MemoryStream, B As New BinaryWriter(Body, Encoding.Unicode)
            B.Write(CByte(1)) : USVarChar(B, Table)
            Sized(W, &HA4, Body)
            Body = New MemoryStream : B = New BinaryWriter(Body, Encoding.Unicode)
            For I As Integer = 0 To Reader.FieldCount - 1
                Dim IsColumn As Boolean = Columns.ContainsKey(Reader.GetName(I))
                B.Write(CByte(I + 1)) : B.Write(CByte(If(IsColumn, 1, 0)))
                B.Write(CByte(If(Not IsColumn, 4, If(Columns(Reader.GetName(I)), 8, 0))))
            Next
            Sized(W, &HA5, Body)
        End Sub

        ' What SQLite reads otherwise: SELECT TOP n becomes LIMIT n, and + joining strings becomes ||.
        Private Shared Function Translate(ByVal Sql As String) As String
            ' Only a TOP with a plain number directly after the statement's first SELECT is
            ' rewritten, so TOP (n) or a TOP inside a subquery reaches SQLite unchanged and fails
            ' there, while SQL Server accepts both forms.
            Sql = Regex.Replace(Sql, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", "SELECT $2 LIMIT $1", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Return Regex.Replace(Sql, "(@\w+|'[^']*')\s*\+\s*(?=@\w+|')", "$1 || ")
        End Function

        Private Shared Sub [Error](ByVal W As BinaryWriter, ByVal Number As Integer, ByVal Message As String)
            Dim Body As New MemoryStream, B As New BinaryWriter(Body, Encoding.Unicode)
            B.Write(Number) : B.Write(CByte(1)) : B.Write(CByte(16))
            USVarChar(B, Message) : BVarChar(B, "localhost") : BVarChar(B, "") : B.Write(1)
            Sized(W, &HAA, Body)
        End Sub

        Private Shared Sub Done(ByVal W As BinaryWriter, ByVal Token As Byte, ByVal Status As Integer, ByVal Command As Integer, ByVal Count As Long)
            W.Write(Token) : W.Write(CUShort(Status)) : W.Write(CUShort(Command)) : W.Write(Count)
        End Sub

        Private Shared Sub Sized(ByVal W As BinaryWriter, ByVal Token As Byte, ByVal Body As MemoryStream)
            W.Write(Token) : W.Write(CUShort(Body.Length)) : W.Write(Body.ToArray())
        End Sub

        Private Shared Sub BVarChar(ByVal W As BinaryWriter, ByVal S As String)
            W.Write(CByte(S.Length)) : W.Write(Encoding.Unicode.GetBytes(S))
        End Sub

        Private Shared Sub USVarChar(ByVal W As BinaryWriter, ByVal S As String)
            W.Write(CUShort(S.Length)) : W.Write(Encoding.Unicode.GetBytes(S))
        End Sub

        Private Shared Sub USVarBytes(ByVal W As BinaryWriter, ByVal S As String)
            W.Write(CUShort(2 * S.Length)) : W.Write(Encoding.Unicode.GetBytes(S))
        End Sub
    End Class
End Module
