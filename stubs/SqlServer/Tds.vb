' Stand-in for Microsoft SQL Server: the TDS wire format (packets, tokens and typed values) that
' System.Data.SqlClient speaks, as far as logins, batches, sp_executesql calls, result sets, row counts
' and errors need it.
Imports System.IO
Imports System.Text

''' <summary>
''' Reads and writes whole TDS messages on one client stream. A message is split into packets with an
''' 8-byte header; every packet without the end-of-message bit 0x01 means more follows.
''' </summary>
Public Class TdsStream

    Private ReadOnly m_Stream As Stream
    Private ReadOnly m_Spid As Integer

    ''' <summary>Largest packet sent, header included (the size the client asks for at login).</summary>
    Public PacketSize As Integer = 4096

    Public Sub New(ByVal stream As Stream, ByVal spid As Integer)
        m_Stream = stream
        m_Spid = spid
    End Sub

    ''' <summary>
    ''' Reads one whole message. Returns Nothing when the client has closed the connection. The type
    ''' and status are those of the first packet (status bit 0x08 asks to reset the connection).
    ''' </summary>
    Public Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim data As New MemoryStream
        Dim header(7) As Byte
        Dim first As Boolean = True
        Do
            If Not ReadExactly(header) Then Return Nothing
            Dim body((header(2) * 256 + header(3)) - 9) As Byte
            If Not ReadExactly(body) Then Return Nothing
            data.Write(body, 0, body.Length)
            If first Then
                type = header(0)
                status = header(1)
                first = False
            End If
            If (header(1) And 1) <> 0 Then Return data.ToArray()
        Loop
    End Function

    Private Function ReadExactly(ByVal buffer() As Byte) As Boolean
        Dim done As Integer = 0
        While done < buffer.Length
            Dim n As Integer = m_Stream.Read(buffer, done, buffer.Length - done)
            If n <= 0 Then Return False
            done += n
        End While
        Return True
    End Function

    ''' <summary>Sends a reply message (type 0x04), split into packets of at most PacketSize bytes.</summary>
    Public Sub WriteMessage(ByVal payload() As Byte)
        Dim offset As Integer = 0
        Dim packetId As Integer = 1
        Do
            Dim n As Integer = Math.Min(PacketSize - 8, payload.Length - offset)
            Dim last As Boolean = offset + n >= payload.Length
            Dim packet(n + 7) As Byte
            packet(0) = 4
            packet(1) = If(last, 1, 0)
            packet(2) = (n + 8) >> 8
            packet(3) = (n + 8) And &HFF
            packet(4) = (m_Spid >> 8) And &HFF
            packet(5) = m_Spid And &HFF
            packet(6) = packetId And &HFF
            Array.Copy(payload, offset, packet, 8, n)
            m_Stream.Write(packet, 0, packet.Length)
            offset += n
            packetId += 1
            If last Then Exit Do
        Loop
        m_Stream.Flush()
    End Sub

End Class

