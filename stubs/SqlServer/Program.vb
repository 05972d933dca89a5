' Stand-in for SQL Server, which can't be had here: the given T-SQL that the API runs through
' System.Data.SqlClient and Dapper (connection string bradeZaSQL) reaches this TDS 7.4 listener on
' 127.0.0.1:14330. It answers pre-login (no encryption), LOGIN7 (the login's user, password and
' database open a MariaDB connection), SQL batches and RPC sp_executesql with typed parameters, and
' runs the statements on the MariaDB database, translating only what MariaDB can't read: table hints
' such as WITH (NOLOCK), [bracketed] names, TOP n, ISNULL/GETDATE, m/d/yyyy date strings in
' parameters, and table names written in another case. Results go back as COLMETADATA/ROW/DONE
' tokens, MariaDB errors as ERROR tokens.
' Usage: SqlServer.exe [port] [mariadb host:port]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient

''' <summary>
''' Each accepted connection gets its own background thread and Session, which holds that
''' connection's MariaDB link and a case-insensitive map from table name to its stored spelling,
''' both set by Login. Serve reads one whole TDS message at a time and writes the full reply before
''' reading the next.
''' </summary>
Module Program
    Private MariaDb As String = "127.0.0.1:3306"
    ' Latin1_General_CI_AS, the collation sent for every character column.
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(args As String())
        Dim port = If(args.Length > 0, Integer.Parse(args(0)), 14330)
        If args.Length > 1 Then MariaDb = args(1)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & port & " -> MariaDB " & MariaDb)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Threading.Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Class Session
        Public Db As MySqlConnection
        Public Tables As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    End Class

    Private Sub Serve(client As TcpClient)
        Dim session As New Session
        Try
            Using client
                Dim s As Stream = client.GetStream()
                Do
                    Dim type As Byte
                    Dim msg = ReadMessage(s, type)
                    If msg Is Nothing Then Exit Do
                    Select Case type
                        Case &H12 : Send(s, PreLogin())
                        Case &H10 : Send(s, Login(session, msg))
                        Case &H1 : Send(s, Run(session, Encoding.Unicode.GetString(msg, AllHeaders(msg), msg.Length - AllHeaders(msg)), New List(Of MySqlParameter)))
                        Case &H3 : Send(s, Rpc(session, msg))
                        ' An attention (cancel) message gets only the acknowledging DONE with its
                        ' 0x20 bit; nothing is stopped, unlike SQL Server, which cancels the
                        ' running request. Here each request is answered in full before the next
                        ' message is read.
                        Case &H6 : Send(s, Done(&H20, 0, 0))
                        ' Other message types get an error here, unlike SQL Server. These include
                        ' transaction-manager requests (type 14), which SqlClient sends for
                        ' BeginTransaction.
                        Case Else : Send(s, Failure(0, "Unsupported TDS request type " & type))
                    End Select
                Loop
            End Using
        Catch ex As Exception
            Console.WriteLine(DateTime.UtcNow.ToString("s") & " connection ended: " & ex.Message)
        Finally
            If session.Db IsNot Nothing Then session.Db.Dispose()
        End Try
    End Sub

