' Stand-in for Microsoft SQL Server: a small TDS 7.4 server on 127.0.0.1 that hands every
' statement to PostgreSQL, which does the real work. One PostgreSQL database per SQL Server
' database, company schemas as PostgreSQL schemas.
Module Program

    Public PgBase As String
    Public DataFolder As String

    ''' <summary>Arguments: PostgreSQL connection string, TDS port, data folder, schema script.</summary>
    Sub Main(ByVal args() As String)
        PgBase = args(0)
        Dim port As Integer = CInt(args(1))
        DataFolder = args(2)
        Directory.CreateDirectory(DataFolder)

        Dim builder As New NpgsqlConnectionStringBuilder(PgBase) With {.Database = "postgres"}
        Using pg As New NpgsqlConnection(builder.ConnectionString)
            pg.Open()
            Using create As New NpgsqlCommand("select count(*) from pg_database where datname='master'", pg)
                If CLng(create.ExecuteScalar()) = 0 Then create.CommandText = "create database master encoding 'UTF8' template template0" : create.ExecuteNonQuery()
            End Using
        End Using
        Dim master As New Session()
        master.Open("master")
        If args.Length > 3 Then
            Using check As New NpgsqlCommand("select count(*) from pg_database where datname=@d", master.Pg)
                check.Parameters.AddWithValue("d", Fold(Path.GetFileNameWithoutExtension(args(3))))
                If CLng(check.ExecuteScalar()) = 0 Then master.RunScript(File.ReadAllText(args(3)))
            End Using
        End If
        master.Close()

        ' Only the loopback address is bound, so only clients on the same machine can connect,
        ' unlike SQL Server, which can accept connections from other machines.
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Threading.Thread(Sub() Serve(client))
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Dim session As New Session()
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Do
                    Dim type As Byte
                    Dim payload As Byte() = Tds.ReadMessage(stream, type)
                    If payload Is Nothing Then Exit Do
                    Dim reply As New TokenWriter()
                    Select Case type
                        Case &H12 : Tds.WriteMessage(stream, Tds.PreLoginReply())
                        Case &H10 : session.Login(payload, reply) : Tds.WriteMessage(stream, reply.ToArray())
                        Case &H1 : session.Batch(Encoding.Unicode.GetString(payload, Tds.SkipHeaders(payload), payload.Length - Tds.SkipHeaders(payload)), reply) : Tds.WriteMessage(stream, reply.ToArray())
                        Case &H3 : session.Rpc(payload, reply) : Tds.WriteMessage(stream, reply.ToArray())
                        Case &H6 : reply.Done(&HFE, &H20, 0) : Tds.WriteMessage(stream, reply.ToArray())
                    End Select
                Loop
            End Using
        Catch ex As IOException
        Catch ex As SocketException
        Finally
            session.Close()
        End Try
    End Sub

End Module
