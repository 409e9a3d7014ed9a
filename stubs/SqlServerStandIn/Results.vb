' Stand-in for Microsoft SQL Server: PostgreSQL result sets as TDS COLMETADATA and ROW tokens.
Public Module Results

    Private Enum Kind
        Text
        LongText
        Int
        Float
        [Decimal]
        DateTime
        Bit
    End Enum

    ''' <summary>Writes one result set; the rows are read first, as a decimal column's scale depends on its values.</summary>
    Public Function Write(ByVal reader As NpgsqlDataReader, ByVal sql As String, ByVal w As TokenWriter) As Long
        Dim n As Integer = reader.FieldCount
        Dim rows As New List(Of Object())
        While reader.Read()
            Dim row(n - 1) As Object
            For k As Integer = 0 To n - 1
                Try
                    row(k) = reader.GetValue(k)
                Catch ex As InvalidCastException
                    row(k) = reader.GetProviderSpecificValue(k).ToString
                End Try
            Next
            rows.Add(row)
        End While

        Dim kinds(n - 1) As Kind
        Dim sizes(n - 1) As Integer
        For k As Integer = 0 To n - 1
            Dim t As Type = reader.GetFieldType(k)
            If t Is GetType(Short) OrElse t Is GetType(Integer) OrElse t Is GetType(Long) OrElse t Is GetType(Byte) OrElse t Is GetType(UInteger) Then
                kinds(k) = Kind.Int : sizes(k) = If(t Is GetType(Short) OrElse t Is GetType(Byte), 2, If(t Is GetType(Integer), 4, 8))
            ElseIf t Is GetType(Double) OrElse t Is GetType(Single) Then
                kinds(k) = Kind.Float
            ElseIf t Is GetType(Decimal) Then
                kinds(k) = Kind.Decimal
                For Each row As Object() In rows
                    If TypeOf row(k) Is Decimal Then sizes(k) = Math.Max(sizes(k), (Decimal.GetBits(CDec(row(k)))(3) >> 16) And &HFF)
                Next
            ElseIf t Is GetType(DateTime) Then
                kinds(k) = Kind.DateTime
            ElseIf t Is GetType(Boolean) Then
                kinds(k) = Kind.Bit
            Else
                kinds(k) = Kind.Text
                For Each row As Object() In rows
                    If Not TypeOf row(k) Is DBNull AndAlso Text(row(k)).Length > 4000 Then kinds(k) = Kind.LongText
                Next
            End If
        Next

        w.Write(CByte(&H81))
        w.Write(CUShort(n))
        For k As Integer = 0 To n - 1
            w.Write(0)
            w.Write(CUShort(&H9))
            Select Case kinds(k)
                ' Every text column is announced as nvarchar(4000), or as nvarchar(max) once a
                ' value passes 4000 characters, whatever its declared type and length. This is
                ' unlike SQL Server, which reports each column's own type and size.
                Case Kind.Text : w.Write(CByte(&HE7)) : w.Write(CUShort(8000)) : w.Write(TokenWriter.Collation)
                Case Kind.LongText : w.Write(CByte(&HE7)) : w.Write(CUShort(&HFFFF)) : w.Write(TokenWriter.Collation)
                Case Kind.Int : w.Write(CByte(&H26)) : w.Write(CByte(sizes(k)))
                Case Kind.Float : w.Write(CByte(&H6D)) : w.Write(CByte(8))
                ' Decimal columns are announced with precision 38 and the largest scale found
                ' among the values, so 1.5 and 2.25 give scale 2. This is unlike SQL Server, which
                ' reports the column's declared precision and scale.
                Case Kind.Decimal : w.Write(CByte(&H6A)) : w.Write(CByte(17)) : w.Write(CByte(38)) : w.Write(CByte(sizes(k)))
                Case Kind.DateTime : w.Write(CByte(&H6F)) : w.Write(CByte(8))
                Case Kind.Bit : w.Write(CByte(&H68)) : w.Write(CByte(1))
            End Select
            w.BVarchar(Spell(reader.GetName(k), sql))
        Next

        For Each row As Object() In rows
            w.Write(CByte(&HD1))
            For k As Integer = 0 To n - 1
                Dim v As Object = row(k)
                Dim isNull As Boolean = TypeOf v Is DBNull OrElse v Is Nothing
                Select Case kinds(k)
                    Case Kind.Text
                        If isNull Then w.Write(CUShort(&HFFFF)) Else w.Write(CUShort(Text(v).Length * 2)) : w.Write(Encoding.Unicode.GetBytes(Text(v)))
                    Case Kind.LongText
                        If isNull Then
                            w.Write(ULong.MaxValue)
                        Else
                            Dim b As Byte() = Encoding.Unicode.GetBytes(Text(v))
                            w.Write(CULng(b.Length))
                            If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
                            w.Write(0)
                        End If
                    Case Kind.Int
                        If isNull Then
                            w.Write(CByte(0))
                        Else
                            w.Write(CByte(sizes(k)))
                            If sizes(k) = 2 Then w.Write(Convert.ToInt16(v)) Else If sizes(k) = 4 Then w.Write(Convert.ToInt32(v)) Else w.Write(Convert.ToInt64(v))
                        End If
                    Case Kind.Float
                        If isNull Then w.Write(CByte(0)) Else w.Write(CByte(8)) : w.Write(Convert.ToDouble(v))
                    Case Kind.Decimal
                        If isNull Then
                            w.Write(CByte(0))
                        Else
                            Dim d As Decimal = CDec(v)
                            Dim unscaled As Numerics.BigInteger = Numerics.BigInteger.Parse(Math.Abs(d).ToString("F" & sizes(k), CultureInfo.InvariantCulture).Replace(".", ""))
                            Dim bytes(15) As Byte
                            Dim raw As Byte() = unscaled.ToByteArray()
                            Array.Copy(raw, bytes, Math.Min(raw.Length, 16))
                            w.Write(CByte(17))
                            w.Write(If(d < 0, CByte(0), CByte(1)))
                            w.Write(bytes)
                        End If
                    Case Kind.DateTime
                        If isNull Then
                            w.Write(CByte(0))
                        Else
                            Dim t As DateTime = CDate(v)
                            Dim days As Integer = CInt((t.Date - New DateTime(1900, 1, 1)).TotalDays)
                            w.Write(CByte(8))
                            w.Write(days)
                            w.Write(CUInt(Math.Round(t.TimeOfDay.TotalMilliseconds * 3 / 10)))
                        End If
                    Case Kind.Bit
                        If isNull Then w.Write(CByte(0)) Else w.Write(CByte(1)) : w.Write(If(CBool(v), CByte(1), CByte(0)))
                End Select
            Next
        Next
        Return rows.Count
    End Function

    Private Function Text(ByVal v As Object) As String
        If TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        Return v.ToString
    End Function

End Module