#Region "Packets"
    Private Function ReadExact(s As Stream, n As Integer) As Byte()
        Dim buf(n - 1) As Byte, pos = 0
        While pos < n
            Dim got = s.Read(buf, pos, n - pos)
            If got <= 0 Then Return Nothing
            pos += got
        End While
        Return buf
    End Function

    ''' <summary>One request message, joined from its packets; Nothing when the client has gone.</summary>
    Private Function ReadMessage(s As Stream, ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream
        Do
            Dim head = ReadExact(s, 8)
            If head Is Nothing Then Return Nothing
            type = head(0)
            Dim body = ReadExact(s, head(2) * 256 + head(3) - 8)
            If body Is Nothing Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (head(1) And 1) = 1 Then Return ms.ToArray()
        Loop
    End Function

    ''' <summary>A tabular-result message, in packets of at most 4096 bytes (the size the login announces).</summary>
    Private Sub Send(s As Stream, data As Byte())
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(4088, data.Length - pos)
            Dim last = pos + n >= data.Length
            s.Write({4, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 0, CByte(id And 255), 0}, 0, 8)
            s.Write(data, pos, n)
            pos += n : id += 1
        Loop Until pos >= data.Length
        s.Flush()
    End Sub

    ''' <summary>Where the statement text starts: after the ALL_HEADERS block of TDS 7.2 and later.</summary>
    Private Function AllHeaders(msg As Byte()) As Integer
        Return BitConverter.ToInt32(msg, 0)
    End Function
#End Region

#Region "Pre-login and login"
    Private Function PreLogin() As Byte()
        ' VERSION 15.0.2000, ENCRYPTION = NOT_SUP, INSTOPT = 0, THREADID (empty), MARS = off.
        Dim ms As New MemoryStream
        Dim opts = {({0, 6}), ({1, 1}), ({2, 1}), ({3, 0}), ({4, 1})}
        Dim offset = opts.Length * 5 + 1
        For Each o In opts
            ms.Write({CByte(o(0)), CByte(offset >> 8), CByte(offset And 255), 0, CByte(o(1))}, 0, 5)
            offset += o(1)
        Next
        ms.WriteByte(&HFF)
        ms.Write({15, 0, 7, &HD0, 0, 0, 2, 0, 0}, 0, 9)
        Return ms.ToArray()
    End Function

    Private Function LoginString(msg As Byte(), at As Integer) As String
        Return Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, at), BitConverter.ToUInt16(msg, at + 2) * 2)
    End Function

    ''' <summary>LOGIN7: the SQL login's user, password and database open the MariaDB connection.</summary>
    Private Function Login(session As Session, msg As Byte()) As Byte()
        Dim user = LoginString(msg, 40), database = LoginString(msg, 68)
        Dim pwd = CType(msg.Clone(), Byte())
        For i = BitConverter.ToUInt16(msg, 44) To BitConverter.ToUInt16(msg, 44) + BitConverter.ToUInt16(msg, 46) * 2 - 1
            Dim b = pwd(i) Xor &HA5
            pwd(i) = CByte(((b And &HF) << 4) Or (b >> 4))
        Next
        Dim password = LoginString(pwd, 44)
        ' A login that names no database opens "ralmevan", unlike SQL Server, which uses the
        ' login's default database.
        If database = "" Then database = "ralmevan"
        Dim hostPort = MariaDb.Split(":"c)
        Try
            session.Db = New MySqlConnection(String.Format("server={0};port={1};database={2};uid={3};pwd={4};SslMode=none;Allow User Variables=true;Convert Zero Datetime=true", hostPort(0), hostPort(1), database, user, password))
            session.Db.Open()
            Using cmd As New MySqlCommand("SELECT CONVERT(TABLE_NAME USING utf8mb4) FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE()", session.Db), r = cmd.ExecuteReader()
                While r.Read()
                    session.Tables(r.GetString(0)) = r.GetString(0)
                End While
            End Using
        Catch ex As Exception
            Console.WriteLine(DateTime.UtcNow.ToString("s") & " login failed for " & user & ": " & ex.Message)
            Return Failure(18456, "Login failed for user '" & user & "'.", 14)
        End Try
        Dim ms As New MemoryStream, w As New BinaryWriter(ms, Encoding.Unicode)
        Dim ack As New MemoryStream, a As New BinaryWriter(ack)
        a.Write(CByte(1)) : a.Write(New Byte() {&H74, 0, 0, 4}) : BVarChar(a, "Microsoft SQL Server") : a.Write(New Byte() {15, 0, 7, &HD0})
        w.Write(CByte(&HAD)) : w.Write(CUShort(ack.Length)) : w.Write(ack.ToArray())
        ' The database change always reports "master" as the old value, whatever the client had
        ' before.
        EnvChange(w, 1, Encoding.Unicode.GetBytes(database), Encoding.Unicode.GetBytes("master"), True)
        EnvChange(w, 7, Collation, {}, False)
        EnvChange(w, 4, Encoding.Unicode.GetBytes("4096"), Encoding.Unicode.GetBytes("4096"), True)
        w.Write(Done(0, 0, 0))
        Return ms.ToArray()
    End Function

    Private Sub EnvChange(w As BinaryWriter, type As Byte, newValue As Byte(), oldValue As Byte(), unicode As Boolean)
        Dim d = If(unicode, 2, 1)
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + newValue.Length + oldValue.Length))
        w.Write(type)
        w.Write(CByte(newValue.Length \ d)) : w.Write(newValue)
        w.Write(CByte(oldValue.Length \ d)) : w.Write(oldValue)
    End Sub

    Private Sub BVarChar(w As BinaryWriter, s As String)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub
