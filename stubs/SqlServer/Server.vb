' Stand-in for Microsoft SQL Server: a TDS 7.4 listener on 127.0.0.1 (what SqlClient speaks) whose statements run on SQLite.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Namespace SqlServerStandIn
Public Class Server
    Private Listener As TcpListener
    Private ReadOnly Clients As New List(Of TcpClient)
    Friend ReadOnly Logins As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
    Friend ReadOnly DbFiles As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Loads the seed folder beside this assembly into fresh SQLite files (a line ":r file" reads that seed file in, as sqlcmd does) and listens on 127.0.0.1:port.</summary>
    Public Shared Function Start(port As Integer) As Server
        Return Start(port, Nothing)
    End Function

    Public Shared Function Start(port As Integer, dataDir As String) As Server
        Dim s As New Server, seed = Path.Combine(Path.GetDirectoryName(New Uri(GetType(Server).Assembly.CodeBase).LocalPath), "seed")
        ' Only the loopback address is bound, so no other machine can connect here; SQL Server's
        ' TCP listener by default accepts connections on all of the machine's addresses.
        s.Listener = New TcpListener(IPAddress.Loopback, port)
        s.Listener.Start()   ' first, so a port in use fails before the data of the server holding it is touched
        If String.IsNullOrEmpty(dataDir) Then dataDir = Path.Combine(Path.GetTempPath(), "sqlstandin-" & port)
        Directory.CreateDirectory(dataDir)
        For Each f In File.ReadAllLines(Path.Combine(seed, "logins.txt")).Select(Function(l) l.Split(ControlChars.Tab)).Where(Function(x) x.Length >= 3)
            s.Logins(f(0).Trim()) = {f(1), f(2).Trim()}
        Next
        For Each sqlFile In Directory.GetFiles(seed, "*.sql")
            Dim db = Path.GetFileNameWithoutExtension(sqlFile)
            ' Each start deletes this database's files and rebuilds them from its seed script, so
            ' nothing written survives a restart, unlike SQL Server, which keeps its databases.
            For Each old In Directory.GetFiles(dataDir, db & ".db*")
                File.Delete(old)
            Next
            s.DbFiles(db) = Path.Combine(dataDir, db & ".db")
            Using e As New Engine(s.DbFiles(db))
                e.Run("PRAGMA journal_mode=WAL", Nothing, True)
                Dim script = Text.RegularExpressions.Regex.Replace(File.ReadAllText(sqlFile), "^:r\s+(.+?)\s*$",
                    Function(m) File.ReadAllText(Path.Combine(seed, m.Groups(1).Value)), Text.RegularExpressions.RegexOptions.Multiline)
                For Each batch In Text.RegularExpressions.Regex.Split(script, "^\s*GO\s*$", Text.RegularExpressions.RegexOptions.Multiline Or Text.RegularExpressions.RegexOptions.IgnoreCase)
                    Try
                        If batch.Trim() <> "" Then e.Run(batch, Nothing)
                    Catch ex As Exception
                        Throw New Exception("seed " & Path.GetFileName(sqlFile) & ": " & ex.Message, ex)
                    End Try
                Next
            End Using
        Next
        Call New Thread(AddressOf s.AcceptLoop) With {.IsBackground = True}.Start()
        Return s
    End Function

    Public Sub [Stop]()
        Listener.Stop()
        SyncLock Clients
            Clients.ForEach(Sub(c) c.Close())
        End SyncLock
    End Sub

    Private Sub AcceptLoop()
        Try
            Do
                Dim c = Listener.AcceptTcpClient()
                SyncLock Clients
                    Clients.Add(c)
                End SyncLock
                Call New Thread(Sub() Call New Session(Me, c).Run()) With {.IsBackground = True}.Start()
            Loop
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>One client connection: reads TDS messages and answers them.</summary>
Friend Class Session
    Private ReadOnly Srv As Server, Client As TcpClient, Net As NetworkStream
    Private Eng As Engine, PacketSize As Integer = 4096, Tx As Long
    Private Ow As New BinaryWriter(New MemoryStream, Encoding.Unicode)
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly Kinds As String() = {"int", "bigint", "bit", "float", "datetime"}

    Sub New(s As Server, c As TcpClient)
        Srv = s : Client = c : Net = c.GetStream()
    End Sub

    Sub Run()
        Try
            Do
                Dim type As Integer, status As Integer = 0
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                If (status And &H18) <> 0 AndAlso Eng IsNot Nothing Then Eng.Reset()
                Dim hl = If(msg.Length >= 4, BitConverter.ToInt32(msg, 0), 0)
                Select Case type
                    Case 18 : PreLogin()
                    Case 16 : If Not Login(msg) Then Flush() : Exit Do
                    Case 1 : Execute(Encoding.Unicode.GetString(msg, hl, msg.Length - hl), Nothing, Nothing)
                    Case 3 : Rpc(msg, hl)
                    Case 14 : TranRequest(BitConverter.ToUInt16(msg, hl))
                    ' An attention (cancel) is only acknowledged after the previous request has
                    ' already run to its end, so nothing is interrupted, whereas SQL Server stops
                    ' the running batch.
                    Case 6 : Done(&HFD, &H20, 0, 0)
                End Select
                Flush()
            Loop
        Catch ex As Exception
            If Environment.GetEnvironmentVariable("STANDIN_TRACE") <> "" Then Console.Error.WriteLine("SESSION> " & ex.ToString())
        Finally
            If Eng IsNot Nothing Then Eng.Dispose()
            Client.Close()
        End Try
    End Sub

    Private Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim ms As New MemoryStream, h(7) As Byte
        Do
            If Not ReadFull(h) Then Return Nothing
            type = h(0) : status = status Or h(1)
            Dim body(h(2) * 256 + h(3) - 9) As Byte
            If Not ReadFull(body) Then Return Nothing
            ms.Write(body, 0, body.Length)
        Loop Until (h(1) And 1) = 1
        Return ms.ToArray()
    End Function

    Private Function ReadFull(b As Byte()) As Boolean
        Dim got = 0
        While got < b.Length
            Dim r = Net.Read(b, got, b.Length - got)
            If r <= 0 Then Return False
            got += r
        End While
        Return True
    End Function

    ''' <summary>Sends what was written as type-4 (tabular result) packets of at most PacketSize bytes.</summary>
    Private Sub Flush()
        Dim data = CType(Ow.BaseStream, MemoryStream).ToArray(), pos = 0, id = 1
        Ow = New BinaryWriter(New MemoryStream, Encoding.Unicode)
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - pos), p(n + 7) As Byte
            p(0) = 4 : p(1) = CByte(If(pos + n >= data.Length, 1, 0)) : p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And 255) : p(5) = 51 : p(6) = CByte(id And 255)
            Array.Copy(data, pos, p, 8, n)
            Net.Write(p, 0, p.Length)
            pos += n : id += 1
        Loop Until pos >= data.Length
    End Sub

    Private Sub PreLogin()
        ' options VERSION, ENCRYPTION (2 = not supported), INSTOPT, THREADID, MARS, then the terminator and the data
        Dim opts = {New Byte() {0, 15, 0, 7, 208, 0, 0}, New Byte() {1, 2}, New Byte() {2, 0}, New Byte() {3}, New Byte() {4, 0}}, off = opts.Length * 5 + 1
        For Each o In opts
            Ow.Write(o(0)) : Ow.Write(CByte(off >> 8)) : Ow.Write(CByte(off And 255)) : Ow.Write(CByte(0)) : Ow.Write(CByte(o.Length - 1))
            off += o.Length - 1
        Next
        Ow.Write(CByte(255))
        For Each o In opts
            Ow.Write(o, 1, o.Length - 1)
        Next
    End Sub

    Private Function Login(m As Byte()) As Boolean
        Dim str = Function(at As Integer) Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, at), BitConverter.ToUInt16(m, at + 2) * 2)
        Dim user = str(40), db = str(68), pw(BitConverter.ToUInt16(m, 46) * 2 - 1) As Byte, entry As String() = Nothing
        For i = 0 To pw.Length - 1
            Dim b = m(BitConverter.ToUInt16(m, 44) + i) Xor &HA5    ' LOGIN7 passwords are nibble-swapped and XORed with 0xA5
            pw(i) = CByte(((b And 15) << 4) Or (b >> 4))
        Next
        If Srv.Logins.TryGetValue(user, entry) Then
            Dim dbs = entry(1).Split(","c).Select(Function(x) x.Trim()).ToList()
            If db = "" Then db = dbs(0)
            ' A wrong password, an unknown user and a database the login may not open all end in
            ' the same error 18456 here, while SQL Server reports a database it cannot open as
            ' error 4060.
            If entry(0) <> Encoding.Unicode.GetString(pw) OrElse Not dbs.Contains(db, StringComparer.OrdinalIgnoreCase) OrElse Not Srv.DbFiles.ContainsKey(db) Then entry = Nothing
        End If
        If entry Is Nothing Then
            ErrorToken(18456, 14, "Login failed for user '" & user & "'.")
            Done(&HFD, 2, 0, 0)
            Return False
        End If
        db = Srv.DbFiles.Keys.First(Function(k) k.Equals(db, StringComparison.OrdinalIgnoreCase))
        Eng = New Engine(Srv.DbFiles(db))
        PacketSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(m, 8)))
        EnvChange(1, db, "master")
        Ow.Write(CByte(&HE3)) : Ow.Write(CUShort(8)) : Ow.Write(CByte(7)) : Ow.Write(CByte(5)) : Ow.Write(Collation) : Ow.Write(CByte(0))
        EnvChange(2, "us_english", "")
        EnvChange(4, PacketSize.ToString(), "4096")
        Dim prog = "Microsoft SQL Server"
        Ow.Write(CByte(&HAD)) : Ow.Write(CUShort(10 + prog.Length * 2)) : Ow.Write(CByte(1)) : Ow.Write(New Byte() {&H74, 0, 0, 4}) : BVar(prog) : Ow.Write(New Byte() {15, 0, 7, 208})
        Done(&HFD, 0, 0, 0)
        Return True
    End Function

    ''' <summary>Transaction manager request: 5 begin, 7 commit, 8 rollback; answered with the ENVCHANGE SqlTransaction waits for.</summary>
    Private Sub TranRequest(kind As Integer)
        Try
            ' Other requests, such as a savepoint, get a bare DONE and change nothing, whereas SQL
            ' Server carries them out.
            If kind = 5 OrElse kind = 7 OrElse kind = 8 Then
                Eng.Run(If(kind = 5, "BEGIN TRAN", If(kind = 7, "COMMIT", "ROLLBACK")), Nothing)
                If kind = 5 Then Tx += 1
                Ow.Write(CByte(&HE3)) : Ow.Write(CUShort(11)) : Ow.Write(CByte(If(kind = 5, 8, kind + 2)))
                If kind = 5 Then Ow.Write(CByte(8)) : Ow.Write(Tx) : Ow.Write(CByte(0)) Else Ow.Write(CByte(0)) : Ow.Write(CByte(8)) : Ow.Write(Tx)
            End If
            Done(&HFD, 0, 0, 0)
        Catch ex As SqlErr
            ErrorToken(ex.Number, 16, ex.Message)
            Done(&HFD, 2, 0, 0)
        End Try
    End Sub

    ''' <summary>RPC: sp_executesql (by name or id 10) with its statement, declarations and typed, possibly OUTPUT, parameters.</summary>
    Private Sub Rpc(m As Byte(), hl As Integer)
        Dim r As New BinaryReader(New MemoryStream(m), Encoding.Unicode)
        r.BaseStream.Position = hl
        Dim nameLen = r.ReadUInt16(), proc = If(nameLen = &HFFFF, r.ReadUInt16().ToString(), New String(r.ReadChars(nameLen)))
        r.ReadUInt16()
        Dim vals As New List(Of KeyValuePair(Of String, Object)), outs As New List(Of String)
        While r.BaseStream.Position < m.Length
            Dim pn = New String(r.ReadChars(r.ReadByte()))
            If (r.ReadByte() And 1) = 1 Then outs.Add(pn)
            vals.Add(New KeyValuePair(Of String, Object)(pn, ReadValue(r)))
        End While
        ' Only sp_executesql runs here, and any other procedure name fails with 2812, while SQL
        ' Server runs any procedure that exists in the database.
        If proc <> "10" AndAlso Not proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            ErrorToken(2812, 16, "Could not find stored procedure '" & proc & "'.")
            Done(&HFE, 2, 0, 0)
            Return
        End If
        Dim args As New Dictionary(Of String, Engine.Var)(StringComparer.OrdinalIgnoreCase), types As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If vals.Count > 1 AndAlso TypeOf vals(1).Value Is String Then
            For Each d In Engine.SplitTop(Engine.Lex(CStr(vals(1).Value)), 0, -1, ",").Where(Function(x) x.Count > 1)
                types(d(0).T) = Engine.TypeText(d, 1, d.Count).Replace("output", "").Replace("out", "")
            Next
        End If
        For Each v In vals.Skip(2)
            args(v.Key) = New Engine.Var With {.Type = If(types.ContainsKey(v.Key), types(v.Key), "sql_variant"), .Value = Engine.ToSqlite(v.Value)}
        Next
        Execute(CStr(vals(0).Value), args, outs)
    End Sub

    ''' <summary>Runs a batch (outs Nothing) or an RPC's statement and writes its results, counts, error, return status and OUTPUT values.</summary>
    Private Sub Execute(sql As String, args As Dictionary(Of String, Engine.Var), outs As List(Of String))
        Dim errNum = 0, errMsg As String = Nothing
        Try
            Eng.Run(sql, args)
        Catch ex As Exception
            errNum = If(TypeOf ex Is SqlErr, CType(ex, SqlErr).Number, 50000) : errMsg = ex.Message
            If Environment.GetEnvironmentVariable("STANDIN_TRACE") <> "" Then Console.Error.WriteLine("ERROR> " & ex.ToString())
        End Try
        For Each o In Eng.Outputs
            Dim rs = TryCast(o, Engine.ResultSet)
            If rs IsNot Nothing Then WriteResult(rs)
            Done(CByte(If(outs Is Nothing, &HFD, &HFF)), &H11, If(rs Is Nothing, CInt(CType(o, Long())(0)), &HC1), If(rs Is Nothing, CType(o, Long())(1), rs.Rows.Count))
        Next
        Eng.Outputs.Clear()
        If errMsg IsNot Nothing Then ErrorToken(errNum, 16, errMsg)
        If outs IsNot Nothing Then
            Ow.Write(CByte(&H79)) : Ow.Write(0)
            For Each pn In outs
                Dim c As New Engine.Col With {.Name = pn}
                Engine.SetKind(c, args(pn).Type)
                Ow.Write(CByte(&HAC)) : Ow.Write(CUShort(outs.IndexOf(pn))) : BVar(pn) : Ow.Write(CByte(1)) : Ow.Write(0) : Ow.Write(CUShort(1))
                WriteType(c) : WriteValue(c, Engine.ToNet(c, args(pn).Value))
            Next
        End If
        Done(CByte(If(outs Is Nothing, &HFD, &HFE)), If(errMsg Is Nothing, 0, 2), 0, 0)
    End Sub

    ''' <summary>COLMETADATA, in browse mode (SET NO_BROWSETABLE ON) TABNAME and COLINFO with base table, base column and key, then ROWs.</summary>
    Private Sub WriteResult(rs As Engine.ResultSet)
        Ow.Write(CByte(&H81)) : Ow.Write(CUShort(rs.Cols.Count))
        For Each c In rs.Cols
            Ow.Write(0) : Ow.Write(CUShort(If(c.Nullable, 1, 0) Or If(c.Table > 0, 8, 0)))
            WriteType(c) : BVar(c.Name)
        Next
        If rs.Browse Then
            Ow.Write(CByte(&HA4)) : Ow.Write(CUShort(rs.Tables.Sum(Function(t) 3 + t.Length * 2)))
            For Each t In rs.Tables
                Ow.Write(CByte(1)) : Ow.Write(CUShort(t.Length)) : Ow.Write(t.ToCharArray())
            Next
            Dim ms As New MemoryStream, w As New BinaryWriter(ms, Encoding.Unicode)
            For i = 0 To rs.Cols.Count - 1
                Dim c = rs.Cols(i), diff = c.Table > 0 AndAlso Not c.Base.Equals(c.Name)
                w.Write(CByte(i + 1)) : w.Write(CByte(c.Table)) : w.Write(CByte(If(c.Table = 0, 4, 0) Or If(c.Key, 8, 0) Or If(diff, &H20, 0)))
                If diff Then w.Write(CByte(c.Base.Length)) : w.Write(c.Base.ToCharArray())
            Next
            Ow.Write(CByte(&HA5)) : Ow.Write(CUShort(ms.Length)) : Ow.Write(ms.ToArray())
        End If
        If rs.FmtOnly Then rs.Rows.Clear()
        For Each row In rs.Rows
            Ow.Write(CByte(&HD1))
            For i = 0 To rs.Cols.Count - 1
                WriteValue(rs.Cols(i), row(i))
            Next
        Next
    End Sub

    Private Sub WriteType(c As Engine.Col)
        Dim k = Array.IndexOf(Kinds, c.Kind)
        If k >= 0 Then
            ' SqlClient reads a NOT NULL column as the fixed-length type (no length byte), a nullable one as the N type
            If c.Nullable Then Ow.Write(CByte({&H26, &H26, &H68, &H6D, &H6F}(k))) : Ow.Write(CByte(ByteLen(c))) Else Ow.Write(CByte({&H38, &H7F, &H32, &H3E, &H3D}(k)))
        ElseIf c.Kind = "decimal" Then
            Ow.Write(CByte(&H6A)) : Ow.Write(CByte(ByteLen(c))) : Ow.Write(CByte(c.Prec)) : Ow.Write(CByte(c.Scale))
        Else
            ' Every other kind, including varchar, uniqueidentifier and binary columns, is
            ' described to the client as nvarchar, whereas SQL Server sends each column's own
            ' type.
            Ow.Write(CByte(&HE7)) : Ow.Write(CUShort(If(c.Len < 0 OrElse c.Len > 4000, &HFFFF, c.Len * 2))) : Ow.Write(Collation)
        End If
    End Sub

    Private Shared Function ByteLen(c As Engine.Col) As Integer
        If c.Kind = "decimal" Then Return If(c.Prec <= 9, 5, If(c.Prec <= 19, 9, If(c.Prec <= 28, 13, 17)))
        Return If(c.Kind = "int", 4, If(c.Kind = "bit", 1, 8))
    End Function

    Private Sub WriteValue(c As Engine.Col, v As Object)
        Dim isMax = c.Kind = "nvarchar" AndAlso (c.Len < 0 OrElse c.Len > 4000)
        If v Is DBNull.Value Then
            If isMax Then Ow.Write(ULong.MaxValue) Else If c.Kind = "nvarchar" Then Ow.Write(UShort.MaxValue) Else Ow.Write(CByte(0))
            Return
        End If
        If Array.IndexOf(Kinds, c.Kind) >= 0 AndAlso c.Nullable Then Ow.Write(CByte(ByteLen(c)))
        Select Case c.Kind
            Case "int" : Ow.Write(CInt(v))
            Case "bigint" : Ow.Write(CLng(v))
            Case "bit" : Ow.Write(CByte(If(CBool(v), 1, 0)))
            Case "float" : Ow.Write(CDbl(v))
            Case "datetime" : Ow.Write(CInt((CDate(v).Date - New Date(1900, 1, 1)).TotalDays)) : Ow.Write(CUInt(Math.Round(CDate(v).TimeOfDay.TotalMilliseconds * 0.3)))
            Case "decimal"
                Dim n = ByteLen(c), d = Decimal.Round(CDec(v), c.Scale), bits = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * CDec(Math.Pow(10, c.Scale))))
                Ow.Write(CByte(n)) : Ow.Write(CByte(If(d < 0, 0, 1)))
                For i = 0 To (n - 1) \ 4 - 1
                    Ow.Write(If(i < 3, bits(i), 0))
                Next
            Case Else
                Dim b = Encoding.Unicode.GetBytes(CStr(v))
                If Not isMax Then Ow.Write(CUShort(b.Length)) : Ow.Write(b) : Return
                Ow.Write(CULng(b.Length))     ' PLP: total length, one chunk, terminator
                If b.Length > 0 Then Ow.Write(b.Length) : Ow.Write(b)
                Ow.Write(0)
        End Select
    End Sub

    ''' <summary>One RPC parameter value: TYPE_INFO then the value, for the types SqlClient sends.</summary>
    Private Shared Function ReadValue(r As BinaryReader) As Object
        Dim t = r.ReadByte()
        Select Case t
            Case &H26, &H68, &H6D, &H6E, &H6F   ' INTN BITN FLTN MONEYN DATETIMN
                r.ReadByte()
                Dim n = r.ReadByte(), b = r.ReadBytes(n)
                If n = 0 Then Return DBNull.Value
                Select Case t
                    Case &H26 : Return If(n = 1, CLng(b(0)), If(n = 2, CLng(BitConverter.ToInt16(b, 0)), If(n = 4, CLng(BitConverter.ToInt32(b, 0)), BitConverter.ToInt64(b, 0))))
                    Case &H68 : Return b(0) <> 0
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6E : Return If(n = 4, BitConverter.ToInt32(b, 0), (CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
                    Case Else : Return If(n = 4, New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2)),
                                              New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3)))
                End Select
            Case &H6A, &H6C   ' DECIMALN NUMERICN
                r.ReadBytes(2)
                Dim scale = r.ReadByte(), n = r.ReadByte(), x(3) As Integer
                If n = 0 Then Return DBNull.Value
                Dim sign = r.ReadByte(), b = r.ReadBytes(n - 1)
                For i = 0 To Math.Min(3, b.Length \ 4) - 1
                    x(i) = BitConverter.ToInt32(b, i * 4)
                Next
                Return New Decimal(x(0), x(1), x(2), sign = 0, scale)
            Case &HE7, &HA7, &HEF, &HAF   ' (N)VARCHAR (N)CHAR, PLP when max
                Dim max = r.ReadUInt16(), b As Byte()
                r.ReadBytes(5)
                If max = &HFFFF Then
                    If r.ReadUInt64() = ULong.MaxValue Then Return DBNull.Value
                    Dim ms As New MemoryStream, n = r.ReadInt32()
                    While n > 0
                        ms.Write(r.ReadBytes(n), 0, n) : n = r.ReadInt32()
                    End While
                    b = ms.ToArray()
                Else
                    Dim n = r.ReadUInt16()
                    If n = &HFFFF Then Return DBNull.Value
                    b = r.ReadBytes(n)
                End If
                Return If(t = &HE7 OrElse t = &HEF, Encoding.Unicode, Encoding.GetEncoding(1252)).GetString(b)
            Case &H63, &H23   ' NTEXT TEXT
                r.ReadInt32() : r.ReadBytes(5)
                Dim n = r.ReadInt32()
                Return If(n < 0, CObj(DBNull.Value), If(t = &H63, Encoding.Unicode, Encoding.GetEncoding(1252)).GetString(r.ReadBytes(n)))
        End Select
        ' A parameter of any other type, such as uniqueidentifier, varbinary or datetime2, throws
        ' here. The exception ends the whole connection in Run, where SQL Server would accept the
        ' parameter.
        Throw New SqlErr(8016, "Unsupported parameter type 0x" & t.ToString("X2"))
    End Function

    Private Sub BVar(s As String)
        Ow.Write(CByte(s.Length)) : Ow.Write(s.ToCharArray())
    End Sub

    Private Sub EnvChange(type As Byte, nv As String, ov As String)
        Ow.Write(CByte(&HE3)) : Ow.Write(CUShort(3 + (nv.Length + ov.Length) * 2)) : Ow.Write(type) : BVar(nv) : BVar(ov)
    End Sub

    Private Sub Done(tok As Byte, status As Integer, cmd As Integer, count As Long)
        Ow.Write(tok) : Ow.Write(CUShort(status)) : Ow.Write(CUShort(cmd)) : Ow.Write(count)
    End Sub

    Private Sub ErrorToken(num As Integer, cls As Integer, msg As String)
        If msg.Length > 2000 Then msg = msg.Substring(0, 2000)
        Ow.Write(CByte(&HAA)) : Ow.Write(CUShort(4 + 1 + 1 + 2 + msg.Length * 2 + 1 + 14 + 1 + 4))
        Ow.Write(num) : Ow.Write(CByte(1)) : Ow.Write(CByte(cls)) : Ow.Write(CUShort(msg.Length)) : Ow.Write(msg.ToCharArray())
        ' The server name is always STANDIN, no procedure name is sent and the line number is
        ' always 1, while SQL Server reports its own name, the procedure and the line that failed.
        BVar("STANDIN") : Ow.Write(CByte(0)) : Ow.Write(1)
    End Sub
End Class

''' <summary>A T-SQL error with its SQL Server number.</summary>
Friend Class SqlErr : Inherits Exception
    Public Number As Integer
    Sub New(n As Integer, m As String)
        MyBase.New(m)
        Number = n
    End Sub
End Class
End Namespace
