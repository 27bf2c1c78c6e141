' Stand-in for SQL Server, for running and testing cptools on machines that have none. It speaks
' as much TDS 7.4 as System.Data.SqlClient needs (no encryption, SQL logins, batches, RPC calls of
' sp_executesql, result sets, row counts, errors) and keeps each database in a SQLite file.
' Start: SqlServerStub <port> <login> <password> <data folder> <schema.sql>
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

''' <summary>
''' Accepts TCP clients on the loopback port and gives each one a background thread running Serve,
''' which reads one TDS message at a time and answers it according to its packet type. A LOGIN7
''' message ties that connection to one SQLite file. Later SQL batches and sp_executesql calls both
''' go through Run, which splits, translates and runs the statements and encodes their results as
''' TDS tokens. The login, password, data folder and schema text that Main reads are shared by all
''' threads, and CreateLock serialises only the check for a database file and its creation.
''' </summary>
Module Program
    Private LoginName, LoginPassword, DataFolder, Schema As String
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly CreateLock As New Object

    Sub Main(args As String())
        LoginName = args(1)
        LoginPassword = args(2)
        DataFolder = args(3)
        Schema = File.ReadAllText(args(4))
        Directory.CreateDirectory(DataFolder)
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Threading.Thread(Sub() Serve(client)) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Dim db As SqliteConnection = Nothing
        Try
            Do
                Dim type As Integer
                Dim message As Byte() = ReadMessage(stream, type)
                If message Is Nothing Then Exit Do
                Select Case type
                    Case &H12
                        ' PRELOGIN: version, encryption not supported, no instance check, no MARS.
                        Send(stream, {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                                      15, 0, 7, &HD0, 0, 0, 2, 0, 0})
                    Case &H10
                        db = Login(stream, message)
                        If db Is Nothing Then Exit Do
                    Case 1
                        Dim start As Integer = BitConverter.ToInt32(message, 0)
                        Send(stream, Run(db, Encoding.Unicode.GetString(message, start, message.Length - start), New List(Of SqliteParameter)))
                    Case 3
                        Send(stream, RpcCall(db, message))
                    Case 6
                        Send(stream, Done(&H20, 0, 0))
                End Select
            Loop
        Catch ex As IOException
        Finally
            If db IsNot Nothing Then db.Dispose()
            client.Close()
        End Try
    End Sub

    ' Reads the packets of one message up to the one marked end of message.
    Private Function ReadMessage(stream As Stream, ByRef type As Integer) As Byte()
        Dim body As New MemoryStream
        Do
            Dim header As Byte() = ReadExactly(stream, 8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            body.Write(ReadExactly(stream, header(2) * 256 + header(3) - 8))
            If (header(1) And 1) = 1 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadExactly(stream As Stream, count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim read As Integer = 0
        While read < count
            Dim n As Integer = stream.Read(buffer, read, count - read)
            If n = 0 Then Return Nothing
            read += n
        End While
        Return buffer
    End Function

    ' Sends one reply message as tabular-result packets of at most 4096 bytes.
    Private Sub Send(stream As Stream, payload As Byte())
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim size As Integer = Math.Min(4088, payload.Length - offset)
            Dim last As Boolean = offset + size = payload.Length
            stream.Write({4, If(last, 1, 0), CByte((size + 8) >> 8), CByte((size + 8) And 255), 0, 0, packetId, 0})
            stream.Write(payload, offset, size)
            offset += size
            packetId = CByte((packetId + 1) Mod 256)
            If last Then Exit Do
        Loop
    End Sub

    Private Function LoginText(message As Byte(), at As Integer) As String
        Return Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, at), BitConverter.ToUInt16(message, at + 2) * 2)
    End Function

    ' LOGIN7: checks login and password, then opens the SQLite file of the database it names,
    ' created from the schema when it does not exist yet.
    Private Function Login(stream As Stream, message As Byte()) As SqliteConnection
        Dim user As String = LoginText(message, 40)
        Dim pwStart As Integer = BitConverter.ToUInt16(message, 44)
        Dim pwBytes(BitConverter.ToUInt16(message, 46) * 2 - 1) As Byte
        For i As Integer = 0 To pwBytes.Length - 1
            Dim b As Integer = message(pwStart + i) Xor &HA5
            pwBytes(i) = CByte(((b << 4) Or (b >> 4)) And 255)
        Next
        Dim database As String = LoginText(message, 68)
        Dim w As New BinaryWriter(New MemoryStream)
        If user <> LoginName OrElse Encoding.Unicode.GetString(pwBytes) <> LoginPassword Then
            ErrorToken(w, 18456, 14, "Login failed for user '" & user & "'.")
            w.Write(Done(2, 0, 0))
            Send(stream, Written(w))
            Return Nothing
        End If
        ' SQL Server would use the login's default database when none is named; this stub always
        ' takes master.
        If database = "" Then database = "master"
        Dim path As String = IO.Path.Combine(DataFolder, database & ".db")
        Dim db As SqliteConnection
        SyncLock CreateLock
            ' SQL Server refuses a login that names a database that does not exist, while this
            ' stub creates the file and runs the schema on it.
            Dim isNew As Boolean = Not File.Exists(path)
            db = New SqliteConnection("Data Source=" & path)
            db.Open()
            If isNew Then
                Using command As SqliteCommand = db.CreateCommand()
                    command.CommandText = Translate(Schema)
                    command.ExecuteNonQuery()
                End Using
            End If
        End SyncLock
        Dim packetSize As String = BitConverter.ToInt32(message, 8).ToString()
        EnvChange(w, 1, Sub(v) BVarchar(v, database), Sub(v) BVarchar(v, "master"))
        EnvChange(w, 7, Sub(v)
                            v.Write(CByte(5))
                            v.Write(Collation)
                        End Sub, Sub(v) v.Write(CByte(0)))
        EnvChange(w, 4, Sub(v) BVarchar(v, packetSize), Sub(v) BVarchar(v, "4096"))
        Token(w, &HAD, Sub(v)
                           v.Write(New Byte() {1, &H74, 0, 0, 4})
                           BVarchar(v, "SqlServerStub")
                           v.Write(New Byte() {15, 0, 0, 0})
                       End Sub)
        w.Write(Done(0, 0, 0))
        Send(stream, Written(w))
        Return db
    End Function

    ' RPC: sp_executesql with the statement, the parameter list and the values.
    Private Function RpcCall(db As SqliteConnection, message As Byte()) As Byte()
        Dim r As New BinaryReader(New MemoryStream(message))
        r.ReadBytes(r.ReadInt32() - 4)
        Dim nameLength As Integer = r.ReadUInt16()
        If nameLength = &HFFFF Then r.ReadUInt16() Else r.ReadBytes(nameLength * 2)
        r.ReadUInt16()
        ' The first two values are the statement and its parameter list; the rest are the values.
        Dim statement As String = Nothing
        Dim count As Integer = 0
        Dim parameters As New List(Of SqliteParameter)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte()
            Dim value As Object = ReadValue(r)
            count += 1
            If count = 1 Then statement = CStr(value)
            If TypeOf value Is DateTime Then value = CDate(value).ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
            If count > 2 Then parameters.Add(New SqliteParameter(name, value))
        End While
        Return Run(db, statement, parameters)
    End Function

    ' Reads one parameter's TYPE_INFO and value.
    Private Function ReadValue(r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte()
        Select Case type
            Case &H26, &H68, &H6D, &H6E, &H6F
                r.ReadByte()
                Dim length As Integer = r.ReadByte()
                If length = 0 Then Return DBNull.Value
                Dim bytes As Byte() = r.ReadBytes(length)
                Select Case type
                    Case &H26
                        Return If(length = 1, bytes(0), If(length = 2, BitConverter.ToInt16(bytes, 0), If(length = 4, BitConverter.ToInt32(bytes, 0), BitConverter.ToInt64(bytes, 0))))
                    Case &H68
                        Return bytes(0) <> 0
                    Case &H6D
                        Return If(length = 4, CDbl(BitConverter.ToSingle(bytes, 0)), BitConverter.ToDouble(bytes, 0))
                    Case &H6E
                        Return If(length = 4, BitConverter.ToInt32(bytes, 0), (CLng(BitConverter.ToInt32(bytes, 0)) << 32) Or BitConverter.ToUInt32(bytes, 4)) / 10000D
                    Case Else
                        If length = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(bytes, 0)).AddMinutes(BitConverter.ToUInt16(bytes, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(bytes, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(bytes, 4) / 0.3))
                End Select
            Case &H6A, &H6C
                r.ReadByte()
                r.ReadByte()
                Dim scale As Byte = r.ReadByte()
                Dim length As Integer = r.ReadByte()
                If length = 0 Then Return DBNull.Value
                Dim positive As Boolean = r.ReadByte() = 1
                Dim bytes(15) As Byte
                r.ReadBytes(length - 1).CopyTo(bytes, 0)
                Return New Decimal(BitConverter.ToInt32(bytes, 0), BitConverter.ToInt32(bytes, 4), BitConverter.ToInt32(bytes, 8), Not positive, scale)
            Case &HE7, &HA7, &HEF, &HAF
                Dim maxLength As Integer = r.ReadUInt16()
                r.ReadBytes(5)
                Dim bytes As Byte()
                If maxLength = &HFFFF Then
                    If r.ReadUInt64() = UInt64.MaxValue Then Return DBNull.Value
                    Dim plp As New MemoryStream
                    Do
                        Dim chunk As Integer = r.ReadInt32()
                        If chunk = 0 Then Exit Do
                        plp.Write(r.ReadBytes(chunk))
                    Loop
                    bytes = plp.ToArray()
                Else
                    Dim length As Integer = r.ReadUInt16()
                    If length = &HFFFF Then Return DBNull.Value
                    bytes = r.ReadBytes(length)
                End If
                Return If(type = &HE7 OrElse type = &HEF, Encoding.Unicode.GetString(bytes), Encoding.Latin1.GetString(bytes))
            Case &H63, &H23
                r.ReadInt32()
                r.ReadBytes(5)
                Dim length As Integer = r.ReadInt32()
                If length = -1 Then Return DBNull.Value
                Dim bytes As Byte() = r.ReadBytes(length)
                Return If(type = &H63, Encoding.Unicode.GetString(bytes), Encoding.Latin1.GetString(bytes))
        End Select
        Throw New NotSupportedException("TDS type " & type)
    End Function

    ' What SQLite does not take of the T-SQL that the program and the schema send.
    Private Function Translate(sql As String) As String
        ' SQL Server refuses explicit values for an identity column unless IDENTITY_INSERT is ON;
        ' this stub drops the SET statement, answers it with a bare DONE from Run, and leaves
        ' explicit ids to SQLite.
        If Regex.IsMatch(sql, "^\s*set\s+identity_insert\b", RegexOptions.IgnoreCase) Then Return ""
        sql = Regex.Replace(sql, "\bint\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)", "INTEGER", RegexOptions.IgnoreCase)
        Return Regex.Replace(sql, "(?<![\w'])N'", "'")
    End Function

    ' Splits a batch into statements at the semicolons outside quotes and brackets.
    Private Function Statements(sql As String) As List(Of String)
        Dim result As New List(Of String)
        Dim start As Integer = 0
        Dim quote As Char = Nothing
        For i As Integer = 0 To sql.Length - 1
            Dim c As Char = sql(i)
            If quote <> Nothing Then
                If c = quote Then quote = Nothing
            ElseIf c = "'"c OrElse c = """"c Then
                quote = c
            ElseIf c = "["c Then
                quote = "]"c
            ElseIf c = ";"c Then
                result.Add(sql.Substring(start, i - start))
                start = i + 1
            End If
        Next
        result.Add(sql.Substring(start))
        Return result.FindAll(Function(s) s.Trim() <> "")
    End Function

    ' Runs the statements of a batch one by one, each answered by its rows or row count, and
    ' stops at the first failure with an error token.
    Private Function Run(db As SqliteConnection, sql As String, parameters As List(Of SqliteParameter)) As Byte()
        Dim w As New BinaryWriter(New MemoryStream)
        Dim list As List(Of String) = Statements(sql)
        For n As Integer = 0 To list.Count - 1
            Dim more As Integer = If(n < list.Count - 1, 1, 0)
            Dim text As String = Translate(list(n))
            If text = "" Then
                w.Write(Done(more, 0, 0))
                Continue For
            End If
            Try
                Using command As SqliteCommand = db.CreateCommand()
                    command.CommandText = text
                    For Each p As SqliteParameter In parameters
                        command.Parameters.Add(New SqliteParameter(p.ParameterName, p.Value))
                    Next
                    Using reader As SqliteDataReader = command.ExecuteReader()
                        If reader.FieldCount = 0 Then
                            w.Write(If(reader.RecordsAffected < 0, Done(more, 0, 0), Done(more Or &H10, 0, reader.RecordsAffected)))
                        Else
                            w.Write(ResultSet(reader))
                            w.Write(Done(more Or &H10, &HC1, reader.RecordsAffected))
                        End If
                    End Using
                End Using
            Catch ex As Exception
                ' SQL Server sends each error under its own number and, for most statement errors
                ' such as a key violation, goes on with the rest of the batch; this stub sends
                ' 50000 with SQLite's message and skips the remaining statements.
                ErrorToken(w, 50000, 16, ex.Message)
                w.Write(Done(2, 0, 0))
                Exit For
            End Try
        Next
        If list.Count = 0 Then w.Write(Done(0, 0, 0))
        Return Written(w)
    End Function

    ' The TDS types that the declared column types are sent as.
    Private Enum Kind
        Int4
        Int8
        Bit
        Float
        Dec
        DateTime
        Text
    End Enum

    Private Function KindOf(declared As String) As Kind
        declared = declared.ToLowerInvariant()
        If declared.Contains("bigint") Then Return Kind.Int8
        ' SQL Server sends tinyint and smallint in one and two bytes; here every declared type
        ' containing int, other than bigint, goes out as a four-byte int.
        If declared.Contains("int") Then Return Kind.Int4
        If declared = "bit" Then Return Kind.Bit
        If declared.Contains("money") OrElse declared.Contains("dec") OrElse declared.Contains("numeric") Then Return Kind.Dec
        If declared.Contains("float") OrElse declared.Contains("real") OrElse declared.Contains("double") Then Return Kind.Float
        If declared.Contains("date") OrElse declared.Contains("time") Then Return Kind.DateTime
        Return Kind.Text
    End Function

    ' COLMETADATA and ROW tokens of one result set; a value is converted to its column's type
    ' the way SQL Server converts implicitly ('' reads as 0, or 1900-01-01 for dates).
    Private Function ResultSet(reader As SqliteDataReader) As Byte()
        Dim w As New BinaryWriter(New MemoryStream)
        Dim kinds(reader.FieldCount - 1) As Kind
        w.Write(CByte(&H81))
        w.Write(CUShort(reader.FieldCount))
        For i As Integer = 0 To reader.FieldCount - 1
            kinds(i) = KindOf(reader.GetDataTypeName(i))
            w.Write(0)
            w.Write(CUShort(1))
            Select Case kinds(i)
                Case Kind.Int4, Kind.Int8
                    w.Write(New Byte() {&H26, If(kinds(i) = Kind.Int4, 4, 8)})
                Case Kind.Bit
                    w.Write(New Byte() {&H68, 1})
                Case Kind.Float
                    w.Write(New Byte() {&H6D, 8})
                Case Kind.Dec
                    ' Every decimal, numeric or money column is described as decimal(38,4), while
                    ' SQL Server sends the declared precision and scale, and money as its own
                    ' type.
                    w.Write(New Byte() {&H6A, 17, 38, 4})
                Case Kind.DateTime
                    ' Every date or time type goes out as the eight-byte datetime, so date, time
                    ' and datetime2 lose their own forms.
                    w.Write(New Byte() {&H6F, 8})
                Case Kind.Text
                    ' Every remaining column is described as nvarchar(max), whatever its declared
                    ' type and length.
                    w.Write(CByte(&HE7))
                    w.Write(UShort.MaxValue)
                    w.Write(Collation)
            End Select
            BVarchar(w, reader.GetName(i))
        Next
        While reader.Read()
            w.Write(CByte(&HD1))
            For i As Integer = 0 To reader.FieldCount - 1
                Dim value As Object = reader.GetValue(i)
                If value Is DBNull.Value Then
                    If kinds(i) = Kind.Text Then w.Write(UInt64.MaxValue) Else w.Write(CByte(0))
                    Continue For
                End If
                If kinds(i) <> Kind.Text AndAlso TypeOf value Is String AndAlso CStr(value).Trim() = "" Then value = 0L
                Select Case kinds(i)
                    Case Kind.Int4
                        w.Write(CByte(4))
                        w.Write(CInt(Math.Truncate(Convert.ToDouble(value, Inv))))
                    Case Kind.Int8
                        w.Write(CByte(8))
                        w.Write(CLng(Math.Truncate(Convert.ToDouble(value, Inv))))
                    Case Kind.Bit
                        w.Write(CByte(1))
                        w.Write(CByte(If(Convert.ToDouble(value, Inv) <> 0, 1, 0)))
                    Case Kind.Float
                        w.Write(CByte(8))
                        w.Write(Convert.ToDouble(value, Inv))
                    Case Kind.Dec
                        Dim amount As Decimal = Convert.ToDecimal(value, Inv)
                        Dim bits As Integer() = Decimal.GetBits(Decimal.Truncate(Math.Round(Math.Abs(amount), 4) * 10000D))
                        w.Write(New Byte() {17, If(amount < 0, 0, 1)})
                        w.Write(bits(0))
                        w.Write(bits(1))
                        w.Write(bits(2))
                        w.Write(0)
                    Case Kind.DateTime
                        Dim d As DateTime = If(TypeOf value Is String, DateTime.Parse(CStr(value), Inv), New DateTime(1900, 1, 1).AddDays(Convert.ToDouble(value, Inv)))
                        w.Write(CByte(8))
                        w.Write((d.Date - New DateTime(1900, 1, 1)).Days)
                        w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
                    Case Kind.Text
                        Dim bytes As Byte() = Encoding.Unicode.GetBytes(If(TypeOf value Is Double, CDbl(value).ToString("R", Inv), Convert.ToString(value, Inv)))
                        w.Write(CULng(bytes.Length))
                        If bytes.Length > 0 Then
                            w.Write(bytes.Length)
                            w.Write(bytes)
                        End If
                        w.Write(0)
                End Select
            Next
        End While
        Return Written(w)
    End Function

    Private Function Done(status As Integer, command As Integer, count As Long) As Byte()
        Dim w As New BinaryWriter(New MemoryStream)
        w.Write(CByte(&HFD))
        w.Write(CUShort(status))
        w.Write(CUShort(command))
        w.Write(Math.Max(count, 0L))
        Return Written(w)
    End Function

    Private Sub ErrorToken(w As BinaryWriter, number As Integer, severity As Byte, text As String)
        Token(w, &HAA, Sub(v)
                           v.Write(number)
                           v.Write(New Byte() {1, severity})
                           v.Write(CUShort(text.Length))
                           v.Write(Encoding.Unicode.GetBytes(text))
                           BVarchar(v, "SqlServerStub")
                           BVarchar(v, "")
                           v.Write(1)
                       End Sub)
    End Sub

    Private Sub EnvChange(w As BinaryWriter, type As Byte, newValue As Action(Of BinaryWriter), oldValue As Action(Of BinaryWriter))
        Token(w, &HE3, Sub(v)
                           v.Write(type)
                           newValue(v)
                           oldValue(v)
                       End Sub)
    End Sub

    ' A token whose body follows a two-byte length.
    Private Sub Token(w As BinaryWriter, token As Byte, body As Action(Of BinaryWriter))
        Dim inner As New BinaryWriter(New MemoryStream)
        body(inner)
        Dim bytes As Byte() = Written(inner)
        w.Write(token)
        w.Write(CUShort(bytes.Length))
        w.Write(bytes)
    End Sub

    Private Sub BVarchar(w As BinaryWriter, text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    Private Function Written(w As BinaryWriter) As Byte()
        w.Flush()
        Return CType(w.BaseStream, MemoryStream).ToArray()
    End Function
End Module