#End Region

#Region "RPC sp_executesql"
    Private Function Rpc(session As Session, msg As Byte()) As Byte()
        Dim r As New BinaryReader(New MemoryStream(msg), Encoding.Unicode)
        r.BaseStream.Position = AllHeaders(msg)
        Dim nameLen = r.ReadUInt16()
        Dim proc = If(nameLen = &HFFFF, If(r.ReadUInt16() = 10, "sp_executesql", "?"), Encoding.Unicode.GetString(r.ReadBytes(nameLen * 2)))
        r.ReadUInt16()
        ' Only sp_executesql is run, whether it is sent by its well-known ID 10 or by name; any
        ' other procedure gets error 2812, unlike SQL Server, which runs it.
        If Not proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Return Failure(2812, "Could not find stored procedure '" & proc & "'.")
        End If
        Dim values As New List(Of Object), names As New List(Of String)
        While r.BaseStream.Position < msg.Length
            names.Add(Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2)))
            r.ReadByte()
            values.Add(ReadValue(r))
        End While
        Dim parameters As New List(Of MySqlParameter)
        ' The first two values are the statement text and the parameter declaration list. The
        ' declared types are not used; each MySqlParameter gets its type from the .NET value that
        ' ReadValue produced.
        For i = 2 To values.Count - 1
            parameters.Add(New MySqlParameter(names(i), SqlValue(values(i))))
        Next
        Return Run(session, CStr(values(0)), parameters)
    End Function

    ''' <summary>SQL Server reads 'm/d/yyyy' strings as dates where it compares them with dates; MariaDB wants yyyy-mm-dd.</summary>
    Private Function SqlValue(v As Object) As Object
        Dim d As DateTime
        If TypeOf v Is String AndAlso DateTime.TryParseExact(CStr(v), {"M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy h:mm:ss tt"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then
            Return d.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        Return If(v, DBNull.Value)
    End Function

    Private Function ReadPlp(r As BinaryReader) As Byte()
        Dim total = r.ReadUInt64()
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = r.ReadInt32()
            If n = 0 Then Return ms.ToArray()
            ms.Write(r.ReadBytes(n), 0, n)
        Loop
    End Function

    ''' <summary>One typed parameter value (TYPE_INFO followed by the value) as a .NET value.</summary>
    Private Function ReadValue(r As BinaryReader) As Object
        Dim type = r.ReadByte()
        Select Case type
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD ' n/var/char, var/binary
                Dim max = r.ReadUInt16()
                If type <> &HA5 AndAlso type <> &HAD Then r.ReadBytes(5)
                Dim bytes As Byte()
                If max = &HFFFF Then
                    bytes = ReadPlp(r)
                Else
                    Dim n = r.ReadUInt16()
                    bytes = If(n = &HFFFF, Nothing, r.ReadBytes(n))
                End If
                If bytes Is Nothing OrElse type = &HA5 OrElse type = &HAD Then Return bytes
                Return If(type = &HE7 OrElse type = &HEF, Encoding.Unicode.GetString(bytes), Encoding.GetEncoding(1252).GetString(bytes))
            Case &H6A, &H6C ' decimal, numeric
                r.ReadBytes(2)
                Dim scale = r.ReadByte(), n = r.ReadByte()
                If n = 0 Then Return Nothing
                Dim sign = r.ReadByte()
                Dim mag = r.ReadBytes(n - 1)
                ReDim Preserve mag(15)
                Return New Decimal(BitConverter.ToInt32(mag, 0), BitConverter.ToInt32(mag, 4), BitConverter.ToInt32(mag, 8), sign = 0, scale)
            Case &H2A, &H29, &H2B ' datetime2, time, datetimeoffset
                Dim scale = r.ReadByte(), n = r.ReadByte()
                If n = 0 Then Return Nothing
                Dim b = r.ReadBytes(n)
                Dim timeLen = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim tb(7) As Byte
                Array.Copy(b, tb, timeLen)
                Dim time = TimeSpan.FromTicks(BitConverter.ToInt64(tb, 0) * CLng(10 ^ (7 - scale)))
                If type = &H29 Then Return time
                Return New DateTime(1, 1, 1).AddDays(b(timeLen) + b(timeLen + 1) * 256 + b(timeLen + 2) * 65536).Add(time)
            Case &H28 ' date
                Dim n = r.ReadByte()
                If n = 0 Then Return Nothing
                Dim b = r.ReadBytes(3)
                Return New DateTime(1, 1, 1).AddDays(b(0) + b(1) * 256 + b(2) * 65536)
            Case Else ' INTN, BITN, FLTN, MONEYN, DATETIMN, GUID
                r.ReadByte()
                Dim n = r.ReadByte()
                If n = 0 Then Return Nothing
                Dim b = r.ReadBytes(n)
                Select Case type
                    Case &H26 : Return If(n = 1, CObj(b(0)), If(n = 2, CObj(BitConverter.ToInt16(b, 0)), If(n = 4, CObj(BitConverter.ToInt32(b, 0)), BitConverter.ToInt64(b, 0))))
                    Case &H68 : Return b(0) <> 0
                    Case &H6D : Return If(n = 4, CObj(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6E : Return If(n = 4, BitConverter.ToInt32(b, 0), (CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
                    Case &H6F
                        If n = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) * 10 / 3.0))
                    Case &H24 : Return New Guid(b)
                End Select
                Throw New NotSupportedException("parameter type 0x" & type.ToString("X2"))
        End Select
    End Function
#End Region

#Region "Statements"
    ''' <summary>T-SQL into MariaDB's dialect, only where MariaDB can't read it.</summary>
    Private Function Translate(session As Session, sql As String) As String
        sql = Regex.Replace(sql, "\bWITH\s*\(\s*(NOLOCK|READUNCOMMITTED|READPAST|ROWLOCK|UPDLOCK|HOLDLOCK|NOWAIT)(\s*,\s*\w+)*\s*\)", "", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "'(?:[^']|'')*'|\[([^\]]+)\]|(?<![@\w])[A-Za-z_]\w*",
            Function(m)
                If m.Value.StartsWith("'") Then Return m.Value
                If m.Groups(1).Success Then Return "`" & If(session.Tables.ContainsKey(m.Groups(1).Value), session.Tables(m.Groups(1).Value), m.Groups(1).Value) & "`"
                Select Case m.Value.ToUpperInvariant()
                    Case "ISNULL" : Return "IFNULL"
                    Case "GETDATE" : Return "NOW"
                    Case "GETUTCDATE" : Return "UTC_TIMESTAMP"
                End Select
                Return If(session.Tables.ContainsKey(m.Value), session.Tables(m.Value), m.Value)
            End Function)
        Dim top = Regex.Match(sql, "^\s*SELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+)\s*\)?", RegexOptions.IgnoreCase)
        If top.Success Then sql = "SELECT " & top.Groups(1).Value & sql.Substring(top.Length).TrimEnd().TrimEnd(";"c) & " LIMIT " & top.Groups(2).Value
        Return sql
    End Function

    Private Function Run(session As Session, sql As String, parameters As List(Of MySqlParameter)) As Byte()
        Dim ms As New MemoryStream, w As New BinaryWriter(ms)
        Dim translated = Translate(session, sql)
        Console.WriteLine(DateTime.UtcNow.ToString("s") & " " & Regex.Replace(translated, "\s+", " ") & " [" & String.Join(", ", parameters.Select(Function(p) p.ParameterName & "=" & Convert.ToString(p.Value))) & "]")
        Try
            Using cmd As New MySqlCommand(translated, session.Db)
                cmd.Parameters.AddRange(parameters.ToArray())
                Using r = cmd.ExecuteReader()
                    Dim more As Boolean
                    Do
                        Dim rows = 0L
                        If r.FieldCount > 0 Then
                            Dim kinds = ColMetaData(w, r)
                            While r.Read()
                                w.Write(CByte(&HD1))
                                For i = 0 To r.FieldCount - 1
                                    WriteValue(w, kinds(i), If(r.IsDBNull(i), Nothing, r.GetValue(i)))
                                Next
                                rows += 1
                            End While
                        Else
                            rows = Math.Max(r.RecordsAffected, 0)
                        End If
                        more = r.NextResult()
                        w.Write(Done(CUShort(&H10 Or If(more, 1, 0)), CUShort(If(r.FieldCount > 0 OrElse rows > 0, &HC1, 0)), rows))
                    Loop While more
                End Using
            End Using
        Catch ex As MySqlException
            Console.WriteLine(DateTime.UtcNow.ToString("s") & " error " & ex.Number & ": " & ex.Message)
            ' The error number sent back is 50000 plus MariaDB's own number, not the number SQL
            ' Server would give for the same fault. For example, MariaDB's 1146 arrives as 51146.
            Return Failure(50000 + ex.Number, ex.Message)
        End Try
        Return ms.ToArray()
    End Function

    ''' <summary>COLMETADATA for the reader's columns; the returned kinds say how each value is written.</summary>
    Private Function ColMetaData(w As BinaryWriter, r As MySqlDataReader) As String()
        Dim schema = r.GetSchemaTable()
        Dim kinds(r.FieldCount - 1) As String
        w.Write(CByte(&H81)) : w.Write(CUShort(r.FieldCount))
        For i = 0 To r.FieldCount - 1
            ' Every column goes out with user type 0 and flags 1 (nullable), whatever the MariaDB
            ' column allows.
            w.Write(0UI) : w.Write(CUShort(1))
            Dim t = r.GetFieldType(i)
            Select Case Type.GetTypeCode(t)
                Case TypeCode.Byte : kinds(i) = "1"
                Case TypeCode.SByte, TypeCode.Int16 : kinds(i) = "2"
                Case TypeCode.UInt16, TypeCode.Int32 : kinds(i) = "4"
                Case TypeCode.UInt32, TypeCode.Int64 : kinds(i) = "8"
                Case TypeCode.Boolean : kinds(i) = "bit"
                Case TypeCode.Single : kinds(i) = "real"
                Case TypeCode.Double : kinds(i) = "float"
                Case TypeCode.DateTime : kinds(i) = "datetime2"
                Case TypeCode.Decimal, TypeCode.UInt64 : kinds(i) = "decimal"
                Case Else : kinds(i) = If(t Is GetType(Guid), "guid", If(t Is GetType(Byte()), "binary", If(t Is GetType(TimeSpan), "time", "string")))
            End Select
            Select Case kinds(i)
                Case "1", "2", "4", "8" : w.Write(CByte(&H26)) : w.Write(CByte(kinds(i)))
                Case "bit" : w.Write(CByte(&H68)) : w.Write(CByte(1))
                Case "real" : w.Write(CByte(&H6D)) : w.Write(CByte(4))
                Case "float" : w.Write(CByte(&H6D)) : w.Write(CByte(8))
                Case "datetime2" : w.Write(CByte(&H2A)) : w.Write(CByte(7))
                Case "time" : w.Write(CByte(&H29)) : w.Write(CByte(7))
                Case "guid" : w.Write(CByte(&H24)) : w.Write(CByte(16))
                Case "binary" : w.Write(CByte(&HA5)) : w.Write(CUShort(&HFFFF))
                ' Every column that is not numeric, date, time, GUID or binary is sent as
                ' nvarchar(max), whatever the MariaDB type and length. SQL Server would send the
                ' declared type and size.
                Case "string" : w.Write(CByte(&HE7)) : w.Write(CUShort(&HFFFF)) : w.Write(Collation)
                Case "decimal"
                    Dim scale = If(IsDBNull(schema.Rows(i)("NumericScale")), 0, CInt(schema.Rows(i)("NumericScale")))
                    scale = Math.Min(Math.Max(scale, 0), 28)
                    ' Decimals always go out with precision 38, and MariaDB's unsigned 64-bit
                    ' values are sent as decimals too. The scale is clamped to 0–28, so it fits
                    ' System.Decimal.
                    w.Write(CByte(&H6A)) : w.Write(CByte(17)) : w.Write(CByte(38)) : w.Write(CByte(scale))
                    kinds(i) = "dec" & scale
            End Select
            BVarChar(w, r.GetName(i))
        Next
        Return kinds
    End Function

    Private Sub WritePlp(w As BinaryWriter, b As Byte())
        If b Is Nothing Then w.Write(&HFFFFFFFFFFFFFFFFUL) : Return
        w.Write(CULng(b.Length))
        If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
        w.Write(0)
    End Sub

    Private Sub WriteValue(w As BinaryWriter, kind As String, v As Object)
        If kind.StartsWith("dec") Then
            If v Is Nothing Then w.Write(CByte(0)) : Return
            Dim scale = CInt(kind.Substring(3))
            Dim d = Decimal.Truncate(Math.Abs(Math.Round(CDec(v), scale)) * CDec(10 ^ scale))
            Dim bits = Decimal.GetBits(d)
            w.Write(CByte(17)) : w.Write(CByte(If(CDec(v) < 0, 0, 1)))
            w.Write(bits(0)) : w.Write(bits(1)) : w.Write(bits(2)) : w.Write(0)
            Return
        End If
        Select Case kind
            Case "string" : WritePlp(w, If(v Is Nothing, Nothing, Encoding.Unicode.GetBytes(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))))
            Case "binary" : WritePlp(w, CType(v, Byte()))
            Case Else
                If v Is Nothing Then w.Write(CByte(0)) : Return
                Select Case kind
                    Case "1" : w.Write(CByte(1)) : w.Write(CByte(v))
                    Case "2" : w.Write(CByte(2)) : w.Write(CShort(v))
                    Case "4" : w.Write(CByte(4)) : w.Write(CInt(v))
                    Case "8" : w.Write(CByte(8)) : w.Write(CLng(v))
                    Case "bit" : w.Write(CByte(1)) : w.Write(CByte(If(CBool(v), 1, 0)))
                    Case "real" : w.Write(CByte(4)) : w.Write(CSng(v))
                    Case "float" : w.Write(CByte(8)) : w.Write(CDbl(v))
                    Case "guid" : w.Write(CByte(16)) : w.Write(CType(v, Guid).ToByteArray())
                    Case "time" : w.Write(CByte(5)) : WriteTicks(w, CType(v, TimeSpan).Ticks)
                    Case "datetime2"
                        Dim dt = CDate(v)
                        w.Write(CByte(8)) : WriteTicks(w, dt.TimeOfDay.Ticks)
                        Dim days = CInt((dt.Date - New DateTime(1, 1, 1)).TotalDays)
                        w.Write(CByte(days And 255)) : w.Write(CByte((days >> 8) And 255)) : w.Write(CByte((days >> 16) And 255))
                End Select
        End Select
    End Sub

    Private Sub WriteTicks(w As BinaryWriter, ticks As Long)
        w.Write(BitConverter.GetBytes(ticks), 0, 5)
    End Sub

    Private Function Done(status As UShort, curCmd As UShort, rows As Long) As Byte()
        Dim b As New List(Of Byte) From {&HFD}
        b.AddRange(BitConverter.GetBytes(status)) : b.AddRange(BitConverter.GetBytes(curCmd)) : b.AddRange(BitConverter.GetBytes(rows))
        Return b.ToArray()
    End Function

    ''' <summary>An ERROR token (severity 16 unless given) and the DONE that marks the error.</summary>
    Private Function Failure(number As Integer, message As String, Optional severity As Byte = 16) As Byte()
        Dim body As New MemoryStream, b As New BinaryWriter(body)
        b.Write(number) : b.Write(CByte(1)) : b.Write(severity)
        b.Write(CUShort(message.Length)) : b.Write(Encoding.Unicode.GetBytes(message))
        ' The server name is always "ralmevan", the procedure name is empty and the line number is
        ' always 1.
        BVarChar(b, "ralmevan") : BVarChar(b, "") : b.Write(1)
        Dim ms As New MemoryStream, w As New BinaryWriter(ms)
        w.Write(CByte(&HAA)) : w.Write(CUShort(body.Length)) : w.Write(body.ToArray())
        w.Write(Done(2, 0, 0))
        Return ms.ToArray()
    End Function
#End Region

End Module
