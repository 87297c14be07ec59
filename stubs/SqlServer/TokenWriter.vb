' Part of the SQL Server stand-in: writes TDS response tokens (ENVCHANGE, LOGINACK, COLMETADATA,
' ROW, ERROR, DONE) with SQL Server's types for the values SQLite returns.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Public Class TokenWriter
    Private ReadOnly Ms As New MemoryStream
    Private Shared ReadOnly Collation() As Byte = {&H9, &H4, &HD0, 0, &H34}

    Private Enum Kind
        Int4
        Int8
        Bit
        Float
        [Decimal]
        DateTime
        NVarChar
        VarBinary
    End Enum

    Public ReadOnly Property Length() As Long
        Get
            Return Ms.Length
        End Get
    End Property

    Public Function ToArray() As Byte()
        Return Ms.ToArray()
    End Function

    Private Sub Bytes(ByVal b() As Byte)
        Ms.Write(b, 0, b.Length)
    End Sub
    Private Sub U8(ByVal v As Integer)
        Ms.WriteByte(CByte(v And &HFF))
    End Sub
    Private Sub U16(ByVal v As Integer)
        Bytes(BitConverter.GetBytes(CUShort(v And &HFFFF)))
    End Sub

    Public Shared Function BVarChar(ByVal s As String) As Byte()
        Dim text() As Byte = Encoding.Unicode.GetBytes(s)
        Dim b(text.Length) As Byte
        b(0) = CByte(s.Length)
        Array.Copy(text, 0, b, 1, text.Length)
        Return b
    End Function

    Public Shared Function BVarByte(ByVal data() As Byte) As Byte()
        Dim b(data.Length) As Byte
        b(0) = CByte(data.Length)
        Array.Copy(data, 0, b, 1, data.Length)
        Return b
    End Function

    Public Sub EnvChange(ByVal type As Byte, ByVal newValue() As Byte, ByVal oldValue() As Byte)
        U8(&HE3)
        U16(1 + newValue.Length + oldValue.Length)
        U8(type)
        Bytes(newValue)
        Bytes(oldValue)
    End Sub

    ''' <summary>TDS 7.4, server version 11.0.</summary>
    Public Sub LoginAck()
        Dim name() As Byte = BVarChar("Microsoft SQL Server")
        U8(&HAD)
        U16(1 + 4 + name.Length + 4)
        U8(1)
        Bytes(New Byte() {&H74, 0, 0, 4})
        Bytes(name)
        Bytes(New Byte() {11, 0, 0, 0})
    End Sub

    ''' <summary>SqlClient counts the rows of a DONE only when its command is not a SELECT (C1).</summary>
    Public Sub Done(ByVal status As Integer, ByVal rowCount As Long, Optional ByVal command As Integer = &HC1)
        U8(&HFD)
        U16(status)
        U16(command)
        Bytes(BitConverter.GetBytes(rowCount))
    End Sub

    Public Sub ErrorToken(ByVal number As Integer, ByVal severity As Byte, ByVal message As String)
        Dim body As New TokenWriter
        body.Bytes(BitConverter.GetBytes(number))
        body.U8(1)
        body.U8(severity)
        body.U16(message.Length)
        body.Bytes(Encoding.Unicode.GetBytes(message))
        body.Bytes(BVarChar("standin"))
        body.Bytes(BVarChar(""))
        ' State, server name and line number are fixed values, where SQL Server sends the real
        ' state, its own name and the line of the batch that failed.
        body.Bytes(BitConverter.GetBytes(1))
        U8(&HAA)
        U16(CInt(body.Length))
        Bytes(body.ToArray())
    End Sub

    ''' <summary>COLMETADATA and one ROW a row; each column's type comes from its declared type,
    ''' or from its values where SQLite has none or a value does not fit.</summary>
    Public Sub Result(ByVal rs As ResultSet)
        Dim kinds As New List(Of Kind), scales As New List(Of Integer)
        For c As Integer = 0 To rs.Names.Count - 1
            Dim scale As Integer = 0
            Dim k As Kind = ColumnKind(rs, c, scale)
            kinds.Add(k)
            scales.Add(scale)
        Next
        U8(&H81)
        U16(rs.Names.Count)
        For c As Integer = 0 To rs.Names.Count - 1
            ' User type 0 and flags 9 mark every column nullable, even one declared Not Null or
            ' Primary Key, which SQL Server reports as not nullable.
            Bytes(BitConverter.GetBytes(0))
            U16(&H9)
            Select Case kinds(c)
                Case Kind.Int4 : Bytes(New Byte() {&H26, 4})
                Case Kind.Int8 : Bytes(New Byte() {&H26, 8})
                Case Kind.Bit : Bytes(New Byte() {&H68, 1})
                Case Kind.Float : Bytes(New Byte() {&H6D, 8})
                ' Precision is always 38, whatever the column declares, while SQL Server sends the
                ' declared precision; Decimal(18,2) arrives here as precision 38, scale 2.
                Case Kind.Decimal : Bytes(New Byte() {&H6A, 17, 38, CByte(scales(c))})
                ' Date, time and datetime2 columns all go out as the old datetime type, while SQL
                ' Server sends each of them with its own type code.
                Case Kind.DateTime : Bytes(New Byte() {&H6F, 8})
                ' VarChar and Char columns are also sent as nvarchar, unlike SQL Server, which
                ' sends them as varchar.
                Case Kind.NVarChar : U8(&HE7) : U16(8000) : Bytes(Collation)
                Case Kind.VarBinary : U8(&HA5) : U16(8000)
            End Select
            Bytes(BVarChar(rs.Names(c)))
        Next
        For Each row As Object() In rs.Rows
            U8(&HD1)
            For c As Integer = 0 To row.Length - 1
                Value(kinds(c), scales(c), Coerce(kinds(c), scales(c), row(c)))
            Next
        Next
    End Sub

    Private Shared Function ColumnKind(ByVal rs As ResultSet, ByVal c As Integer, ByRef scale As Integer) As Kind
        Dim declared As String = rs.DeclaredTypes(c).ToUpperInvariant()
        Dim k As Kind
        If declared.Contains("BIGINT") Then
            k = Kind.Int8
        ElseIf declared.Contains("INT") Then
            k = Kind.Int4
        ElseIf declared.Contains("BIT") OrElse declared.Contains("BOOL") Then
            k = Kind.Bit
        ElseIf declared.Contains("DEC") OrElse declared.Contains("NUMERIC") OrElse declared.Contains("MONEY") Then
            k = Kind.Decimal
            Dim m As Match = Regex.Match(declared, "\(\s*\d+\s*,\s*(\d+)\s*\)")
            scale = If(m.Success, Integer.Parse(m.Groups(1).Value), If(declared.Contains("MONEY"), 4, 0))
        ElseIf declared.Contains("REAL") OrElse declared.Contains("FLOA") OrElse declared.Contains("DOUB") Then
            k = Kind.Float
        ElseIf declared.Contains("DATE") OrElse declared.Contains("TIME") Then
            k = Kind.DateTime
        ElseIf declared.Contains("BLOB") OrElse declared.Contains("BINARY") OrElse declared.Contains("IMAGE") Then
            k = Kind.VarBinary
        ElseIf declared.Contains("CHAR") OrElse declared.Contains("TEXT") Then
            k = Kind.NVarChar
        Else
            ' No declared type: the values decide.
            k = Kind.NVarChar
            Dim found As Boolean = False
            For Each row As Object() In rs.Rows
                Dim v As Object = row(c)
                If TypeOf v Is DBNull Then Continue For
                ' On SQL Server a column's type comes from the query, not from its rows; here the
                ' type of an untyped column can change from one result to the next as the data
                ' changes.
                Dim vk As Kind = If(TypeOf v Is Long, If(CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue, Kind.Int4, Kind.Int8), _
                                 If(TypeOf v Is Double, Kind.Float, If(TypeOf v Is Byte(), Kind.VarBinary, Kind.NVarChar)))
                If Not found Then
                    k = vk
                    found = True
                ElseIf vk <> k Then
                    If (k = Kind.Int4 AndAlso vk = Kind.Int8) OrElse (k = Kind.Int8 AndAlso vk = Kind.Int4) Then
                        k = Kind.Int8
                    Else
                        Return Kind.NVarChar
                    End If
                End If
            Next
            Return k
        End If
        ' A value that does not fit the declared type turns the column into text.
        For Each row As Object() In rs.Rows
            If Coerce(k, scale, row(c)) Is Nothing Then Return If(k = Kind.VarBinary, k, Kind.NVarChar)
        Next
        Return k
    End Function

    ''' <summary>The value as the kind's CLR type, DBNull for NULL, Nothing when it does not fit.</summary>
    Private Shared Function Coerce(ByVal k As Kind, ByVal scale As Integer, ByVal v As Object) As Object
        If TypeOf v Is DBNull Then Return v
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        Dim s As String = If(TypeOf v Is Byte(), Nothing, Convert.ToString(v, inv))
        Select Case k
            Case Kind.Int4, Kind.Int8
                Dim l As Long
                If TypeOf v Is Double OrElse Not Long.TryParse(s, NumberStyles.Integer, inv, l) Then Return Nothing
                If k = Kind.Int4 AndAlso (l < Integer.MinValue OrElse l > Integer.MaxValue) Then Return Nothing
                Return l
            Case Kind.Bit
                If s = "1" OrElse String.Equals(s, "true", StringComparison.OrdinalIgnoreCase) Then Return True
                If s = "0" OrElse String.Equals(s, "false", StringComparison.OrdinalIgnoreCase) Then Return False
                Return Nothing
            Case Kind.Float
                Dim d As Double
                If Double.TryParse(s, NumberStyles.Float, inv, d) Then Return d
                Return Nothing
            Case Kind.Decimal
                Dim d As Decimal
                If s Is Nothing OrElse Not Decimal.TryParse(s, NumberStyles.Float, inv, d) Then Return Nothing
                Return Math.Round(d, scale, MidpointRounding.AwayFromZero)
            Case Kind.DateTime
                Dim d As DateTime
                If s IsNot Nothing AndAlso DateTime.TryParse(s, inv, DateTimeStyles.None, d) AndAlso d.Year >= 1753 Then Return d
                Return Nothing
            Case Kind.VarBinary
                If TypeOf v Is Byte() Then Return v
                Return Nothing
            Case Else
                If s Is Nothing OrElse s.Length > 4000 Then Return Nothing
                Return s
        End Select
    End Function

    Private Sub Value(ByVal k As Kind, ByVal scale As Integer, ByVal v As Object)
        Dim isNull As Boolean = TypeOf v Is DBNull
        Select Case k
            Case Kind.Int4, Kind.Int8
                If isNull Then U8(0) : Return
                If k = Kind.Int4 Then U8(4) : Bytes(BitConverter.GetBytes(CInt(v))) Else U8(8) : Bytes(BitConverter.GetBytes(CLng(v)))
            Case Kind.Bit
                If isNull Then U8(0) : Return
                U8(1) : U8(If(CBool(v), 1, 0))
            Case Kind.Float
                If isNull Then U8(0) : Return
                U8(8) : Bytes(BitConverter.GetBytes(CDbl(v)))
            Case Kind.Decimal
                If isNull Then U8(0) : Return
                Dim d As Decimal = CDec(v)
                Dim bits() As Integer = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * CDec(Math.Pow(10, scale))))
                U8(17) : U8(If(d < 0, 0, 1))
                For i As Integer = 0 To 2
                    Bytes(BitConverter.GetBytes(bits(i)))
                Next
                Bytes(BitConverter.GetBytes(0))
            Case Kind.DateTime
                If isNull Then U8(0) : Return
                Dim d As DateTime = CDate(v)
                U8(8)
                Bytes(BitConverter.GetBytes(CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)))
                Bytes(BitConverter.GetBytes(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))))
            Case Kind.NVarChar
                If isNull Then U16(&HFFFF) : Return
                Dim b() As Byte = Encoding.Unicode.GetBytes(CStr(v))
                U16(b.Length) : Bytes(b)
            Case Kind.VarBinary
                If isNull Then U16(&HFFFF) : Return
                Dim b() As Byte = CType(v, Byte())
                U16(b.Length) : Bytes(b)
        End Select
    End Sub
End Class