''' <summary>The column types the stand-in sends in result sets.</summary>
Public Enum ColumnType
    Int
    BigInt
    Float
    Bit
    NVarChar
    NVarCharMax
End Enum

''' <summary>Builds a reply message: token writers over a little-endian byte buffer.</summary>
Public Class TdsBuffer
    Inherits MemoryStream

    ''' <summary>The server's collation (Latin1_General, case-insensitive), sent at login and with each string column.</summary>
    Public Shared ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub U8(ByVal value As Integer)
        WriteByte(CByte(value And &HFF))
    End Sub

    Public Sub U16(ByVal value As Integer)
        U8(value) : U8(value >> 8)
    End Sub

    Public Sub U32(ByVal value As Long)
        Bytes(BitConverter.GetBytes(CUInt(value And &HFFFFFFFFL)))
    End Sub

    Public Sub U64(ByVal value As Long)
        Bytes(BitConverter.GetBytes(value))
    End Sub

    Public Sub Bytes(ByVal data() As Byte)
        Write(data, 0, data.Length)
    End Sub

    ''' <summary>Text with a 1-byte character count (B_VARCHAR).</summary>
    Public Sub BVarChar(ByVal text As String)
        U8(text.Length) : Bytes(Encoding.Unicode.GetBytes(text))
    End Sub

    ''' <summary>Text with a 2-byte character count (US_VARCHAR).</summary>
    Public Sub UsVarChar(ByVal text As String)
        U16(text.Length) : Bytes(Encoding.Unicode.GetBytes(text))
    End Sub

    ''' <summary>Writes a token whose body follows a 2-byte length.</summary>
    Private Sub Sized(ByVal token As Integer, ByVal body As TdsBuffer)
        U8(token) : U16(CInt(body.Length)) : Bytes(body.ToArray())
    End Sub

    ''' <summary>ENVCHANGE with text values (database 1, packet size 4).</summary>
    Public Sub EnvChange(ByVal type As Integer, ByVal newValue As String, ByVal oldValue As String)
        Dim body As New TdsBuffer
        body.U8(type) : body.BVarChar(newValue) : body.BVarChar(oldValue)
        Sized(&HE3, body)
    End Sub

    ''' <summary>ENVCHANGE with binary values (collation 7).</summary>
    Public Sub EnvChange(ByVal type As Integer, ByVal newValue() As Byte, ByVal oldValue() As Byte)
        Dim body As New TdsBuffer
        body.U8(type)
        body.U8(newValue.Length) : body.Bytes(newValue)
        body.U8(oldValue.Length) : body.Bytes(oldValue)
        Sized(&HE3, body)
    End Sub

    ''' <summary>LOGINACK: TDS 7.4 and the program name and version of the server.</summary>
    Public Sub LoginAck()
        Dim body As New TdsBuffer
        body.U8(1)
        body.Bytes(New Byte() {&H74, 0, 0, 4})
        body.BVarChar("Microsoft SQL Server")
        body.Bytes(New Byte() {16, 0, &HF, &HA0})
        Sized(&HAD, body)
    End Sub

    ''' <summary>ERROR token (class 11 and up makes SqlClient throw a SqlException).</summary>
    Public Sub ErrorToken(ByVal number As Integer, ByVal errorClass As Integer, ByVal message As String)
        Dim body As New TdsBuffer
        body.Bytes(BitConverter.GetBytes(number))
        body.U8(1)
        body.U8(errorClass)
        body.UsVarChar(message)
        body.BVarChar(Environment.MachineName)
        body.BVarChar("")
        body.Bytes(BitConverter.GetBytes(1))
        Sized(&HAA, body)
    End Sub

    ''' <summary>DONE (0xFD), DONEPROC (0xFE) or DONEINPROC (0xFF): status, current command and row count.</summary>
    Public Sub Done(ByVal token As Integer, ByVal status As Integer, ByVal command As Integer, ByVal count As Long)
        U8(token) : U16(status) : U16(command) : U64(count)
    End Sub

    ''' <summary>RETURNSTATUS of a procedure call.</summary>
    Public Sub ReturnStatus(ByVal value As Integer)
        U8(&H79) : Bytes(BitConverter.GetBytes(value))
    End Sub

    ''' <summary>COLMETADATA: the name and type of each column of a result set.</summary>
    Public Sub ColMetadata(ByVal names() As String, ByVal types() As ColumnType)
        U8(&H81) : U16(names.Length)
        For i As Integer = 0 To names.Length - 1
            U32(0) : U16(1)     ' user type, flags: nullable
            Select Case types(i)
                Case ColumnType.Int : U8(&H26) : U8(4)
                Case ColumnType.BigInt : U8(&H26) : U8(8)
                Case ColumnType.Float : U8(&H6D) : U8(8)
                Case ColumnType.Bit : U8(&H68) : U8(1)
                Case ColumnType.NVarChar : U8(&HE7) : U16(8000) : Bytes(Collation)
                Case ColumnType.NVarCharMax : U8(&HE7) : U16(&HFFFF) : Bytes(Collation)
            End Select
            BVarChar(names(i))
        Next
    End Sub

    ''' <summary>ROW: each value in the encoding of its column type (DBNull as NULL).</summary>
    Public Sub Row(ByVal types() As ColumnType, ByVal values() As Object)
        U8(&HD1)
        For i As Integer = 0 To types.Length - 1
            Dim value As Object = values(i)
            Dim isNull As Boolean = value Is Nothing OrElse TypeOf value Is DBNull
            Select Case types(i)
                Case ColumnType.Int, ColumnType.BigInt, ColumnType.Float, ColumnType.Bit
                    If isNull Then
                        U8(0)
                    Else
                        Dim data() As Byte = FixedValue(types(i), value)
                        U8(data.Length) : Bytes(data)
                    End If
                Case ColumnType.NVarChar
                    If isNull Then
                        U16(&HFFFF)
                    Else
                        Dim data() As Byte = TextValue(value)
                        U16(data.Length) : Bytes(data)
                    End If
                Case Else
                    ' PLP: total length, one chunk, terminator.
                    If isNull Then
                        U64(-1)
                    Else
                        Dim data() As Byte = TextValue(value)
                        U64(data.Length)
                        If data.Length > 0 Then U32(data.Length) : Bytes(data)
                        U32(0)
                    End If
            End Select
        Next
    End Sub

    Private Shared Function FixedValue(ByVal type As ColumnType, ByVal value As Object) As Byte()
        Select Case type
            Case ColumnType.Int : Return BitConverter.GetBytes(Convert.ToInt32(value))
            Case ColumnType.BigInt : Return BitConverter.GetBytes(Convert.ToInt64(value))
            Case ColumnType.Float : Return BitConverter.GetBytes(Convert.ToDouble(value))
            Case Else : Return New Byte() {If(Convert.ToBoolean(value), CByte(1), CByte(0))}
        End Select
    End Function

    Private Shared Function TextValue(ByVal value As Object) As Byte()
        Return Encoding.Unicode.GetBytes(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
    End Function

    ''' <summary>The type to send for one value read from SQLite.</summary>
    Public Shared Function TypeOfValue(ByVal value As Object) As ColumnType
        Select Case Type.GetTypeCode(value.GetType())
            Case TypeCode.Boolean : Return ColumnType.Bit
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32 : Return ColumnType.Int
            Case TypeCode.Int64, TypeCode.UInt32, TypeCode.UInt64
                Dim number As Decimal = Convert.ToDecimal(value)
                Return If(number >= Integer.MinValue AndAlso number <= Integer.MaxValue, ColumnType.Int, ColumnType.BigInt)
            Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal : Return ColumnType.Float
        End Select
        Return If(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture).Length > 4000, ColumnType.NVarCharMax, ColumnType.NVarChar)
    End Function

    ''' <summary>The type to send for a column whose values are all NULL, from the column's declared type.</summary>
    Public Shared Function TypeOfDeclared(ByVal declared As String) As ColumnType
        Dim name As String = declared.ToUpperInvariant()
        If name.Contains("BIGINT") Then Return ColumnType.BigInt
        If name.Contains("INT") Then Return ColumnType.Int
        If name.Contains("BIT") OrElse name.Contains("BOOL") Then Return ColumnType.Bit
        If name.Contains("FLOAT") OrElse name.Contains("REAL") OrElse name.Contains("DOUB") OrElse name.Contains("DEC") OrElse name.Contains("NUM") Then Return ColumnType.Float
        Return ColumnType.NVarChar
    End Function

    ''' <summary>The type that holds values of both types (numbers widen, anything else falls back to text).</summary>
    Public Shared Function Widen(ByVal a As ColumnType, ByVal b As ColumnType) As ColumnType
        If a = b Then Return a
        Dim numbers() As ColumnType = {ColumnType.Bit, ColumnType.Int, ColumnType.BigInt, ColumnType.Float}
        If Array.IndexOf(numbers, a) >= 0 AndAlso Array.IndexOf(numbers, b) >= 0 Then Return numbers(Math.Max(Array.IndexOf(numbers, a), Array.IndexOf(numbers, b)))
        Return ColumnType.NVarCharMax
    End Function

End Class

''' <summary>Reads the little-endian fields of a client message.</summary>
Public Class TdsReader

    Private ReadOnly m_Data() As Byte
    Public Position As Integer

    Public Sub New(ByVal data() As Byte)
        m_Data = data
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Position >= m_Data.Length
        End Get
    End Property

    Public Function U8() As Integer
        Position += 1
        Return m_Data(Position - 1)
    End Function

    Public Function U16() As Integer
        Return U8() Or (U8() << 8)
    End Function

    Public Function I32() As Integer
        Position += 4
        Return BitConverter.ToInt32(m_Data, Position - 4)
    End Function

    Public Function Bytes(ByVal count As Integer) As Byte()
        Dim data(count - 1) As Byte
        Array.Copy(m_Data, Position, data, 0, count)
        Position += count
        Return data
    End Function

    Public Function Utf16(ByVal characters As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(characters * 2))
    End Function

    ''' <summary>Text with a 1-byte character count (B_VARCHAR).</summary>
    Public Function BVarChar() As String
        Return Utf16(U8())
    End Function

    ''' <summary>Skips ALL_HEADERS, which every batch, RPC and transaction request starts with.</summary>
    Public Sub SkipAllHeaders()
        Position += BitConverter.ToInt32(m_Data, Position)
    End Sub

    ''' <summary>
    ''' Reads TYPE_INFO and value of an RPC parameter as a .NET value (DBNull for NULL): the integers, bit and
    ''' nvarchar (with its max, PLP, form) that the programs send.
    ''' </summary>
    Public Function Value() As Object
        Dim type As Integer = U8()
        Select Case type
            Case &H26, &H68
                U8()
                Dim length As Integer = U8()
                If length = 0 Then Return DBNull.Value
                Dim data() As Byte = Bytes(length)
                If type = &H68 Then Return data(0) <> 0
                Select Case length
                    Case 1 : Return CInt(data(0))
                    Case 2 : Return CInt(BitConverter.ToInt16(data, 0))
                    Case 4 : Return BitConverter.ToInt32(data, 0)
                    Case Else : Return BitConverter.ToInt64(data, 0)
                End Select
            Case &HE7
                Dim maxLength As Integer = U16()
                Bytes(5)
                Dim data() As Byte
                If maxLength = &HFFFF Then
                    data = Plp()
                Else
                    Dim length As Integer = U16()
                    data = If(length = &HFFFF, Nothing, Bytes(length))
                End If
                If data Is Nothing Then Return DBNull.Value
                Return Encoding.Unicode.GetString(data)
            Case Else
                Throw New ServerError(8016, "The parameter type 0x" & type.ToString("X2") & " is not supported by this server.")
        End Select
    End Function

    ''' <summary>Reads a PLP value: total length (all ones for NULL), chunks, zero terminator.</summary>
    Private Function Plp() As Byte()
        Dim total As Long = BitConverter.ToInt64(Bytes(8), 0)
        If total = -1 Then Return Nothing
        Dim data As New MemoryStream
        Do
            Dim length As Integer = I32()
            If length = 0 Then Return data.ToArray()
            data.Write(Bytes(length), 0, length)
        Loop
    End Function

End Class

''' <summary>An error the server reports to the client as an ERROR token (number, class and message).</summary>
Public Class ServerError
    Inherits Exception

    Public ReadOnly Number As Integer
    Public ReadOnly ErrorClass As Integer

    Public Sub New(ByVal number As Integer, ByVal message As String, Optional ByVal errorClass As Integer = 16)
        MyBase.New(message)
        Me.Number = number
        Me.ErrorClass = errorClass
    End Sub

End Class
