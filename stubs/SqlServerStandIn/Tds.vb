' Stand-in for Microsoft SQL Server: TDS packets and tokens.
Public Module Tds

    ''' <summary>
    ''' Every reply is cut at this fixed size. SQL Server instead splits its replies at the packet
    ''' size agreed with the client during login, and nothing in this stub changes this value.
    ''' </summary>
    Public Const PacketSize As Integer = 4096

    ''' <summary>Reads packets up to the one marked end of message; Nothing when the client has gone.</summary>
    Public Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream()
        Do
            Dim header(7) As Byte
            If Not Fill(stream, header) Then Return Nothing
            type = header(0)
            Dim length As Integer = header(2) * 256 + header(3)
            Dim body(length - 9) As Byte
            If Not Fill(stream, body) Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return message.ToArray()
        Loop
    End Function

    Private Function Fill(ByVal stream As Stream, ByVal buffer As Byte()) As Boolean
        Dim read As Integer = 0
        While read < buffer.Length
            Dim n As Integer = stream.Read(buffer, read, buffer.Length - read)
            If n <= 0 Then Return False
            read += n
        End While
        Return True
    End Function

    ''' <summary>Sends a reply (type 4) in packets of the negotiated size.</summary>
    Public Sub WriteMessage(ByVal stream As Stream, ByVal data As Byte())
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last As Boolean = offset + size >= data.Length
            Dim packet(size + 7) As Byte
            packet(0) = 4
            packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(6) = packetId
            Array.Copy(data, offset, packet, 8, size)
            stream.Write(packet, 0, packet.Length)
            offset += size
            packetId = CByte((packetId + 1) Mod 256)
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub

    ''' <summary>The length of ALL_HEADERS at the start of a batch or RPC.</summary>
    Public Function SkipHeaders(ByVal payload As Byte()) As Integer
        If payload.Length < 4 Then Return 0
        Dim total As Integer = BitConverter.ToInt32(payload, 0)
        Return If(total >= 4 AndAlso total <= payload.Length AndAlso total < 1024, total, 0)
    End Function

    ''' <summary>Version 15.0, no encryption: the client then sends its login in the clear.</summary>
    Public Function PreLoginReply() As Byte()
        Dim options As Byte()() = {
            New Byte() {&HF, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim ms As New MemoryStream()
        Dim offset As Integer = options.Length * 5 + 1
        For k As Integer = 0 To options.Length - 1
            ms.WriteByte(CByte(k))
            ms.WriteByte(CByte(offset >> 8)) : ms.WriteByte(CByte(offset And &HFF))
            ms.WriteByte(0) : ms.WriteByte(CByte(options(k).Length))
            offset += options(k).Length
        Next
        ms.WriteByte(&HFF)
        For Each o As Byte() In options
            ms.Write(o, 0, o.Length)
        Next
        Return ms.ToArray()
    End Function

End Module

''' <summary>Writes TDS tokens in little-endian order.</summary>
Public Class TokenWriter
    Inherits BinaryWriter

    Public Shared ReadOnly Collation As Byte() = {&H1F, &H4, &HD0, 0, 0}

    Public Sub New()
        MyBase.New(New MemoryStream(), Encoding.Unicode)
    End Sub

    Public Function ToArray() As Byte()
        Flush()
        Return CType(BaseStream, MemoryStream).ToArray()
    End Function

    Public Sub BVarchar(ByVal s As String)
        Write(CByte(s.Length))
        Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub UsVarchar(ByVal s As String)
        Write(CUShort(s.Length))
        Write(Encoding.Unicode.GetBytes(s))
    End Sub

    ''' <summary>SqlClient adds the count to RecordsAffected unless the command is a SELECT (&amp;HC1).</summary>
    Public Sub Done(ByVal token As Byte, ByVal status As UShort, ByVal count As Long, Optional ByVal command As UShort = &HC3)
        Write(token)
        Write(status)
        Write(command)
        Write(count)
    End Sub

    Public Sub EnvChange(ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String)
        Write(CByte(&HE3))
        Write(CUShort(3 + 2 * (newValue.Length + oldValue.Length)))
        Write(type)
        BVarchar(newValue)
        BVarchar(oldValue)
    End Sub

    Public Sub [Error](ByVal number As Integer, ByVal message As String)
        Dim server As String = "STANDIN"
        Write(CByte(&HAA))
        Write(CUShort(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * server.Length + 1 + 4))
        Write(number)
        Write(CByte(1))
        Write(CByte(16))
        UsVarchar(message)
        BVarchar(server)
        BVarchar("")
        ' The line number, state, severity and server name are fixed here. SQL Server reports the
        ' batch line where the error arose, the state and severity of that particular error, and
        ' its own instance name.
        Write(1)
    End Sub

    Public Sub LoginAck()
        Dim name As String = "SQL Server stand-in"
        Write(CByte(&HAD))
        Write(CUShort(1 + 4 + 1 + 2 * name.Length + 4))
        Write(CByte(1))
        Write(New Byte() {&H74, 0, 0, 4})
        BVarchar(name)
        Write(New Byte() {15, 0, 7, &HD0})
    End Sub
End Class
