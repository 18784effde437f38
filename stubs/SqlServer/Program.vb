' Stand-in for Microsoft SQL Server, used because SQL Server can't be had on this machine.
' It listens for the site's SqlClient (TDS, see Tds.vb) and hands the SQL on to SQLite.
' Usage: SqlServer <port> <database file> <schema.sql> [more.sql ...]
'   The schema runs only when the database file is new; the further files (test data) run at every start.
Module Program
    Function Main(args As String()) As Integer
        If args.Length < 3 Then
            Console.Error.WriteLine("usage: SqlServer <port> <database file> <schema.sql> [more.sql ...]")
            Return 2
        End If
        Dim port = Integer.Parse(args(0)), file = Path.GetFullPath(args(1)), isNew = Not IO.File.Exists(file)
        Dim connString = New SqliteConnectionStringBuilder With {.DataSource = file}.ToString()
        Try
            Using db As New SqliteConnection(connString)
                db.Open()
                Using cmd = db.CreateCommand()
                    cmd.CommandText = "PRAGMA journal_mode=WAL"
                    cmd.ExecuteNonQuery()
                End Using
                For i = If(isNew, 2, 3) To args.Length - 1
                    RunScript(db, args(i))
                Next
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            SqliteConnection.ClearAllPools()
            If isNew Then IO.File.Delete(file)
            Return 1
        End Try
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine($"listening on 127.0.0.1:{port}")
        Console.Out.Flush()
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Call New Session(client, connString).Run()) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    ' Runs a T-SQL script file whose batches are separated by GO lines.
    Sub RunScript(db As SqliteConnection, file As String)
        For Each batch In Regex.Split(IO.File.ReadAllText(file), "^\s*GO\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            Dim sql = TSql.ToSqlite(batch)
            If TSql.IsEmpty(sql) Then Continue For
            Try
                Using cmd = db.CreateCommand()
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw New Exception($"{file}: {ex.Message}{vbLf}in: {sql.Trim()}", ex)
            End Try
        Next
    End Sub
End Module
