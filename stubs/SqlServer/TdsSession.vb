' Part of the SQL Server stand-in: one client connection speaking TDS 7.4 as SqlClient uses it
' (PRELOGIN without encryption, LOGIN7, SQL batches, transaction-manager requests, attention).
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Class TdsSession
    Private Const PacketSize As Integer = 4096
    Private ReadOnly Stream As NetworkStream
    Private Db As SqliteSession
    Private Catalog As String = "master"
    Private Shared NextTransaction As Long = 0

    Private Sub New(ByVal client As TcpClient)
        Stream = client.GetStream()
    End Sub

    Public Shared Sub Serve(ByVal client As TcpClient)
        Dim s As New TdsSession(client)
        Try
            s.Run()
        Catch ex As Exception
            ' The client went away, or sent what is not served: only this connection ends.
            If Not TypeOf ex Is IOException Then Console.Error.WriteLine(ex.Message)
        Finally
            If s.Db IsNot Nothing Then s.Db.Dispose()
            client.Close()
        End Try
    End Sub

    Private Sub Run()
        Do
            Dim type As Byte, status As Byte
            Dim data() As Byte = ReadMessage(type, status)
            Dim w As New TokenWriter
            ' A pooled connection handed out again asks for a reset: an open transaction ends.
            If (status And &H18) <> 0 AndAlso Db IsNot Nothing AndAlso Db.InTransaction Then Db.EndTransaction(False)
            Select Case type
                Case &H12 : Send(&H4, PreLoginAnswer())
                Case &H10 : Login(data, w)
                Case &H1 : Batch(data, w)
                Case &HE : TransactionRequest(data, w)
                Case &H6 : w.Done(&H20, 0)
                ' RPC requests (type 3), which SqlClient sends for commands with parameters, end
                ' the connection here, whereas SQL Server answers them.
                Case Else : Throw New IOException("TDS packet type " & type & " is not served")
            End Select
            If w.Length > 0 Then Send(&H4, w.ToArray())
        Loop
    End Sub

    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim body As New MemoryStream
        Dim header(7) As Byte
        Do
            ReadExactly(header)
            type = header(0)
            status = header(1)
            Dim payload((header(2) * 256 + header(3)) - 9) As Byte
            ReadExactly(payload)
            body.Write(payload, 0, payload.Length)
        Loop Until (header(1) And 1) = 1
        Return body.ToArray()
    End Function

    Private Sub ReadExactly(ByVal buffer() As Byte)
        Dim got As Integer = 0
        While got < buffer.Length
            Dim n As Integer = Stream.Read(buffer, got, buffer.Length - got)
            If n = 0 Then Throw New EndOfStreamException()
            got += n
        End While
    End Sub

    Private Sub Send(ByVal type As Byte, ByVal data() As Byte)
        Dim offset As Integer = 0, packetId As Integer = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last As Boolean = offset + size >= data.Length
            Dim packet(size + 7) As Byte
            packet(0) = type
            packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(6) = CByte(packetId And &HFF)
            Array.Copy(data, offset, packet, 8, size)
            Stream.Write(packet, 0, packet.Length)
            offset += size
            packetId += 1
            If last Then Exit Do
        Loop
    End Sub

    ''' <summary>Version 11.0, encryption not supported, no instance error, no MARS.</summary>
    Private Shared Function PreLoginAnswer() As Byte()
        Dim options()() As Byte = {New Byte() {11, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0}}
        Dim tokens() As Byte = {0, 1, 2, 4}
        Dim ms As New MemoryStream
        Dim offset As Integer = tokens.Length * 5 + 1
        For i As Integer = 0 To tokens.Length - 1
            ms.Write(New Byte() {tokens(i), CByte(offset >> 8), CByte(offset And &HFF), 0, CByte(options(i).Length)}, 0, 5)
            offset += options(i).Length
        Next
        ms.WriteByte(&HFF)
        For Each o As Byte() In options
            ms.Write(o, 0, o.Length)
        Next
        Return ms.ToArray()
    End Function

    Private Sub Login(ByVal data() As Byte, ByVal w As TokenWriter)
        ' The database name's offset and length (in characters) stand at bytes 68 and 70.
        Dim offset As Integer = BitConverter.ToUInt16(data, 68), length As Integer = BitConverter.ToUInt16(data, 70)
        If length > 0 Then Catalog = Encoding.Unicode.GetString(data, offset, length * 2)
        ' Any user name and password are accepted, unlike SQL Server, which checks them and
        ' refuses a wrong login; the client's requested packet size is not read either, and no
        ' packet-size change is sent back.
        Db = New SqliteSession(Catalog)
        w.EnvChange(1, TokenWriter.BVarChar(Catalog), TokenWriter.BVarChar("master"))
        w.EnvChange(7, New Byte() {5, &H9, &H4, &HD0, 0, &H34}, New Byte() {0})
        w.LoginAck()
        w.Done(0, 0)
    End Sub

    ''' <summary>Skips ALL_HEADERS (transaction descriptor and the like) at the start of a request.</summary>
    Private Shared Function SkipHeaders(ByVal data() As Byte) As Integer
        Return CInt(BitConverter.ToUInt32(data, 0))
    End Function

    Private Sub Batch(ByVal data() As Byte, ByVal w As TokenWriter)
        Dim start As Integer = SkipHeaders(data)
        Dim sql As String = Encoding.Unicode.GetString(data, start, data.Length - start)
        Try
            Dim rows As Long
            Dim results As List(Of ResultSet) = Db.Execute(sql, rows)
            For Each rs As ResultSet In results
                w.Result(rs)
                w.Done(&H11, rs.Rows.Count)
            Next
            ' A batch that changed rows reports their count as an INSERT, UPDATE or DELETE does.
            If results.Count = 0 Then w.Done(&H10, rows, &HC3) Else w.Done(0, 0)
        Catch ex As Exception
            Dim se As ServerError = If(TryCast(ex, ServerError), New ServerError(50000, 16, ex.Message))
            w.ErrorToken(se.Number, se.Severity, se.Message)
            w.Done(&H2, 0)
        End Try
    End Sub

    Private Sub TransactionRequest(ByVal data() As Byte, ByVal w As TokenWriter)
        Dim p As Integer = SkipHeaders(data)
        Dim request As Integer = BitConverter.ToUInt16(data, p)
        Select Case request
            Case 5 ' begin; the isolation level (data(p + 2)) needs nothing more: SQLite serialises writers
                Db.BeginTransaction()
                Dim id As Long = Threading.Interlocked.Increment(NextTransaction)
                w.EnvChange(8, TokenWriter.BVarByte(BitConverter.GetBytes(id)), New Byte() {0})
            Case 7, 8 ' commit, rollback
                Db.EndTransaction(request = 7)
                w.EnvChange(CByte(If(request = 7, 9, 10)), New Byte() {0}, TokenWriter.BVarByte(BitConverter.GetBytes(NextTransaction)))
            ' Save points (request 9) end up here as an error, though SQL Server serves them.
            Case Else
                w.ErrorToken(50000, 16, "Transaction request " & request & " is not served")
                w.Done(&H2, 0)
                Return
        End Select
        w.Done(0, 0)
    End Sub
End Class
