' STAND-IN for Microsoft SQL Server: one client connection, spoken to in the TDS protocol (7.2 and
' later, as its public specification describes it) only as far as System.Data.SqlClient needs to
' log in and run SQL batches. Prelogin answers "encryption not supported", so nothing is encrypted.
' Login7 opens a MariaDB connection with the login's own user, password and database (a login
' MariaDB refuses fails); each SQL batch then runs there as it is written, and its result sets
' (column metadata and rows), row count or error go back as TDS tokens. No RPC, transactions or MARS.
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text
Imports MySql.Data.MySqlClient

Public Class TdsSession
    Public Const MariaDB As String = "127.0.0.1:3306"
    ' Packet types
    Const SQL_BATCH As Byte = 1, TABULAR_RESULT As Byte = 4, ATTENTION As Byte = 6, LOGIN7 As Byte = 16, PRELOGIN As Byte = 18
    ' Tokens
    Const COLMETADATA As Byte = &H81, ERROR_TOKEN As Byte = &HAA, LOGINACK As Byte = &HAD, ROW As Byte = &HD1, ENVCHANGE As Byte = &HE3, DONE As Byte = &HFD
    ' DONE status bits
    Const DONE_FINAL = 0, DONE_MORE = 1, DONE_ERROR = 2, DONE_COUNT = &H10, DONE_ATTN = &H20
    ' Data types: the nullable fixed-length ones, and the variable-length ones always sent as (max) in chunks
    Const INTN As Byte = &H26, BITN As Byte = &H68, FLTN As Byte = &H6D, DATETIMN As Byte = &H6F, DECIMALN As Byte = &H6A, GUIDTYPE As Byte = &H24
    Const BIGVARBINARY As Byte = &HA5, NVARCHAR As Byte = &HE7
    ' Latin1 general, case-insensitive: the collation of the session and of every string column.
    Shared ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}

    ReadOnly client As TcpClient
    ReadOnly stream As NetworkStream
    Dim packetSize As Integer = 4096
    Dim db As MySqlConnection

    Sub New(ByVal client As TcpClient)
        Me.client = client
        stream = client.GetStream()
    End Sub

    Public Sub Run()
        Try
            Dim type As Byte
            Dim message As Byte() = ReadMessage(type)
            While message IsNot Nothing
                Select Case type
                    Case PRELOGIN
                        Send(PreloginReply())
                    Case LOGIN7
                        If Not Login(message) Then Exit While
                    Case SQL_BATCH
                        Send(Batch(message))
                    Case ATTENTION
                        Send(DoneToken(DONE_ATTN, 0))
                    Case Else
                        Send(Concat(ErrorToken(50000, "Packet type " & type & " is not served by the stand-in.", 16), DoneToken(DONE_ERROR, 0)))
                End Select
                message = ReadMessage(type)
            End While
        Catch ex As IOException
            ' The client went away.
        Finally
            If db IsNot Nothing Then db.Dispose()
            client.Close()
        End Try
    End Sub

    ' One client message: the bodies of its packets up to the one marked end-of-message; Nothing once the client has closed.
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim body As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFull(header) Then Return Nothing
            type = header(0)
            Dim data(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFull(data) Then Return Nothing
            body.Write(data, 0, data.Length)
        Loop Until (header(1) And 1) = 1
        Return body.ToArray()
    End Function

    Private Function ReadFull(ByVal buffer As Byte()) As Boolean
        Dim n As Integer = 0
        While n < buffer.Length
            Dim r As Integer = stream.Read(buffer, n, buffer.Length - n)
            If r = 0 Then Return False
            n += r
        End While
        Return True
    End Function

    ' Sends a reply as tabular-result packets no longer than the packet size, the last one marked end-of-message.
    Private Sub Send(ByVal reply As Byte())
        Dim offset As Integer = 0, packetId As Integer = 1
        Do
            Dim n As Integer = Math.Min(packetSize - 8, reply.Length - offset)
            Dim packet(n + 7) As Byte
            packet(0) = TABULAR_RESULT
            packet(1) = If(offset + n = reply.Length, 1, 0)
            packet(2) = CByte((n + 8) >> 8)
            packet(3) = CByte((n + 8) And &HFF)
            packet(6) = CByte(packetId And &HFF)
            Buffer.BlockCopy(reply, offset, packet, 8, n)
            stream.Write(packet, 0, packet.Length)
            offset += n
            packetId += 1
        Loop While offset < reply.Length
    End Sub

    ' Prelogin: options version, encryption (2 = not supported) and instance (0 = the one asked for), then their data.
    Private Function PreloginReply() As Byte()
        Dim options As Byte()() = {New Byte() {1, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}}
        Dim reply As New MemoryStream
        Dim offset As Integer = options.Length * 5 + 1
        For i As Integer = 0 To options.Length - 1
            reply.Write(New Byte() {CByte(i), CByte(offset >> 8), CByte(offset And &HFF), 0, CByte(options(i).Length)}, 0, 5)
            offset += options(i).Length
        Next
        reply.WriteByte(&HFF)
        For Each o As Byte() In options
            reply.Write(o, 0, o.Length)
        Next
        Return reply.ToArray()
    End Function

    ' Login7: the login's user, password and database open the MariaDB connection. The reply carries the
    ' database, collation and packet size changes, the login acknowledgement (with the client's TDS version) and DONE.
    Private Function Login(ByVal m As Byte()) As Boolean
        Dim tdsVersion As Byte() = {m(7), m(6), m(5), m(4)}
        Dim size As Integer = BitConverter.ToInt32(m, 8)
        If size < 512 OrElse size > 32767 Then size = 4096
        Dim user As String = LoginString(m, 40), database As String = LoginString(m, 68)
        Dim password(BitConverter.ToUInt16(m, 46) * 2 - 1) As Byte
        For i As Integer = 0 To password.Length - 1
            Dim b As Integer = m(BitConverter.ToUInt16(m, 44) + i) Xor &HA5
            password(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Try
            Dim cs As New MySqlConnectionStringBuilder With {.Server = "127.0.0.1", .Port = 3306, .UserID = user,
                .Password = Encoding.Unicode.GetString(password), .Database = database, .SslMode = MySqlSslMode.Disabled}
            db = New MySqlConnection(cs.ConnectionString)
            db.Open()
        Catch ex As MySqlException
            Send(Concat(ErrorToken(18456, "Login failed for user '" & user & "'. " & ex.Message, 14), DoneToken(DONE_ERROR, 0)))
            Return False
        End Try
        Send(Concat(Token(ENVCHANGE, Concat(New Byte() {1}, BVarChar(database), BVarChar(""))),
                    Token(ENVCHANGE, Concat(New Byte() {7, 5}, Collation, New Byte() {0})),
                    Token(ENVCHANGE, Concat(New Byte() {4}, BVarChar(size.ToString()), BVarChar(packetSize.ToString()))),
                    Token(LOGINACK, Concat(New Byte() {1}, tdsVersion, BVarChar("SQL Server stand-in"), New Byte() {11, 0, 0, 0})),
                    DoneToken(DONE_FINAL, 0)))
        packetSize = size
        Return True
    End Function

    Private Shared Function LoginString(ByVal m As Byte(), ByVal at As Integer) As String
        Return Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, at), BitConverter.ToUInt16(m, at + 2) * 2)
    End Function

    ' SQL batch: the text after the ALL_HEADERS block runs on MariaDB. Each result set goes back as
    ' column metadata, rows and a DONE with its row count; a batch without one gives the affected rows.
    Private Function Batch(ByVal m As Byte()) As Byte()
        Dim headers As Integer = BitConverter.ToInt32(m, 0)
        Dim reply As New MemoryStream
        Dim w As New BinaryWriter(reply)
        Try
            Using command As New MySqlCommand(Encoding.Unicode.GetString(m, headers, m.Length - headers), db),
                  reader As MySqlDataReader = command.ExecuteReader()
                Dim sets As Integer = 0
                Do
                    If reader.FieldCount > 0 Then
                        sets += 1
                        Dim schema As DataTable = reader.GetSchemaTable()
                        Dim infos As New List(Of Byte())
                        w.Write(COLMETADATA)
                        w.Write(CUShort(reader.FieldCount))
                        For i As Integer = 0 To reader.FieldCount - 1
                            infos.Add(TypeInfo(reader.GetFieldType(i), schema.Rows(i)("NumericScale")))
                            w.Write(0)
                            w.Write(CUShort(1))
                            w.Write(infos(i))
                            w.Write(BVarChar(reader.GetName(i)))
                        Next
                        Dim rows As Long = 0
                        While reader.Read()
                            w.Write(ROW)
                            For i As Integer = 0 To reader.FieldCount - 1
                                WriteValue(w, infos(i), reader.GetValue(i))
                            Next
                            rows += 1
                        End While
                        w.Write(DoneToken(DONE_MORE Or DONE_COUNT, rows))
                    End If
                Loop While reader.NextResult()
                reader.Close()
                If sets > 0 Then
                    w.Write(DoneToken(DONE_FINAL, 0))
                ElseIf reader.RecordsAffected >= 0 Then
                    w.Write(DoneToken(DONE_COUNT, reader.RecordsAffected))
                Else
                    w.Write(DoneToken(DONE_FINAL, 0))
                End If
            End Using
        Catch ex As Exception
            Dim number As Integer = If(TypeOf ex Is MySqlException, CType(ex, MySqlException).Number, 50000)
            w.Write(ErrorToken(number, ex.Message, 16))
            w.Write(DoneToken(DONE_ERROR, 0))
        End Try
        w.Flush()
        Return reply.ToArray()
    End Function

    ' TYPE_INFO of a column from the .NET type MariaDB's connector reads it as.
    Private Shared Function TypeInfo(ByVal t As Type, ByVal scale As Object) As Byte()
        Select Case Type.GetTypeCode(t)
            Case TypeCode.Boolean : Return New Byte() {BITN, 1}
            Case TypeCode.Byte : Return New Byte() {INTN, 1}
            Case TypeCode.SByte, TypeCode.Int16 : Return New Byte() {INTN, 2}
            Case TypeCode.UInt16, TypeCode.Int32 : Return New Byte() {INTN, 4}
            Case TypeCode.UInt32, TypeCode.Int64 : Return New Byte() {INTN, 8}
            Case TypeCode.Single : Return New Byte() {FLTN, 4}
            Case TypeCode.Double : Return New Byte() {FLTN, 8}
            Case TypeCode.Decimal, TypeCode.UInt64 : Return New Byte() {DECIMALN, 17, 38, CByte(If(IsDBNull(scale), 0, scale))}
            Case TypeCode.DateTime : Return New Byte() {DATETIMN, 8}
        End Select
        If t Is GetType(Guid) Then Return New Byte() {GUIDTYPE, 16}
        If t Is GetType(Byte()) Then Return New Byte() {BIGVARBINARY, &HFF, &HFF}
        Return Concat(New Byte() {NVARCHAR, &HFF, &HFF}, Collation)
    End Function

    Private Shared Sub WriteValue(ByVal w As BinaryWriter, ByVal info As Byte(), ByVal v As Object)
        Dim chunked As Boolean = info(0) = NVARCHAR OrElse info(0) = BIGVARBINARY
        If IsDBNull(v) Then
            If chunked Then w.Write(ULong.MaxValue) Else w.Write(CByte(0))
            Return
        End If
        Select Case info(0)
            Case BITN
                w.Write(New Byte() {1, If(CBool(v), 1, 0)})
            Case INTN
                w.Write(info(1))
                Select Case info(1)
                    Case 1 : w.Write(CByte(v))
                    Case 2 : w.Write(CShort(v))
                    Case 4 : w.Write(CInt(v))
                    Case Else : w.Write(CLng(v))
                End Select
            Case FLTN
                w.Write(info(1))
                If info(1) = 4 Then w.Write(CSng(v)) Else w.Write(CDbl(v))
            Case DATETIMN
                ' days since 1900-01-01, then three-hundredths of a second since midnight
                Dim d As DateTime = v
                w.Write(CByte(8))
                w.Write(CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays))
                w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 3 / 10)))
            Case GUIDTYPE
                w.Write(CByte(16))
                w.Write(CType(v, Guid).ToByteArray())
            Case DECIMALN
                ' sign (1 = positive), then the value times 10^scale as a 16-byte little-endian integer
                Dim d As Decimal = CDec(v)
                Dim digits As Byte() = BigInteger.Parse(Math.Abs(d).ToString("F" & info(3), CultureInfo.InvariantCulture).Replace(".", "")).ToByteArray()
                Dim magnitude(15) As Byte
                Array.Copy(digits, magnitude, Math.Min(digits.Length, 16))
                w.Write(New Byte() {17, If(d < 0, 0, 1)})
                w.Write(magnitude)
            Case Else
                ' total length, one chunk, then the zero-length terminator
                Dim data As Byte() = If(info(0) = BIGVARBINARY, CType(v, Byte()), Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture)))
                w.Write(CULng(data.Length))
                If data.Length > 0 Then
                    w.Write(data.Length)
                    w.Write(data)
                End If
                w.Write(0)
        End Select
    End Sub

    Private Shared Function DoneToken(ByVal status As Integer, ByVal rows As Long) As Byte()
        Return Concat(New Byte() {DONE}, BitConverter.GetBytes(CUShort(status)), New Byte() {0, 0}, BitConverter.GetBytes(rows))
    End Function

    Private Shared Function ErrorToken(ByVal number As Integer, ByVal message As String, ByVal severity As Byte) As Byte()
        Return Token(ERROR_TOKEN, Concat(BitConverter.GetBytes(number), New Byte() {1, severity},
                                         BitConverter.GetBytes(CUShort(message.Length)), Encoding.Unicode.GetBytes(message),
                                         BVarChar("SQL Server stand-in"), BVarChar(""), BitConverter.GetBytes(1)))
    End Function

    Private Shared Function Token(ByVal type As Byte, ByVal body As Byte()) As Byte()
        Return Concat(New Byte() {type}, BitConverter.GetBytes(CUShort(body.Length)), body)
    End Function

    Private Shared Function BVarChar(ByVal s As String) As Byte()
        Return Concat(New Byte() {CByte(s.Length)}, Encoding.Unicode.GetBytes(s))
    End Function

    Private Shared Function Concat(ByVal ParamArray parts As Byte()()) As Byte()
        Return parts.SelectMany(Function(p) p).ToArray()
    End Function
End Class
