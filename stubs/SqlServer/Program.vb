' Stands in for SQL Server, which can't be had here. It listens on localhost, speaks TDS 7.4 as far
' as SqlClient uses it, and runs the SQL on SQLite: each catalog is one SQLite file, made from its
' script the first time it is opened.
'
' Usage: SqlServer.exe <port> <data folder> <script.sql> [<script.sql> ...]
' A script's file name, without .sql, is its catalog's name. A script is SQLite SQL in blocks split
' by lines that hold only GO. A block that begins CREATE PROCEDURE is kept as a stored procedure:
'
'   CREATE PROCEDURE Name @First int, @Second nvarchar(50)
'   AS
'   SELECT ... WHERE Column = @First;
'
' Each value a caller passes is converted to its parameter's declared SQL Server type, and a
' declared parameter that the caller leaves out is NULL.
Module Program

    Private dataFolder As String
    Private scripts As Dictionary(Of String, String)
    Private ReadOnly making As New Object

    Sub Main(args As String())
        dataFolder = args(1)
        Directory.CreateDirectory(dataFolder)
        scripts = args.Skip(2).ToDictionary(Function(p) Path.GetFileNameWithoutExtension(p), Function(p) Path.GetFullPath(p),
                                            StringComparer.OrdinalIgnoreCase)
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & args(0))
        Do
            Dim client = listener.AcceptTcpClient()
            Dim worker As New Threading.Thread(Sub() Call New Session(client).Run())
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Opens a catalog's SQLite file, making it from the catalog's script if it is not there yet.
    ''' Nothing is returned for a catalog that has no script.
    ''' </summary>
    Function OpenCatalog(name As String) As SqliteConnection
        If Not scripts.ContainsKey(name) Then Return Nothing
        Dim file = Path.Combine(dataFolder, name & ".db")
        SyncLock making
            If Not IO.File.Exists(file) Then
                IO.File.Delete(file & ".new")
                Using db As New SqliteConnection("Data Source=" & file & ".new")
                    db.Open()
                    Execute(db, "CREATE TABLE StandInProcedures (Name TEXT PRIMARY KEY COLLATE NOCASE, Parameters TEXT, Body TEXT)")
                    For Each block In Regex.Split(IO.File.ReadAllText(scripts(name)), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                        Dim procedure = Regex.Match(block, "^\s*CREATE\s+PROCEDURE\s+(\w+)(.*?)^\s*AS\s*$(.*)", RegexOptions.Singleline Or RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                        If procedure.Success Then
                            Execute(db, "INSERT INTO StandInProcedures VALUES (@0, @1, @2)",
                                    procedure.Groups(1).Value, procedure.Groups(2).Value, procedure.Groups(3).Value)
                        ElseIf block.Trim <> "" Then
                            Execute(db, block)
                        End If
                    Next
                End Using
                SqliteConnection.ClearAllPools()
                IO.File.Move(file & ".new", file)
            End If
        End SyncLock
        Dim opened As New SqliteConnection("Data Source=" & file)
        opened.Open()
        Return opened
    End Function

    Private Sub Execute(db As SqliteConnection, sql As String, ParamArray values As Object())
        Using command = db.CreateCommand()
            command.CommandText = sql
            For i = 0 To values.Length - 1
                command.Parameters.AddWithValue("@" & i, values(i))
            Next
            command.ExecuteNonQuery()
        End Using
    End Sub
End Module
