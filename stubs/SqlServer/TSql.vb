' Stand-in for SQL Server's T-SQL engine: runs the control flow of a batch itself and rewrites each statement for SQLite.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Namespace SqlServerStandIn
Friend Class Engine : Implements IDisposable
    Friend Class Tok
        Public K As Char, T As String, U As String
    End Class
    Friend Class Var
        Public Type As String, Value As Object
    End Class
    Friend Class Col
        Public Name As String, Kind As String, Len As Integer, Prec As Integer, Scale As Integer, Nullable As Boolean = True, Table As Integer, Base As String, Key As Boolean
    End Class
    Friend Class ResultSet
        Public Cols As New List(Of Col), Rows As New List(Of Object()), Tables As New List(Of String), Browse As Boolean, FmtOnly As Boolean
    End Class
    Private Class Node
        Public Kind As String, Toks As List(Of Tok), A As Node, B As Node, Body As New List(Of Node)
    End Class
    Private Class Signal : Inherits Exception
        Public Kind As String
    End Class
    Private Class FromItem
        Public Join As New List(Of Tok), Src As New List(Of Tok), OnC As List(Of Tok)
    End Class

    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Friend Const Fmt As String = "yyyy-MM-dd HH:mm:ss.fff"
    Private Shared ReadOnly Canon As New Regex("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$"), DateLit As New Regex("^(\d{8}|\d{4}-\d\d-\d\d)([ T]\d\d:\d\d(:\d\d(\.\d{1,7})?)?)?$")
    Private Shared ReadOnly DateFormats As String() = {Fmt, "yyyyMMdd", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm", "M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy h:mm:ss tt", "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss"}
    Private Shared ReadOnly Styles As New Dictionary(Of Integer, String) From {{112, "yyyyMMdd"}, {111, "yyyy/MM/dd"}, {23, "yyyy-MM-dd"}, {120, "yyyy-MM-dd HH:mm:ss"}, {20, "yyyy-MM-dd HH:mm:ss"}, {121, Fmt}, {21, Fmt}, {126, "yyyy-MM-ddTHH:mm:ss.fff"}, {101, "MM/dd/yyyy"}, {103, "dd/MM/yyyy"}, {104, "dd.MM.yyyy"}, {105, "dd-MM-yyyy"}, {108, "HH:mm:ss"}}
    Private Shared ReadOnly Starts As New HashSet(Of String)("SELECT INSERT UPDATE DELETE SET DECLARE IF WHILE BEGIN END ELSE CREATE DROP ALTER TRUNCATE EXEC EXECUTE PRINT RETURN BREAK CONTINUE COMMIT ROLLBACK SAVE RAISERROR THROW USE MERGE".Split(" "c))
    Private Shared ReadOnly CmpOps As New HashSet(Of String)({"=", "<", ">", "<=", ">=", "<>", "!="})
    Private Shared ReadOnly Joins As New HashSet(Of String)({"JOIN", "INNER", "LEFT", "RIGHT", "FULL", "CROSS", "OUTER"})
    Private Shared ReadOnly Trace As Boolean = Environment.GetEnvironmentVariable("STANDIN_TRACE") <> ""

    Private ReadOnly DbFile As String
    Private Conn As SqliteConnection
    Friend Outputs As New List(Of Object)
    Friend FmtOnly, Browse, NoCount As Boolean
    Private Vars As New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Used As New HashSet(Of String)
    Private RowCount As Long, TranCount As Integer, ErrMsg As String = "", ErrNum As Integer

    Sub New(file As String)
        DbFile = file
        Open()
    End Sub

    Private Sub Open()
        Conn = New SqliteConnection("Data Source=" & DbFile & ";Pooling=False;Default Timeout=60")
        Conn.Open()
        ' Text compares by code point after case folding, with trailing spaces dropped. SQL
        ' Server's case-insensitive collations order text by language rules, so strings with
        ' punctuation or accented letters can sort differently.
        Conn.CreateCollation("TSQL", Function(x, y) String.Compare(x.TrimEnd(), y.TrimEnd(), StringComparison.OrdinalIgnoreCase))
        Dim fns As New Dictionary(Of String, Func(Of Object(), Object)) From {
            {"tdt", Function(a) Conv("datetime", a(0))},
            {"tconv", Function(a) Conv(CStr(a(0)), a(1), If(a.Length > 2, CInt(Conv("int", a(2))), 0))},
            {"tgetdate", Function(a) Date.Now.ToString(Fmt, Inv)},
            {"tdateadd", Function(a) DateCalc("add", CStr(a(0)), a(1), a(2))},
            {"tdatediff", Function(a) DateCalc("diff", CStr(a(0)), a(1), a(2))},
            {"tdatepart", Function(a) DateCalc("part", CStr(a(0)), a(1), 0)}}
        For Each f In fns
            Conn.CreateFunction(f.Key, f.Value)
        Next
    End Sub

    Friend Sub Reset()
        Conn.Dispose() : Open()
        TranCount = 0 : FmtOnly = False : Browse = False : NoCount = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Conn.Dispose()
    End Sub

    ''' <summary>Runs one T-SQL batch; result sets and row counts go to Outputs. raw runs SQLite text as it is.</summary>
    Friend Sub Run(sql As String, args As Dictionary(Of String, Var), Optional raw As Boolean = False)
        If raw Then NonQuery(sql) : Return
        Vars = If(args, New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase))
        Dim t = Lex(sql), p = 0, nodes As New List(Of Node)
        While p < t.Count
            Dim n = ParseStmt(t, p)
            If n IsNot Nothing Then nodes.Add(n)
        End While
        Try
            ' The first statement that fails throws out of here, so no later statement in the
            ' batch runs. Outside TRY...CATCH, SQL Server ends only the failing statement for many
            ' errors, such as a constraint violation, and goes on with the rest of the batch.
            nodes.ForEach(AddressOf Exec)
        Catch s As Signal
        End Try
    End Sub

    ' ---------- lexing and parsing ----------
    Private Shared ReadOnly Lexer As New Regex("--[^\n]*|/\*[\s\S]*?(\*/|$)|(?<s>[Nn]?'(?:[^']|'')*')|(?<q>\[(?:[^\]]|\]\])*\]|""(?:[^""]|"""")*"")|(?<w>[\p{L}_@#][\p{L}\p{N}_@#$]*)|(?<n>\d*\.?\d+(?:[eE][-+]?\d+)?)|(?<p><=|>=|<>|!=|!<|!>|\S)")

    Friend Shared Function Lex(s As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        For Each m As Match In Lexer.Matches(s)
            Dim k = "sqwnp".FirstOrDefault(Function(c) m.Groups(c.ToString()).Success), v = m.Value
            If k = "s"c Then v = v.Substring(v.IndexOf("'"c) + 1, v.Length - v.IndexOf("'"c) - 2).Replace("''", "'")
            If k = "q"c Then v = v.Substring(1, v.Length - 2).Replace("]]", "]").Replace("""""", """")
            If k <> Nothing Then r.Add(New Tok With {.K = k, .T = v, .U = If(k = "s"c OrElse k = "n"c, "", v.ToUpperInvariant())})
        Next
        Return r
    End Function

    Private Shared Function IsW(t As List(Of Tok), p As Integer, w As String) As Boolean
        Return p < t.Count AndAlso t(p).K = "w"c AndAlso t(p).U = w
    End Function

    Private Shared Sub SkipSemis(t As List(Of Tok), ByRef p As Integer)
        While p < t.Count AndAlso t(p).T = ";" : p += 1 : End While
    End Sub

    Private Function ParseStmt(t As List(Of Tok), ByRef p As Integer) As Node
        SkipSemis(t, p)
        If p >= t.Count Then Return Nothing
        Dim h = If(t(p).K = "w"c, t(p).U, ""), nx = If(p + 1 < t.Count, t(p + 1).U, "")
        If h = "BEGIN" AndAlso nx = "TRY" Then
            p += 2
            Dim n As New Node With {.Kind = "TRY", .A = ParseBlock(t, p, "TRY")}
            If Not (IsW(t, p, "BEGIN") AndAlso IsW(t, p + 1, "CATCH")) Then Throw New SqlErr(102, "Incorrect syntax: BEGIN CATCH expected.")
            p += 2
            n.B = ParseBlock(t, p, "CATCH")
            Return n
        ElseIf h = "BEGIN" AndAlso nx <> "TRAN" AndAlso nx <> "TRANSACTION" Then
            p += 1
            Return ParseBlock(t, p, "")
        ElseIf h = "IF" OrElse h = "WHILE" Then
            p += 1
            Dim n As New Node With {.Kind = h, .Toks = Collect(t, p, "IF")}
            n.A = ParseStmt(t, p)
            SkipSemis(t, p)
            If h = "IF" AndAlso IsW(t, p, "ELSE") Then p += 1 : n.B = ParseStmt(t, p)
            Return n
        End If
        Return New Node With {.Kind = "S", .Toks = Collect(t, p, h)}
    End Function

    Private Function ParseBlock(t As List(Of Tok), ByRef p As Integer, endWord As String) As Node
        Dim n As New Node With {.Kind = "BLOCK"}
        Do
            SkipSemis(t, p)
            If p >= t.Count Then Throw New SqlErr(102, "Incorrect syntax: END expected.")
            If IsW(t, p, "END") Then p += If(endWord <> "" AndAlso IsW(t, p + 1, endWord), 2, 1) : Return n
            n.Body.Add(ParseStmt(t, p))
        Loop
    End Function

    ''' <summary>Tokens of one statement: up to ';' or the keyword that starts the next statement.</summary>
    Private Shared Function Collect(t As List(Of Tok), ByRef p As Integer, head As String) As List(Of Tok)
        Dim r As New List(Of Tok), depth = 0, cases = 0, sawSel = False, sawSet = False
        While p < t.Count
            Dim k = t(p)
            If k.T = ";" AndAlso depth = 0 Then p += 1 : Exit While
            If k.T = "(" Then depth += 1
            If k.T = ")" Then depth -= 1
            If k.K = "w"c Then
                If k.U = "CASE" Then cases += 1
                If k.U = "END" AndAlso cases > 0 Then
                    cases -= 1
                ElseIf r.Count > 0 AndAlso depth = 0 AndAlso cases = 0 AndAlso Starts.Contains(k.U) Then
                    Dim cont = head <> "IF" AndAlso ((k.U = "SELECT" AndAlso ((head = "INSERT" AndAlso Not sawSel) OrElse {"UNION", "ALL", "EXCEPT", "INTERSECT"}.Contains(r.Last.U))) OrElse (k.U = "SET" AndAlso head = "UPDATE" AndAlso Not sawSet))
                    If Not cont Then Exit While
                End If
                If depth = 0 AndAlso (k.U = "SELECT" OrElse k.U = "VALUES") Then sawSel = True
                If k.U = "SET" Then sawSet = True
            End If
            r.Add(k) : p += 1
        End While
        Return r
    End Function

    Friend Shared Function SplitTop(t As List(Of Tok), a As Integer, b As Integer, sep As String) As List(Of List(Of Tok))
        Dim r As New List(Of List(Of Tok)) From {New List(Of Tok)}, depth = 0
        For i = a To If(b < 0, t.Count, b) - 1
            If t(i).T = "(" Then depth += 1
            If t(i).T = ")" Then depth -= 1
            If depth = 0 AndAlso t(i).K = "p"c AndAlso t(i).T = sep Then r.Add(New List(Of Tok)) Else r.Last.Add(t(i))
        Next
        Return r
    End Function

    Private Shared Function FindTop(t As List(Of Tok), w As String, from As Integer) As Integer
        Dim depth = 0
        For i = Math.Max(from, 0) To t.Count - 1
            If t(i).T = "(" Then depth += 1
            If t(i).T = ")" Then depth -= 1
            If depth = 0 AndAlso t(i).K = "w"c AndAlso t(i).U = w Then Return i
        Next
        Return -1
    End Function

    Private Shared Function MatchParen(t As List(Of Tok), i As Integer) As Integer
        Dim depth = 0
        For j = i To t.Count - 1
            If t(j).T = "(" Then depth += 1
            If t(j).T = ")" Then depth -= 1
            If depth = 0 Then Return j
        Next
        Throw New SqlErr(102, "Incorrect syntax: ')' expected.")
    End Function

    Friend Shared Function TypeText(t As List(Of Tok), a As Integer, b As Integer) As String
        Return String.Concat(t.Skip(a).Take(b - a).Select(Function(x) x.T)).ToLowerInvariant()
    End Function

    ' ---------- execution ----------
    Private Sub Exec(n As Node)
        Select Case n.Kind
            Case "BLOCK" : n.Body.ForEach(AddressOf Exec)
            Case "IF"
                If Cond(n.Toks) Then
                    Exec(n.A)
                ElseIf n.B IsNot Nothing Then
                    Exec(n.B)
                End If
            Case "WHILE"
                While Cond(n.Toks)
                    Try
                        Exec(n.A)
                    Catch s As Signal When s.Kind = "BREAK"
                        Exit While
                    Catch s As Signal When s.Kind = "CONTINUE"
                    End Try
                End While
            Case "TRY"
                Try
                    Exec(n.A)
                Catch ex As Exception When Not TypeOf ex Is Signal
                    Dim e = Wrap(ex)
                    ErrMsg = e.Message : ErrNum = e.Number
                    Exec(n.B)
                End Try
            Case Else
                Try
                    Simple(n.Toks)
                Catch ex As Exception When Not TypeOf ex Is Signal
                    Throw Wrap(ex)
                End Try
        End Select
    End Sub

    Private Function Cond(t As List(Of Tok)) As Boolean
        Return CLng(Scalar("SELECT CASE WHEN " & Tr(t, 0, t.Count) & " THEN 1 ELSE 0 END")) = 1
    End Function

    Private Sub Simple(t As List(Of Tok))
        Dim h = t(0).U
        If FmtOnly AndAlso h <> "SELECT" AndAlso h <> "SET" AndAlso h <> "DECLARE" Then Return
        Select Case h
            Case "DECLARE"
                For Each it In SplitTop(t, 1, -1, ",")
                    Dim i = If(IsW(it, 1, "AS"), 2, 1), eq = it.FindIndex(Function(x) x.T = "=")
                    Dim typ = TypeText(it, i, If(eq < 0, it.Count, eq))
                    If typ.StartsWith("table") Then Throw New SqlErr(50000, "Table variables are not supported; use a #temp table.")
                    ' Declaring a name that already exists, such as an RPC parameter, keeps the
                    ' existing variable without an error, while SQL Server rejects a second
                    ' declaration with error 134.
                    If Not Vars.ContainsKey(it(0).U) Then Vars(it(0).U) = New Var With {.Type = typ, .Value = DBNull.Value}
                    If eq > 0 Then Vars(it(0).U).Value = Conv(typ, Eval(it, eq + 1))
                Next
            Case "SET"
                If t(1).U.StartsWith("@") Then
                    If FmtOnly Then Return
                    Dim v = GetVar(t(1))
                    v.Value = Conv(v.Type, Eval(t, 3))
                ElseIf t(1).U = "FMTONLY" Then
                    FmtOnly = t.Last.U = "ON"
                ElseIf t(1).U = "NO_BROWSETABLE" Then
                    Browse = t.Last.U = "ON"
                ElseIf t(1).U = "NOCOUNT" Then
                    NoCount = t.Last.U = "ON"
                End If
            Case "SELECT" : SelectStmt(t)
            Case "INSERT", "UPDATE", "DELETE", "TRUNCATE"
                Dim into = IsW(t, 1, "INTO")
                ' TRUNCATE runs as a plain DELETE and reports its row count, while SQL Server's
                ' TRUNCATE TABLE reports no rows affected and resets an identity column's seed.
                RowCount = NonQuery(If(h = "UPDATE", UpdateSql(t), If(h = "DELETE", "DELETE FROM " & Tr(t, If(IsW(t, 1, "FROM"), 2, 1), t.Count), If(h = "TRUNCATE", "DELETE FROM " & Tr(t, 2, t.Count), If(into, "", "INSERT INTO ") & Tr(t, If(into, 0, 1), t.Count)))))
                If Not NoCount Then Outputs.Add(New Long() {If(h = "INSERT", &HC3, If(h = "UPDATE", &HC5, &HC4)), RowCount})
            Case "CREATE"
                If IsW(t, 1, "TABLE") Then CreateTable(t) Else NonQuery(Tr(t.Where(Function(x) x.U <> "CLUSTERED" AndAlso x.U <> "NONCLUSTERED").ToList(), 0, -1))
            Case "ALTER"
                Dim add = FindTop(t, "ADD", 0), dates As New List(Of String)
                If add < 0 OrElse IsW(t, add + 1, "CONSTRAINT") Then NonQuery(Tr(t, 0, t.Count)) : Return
                For Each d In SplitTop(t, add + 1, -1, ",")
                    NonQuery("ALTER TABLE [" & t(add - 1).T & "] ADD COLUMN " & ColDef(d, dates))
                Next
                dates.ForEach(Sub(c) DateTriggers(t(add - 1).T, c))
            Case "DROP"
                Dim ifx = IsW(t, 2, "IF")
                For Each nm In SplitTop(t, If(ifx, 4, 2), -1, ",")
                    NonQuery("DROP " & t(1).T & If(ifx, " IF EXISTS ", " ") & Tr(nm, 0, -1))
                Next
            Case "BEGIN"
                If TranCount = 0 Then NonQuery("BEGIN IMMEDIATE")
                TranCount += 1
            Case "COMMIT"
                If TranCount = 0 Then Throw New SqlErr(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
                TranCount -= 1
                If TranCount = 0 Then NonQuery("COMMIT")
            Case "ROLLBACK"
                If TranCount = 0 Then Throw New SqlErr(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
                TranCount = 0 : NonQuery("ROLLBACK")
            Case "RETURN", "BREAK", "CONTINUE" : Throw New Signal With {.Kind = h}
            ' These statements do nothing here, while SQL Server sets a savepoint for SAVE
            ' TRANSACTION, sends PRINT text to the client as a message and switches database for
            ' USE.
            Case "PRINT", "SAVE", "USE"
            Case Else : NonQuery(Tr(t, 0, t.Count))
        End Select
    End Sub

    Private Function GetVar(k As Tok) As Var
        If Not Vars.ContainsKey(k.U) Then Throw New SqlErr(137, "Must declare the scalar variable """ & k.T & """.")
        Return Vars(k.U)
    End Function

    Private Function Eval(t As List(Of Tok), a As Integer) As Object
        Return Scalar("SELECT " & Tr(t, a, t.Count))
    End Function

    Private Sub SelectStmt(t As List(Of Tok))
        Dim i = If(IsW(t, 1, "DISTINCT"), 2, 1), fromI = FindTop(t, "FROM", 1), listEnd = If(fromI < 0, t.Count, fromI)
        If t.Count > i + 1 AndAlso t(i).U.StartsWith("@") AndAlso t(i + 1).T = "=" Then
            ' SELECT @v = expr, ...: every row assigns, so the last row wins
            Dim items = SplitTop(t, i, listEnd, ",")
            RowCount = 0
            Using c = Cmd("SELECT " & String.Join(", ", items.Select(Function(it) Tr(it, 2, it.Count))) & If(fromI < 0, "", Tr(t, fromI, t.Count))), r = c.ExecuteReader()
                While r.Read()
                    For k = 0 To items.Count - 1
                        Dim v = GetVar(items(k)(0))
                        v.Value = Conv(v.Type, r.GetValue(k))
                    Next
                    RowCount += 1
                End While
            End Using
            Return
        End If
        ' column types named by CONVERT/CAST or a lone variable, and the names SQL Server gives (written name, "" for an unnamed expression)
        Dim hints As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase), byPos As New List(Of String()), star = False
        For Each it In SplitTop(t, i, listEnd, ",")
            If it.Count = 0 Then Continue For
            If it.Last.T = "*" Then star = True
            Dim n = it.Count, hasAlias = n >= 2 AndAlso (it(n - 1).K = "w"c OrElse it(n - 1).K = "q"c) AndAlso it(n - 1).U <> "END" AndAlso it(n - 2).T <> "." AndAlso (it(n - 2).U = "AS" OrElse it(n - 2).T = ")" OrElse it(n - 2).K <> "p"c)
            Dim e = If(hasAlias, n - If(it(n - 2).U = "AS", 2, 1), n), hint As String = Nothing
            If e > 2 AndAlso it(0).U = "CONVERT" Then hint = TypeText(it, 2, SplitTop(it, 2, e, ",")(0).Count + 2)
            If e > 2 AndAlso it(0).U = "CAST" AndAlso it(e - 1).T = ")" Then hint = TypeText(it, it.FindLastIndex(e - 1, Function(x) x.U = "AS") + 1, e - 1)
            If e = 1 AndAlso it(0).U.StartsWith("@") AndAlso Not it(0).U.StartsWith("@@") Then hint = GetVar(it(0)).Type
            Dim isCol = e = 1 AndAlso (it(0).K = "q"c OrElse it(0).K = "w"c) AndAlso Not it(0).U.StartsWith("@") OrElse e >= 3 AndAlso it(e - 2).T = "."
            If hasAlias AndAlso hint IsNot Nothing Then hints(it(n - 1).T) = hint
            byPos.Add({hint, If(hasAlias, Nothing, If(isCol, it(e - 1).T, ""))})
        Next
        Dim rs = Query(Tr(t, 0, t.Count), hints, If(star, Nothing, byPos))
        RowCount = rs.Rows.Count
        Outputs.Add(rs)
    End Sub

    Private Function Query(sql As String, hints As Dictionary(Of String, String), byPos As List(Of String())) As ResultSet
        Dim rs As New ResultSet With {.Browse = Browse, .FmtOnly = FmtOnly}
        Using c = Cmd(sql), r = c.ExecuteReader()
            Dim schema = r.GetSchemaTable()
            While r.Read()
                Dim a(r.FieldCount - 1) As Object
                r.GetValues(a)
                rs.Rows.Add(a)
            End While
            For i = 0 To r.FieldCount - 1
                Dim col As New Col With {.Name = r.GetName(i)}, decl As String = Nothing, ci = i
                Dim bt = If(TryCast(schema.Rows(i)("BaseTableName"), String), ""), bc = If(TryCast(schema.Rows(i)("BaseColumnName"), String), "")
                If bt <> "" AndAlso bc <> "" Then
                    ' the base column's declared type, NOT NULL and key flags, for COLMETADATA and browse-mode COLINFO
                    Using ic = Conn.CreateCommand()
                        ic.CommandText = "SELECT type, [notnull], pk, name FROM pragma_table_info(@T) WHERE name = @C COLLATE NOCASE"
                        ic.Parameters.AddWithValue("@T", bt) : ic.Parameters.AddWithValue("@C", bc)
                        Using ir = ic.ExecuteReader()
                            If ir.Read() Then
                                decl = ir.GetString(0) : col.Key = ir.GetInt64(2) > 0 : col.Nullable = ir.GetInt64(1) = 0 AndAlso Not col.Key : col.Base = ir.GetString(3)
                                If Not rs.Tables.Contains(bt) Then rs.Tables.Add(bt)
                                col.Table = rs.Tables.IndexOf(bt) + 1
                            End If
                        End Using
                    End Using
                End If
                If byPos IsNot Nothing AndAlso i < byPos.Count Then
                    decl = If(byPos(i)(0), decl)
                    col.Name = If(byPos(i)(1), col.Name)
                End If
                If hints.ContainsKey(col.Name) Then decl = hints(col.Name)
                If decl Is Nothing OrElse decl = "sql_variant" Then decl = Infer(rs.Rows.Select(Function(x) x(ci)))
                SetKind(col, decl)
                For Each row In rs.Rows
                    row(i) = ToNet(col, row(i))
                    If row(i) Is DBNull.Value Then col.Nullable = True
                Next
                rs.Cols.Add(col)
            Next
        End Using
        Return rs
    End Function

    ''' <summary>The type of a computed column, from its values: text in the stored date form is a datetime.</summary>
    Private Shared Function Infer(vals As IEnumerable(Of Object)) As String
        Dim v = vals.Where(Function(x) Not IsNull(x)).ToList()
        If v.Count = 0 Then Return "nvarchar(4000)"
        ' A computed text column whose every value has the stored date form is reported as
        ' datetime, while SQL Server describes an expression by its own type, such as nvarchar for
        ' a string.
        If v.Any(Function(x) TypeOf x Is String) Then Return If(v.All(Function(x) TypeOf x Is String AndAlso Canon.IsMatch(CStr(x))), "datetime", If(v.Any(Function(x) Str(x).Length > 4000), "nvarchar(max)", "nvarchar(4000)"))
        If v.Any(Function(x) TypeOf x Is Double) Then Return "float"
        Return If(v.Any(Function(x) TypeOf x Is Long AndAlso Math.Abs(CLng(x)) > Integer.MaxValue), "bigint", "int")
    End Function

    Friend Shared Sub SetKind(c As Col, decl As String)
        Dim m = Regex.Match(decl.ToLowerInvariant(), "^\s*([a-z_0-9]+)\s*(?:\(\s*(-?\d+|max)\s*(?:,\s*(\d+))?\s*\))?")
        Dim b = m.Groups(1).Value, a1 = m.Groups(2).Value
        Select Case b
            Case "int", "integer", "smallint", "tinyint" : c.Kind = "int"
            Case "bigint" : c.Kind = "bigint"
            Case "bit", "boolean" : c.Kind = "bit"
            Case "float", "real", "double" : c.Kind = "float"
            Case "decimal", "numeric" : c.Kind = "decimal" : c.Prec = If(a1 = "", 18, CInt(a1)) : c.Scale = If(m.Groups(3).Value = "", 0, CInt(m.Groups(3).Value))
            Case "money", "smallmoney" : c.Kind = "decimal" : c.Prec = 19 : c.Scale = 4
            Case "datetext", "datetime", "date", "smalldatetime", "datetime2" : c.Kind = "datetime"
            Case Else : c.Kind = "nvarchar" : c.Len = If(a1 = "max" OrElse a1 = "-1" OrElse b.EndsWith("text"), -1, If(a1 = "", 4000, CInt(a1)))
        End Select
    End Sub

    Friend Shared Function ToNet(c As Col, v As Object) As Object
        If IsNull(v) Then Return DBNull.Value
        Select Case c.Kind
            Case "int" : Return CInt(Conv("int", v))
            Case "bigint" : Return CLng(Conv("int", v))
            Case "bit" : Return CLng(Conv("bit", v)) <> 0
            Case "float" : Return CDbl(Conv("float", v))
            Case "decimal" : Return CDec(Conv("float", v))
            Case "datetime" : Return ToDate(v, 0)
            Case Else : Return Str(v)
        End Select
    End Function

    ' ---------- statement rewriting ----------
    Private Shared Function FromItems(t As List(Of Tok), a As Integer, b As Integer) As List(Of FromItem)
        Dim cur As New FromItem, r As New List(Of FromItem) From {cur}, depth = 0
        For i = a To b - 1
            Dim k = t(i)
            If k.T = "(" Then depth += 1
            If k.T = ")" Then depth -= 1
            If depth = 0 AndAlso (k.T = "," OrElse (k.K = "w"c AndAlso Joins.Contains(k.U))) Then
                If cur.Src.Count > 0 Then cur = New FromItem : r.Add(cur)
                cur.Join.Add(k)
            ElseIf depth = 0 AndAlso k.K = "w"c AndAlso k.U = "ON" AndAlso cur.OnC Is Nothing Then
                cur.OnC = New List(Of Tok)
            Else
                Call If(cur.OnC, cur.Src).Add(k)
            End If
        Next
        Return r
    End Function

    ''' <summary>Finds the FROM item that the UPDATE/DELETE target names (alias or table); gives its table tokens and alias.</summary>
    Private Shared Function Target(items As List(Of FromItem), name As String, ByRef table As List(Of Tok), ByRef als As String) As Integer
        For i = 0 To items.Count - 1
            Dim s = items(i).Src, hasAlias = s.Count > 1 AndAlso s(s.Count - 2).T <> "."
            If s.Last.T.Equals(name, StringComparison.OrdinalIgnoreCase) Then
                table = If(hasAlias, s.Take(s.Count - If(s(s.Count - 2).U = "AS", 2, 1)).ToList(), s)
                als = s.Last.T
                Return i
            End If
        Next
        Throw New SqlErr(4104, "The multi-part identifier """ & name & """ could not be bound.")
    End Function

    ''' <summary>UPDATE alias SET ... FROM a alias JOIN b ... becomes SQLite's UPDATE table AS alias SET ... FROM b WHERE (join conditions).</summary>
    Private Function UpdateSql(t As List(Of Tok)) As String
        Dim setI = FindTop(t, "SET", 1), fromI = FindTop(t, "FROM", setI), whereI = FindTop(t, "WHERE", If(fromI < 0, setI, fromI))
        Dim sets = String.Join(", ", SplitTop(t, setI + 1, If(fromI >= 0, fromI, If(whereI >= 0, whereI, t.Count)), ",").Select(Function(x) Tr(x, If(x.Count > 3 AndAlso x(1).T = "." AndAlso x(3).T = "=", 2, 0), x.Count)))
        Dim where = If(whereI >= 0, Tr(t, whereI + 1, t.Count), Nothing)
        If fromI < 0 Then Return "UPDATE " & Tr(t, 1, setI) & " SET " & sets & If(where Is Nothing, "", " WHERE " & where)
        Dim items = FromItems(t, fromI + 1, If(whereI >= 0, whereI, t.Count)), table As List(Of Tok) = Nothing, als As String = Nothing
        Dim idx = Target(items, t(setI - 1).T, table, als), conds As New List(Of String)
        If items(idx).OnC IsNot Nothing Then conds.Add(Tr(items(idx).OnC, 0, -1))
        items.RemoveAt(idx)
        If idx = 0 AndAlso items.Count > 0 AndAlso items(0).OnC IsNot Nothing Then conds.Add(Tr(items(0).OnC, 0, -1)) : items(0).OnC = Nothing
        If where IsNot Nothing Then conds.Add(where)
        Dim sb As New StringBuilder("UPDATE " & Tr(table, 0, -1) & " AS [" & als & "] SET " & sets)
        For k = 0 To items.Count - 1
            sb.Append(If(k = 0, " FROM ", Tr(items(k).Join, 0, -1))).Append(Tr(items(k).Src, 0, -1))
            If items(k).OnC IsNot Nothing Then sb.Append(" ON ").Append(Tr(items(k).OnC, 0, -1))
        Next
        If conds.Count > 0 Then sb.Append(" WHERE (" & String.Join(") AND (", conds) & ")")
        Return sb.ToString()
    End Function

    ''' <summary>CREATE TABLE with T-SQL column definitions; a PRIMARY KEY (...) may follow the last column without a comma.</summary>
    Private Sub CreateTable(t As List(Of Tok))
        Dim open = t.FindIndex(Function(x) x.T = "("), close = MatchParen(t, open), name = t(open - 1).T, cols As New List(Of String), cons As New List(Of String), dates As New List(Of String)
        For Each d In SplitTop(t, open + 1, close, ",")
            d = d.Where(Function(x) x.U <> "CLUSTERED" AndAlso x.U <> "NONCLUSTERED").ToList()
            Dim pk = d.FindIndex(Function(x) x.U = "PRIMARY"), w = d.FindIndex(Function(x) x.U = "WITH" OrElse x.U = "ON")
            If d(0).K = "w"c AndAlso {"CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK"}.Contains(d(0).U) Then cons.Add(Tr(d, 0, If(w > 0, w, d.Count))) : Continue For
            If pk > 1 AndAlso pk + 2 < d.Count AndAlso d(pk + 2).T = "(" Then cons.Add(Tr(d, pk, d.Count)) : d = d.Take(pk).ToList()
            cols.Add(ColDef(d, dates))
        Next
        NonQuery("CREATE " & If(name.StartsWith("#"), "TEMP ", "") & "TABLE [" & name & "] (" & String.Join(", ", cols.Concat(cons)) & ")")
        dates.ForEach(Sub(c) DateTriggers(name, c))
    End Sub

    ''' <summary>A column definition for SQLite: date types become DATETEXT (kept as text by triggers), text types compare case-insensitively.</summary>
    Private Function ColDef(d As List(Of Tok), dates As List(Of String)) As String
        Dim te = If(d.Count > 2 AndAlso d(2).T = "(", MatchParen(d, 2) + 1, 2), typ = TypeText(d, 1, te), rest = d.Skip(te).ToList()
        Dim isDate = Regex.IsMatch(typ, "^(date|datetime|datetime2|smalldatetime)\b")
        If isDate Then dates.Add(d(0).T)
        Return "[" & d(0).T & "] " & If(isDate, "DATETEXT", typ.Replace("(max)", "(-1)")) & " " & Tr(rest, 0, -1) & If((typ.Contains("char") OrElse typ.Contains("text")) AndAlso Not rest.Any(Function(x) x.U = "COLLATE"), " COLLATE TSQL", "")
    End Function

    ''' <summary>Triggers that store a date column as yyyy-MM-dd HH:mm:ss.fff text, whatever form the value came in.</summary>
    Private Sub DateTriggers(table As String, c As String)
        For Each ev In {"INSERT", "UPDATE"}
            NonQuery(String.Format("CREATE {0}TRIGGER [{1}_{2}_{3}] AFTER {3} ON [{1}] WHEN NEW.[{2}] IS NOT tdt(NEW.[{2}]) BEGIN UPDATE [{1}] SET [{2}] = tdt([{2}]) WHERE rowid = NEW.rowid; END", If(table.StartsWith("#"), "TEMP ", ""), table, c, ev))
        Next
    End Sub

    ''' <summary>Rewrites tokens a..b of T-SQL as SQLite text; variables become parameters.</summary>
    Friend Function Tr(t As List(Of Tok), a As Integer, b As Integer) As String
        If b < 0 Then b = t.Count
        Dim sb As New StringBuilder, between = False, i = a
        While i < b
            Dim k = t(i), nx = If(i + 1 < b, t(i + 1), Nothing), pv = If(i > a, t(i - 1), Nothing), s = k.T, u = k.U
            Select Case k.K
                Case "s"c
                    ' a 'yyyyMMdd' / 'yyyy-MM-dd' literal compared with something is a date, as SQL Server converts it
                    Dim d As Date
                    Dim cmp = (pv IsNot Nothing AndAlso (CmpOps.Contains(pv.T) OrElse pv.U = "BETWEEN" OrElse (pv.U = "AND" AndAlso between))) OrElse (nx IsNot Nothing AndAlso CmpOps.Contains(nx.T))
                    If pv IsNot Nothing AndAlso pv.U = "AND" Then between = False
                    ' An eight-digit or dashed date literal beside a comparison is rewritten to
                    ' the stored date form even when the other side is a text column. SQL Server
                    ' converts the literal only when the other side is a date type and otherwise
                    ' compares the text as written.
                    s = "'" & If(cmp AndAlso DateLit.IsMatch(s) AndAlso TryDate(s, d), d.ToString(Fmt, Inv), s).Replace("'", "''") & "'"
                Case "q"c
                    If u = "DBO" AndAlso nx IsNot Nothing AndAlso nx.T = "." Then i += 2 : Continue While
                    s = "[" & s & "]"
                Case "p"c
                    ' A + between two text columns is not detected, because column types are not
                    ' looked up, so SQLite adds them as numbers, while SQL Server concatenates
                    ' them.
                    If s = "+" AndAlso (IsText(t, i - 1, -1) OrElse IsText(t, i + 1, 1)) Then s = "||"
                Case "w"c
                    If u = "DBO" AndAlso nx IsNot Nothing AndAlso nx.T = "." Then i += 2 : Continue While
                    If nx IsNot Nothing AndAlso nx.T = "." AndAlso i + 2 < b AndAlso (t(i + 2).U = "DBO" OrElse t(i + 2).T = ".") Then i += If(t(i + 2).T = ".", 3, 2) : Continue While
                    If u.StartsWith("@@") Then
                        ' @@ERROR, @@IDENTITY, @@SPID and every other @@ function read as 0 here,
                        ' while SQL Server gives their real values.
                        s = If(u = "@@ROWCOUNT", RowCount.ToString(), If(u = "@@TRANCOUNT", TranCount.ToString(), "0"))
                    ElseIf u.StartsWith("@") Then
                        GetVar(k) : Used.Add(u) : s = u
                    ElseIf u.StartsWith("#") Then
                        s = "[" & s & "]"
                    ElseIf nx IsNot Nothing AndAlso nx.T = "(" Then
                        Select Case u
                            Case "ISNULL" : s = "IFNULL"
                            ' GETUTCDATE and SYSUTCDATETIME give local time here, since tgetdate
                            ' reads Date.Now, while SQL Server returns UTC for them.
                            Case "GETDATE", "SYSDATETIME", "GETUTCDATE", "SYSUTCDATETIME" : s = "tgetdate"
                            Case "DATEADD", "DATEDIFF", "DATEPART" : s = "t" & u.ToLowerInvariant() & "('" & t(i + 2).T & "'" : i += 2
                            Case "YEAR", "MONTH", "DAY" : s = "tdatepart('" & u & "'," : i += 1
                            Case "CONVERT"
                                Dim c = SplitTop(t, i + 2, MatchParen(t, i + 1), ",")(0).Count + i + 2
                                s = "tconv('" & TypeText(t, i + 2, c) & "'," : i = c
                            Case "CAST"
                                Dim c = MatchParen(t, i + 1), asI = t.FindLastIndex(c, c - i, Function(x) x.U = "AS")
                                s = "tconv('" & TypeText(t, asI + 1, c) & "', " & Tr(t, i + 2, asI) & ")" : i = c
                            Case "OBJECT_ID"
                                Dim nm = t(i + 2).T
                                nm = nm.Substring(nm.LastIndexOf("."c) + 1).Trim("["c, "]"c).Replace("'", "''")
                                ' The result is 1 or NULL, and any second type argument is
                                ' skipped, while SQL Server returns the object's own id and
                                ' filters by the given type.
                                s = If(RawScalar("SELECT 1 FROM sqlite_master WHERE type IN ('table','view') AND name = '" & nm & "' COLLATE NOCASE UNION ALL SELECT 1 FROM sqlite_temp_master WHERE name = '" & nm & "' COLLATE NOCASE") Is DBNull.Value, "NULL", "1")
                                i = MatchParen(t, i + 1)
                            ' Outside a CATCH block this gives an empty string before any error,
                            ' and the last caught message after one, while SQL Server's
                            ' ERROR_MESSAGE and ERROR_NUMBER return NULL there.
                            Case "ERROR_MESSAGE" : s = "'" & ErrMsg.Replace("'", "''") & "'" : i += 2
                            Case "ERROR_NUMBER" : s = ErrNum.ToString() : i += 2
                            ' These are always 1 here, while SQL Server returns the error's real
                            ' severity, state and line.
                            Case "ERROR_SEVERITY", "ERROR_STATE", "ERROR_LINE" : s = "1" : i += 2
                        End Select
                    ElseIf u = "COLLATE" Then
                        ' Any collation named in a query becomes TSQL, so a case-sensitive or
                        ' binary collation still compares case-insensitively here.
                        s = "COLLATE TSQL" : i += 1
                    ElseIf u = "CURRENT_TIMESTAMP" Then
                        s = "tgetdate()"
                    ElseIf u = "BETWEEN" Then
                        between = True
                    End If
            End Select
            sb.Append(s).Append(" "c)
            i += 1
        End While
        Return sb.ToString()
    End Function

    ''' <summary>Whether the operand beside a + (dir -1 before, 1 after) is text, so + means concatenation: a literal, a char variable or a string function.</summary>
    Private Function IsText(t As List(Of Tok), i As Integer, dir As Integer) As Boolean
        If i < 0 OrElse i >= t.Count Then Return False
        Dim k = t(i), f = i
        If k.T = ")" AndAlso dir < 0 Then
            Dim depth = 0
            Do
                depth += If(t(f).T = ")", 1, If(t(f).T = "(", -1, 0)) : f -= 1
            Loop While depth > 0 AndAlso f > 0
            k = t(f)
        End If
        If k.U = "CONVERT" OrElse k.U = "CAST" Then Return t.Skip(f).Take(MatchParen(t, f + 1) - f).Any(Function(x) x.U.Contains("CHAR"))
        Return k.K = "s"c OrElse {"REPLACE", "UPPER", "LOWER", "LTRIM", "RTRIM"}.Contains(k.U) OrElse (Vars.ContainsKey(k.U) AndAlso Vars(k.U).Type.Contains("char"))
    End Function

    ' ---------- SQLite access ----------
    Private Function Cmd(sql As String) As SqliteCommand
        Dim c = Conn.CreateCommand()
        c.CommandText = sql
        For Each u In Used
            c.Parameters.AddWithValue(u, If(Vars(u).Value, DBNull.Value))
        Next
        Used.Clear()
        If Trace Then Console.Error.WriteLine("SQLITE> " & sql)
        Return c
    End Function

    Private Function NonQuery(sql As String) As Integer
        Using c = Cmd(sql)
            Return c.ExecuteNonQuery()
        End Using
    End Function

    Private Function Scalar(sql As String) As Object
        Using c = Cmd(sql)
            Return If(c.ExecuteScalar(), DBNull.Value)
        End Using
    End Function

    Private Function RawScalar(sql As String) As Object
        Using c = Conn.CreateCommand()
            c.CommandText = sql
            Return If(c.ExecuteScalar(), DBNull.Value)
        End Using
    End Function

    ''' <summary>SQLite's error as the SQL Server error a client would get.</summary>
    Private Shared Function Wrap(ex As Exception) As SqlErr
        If TypeOf ex Is SqlErr Then Return CType(ex, SqlErr)
        Dim m = ex.Message
        ' Every SQLite UNIQUE failure is reported as a primary key violation, 2627. SQL Server
        ' reports a duplicate in a plain unique index as 2601.
        For Each e In {({"no such table: (?:\w+\.)?([^'\s]+)", "208", "Invalid object name '$1'."}), ({"no such column: ([^'\s]+)", "207", "Invalid column name '$1'."}),
                       ({"table \W?([#\w]+)\W? already exists", "2714", "There is already an object named '$1' in the database."}), ({"UNIQUE constraint failed: (\w+)", "2627", "Violation of PRIMARY KEY constraint. Cannot insert duplicate key in object '$1'."}),
                       ({"NOT NULL constraint failed: (\S+)\.([^'\s]+)", "515", "Cannot insert the value NULL into column '$2', table '$1'; column does not allow nulls."}), ({".*syntax error.*", "102", "Incorrect syntax ($0)."})}
            Dim g = Regex.Match(m, e(0))
            If g.Success Then Return New SqlErr(CInt(e(1)), g.Result(e(2)))
        Next
        Return New SqlErr(50000, m)
    End Function

    ' ---------- values ----------
    Private Shared Function IsNull(v As Object) As Boolean
        Return v Is Nothing OrElse v Is DBNull.Value
    End Function

    Private Shared Function Str(v As Object) As String
        If TypeOf v Is Double Then Return CDbl(v).ToString("0.############", Inv)
        If TypeOf v Is Date Then Return CDate(v).ToString(Fmt, Inv)
        Return Convert.ToString(v, Inv)
    End Function

    ''' <summary>A .NET parameter value as SQLite stores it (dates as yyyy-MM-dd HH:mm:ss.fff text).</summary>
    Friend Shared Function ToSqlite(v As Object) As Object
        If TypeOf v Is Date Then Return CDate(v).ToString(Fmt, Inv)
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return Convert.ToDouble(v)
        If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return Convert.ToInt64(v)
        If TypeOf v Is Guid Then Return v.ToString().ToUpperInvariant()
        Return v
    End Function

    Private Shared Function TryDate(s As String, ByRef d As Date, Optional style As Integer = 0) As Boolean
        Dim f = If(style = 103 OrElse style = 3, {"d/M/yyyy", "d/M/yy", "d/M/yyyy H:mm:ss"}, If(style = 104, {"d.M.yyyy"}, If(style = 105, {"d-M-yyyy"}, DateFormats)))
        Return Date.TryParseExact(s.Trim(), f, Inv, DateTimeStyles.AllowWhiteSpaces, d) OrElse (style = 0 AndAlso Date.TryParse(s.Trim(), Inv, DateTimeStyles.AllowWhiteSpaces, d))
    End Function

    Private Shared Function ToDate(v As Object, style As Integer) As Date
        If TypeOf v Is Date Then Return CDate(v)
        If TypeOf v Is Long OrElse TypeOf v Is Double Then Return New Date(1900, 1, 1).AddDays(Convert.ToDouble(v))
        Dim d As Date
        If TryDate(Str(v), d, style) Then Return d
        Throw New SqlErr(241, "Conversion failed when converting date and/or time from character string.")
    End Function

    ''' <summary>CONVERT/CAST and assignment to a declared type, on SQLite values.</summary>
    Friend Shared Function Conv(typ As String, v As Object, Optional style As Integer = 0) As Object
        If IsNull(v) Then Return DBNull.Value
        Dim m = Regex.Match(typ.ToLowerInvariant(), "^([a-z_0-9]+)(?:\((-?\d+|max)(?:,(\d+))?\))?")
        Dim b = m.Groups(1).Value, n = If(m.Groups(2).Value = "" OrElse m.Groups(2).Value = "max", -1, CInt(m.Groups(2).Value)), num = If(TypeOf v Is String, CStr(v).Trim(), v)
        Try
            Select Case b
                Case "bit"
                    Dim s = Str(v).Trim().ToLowerInvariant()
                    Return If(s = "true" OrElse (s <> "false" AndAlso Convert.ToDouble(num, Inv) <> 0), 1L, 0L)
                ' A string such as '1.5' is truncated to 1, and values beyond the target's range
                ' are kept. SQL Server fails that string conversion with error 245 and an
                ' out-of-range value with an arithmetic overflow.
                Case "int", "integer", "bigint", "smallint", "tinyint" : Return CLng(Math.Truncate(Convert.ToDouble(num, Inv)))
                Case "decimal", "numeric", "money", "smallmoney"
                    ' A bare decimal or numeric gets scale -1 here, so nothing is rounded and
                    ' CAST(1.5 AS decimal) stays 1.5, while SQL Server uses decimal(18,0) and
                    ' gives 2. The value is also held as a double, so digits past about 15 are
                    ' lost, unlike SQL Server's exact decimals.
                    Dim sc = If(m.Groups(3).Value <> "", CInt(m.Groups(3).Value), If(b.EndsWith("money"), 4, If(n >= 0, 0, -1)))
                    Return If(sc >= 0, Math.Round(Convert.ToDouble(num, Inv), sc, MidpointRounding.AwayFromZero), Convert.ToDouble(num, Inv))
                Case "float", "real" : Return Convert.ToDouble(num, Inv)
                Case "date" : Return ToDate(v, style).Date.ToString(Fmt, Inv)
                ' Values are kept to whole milliseconds, while SQL Server rounds datetime to steps
                ' of 1/300 second and keeps datetime2 to 100 nanoseconds.
                Case "datetime", "smalldatetime", "datetime2", "datetimeoffset", "datetext" : Return ToDate(v, style).ToString(Fmt, Inv)
                Case "nvarchar", "varchar", "char", "nchar", "text", "ntext", "sysname"
                    Dim s = Str(v), d As Date
                    If style <> 0 AndAlso Styles.ContainsKey(style) AndAlso Canon.IsMatch(s) AndAlso TryDate(s, d) Then s = d.ToString(Styles(style), Inv)
                    ' The 30 matches SQL Server's CAST and CONVERT. A variable declared as char
                    ' type with no length also keeps 30 characters here, where SQL Server gives
                    ' such a declaration length 1.
                    If m.Groups(2).Value = "" AndAlso Not b.EndsWith("text") Then n = 30
                    Return If(n > 0 AndAlso s.Length > n, s.Substring(0, n), s)
            End Select
            Return v
        Catch ex As Exception When Not TypeOf ex Is SqlErr
            Throw New SqlErr(245, "Conversion failed when converting the value '" & Str(v) & "' to data type " & b & ".")
        End Try
    End Function

    ''' <summary>DATEADD / DATEDIFF (boundaries crossed) / DATEPART; an int date counts days from 1900-01-01.</summary>
    Private Shared Function DateCalc(op As String, part As String, x As Object, y As Object) As Object
        If IsNull(x) OrElse IsNull(y) Then Return DBNull.Value
        Dim p = part.ToLowerInvariant()
        For Each g In {"yy year yyyy", "q quarter qq", "mm month m", "wk week ww", "hh hour", "mi minute n", "ss second s", "ms millisecond", "dw weekday", "dy dayofyear y"}
            If g.Split(" "c).Contains(p) Then p = g.Split(" "c)(0)
        Next
        Dim unit = If(p = "hh", TimeSpan.TicksPerHour, If(p = "mi", TimeSpan.TicksPerMinute, If(p = "ss", TimeSpan.TicksPerSecond, If(p = "ms", TimeSpan.TicksPerMillisecond, TimeSpan.TicksPerDay))))
        Dim months = If(p = "yy", 12, If(p = "q", 3, If(p = "mm", 1, 0)))
        If op = "add" Then
            Dim n = CLng(Conv("int", x)), d = ToDate(y, 0)
            Return If(months > 0, d.AddMonths(CInt(n) * months), d.AddTicks(n * unit * If(p = "wk", 7, 1))).ToString(Fmt, Inv)
        End If
        Dim a = ToDate(x, 0)
        If op = "part" Then
            Dim v = {a.Year, (a.Month - 1) \ 3 + 1, a.Month, Inv.Calendar.GetWeekOfYear(a, CalendarWeekRule.FirstDay, DayOfWeek.Sunday), a.Hour, a.Minute, a.Second, a.Millisecond, a.DayOfWeek + 1, a.DayOfYear, a.Day}
            Dim idx = Array.IndexOf({"yy", "q", "mm", "wk", "hh", "mi", "ss", "ms", "dw", "dy"}, p)
            Return CLng(v(If(idx < 0, 10, idx)))
        End If
        Dim e = ToDate(y, 0)
        If months > 0 Then Return CLng((e.Year * 12 + e.Month - 1) \ months - (a.Year * 12 + a.Month - 1) \ months)
        If p = "wk" Then Return CLng((e.Ticks \ TimeSpan.TicksPerDay + 1) \ 7 - (a.Ticks \ TimeSpan.TicksPerDay + 1) \ 7)
        Return CLng(e.Ticks \ unit - a.Ticks \ unit)
    End Function
End Class
End Namespace
