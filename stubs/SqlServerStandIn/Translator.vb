' Stand-in for Microsoft SQL Server: turns the T-SQL the program sends into PostgreSQL.
Public Module Translator

    ''' <summary>Original spellings of the names seen so far, by their lower-case form.</summary>
    Public ReadOnly Spellings As New System.Collections.Concurrent.ConcurrentDictionary(Of String, String)

    Private ReadOnly TypeNames As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"char", "char"}, {"nchar", "char"}, {"varchar", "varchar"}, {"nvarchar", "varchar"},
        {"text", "text"}, {"ntext", "text"}, {"numeric", "numeric"}, {"decimal", "numeric"},
        {"int", "int"}, {"smallint", "smallint"}, {"bigint", "bigint"}, {"tinyint", "smallint"},
        {"money", "numeric(19,4)"}, {"smallmoney", "numeric(10,4)"}, {"datetime", "timestamp"},
        {"smalldatetime", "timestamp"}, {"date", "date"}, {"bit", "smallint"}, {"float", "float8"},
        {"real", "float4"}, {"image", "bytea"}, {"uniqueidentifier", "uuid"}}

    ''' <summary>PostgreSQL folds names to lower case the same way: ASCII letters only.</summary>
    Public Function Fold(ByVal name As String) As String
        Dim sb As New StringBuilder(name.Length)
        For Each c As Char In name
            sb.Append(If(c >= "A"c AndAlso c <= "Z"c, Char.ToLowerInvariant(c), c))
        Next
        Return sb.ToString
    End Function

    Public Function Quote(ByVal name As String) As String
        Return """" & Fold(name).Replace("""", """""") & """"
    End Function

    ''' <summary>Renders a parameter value as an untyped literal, so PostgreSQL converts it as SQL Server would.</summary>
    Public Function Literal(ByVal value As Object) As String
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return "NULL"
        Dim text As String
        Select Case True
            Case TypeOf value Is DateTime : text = CType(value, DateTime).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
            Case TypeOf value Is Boolean : text = If(CBool(value), "1", "0")
            Case TypeOf value Is Double : text = CDbl(value).ToString("R", CultureInfo.InvariantCulture)
            Case TypeOf value Is Byte() : text = "\x" & Convert.ToHexString(CType(value, Byte()))
            Case TypeOf value Is IFormattable : text = CType(value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
            Case Else : text = value.ToString
        End Select
        Return "'" & text.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Translates one T-SQL batch. String literals are set aside first, so nothing inside them
    ''' changes; parameters become literals.
    ''' </summary>
    Public Function Translate(ByVal sql As String, ByVal parameters As Dictionary(Of String, Object)) As String
        Dim literals As New List(Of String)
        Dim code As New StringBuilder
        Dim i As Integer = 0
        While i < sql.Length
            Dim c As Char = sql(i)
            If c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "'"c AndAlso (i = 0 OrElse Not IsWordChar(sql(i - 1)))) Then
                If c <> "'"c Then i += 1
                Dim j As Integer = i + 1
                While j < sql.Length
                    If sql(j) = "'"c Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then j += 2 : Continue While
                        Exit While
                    End If
                    j += 1
                End While
                code.Append(Placeholder(literals, sql.Substring(i, Math.Min(j + 1, sql.Length) - i)))
                i = j + 1
            ElseIf c = "@"c AndAlso parameters IsNot Nothing AndAlso i + 1 < sql.Length AndAlso IsWordChar(sql(i + 1)) AndAlso (i = 0 OrElse sql(i - 1) <> "@"c) Then
                Dim j As Integer = i + 1
                While j < sql.Length AndAlso IsWordChar(sql(j))
                    j += 1
                End While
                Dim name As String = sql.Substring(i, j - i)
                If parameters.ContainsKey(name) Then
                    code.Append(Placeholder(literals, Literal(parameters(name))))
                Else
                    code.Append(name)
                End If
                i = j
            ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                While i < sql.Length AndAlso sql(i) <> vbLf
                    i += 1
                End While
            Else
                code.Append(c)
                i += 1
            End If
        End While

        Dim t As String = code.ToString
        Learn(t)
        t = Regex.Replace(t, "\bTEXTIMAGE_ON\s*(\[PRIMARY\]|PRIMARY\b)", "", RegexOptions.IgnoreCase)
        t = Regex.Replace(t, "\bON\s*(\[PRIMARY\]|PRIMARY\b)", "", RegexOptions.IgnoreCase)
        ' COLLATE clauses are dropped, so comparisons use the PostgreSQL database's own collation
        ' rather than the one SQL Server would apply from the clause.
        t = Regex.Replace(t, "\bCOLLATE\s+\w+", "", RegexOptions.IgnoreCase)
        t = Regex.Replace(t, "\b(NON)?CLUSTERED\b", "", RegexOptions.IgnoreCase)
        ' The seed and increment are discarded and the column becomes bigint. IDENTITY(100, 5)
        ' therefore numbers from 1 by 1 here, while SQL Server starts at 100, steps by 5 and keeps
        ' the declared type.
        t = Regex.Replace(t, "\[?\b(numeric|decimal|int|bigint)\b\]?\s*(\(\s*\d+\s*(,\s*\d+\s*)?\))?\s*IDENTITY\s*(\(\s*-?\d+\s*,\s*-?\d+\s*\))?", "bigint GENERATED BY DEFAULT AS IDENTITY", RegexOptions.IgnoreCase)
        t = Regex.Replace(t, "\[?\bn?varchar\]?\s*\(\s*max\s*\)", "text", RegexOptions.IgnoreCase)
        t = Regex.Replace(t, "\[(\w+)\]", Function(m) If(TypeNames.ContainsKey(m.Groups(1).Value), TypeNames(m.Groups(1).Value), m.Value))
        ' Unbracketed SQL Server type names are replaced only in CREATE or ALTER TABLE. A SELECT
        ' using CAST(x AS datetime), which SQL Server accepts, reaches PostgreSQL unchanged.
        If Regex.IsMatch(t, "^\s*(CREATE|ALTER)\s+TABLE\b", RegexOptions.IgnoreCase) Then
            t = Regex.Replace(t, "(?<![\[""\w])(money|smallmoney|datetime|smalldatetime|tinyint|nvarchar|nchar|ntext|bit|uniqueidentifier)\b(?!\])", Function(m) TypeNames(m.Groups(1).Value), RegexOptions.IgnoreCase)
        End If
        t = Regex.Replace(t, "\bisnull\s*\(", "coalesce(", RegexOptions.IgnoreCase)
        t = Regex.Replace(t, "\bgetdate\s*\(\s*\)", "localtimestamp", RegexOptions.IgnoreCase)
        t = Regex.Replace(t, "\blen\s*\(", "length(", RegexOptions.IgnoreCase)
        t = Regex.Replace(t, "\[((?:[^\]]|\]\])*)\]", Function(m) Quote(m.Groups(1).Value.Replace("]]", "]")))

        Return Regex.Replace(t, ChrW(1) & "(\d+)" & ChrW(1), Function(m) literals(CInt(m.Groups(1).Value)))
    End Function

    Private Function Placeholder(ByVal literals As List(Of String), ByVal text As String) As String
        literals.Add(text)
        Return ChrW(1) & (literals.Count - 1).ToString & ChrW(1)
    End Function

    Private Function IsWordChar(ByVal c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "#"c OrElse c = "$"c
    End Function

    ''' <summary>Keeps the spelling of every name in a statement, so result columns read as the program wrote them.</summary>
    Public Sub Learn(ByVal sql As String)
        For Each m As Match In Regex.Matches(sql, "\[((?:[^\]]|\]\])*)\]|\b[A-Za-z_][A-Za-z0-9_]*\b")
            Dim name As String = If(m.Groups(1).Success, m.Groups(1).Value.Replace("]]", "]"), m.Value)
            If name <> Fold(name) Then Spellings.TryAdd(Fold(name), name)
        Next
    End Sub

    ''' <summary>The spelling of a result column: the statement's own first, else one seen before.</summary>
    Public Function Spell(ByVal name As String, ByVal sql As String) As String
        If name = "?column?" Then Return ""
        Dim m As Match = Regex.Match(sql, "(?<![\w@])" & Regex.Escape(name) & "(?!\w)", RegexOptions.IgnoreCase)
        If m.Success Then Return m.Value
        Dim known As String = Nothing
        If Spellings.TryGetValue(name, known) Then Return known
        Return name
    End Function

End Module
