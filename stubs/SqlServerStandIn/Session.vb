' Stand-in for Microsoft SQL Server: one client connection, with its own PostgreSQL connection.
Public Class Session

    Public Pg As NpgsqlConnection
    Public Database As String = "master"

    Public Sub Open(ByVal database As String)
        Close()
        Dim builder As New NpgsqlConnectionStringBuilder(PgBase) With {.Database = Fold(database), .SearchPath = "dbo,sqlserver,public"}
        Pg = New NpgsqlConnection(builder.ConnectionString)
        Pg.Open()
        Me.Database = database
        Bootstrap()
    End Sub

    Public Sub Close()
        If Pg IsNot Nothing Then Pg.Dispose()
        Pg = Nothing
    End Sub

    ''' <summary>The system tables that the program reads: each database's sysusers, master's sysdatabases.</summary>
    Private Sub Bootstrap()
        Dim sql As String = "create schema if not exists dbo; create schema if not exists sqlserver; " &
            "create table if not exists sqlserver.sysusers (name varchar(128) primary key); " &
            "insert into sqlserver.sysusers values ('dbo'), ('guest') on conflict do nothing;"
        If Fold(Database) = "master" Then
            sql &= "create or replace view sqlserver.sysdatabases as select datname::varchar(128) as name from pg_database where not datistemplate and datname <> 'postgres';"
        End If
        Using cmd As New NpgsqlCommand(sql, Pg)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Only the database name is taken from the login packet and the user name and password are
    ''' ignored, unlike SQL Server, which refuses an unknown login or a wrong password.
    ''' </summary>
    Public Sub Login(ByVal payload As Byte(), ByVal reply As TokenWriter)
        Dim offset As Integer = BitConverter.ToUInt16(payload, 68)
        Dim length As Integer = BitConverter.ToUInt16(payload, 70)
        Dim database As String = If(length > 0, Encoding.Unicode.GetString(payload, offset, length * 2), "master")
        Try
            Open(database)
        Catch ex As Exception
            reply.Error(4060, "Cannot open database """ & database & """ requested by the login. The login failed.")
            reply.Done(&HFD, 2, 0)
            Return
        End Try
        reply.EnvChange(1, database, "master")
        reply.Write(CByte(&HE3)) : reply.Write(CUShort(8)) : reply.Write(CByte(7)) : reply.Write(CByte(5)) : reply.Write(TokenWriter.Collation) : reply.Write(CByte(0))
        reply.EnvChange(4, Tds.PacketSize.ToString, Tds.PacketSize.ToString)
        reply.LoginAck()
        reply.Done(&HFD, 0, 0)
    End Sub

    Public Sub Batch(ByVal sql As String, ByVal reply As TokenWriter)
        Execute(sql, Nothing, reply, &HFD)
        reply.Done(&HFD, 0, 0)
    End Sub

    ''' <summary>sp_executesql: the statement, its declarations, then the values.</summary>
    Public Sub Rpc(ByVal payload As Byte(), ByVal reply As TokenWriter)
        Dim r As New BinaryReader(New MemoryStream(payload, Tds.SkipHeaders(payload), payload.Length - Tds.SkipHeaders(payload)), Encoding.Unicode)
        Dim nameLength As UShort = r.ReadUInt16()
        ' The procedure name or ID is skipped, so every RPC runs as sp_executesql, unlike SQL
        ' Server, which runs the procedure named.
        If nameLength = &HFFFF Then r.ReadUInt16() Else r.ReadBytes(nameLength * 2)
        r.ReadUInt16()
        Dim values As New List(Of Object)
        Dim parameters As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            ' The status flags are skipped, so OUTPUT parameters get no value back, and the return
            ' status sent is always 0.
            r.ReadByte()
            Dim value As Object = ReadValue(r)
            ' The second value, the declarations, is never used: each parameter keeps the type it
            ' was sent with, unlike SQL Server, which converts it to the declared type.
            If values.Count >= 2 Then parameters(name) = value
            values.Add(value)
        End While
        Execute(CStr(values(0)), parameters, reply, &HFF)
        reply.Write(CByte(&H79)) : reply.Write(0)
        reply.Done(&HFE, 0, 0)
    End Sub

    Private Shared Function ReadValue(ByVal r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte()
        Select Case type
            Case &H26, &H68, &H6D, &H6F, &H6E, &H24
                r.ReadByte()
                Dim n As Integer = r.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim b As Byte() = r.ReadBytes(n)
                Select Case type
                    Case &H26 : Return If(n = 1, CLng(b(0)), If(n = 2, CLng(BitConverter.ToInt16(b, 0)), If(n = 4, CLng(BitConverter.ToInt32(b, 0)), BitConverter.ToInt64(b, 0))))
                    Case &H68 : Return b(0) <> 0
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6F
                        If n = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) * 10 / 3.0))
                    Case &H6E
                        Dim money As Long = If(n = 4, BitConverter.ToInt32(b, 0), (CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4))
                        Return money / 10000D
                    Case Else : Return New Guid(b)
                End Select
            Case &H6A, &H6C
                r.ReadByte()
                r.ReadByte()
                Dim scale As Integer = r.ReadByte()
                Dim n As Integer = r.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim sign As Byte = r.ReadByte()
                Dim magnitude As New Numerics.BigInteger(r.ReadBytes(n - 1).Concat(New Byte() {0}).ToArray())
                Dim d As Decimal = CDec(magnitude.ToString) / CDec(Math.Pow(10, scale))
                Return If(sign = 1, d, -d)
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                Dim maxLength As UShort = r.ReadUInt16()
                If type <> &HA5 AndAlso type <> &HAD Then r.ReadBytes(5)
                Dim bytes As Byte()
                If maxLength = &HFFFF Then
                    Dim total As ULong = r.ReadUInt64()
                    If total = ULong.MaxValue Then Return DBNull.Value
                    Dim ms As New MemoryStream()
                    Do
                        Dim chunk As Integer = r.ReadInt32()
                        If chunk = 0 Then Exit Do
                        ms.Write(r.ReadBytes(chunk), 0, chunk)
                    Loop
                    bytes = ms.ToArray()
                Else
                    Dim n As UShort = r.ReadUInt16()
                    If n = &HFFFF Then Return DBNull.Value
                    bytes = r.ReadBytes(n)
                End If
                If type = &HA5 OrElse type = &HAD Then Return bytes
                If type = &HA7 OrElse type = &HAF Then Return Encoding.Latin1.GetString(bytes)
                Return Encoding.Unicode.GetString(bytes)
            Case &H28
                Dim n As Integer = r.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim b As Byte() = r.ReadBytes(3)
                Return New DateTime(1, 1, 1).AddDays(b(0) Or (b(1) << 8) Or (b(2) << 16))
            Case Else
                Throw New NotSupportedException("parameter type " & type)
        End Select
    End Function

    ''' <summary>Runs a script of batches separated by GO lines, as the schema script is written.</summary>
    Public Sub RunScript(ByVal script As String)
        For Each part As String In Regex.Split(script, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            If part.Trim = "" Then Continue For
            Dim reply As New TokenWriter()
            Execute(part, Nothing, reply, &HFD)
        Next
    End Sub

    ''' <summary>Runs one batch and writes its results, row counts or error.</summary>
    Public Sub Execute(ByVal sql As String, ByVal parameters As Dictionary(Of String, Object), ByVal reply As TokenWriter, ByVal doneToken As Byte)
        Try
            If SystemStatement(sql, reply) Then Return
            Dim text As String = Translate(sql, Assigned(sql, parameters))
            Using cmd As New NpgsqlCommand(text, Pg)
                cmd.CommandTimeout = 0
                Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                    Do
                        If reader.FieldCount > 0 Then
                            Dim count As Long = Results.Write(reader, sql, reply)
                            reply.Done(doneToken, &H11, count, &HC1)
                        End If
                    Loop While reader.NextResult()
                    If reader.RecordsAffected >= 0 Then reply.Done(doneToken, &H11, reader.RecordsAffected)
                End Using
            End Using
        Catch ex As PostgresException
            ' Errors carry number 50000 with PostgreSQL's message, unlike SQL Server, which uses
            ' its own numbers, such as 2627 for a duplicate key.
            reply.Error(50000, ex.MessageText)
            reply.Done(doneToken, 2, 0)
        Catch ex As Exception When TypeOf ex Is NpgsqlException OrElse TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is NotSupportedException OrElse TypeOf ex Is FormatException
            reply.Error(50000, ex.Message)
            reply.Done(doneToken, 2, 0)
        End Try
    End Sub

    ''' <summary>
    ''' SQL Server converts a value to the column it is assigned to: a blank string bound for a
    ''' datetime column is 1900-01-01, a date bound for a character column is its default text
    ''' (style 0) cut to the column's length. In an INSERT ... VALUES of parameters, the values are
    ''' converted so before PostgreSQL sees them.
    ''' </summary>
    Private Function Assigned(ByVal sql As String, ByVal parameters As Dictionary(Of String, Object)) As Dictionary(Of String, Object)
        ' Only an INSERT ... VALUES of parameters gets these conversions. In UPDATE or WHERE the
        ' values reach PostgreSQL unconverted, unlike SQL Server, which converts them in any
        ' assignment or comparison.
        If parameters Is Nothing Then Return Nothing
        Dim m As Match = Regex.Match(sql, "^\s*INSERT\s+INTO\s+(.+?)\s*\((.*?)\)\s*VALUES\s*\((.*)\)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not m.Success Then Return parameters
        Dim columns As String() = m.Groups(2).Value.Split(","c)
        Dim values As String() = m.Groups(3).Value.Split(","c)
        If columns.Length <> values.Length Then Return parameters
        Dim result As New Dictionary(Of String, Object)(parameters, StringComparer.OrdinalIgnoreCase)
        Using cmd As New NpgsqlCommand(Translate("SELECT " & m.Groups(2).Value & " FROM " & m.Groups(1).Value & " WHERE 1=0", Nothing), Pg)
            Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                Dim schema = reader.GetColumnSchema()
                For k As Integer = 0 To columns.Length - 1
                    Dim name As String = values(k).Trim
                    If Not result.ContainsKey(name) Then Continue For
                    Dim value As Object = result(name)
                    If reader.GetFieldType(k) Is GetType(DateTime) AndAlso TypeOf value Is String AndAlso CStr(value).Trim = "" Then
                        result(name) = New DateTime(1900, 1, 1)
                    ElseIf reader.GetFieldType(k) Is GetType(String) AndAlso TypeOf value Is DateTime AndAlso schema(k).ColumnSize.HasValue Then
                        Dim text As String = CDate(value).ToString("MMM dd yyyy h:mmtt", CultureInfo.InvariantCulture)
                        If text(4) = "0"c Then text = text.Remove(4, 1).Insert(4, " ")
                        result(name) = text.Substring(0, Math.Min(text.Length, schema(k).ColumnSize.Value))
                    End If
                Next
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' The statements PostgreSQL has no form for: system procedures, CREATE DATABASE, USE and
    ''' BACKUP DATABASE. Logins are PostgreSQL roles, sysadmin members superusers; a database user is a row of
    ''' sqlserver.sysusers with a schema of its name.
    ''' </summary>
    Private Function SystemStatement(ByVal sql As String, ByVal reply As TokenWriter) As Boolean
        Dim m As Match = Regex.Match(sql, "^\s*exec(ute)?\s+(sp_\w+)\s*(.*?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If m.Success Then
            Dim args As New List(Of String)
            For Each a As Match In Regex.Matches(m.Groups(3).Value, "N?'((?:[^']|'')*)'|([^,\s]+)")
                args.Add(If(a.Groups(1).Success, a.Groups(1).Value.Replace("''", "'"), a.Groups(2).Value))
            Next
            Dim user As String = If(args.Count > 0, args(0), "")
            Select Case m.Groups(2).Value.ToLowerInvariant
                ' The password argument is ignored, unlike SQL Server, where sp_addlogin sets the
                ' login's password.
                Case "sp_addlogin" : Run("create role " & QuoteExact(user) & " login")
                ' Any role other than sysadmin only grants login, unlike SQL Server, which adds
                ' the login to the role named.
                Case "sp_addsrvrolemember" : Run("alter role " & QuoteExact(user) & If(args.Count > 1 AndAlso args(1).ToLowerInvariant = "sysadmin", " superuser", " login"))
                Case "sp_grantdbaccess"
                    If args.Count > 1 Then user = args(1)
                    Run("insert into sqlserver.sysusers values (" & Literal(user) & "); create schema " & Quote(user))
                Case "sp_revokedbaccess" : Run("drop schema " & Quote(user) & "; delete from sqlserver.sysusers where name=" & Literal(user), True)
                Case "sp_droplogin" : Run("drop role " & QuoteExact(user))
                Case Else : Throw New NotSupportedException("Could not find stored procedure '" & m.Groups(2).Value & "'.")
            End Select
            reply.Done(&HFD, &H1, 0)
            Return True
        End If
        m = Regex.Match(sql, "^\s*CREATE\s+DATABASE\s+\[?(\w+)\]?\s*;?\s*$", RegexOptions.IgnoreCase)
        If m.Success Then
            Run("create database " & Quote(m.Groups(1).Value) & " encoding 'UTF8' template template0")
            Dim other As New Session()
            other.Open(m.Groups(1).Value)
            other.Close()
            reply.Done(&HFD, &H1, 0)
            Return True
        End If
        m = Regex.Match(sql, "^\s*USE\s+\[?(\w+)\]?\s*;?\s*$", RegexOptions.IgnoreCase)
        If m.Success Then
            Dim old As String = Database
            Open(m.Groups(1).Value)
            reply.EnvChange(1, Database, old)
            reply.Done(&HFD, &H1, 0)
            Return True
        End If
        ' The backup is a pg_dump script in the backups folder under DataFolder, named from the
        ' given path with slashes, colons and white space turned to "_", so 'C:\Yedek\a.bak'
        ' becomes C__Yedek_a.bak. Text after the path, such as WITH options, is ignored, whereas
        ' SQL Server writes its own format to the path named.
        m = Regex.Match(sql, "^\s*BACKUP\s+DATABASE\s+\[?(\w+)\]?\s+TO\s+disk\s*=\s*N?'([^']*)'", RegexOptions.IgnoreCase)
        If m.Success Then
            Dim builder As New NpgsqlConnectionStringBuilder(PgBase)
            Dim file As String = Path.Combine(DataFolder, "backups", Regex.Replace(m.Groups(2).Value, "[\\/:\s]", "_"))
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            Dim info As New Diagnostics.ProcessStartInfo("pg_dump", New String() {"-h", builder.Host, "-p", builder.Port.ToString, "-U", builder.Username, "-f", file, Fold(m.Groups(1).Value)})
            info.RedirectStandardError = True
            Using p As Diagnostics.Process = Diagnostics.Process.Start(info)
                Dim errors As String = p.StandardError.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New InvalidOperationException("BACKUP DATABASE is terminating abnormally. " & errors)
            End Using
            reply.Done(&HFD, &H1, 0)
            Return True
        End If
        ' SET options turned ON or OFF are answered as done and change nothing, unlike SQL Server,
        ' which applies them.
        Return Regex.IsMatch(sql, "^\s*SET\s+\w+\s+(ON|OFF)\s*;?\s*$", RegexOptions.IgnoreCase) AndAlso Done(reply)
    End Function

    Private Shared Function Done(ByVal reply As TokenWriter) As Boolean
        reply.Done(&HFD, &H1, 0)
        Return True
    End Function

    Private Shared Function QuoteExact(ByVal name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    ''' <summary>Runs PostgreSQL text; with mustFind, a statement that touches nothing is an error.</summary>
    Private Sub Run(ByVal sql As String, Optional ByVal mustFind As Boolean = False)
        Using cmd As New NpgsqlCommand(sql, Pg)
            Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                Dim found As Boolean = reader.Read()
                While reader.NextResult()
                End While
                If mustFind AndAlso Not found AndAlso reader.RecordsAffected <= 0 Then Throw New InvalidOperationException("'" & sql & "' found nothing.")
            End Using
        End Using
    End Sub

End Class
