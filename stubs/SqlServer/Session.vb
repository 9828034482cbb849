' Stand-in for Microsoft SQL Server: one client session. Runs T-SQL batches and sp_executesql calls
' on the SQLite file of the current database and reports results, row counts and errors as TDS tokens.
Imports System.Globalization

Public Class ColInfo
    Public Name As String
    Public Type As Byte          ' TDS type: &H26 INTN, &H68 BITN, &H6D FLTN, &H6E MONEYN, &H6A DECIMALN, &H6F DATETIMN, &HE7 NVARCHAR, &HA5 BIGVARBINARY
    Public Len As Integer        ' bytes; -1 = max
    Public Prec As Byte = 18, Scale As Byte
    Public Nullable As Boolean = True, Updateable As Boolean, Identity As Boolean, Key As Boolean, Hidden As Boolean
    Public BaseTable As String, BaseCol As String
End Class

Public Class Session
    Public Db As String = "master"
    Public Conn As SqliteConnection
    Public FmtOnly As Boolean, Browse As Boolean
    Private W As TdsWriter
    Private ReadOnly C As New Sql.Ctx
    Public LoginDb As String = "master"

    Public Sub New(writer As TdsWriter)
        W = writer
        UseDatabase("master")
    End Sub

    Public Sub UseDatabase(name As String)
        Dim f = Catalog.DbPath(name)
        If f Is Nothing Then Throw New TsqlError(911, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
        Dim nc = Catalog.OpenFile(f)
        If Conn IsNot Nothing Then Conn.Dispose()
        Conn = nc
        Db = Catalog.DbName(name)
        LoadCatalog()
    End Sub

    Public Sub SetWriter(writer As TdsWriter)
        W = writer
    End Sub

    Public Sub Reset()
        FmtOnly = False : Browse = False
        If Not Db.Equals(LoginDb, StringComparison.OrdinalIgnoreCase) Then
            Try : UseDatabase(LoginDb) : Catch : End Try
        End If
    End Sub

    Public Sub Close()
        If Conn IsNot Nothing Then Conn.Dispose() : Conn = Nothing
    End Sub

    Private Sub LoadCatalog()
        C.Functions = New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
        C.TextCols = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        C.Tables = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim numCols As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase), others As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        C.IntCols = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Using cmd = Conn.CreateCommand()
            cmd.CommandText = "SELECT m.name, p.name, p.type FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type IN ('table','view')"
            Using r = cmd.ExecuteReader()
                While r.Read()
                    Dim ty = If(r.IsDBNull(2), "", r.GetString(2)).ToLowerInvariant()
                    If ty.Contains("char") OrElse ty.Contains("text") Then C.TextCols.Add(r.GetString(1)) Else numCols.Add(r.GetString(1))
                    If ty.Split("("c)(0).EndsWith("int") Then C.IntCols.Add(r.GetString(1)) Else others.Add(r.GetString(1))
                    C.Tables.Add(r.GetString(0))
                End While
            End Using
            C.TextCols.ExceptWith(numCols)
            C.IntCols.ExceptWith(others)
            cmd.CommandText = "SELECT name, params, body FROM __tsql_functions"
            Try
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim ps = r.GetString(1).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).ToList()
                        ps.Add(r.GetString(2))
                        C.Functions(r.GetString(0)) = ps.ToArray()
                    End While
                End Using
            Catch ex As SqliteException
            End Try
        End Using
    End Sub

    ' Runs a batch. Returns the first error's message, or Nothing.
    Public Function Execute(text As String, prm As Dictionary(Of String, Object), Optional rpc As Boolean = False) As String
        Dim stmts As List(Of List(Of Tok))
        Try
            stmts = SplitStatements(Tokenize(text))
        Catch ex As Exception
            Return Fail(102, "Incorrect syntax: " & ex.Message, rpc)
        End Try
        For n = 0 To stmts.Count - 1
            Try
                RunStatement(stmts(n), prm, rpc)
            Catch ex As TsqlError
                Return Fail(ex.Number, ex.Message, rpc)
            Catch ex As SqliteException
                Dim m = MapError(ex)
                Return Fail(m.Item1, m.Item2, rpc)
            Catch ex As Exception
                Return Fail(50000, ex.Message, rpc)
            End Try
        Next
        If W IsNot Nothing Then
            If rpc Then W.ReturnStatus(0) : W.Done(&HFE, 0, 0, 0) Else W.Done(&HFD, 0, 0, 0)
        End If
        Return Nothing
    End Function

    Private Function Fail(num As Integer, msg As String, rpc As Boolean) As String
        If W IsNot Nothing Then
            ' Every error goes out with severity 16, whereas SQL Server gives each error number
            ' its own level, for example 15 for syntax error 102.
            W.ErrorToken(num, 16, msg)
            If rpc Then W.ReturnStatus(0)
            W.Done(If(rpc, &HFE, &HFD), 2, 0, 0)
        End If
        Return msg
    End Function

    Private Shared Function MapError(ex As SqliteException) As Tuple(Of Integer, String)
        Dim m = ex.Message
        Dim i = m.IndexOf("SQLite Error ")
        If m.Contains("': ") Then m = m.Substring(m.IndexOf("': ") + 3)
        Dim after = Function(k As String) m.Substring(m.IndexOf(k) + k.Length).Trim().TrimEnd("."c, "'"c)
        If m.Contains("no such table:") Then Return Tuple.Create(208, "Invalid object name '" & after("no such table:").Replace("main.", "") & "'.")
        If m.Contains("no such column:") Then Return Tuple.Create(207, "Invalid column name '" & after("no such column:").Split(" "c)(0).Trim(""""c) & "'.")
        If m.Contains("has no column named") Then Return Tuple.Create(207, "Invalid column name '" & after("has no column named") & "'.")
        If m.Contains("UNIQUE constraint failed:") Then
            Dim t = after("UNIQUE constraint failed:").Split("."c)(0)
            ' Any SQLite UNIQUE failure is reported as 2627 on a constraint named PK_ plus the
            ' table, whether it came from the primary key or another unique index. SQL Server
            ' names the actual constraint and uses 2601 for a duplicate in a unique index.
            Return Tuple.Create(2627, "Violation of PRIMARY KEY constraint 'PK_" & t & "'. Cannot insert duplicate key in object 'dbo." & t & "'.")
        End If
        If m.Contains("NOT NULL constraint failed:") Then
            Dim p = after("NOT NULL constraint failed:").Split("."c)
            Return Tuple.Create(515, "Cannot insert the value NULL into column '" & p.Last() & "', table '" & p(0) & "'; column does not allow nulls. INSERT fails.")
        End If
        If m.Contains("already exists") Then Return Tuple.Create(2714, "There is already an object named '" & Text.RegularExpressions.Regex.Match(m, "(\S+) already exists").Groups(1).Value.Trim(""""c) & "' in the database.")
        If m.Contains("syntax error") OrElse m.Contains("incomplete input") Then Return Tuple.Create(102, "Incorrect syntax: " & m)
        Dim conv = Text.RegularExpressions.Regex.Match(m, "(Conversion failed.*?)'?\.?$")
        If conv.Success Then Return Tuple.Create(If(conv.Value.Contains("date and/or time"), 241, 245), conv.Groups(1).Value)
        If m.Contains("no such function:") Then Return Tuple.Create(195, "'" & after("no such function:") & "' is not a recognized built-in function name.")
        If m.Contains("ambiguous column name:") Then Return Tuple.Create(209, "Ambiguous column name '" & after("ambiguous column name:") & "'.")
        Return Tuple.Create(50000, m)
    End Function

    Private Function Value(t As Tok, prm As Dictionary(Of String, Object)) As String
        If t.Kind = TK.Var Then
            Dim o As Object = Nothing
            If prm Is Nothing OrElse Not prm.TryGetValue(t.Text, o) Then Throw New TsqlError(137, "Must declare the scalar variable """ & t.Text & """.")
            Return Convert.ToString(o, Inv)
        End If
        Return t.Text
    End Function

    Private Sub Done(count As Long, counted As Boolean, rpc As Boolean, Optional cmd As Integer = 0)
        C.LastCount = If(counted, count, 0)
        If W Is Nothing Then Return
        W.Done(If(rpc, &HFF, &HFD), &H1 Or If(counted, &H10, 0), cmd, count)
    End Sub

    Private Sub RunStatement(t As List(Of Tok), prm As Dictionary(Of String, Object), rpc As Boolean)
        Dim w0 = t(0).Up()
        Dim w1 = If(t.Count > 1, t(1).Up(), "")
        Select Case w0
            Case "SET"
                ' Any SET with a word option and at least three tokens is accepted, but only
                ' FMTONLY and NO_BROWSETABLE change anything. SQL Server applies the other
                ' options, such as NOCOUNT or ANSI_NULLS, to the session.
                If t.Count >= 3 AndAlso t(1).Kind = TK.Word Then
                    Dim on_ = t(t.Count - 1).IsWord("ON")
                    Select Case w1
                        Case "FMTONLY" : FmtOnly = on_
                        Case "NO_BROWSETABLE" : Browse = on_
                    End Select
                    Return
                End If
                Throw New TsqlError(102, "Incorrect syntax near 'SET' (not supported by the stand-in).")
            Case "USE"
                Dim old = Db
                UseDatabase(Value(t(1), prm))
                W?.EnvChange(1, Db, old)
                Return
            ' Transaction, PRINT and permission statements are accepted and do nothing. ROLLBACK
            ' undoes no change, and PRINT sends no informational message, unlike SQL Server.
            Case "BEGIN", "COMMIT", "ROLLBACK", "PRINT", "GRANT", "DENY", "REVOKE"
                Return
            Case "EXEC", "EXECUTE"
                ' Any EXEC of a name starting with sp_ succeeds without running anything or
                ' returning a result, whereas SQL Server runs the system procedure. Every other
                ' procedure name gives 2812, even if a function of that name exists.
                If w1.StartsWith("SP_") Then Return
                Throw New TsqlError(2812, "Could not find stored procedure '" & t(1).Text & "'.")
            Case "BACKUP"
                If w1 <> "DATABASE" Then Throw New TsqlError(155, "'" & w1 & "' is not a recognized BACKUP option.")
                Dim name = Value(t(2), prm)
                Dim at = t.FindIndex(Function(x) x.IsWord("DISK"))
                If at < 0 OrElse Not t(at + 1).IsSym("=") Then Throw New TsqlError(102, "Incorrect syntax near 'BACKUP'.")
                If Not FmtOnly Then Catalog.Backup(name, Value(t(at + 2), prm))
                W?.Info(3014, "BACKUP DATABASE successfully processed.")
                Done(0, False, rpc)
                Return
            Case "RESTORE"
                If w1 <> "DATABASE" Then Throw New TsqlError(155, "'" & w1 & "' is not a recognized RESTORE option.")
                Dim name = Value(t(2), prm)
                Dim at = t.FindIndex(Function(x) x.IsWord("DISK"))
                ' A RESTORE without DISK, such as one WITH RECOVERY only, checks that the database
                ' exists and does nothing more.
                If at < 0 Then
                    If Catalog.DbPath(name) Is Nothing Then Throw New TsqlError(911, "Database '" & name & "' does not exist.")
                    Done(0, False, rpc) : Return
                End If
                Dim disk = Value(t(at + 2), prm)
                Dim dataFile As String = Nothing
                For k = 0 To t.Count - 4
                    If t(k).IsWord("MOVE") AndAlso t(k + 2).IsWord("TO") Then
                        Dim logical = Value(t(k + 1), prm), target = Value(t(k + 3), prm)
                        Dim ext = Path.GetExtension(target.Replace("\"c, "/"c)).ToLowerInvariant()
                        If dataFile Is Nothing AndAlso ext <> ".ldf" AndAlso ext <> ".log" AndAlso Not logical.EndsWith("_log", StringComparison.OrdinalIgnoreCase) Then dataFile = target
                    End If
                Next
                If Not FmtOnly Then
                    ' Only this session's own current database counts as in use here. SQL Server
                    ' also refuses exclusive access when another connection is using the database.
                    If Db.Equals(name, StringComparison.OrdinalIgnoreCase) Then Throw New TsqlError(3101, "Exclusive access could not be obtained because the database is in use.")
                    Catalog.Restore(name, disk, dataFile, t.Any(Function(x) x.IsWord("REPLACE")))
                End If
                W?.Info(3014, "RESTORE DATABASE successfully processed.")
                Done(0, False, rpc)
                Return
            Case "CREATE", "ALTER", "DROP", "TRUNCATE"
                If Ddl(t, prm, rpc) Then Return
        End Select
        If w0 = "SELECT" OrElse w0 = "WITH" Then
            Dim q = Translate(t, C)
            SelectOut(q, prm, rpc)
            Return
        End If
        If w0 = "INSERT" OrElse w0 = "UPDATE" OrElse w0 = "DELETE" Then
            Dim q = Translate(t, C)
            If FmtOnly Then Return
            Dim n = NonQuery(q, prm)
            Done(n, True, rpc, If(w0 = "INSERT", &HC3, If(w0 = "DELETE", &HC4, &HC5)))
            Return
        End If
        Throw New TsqlError(102, "Incorrect syntax near '" & t(0).Text & "' (statement not supported by the stand-in).")
    End Sub

    Private Function NonQuery(q As String, prm As Dictionary(Of String, Object)) As Integer
        Using cmd = Conn.CreateCommand()
            cmd.CommandText = q
            Bind(cmd, q, prm)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Private Sub Bind(cmd As SqliteCommand, q As String, prm As Dictionary(Of String, Object))
        If prm Is Nothing Then Return
        For Each kv In prm
            If q.IndexOf(kv.Key, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            Dim v = kv.Value
            If TypeOf v Is DateTime Then v = Canon(CDate(v))
            If TypeOf v Is Decimal Then v = CDbl(v)
            If TypeOf v Is Boolean Then v = If(CBool(v), 1L, 0L)
            cmd.Parameters.AddWithValue(kv.Key, If(v, DBNull.Value))
        Next
    End Sub

    ' ---- DDL ---------------------------------------------------------------------------------
    Private Function Ddl(t As List(Of Tok), prm As Dictionary(Of String, Object), rpc As Boolean) As Boolean
        Dim w0 = t(0).Up(), w1 = t(1).Up()
        Dim nm = Function(k As Integer) Value(t(k), prm)
        If w0 = "TRUNCATE" Then
            Dim x As New List(Of Tok) From {New Tok(TK.Word, "DELETE"), New Tok(TK.Word, "FROM")}
            x.AddRange(t.Skip(2))
            NonQuery(Translate(x, C), Nothing)
            Done(0, False, rpc) : Return True
        End If
        Select Case w1
            ' A login, user, schema or role statement is accepted and stores nothing, whereas SQL
            ' Server creates, alters or drops the principal or schema.
            Case "LOGIN", "USER", "SCHEMA", "ROLE"
                Done(0, False, rpc) : Return True
            Case "DATABASE"
                Dim name = nm(2)
                Select Case w0
                    Case "CREATE" : Catalog.CreateDatabase(name)
                    Case "DROP"
                        ' As with RESTORE, only this session's current database is checked. SQL
                        ' Server also refuses the drop while any other connection uses the
                        ' database.
                        If Db.Equals(name, StringComparison.OrdinalIgnoreCase) Then Throw New TsqlError(3702, "Cannot drop database """ & name & """ because it is currently in use.")
                        Catalog.DropDatabase(name)
                End Select
                Done(0, False, rpc) : Return True
            Case "FUNCTION"
                DropSchemaPrefix(t)
                Dim fname = t(2).Text
                Using cmd = Conn.CreateCommand()
                    cmd.CommandText = "CREATE TABLE IF NOT EXISTS __tsql_functions(name TEXT PRIMARY KEY COLLATE NOCASE, params TEXT, body TEXT)"
                    cmd.ExecuteNonQuery()
                    If w0 = "DROP" Then
                        cmd.CommandText = "DELETE FROM __tsql_functions WHERE name=@n"
                        cmd.Parameters.AddWithValue("@n", fname)
                        cmd.ExecuteNonQuery()
                    Else
                        ' CREATE FUNCTION f(@a type, ...) RETURNS type AS BEGIN RETURN expr END
                        Dim e = Match(t, 3)
                        Dim ps = SplitArgs(t, 4, e).Where(Function(a) a.Count > 0).Select(Function(a) a(0).Text)
                        Dim r = t.FindIndex(e, Function(x) x.IsWord("RETURN"))
                        ' Only a scalar function whose body reaches a single RETURN expression is
                        ' kept, and everything after RETURN is taken as that expression. SQL
                        ' Server also accepts multi-statement bodies and table-valued functions.
                        If r < 0 Then Throw New TsqlError(102, "Incorrect syntax: only scalar functions with one RETURN are supported by the stand-in.")
                        Dim body = t.Skip(r + 1).ToList()
                        While body.Count > 0 AndAlso (body.Last().IsWord("END") OrElse body.Last().IsSym(";"))
                            body.RemoveAt(body.Count - 1)
                        End While
                        cmd.CommandText = "INSERT OR REPLACE INTO __tsql_functions(name, params, body) VALUES (@n, @p, @b)"
                        cmd.Parameters.AddWithValue("@n", fname)
                        cmd.Parameters.AddWithValue("@p", String.Join(",", ps))
                        cmd.Parameters.AddWithValue("@b", String.Join(" ", body.Select(Function(x) If(x.Kind = TK.QIdent, "[" & x.Text.Replace("]", "]]") & "]", If(x.Kind = TK.Str, "N" & x.ToString(), x.Text)))))
                        cmd.ExecuteNonQuery()
                    End If
                End Using
                LoadCatalog()
                Done(0, False, rpc) : Return True
            Case "TABLE"
                Dim x As New List(Of Tok)(t)
                CleanDdl(x)
                Dim q As String
                If w0 = "CREATE" Then
                    Dim o = x.FindIndex(Function(k) k.IsSym("("))
                    Dim e = Match(x, o)
                    Dim parts = SplitArgs(x, o + 1, e)
                    Dim defs = parts.Select(Function(p) If(p.Count > 0 AndAlso p(0).Kind = TK.Word AndAlso {"CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK"}.Contains(p(0).Up()), Emit(p), ColumnDef(p)))
                    q = "CREATE TABLE " & x(2).ToString() & " (" & String.Join(", ", defs) & ")"
                    NonQuery(q, Nothing)
                ElseIf w0 = "ALTER" Then
                    Dim tb = x(2)
                    Dim op = If(x.Count > 3, x(3).Up(), "")
                    If op = "ADD" AndAlso x.Count > 4 AndAlso Not {"CONSTRAINT", "PRIMARY", "FOREIGN", "UNIQUE", "CHECK", "DEFAULT"}.Contains(x(4).Up()) Then
                        For Each cdef In SplitArgs(x, 4, x.Count)
                            If cdef.Count > 0 AndAlso cdef(0).IsWord("COLUMN") Then cdef.RemoveAt(0)
                            NonQuery("ALTER TABLE " & tb.ToString() & " ADD COLUMN " & ColumnDef(cdef), Nothing)
                        Next
                    ElseIf op = "DROP" AndAlso x.Count > 4 AndAlso x(4).IsWord("COLUMN") Then
                        NonQuery("ALTER TABLE " & tb.ToString() & " DROP COLUMN " & x(5).ToString(), Nothing)
                    ElseIf op = "ADD" OrElse op = "CHECK" OrElse op = "NOCHECK" OrElse (op = "DROP" AndAlso x.Count > 4 AndAlso x(4).IsWord("CONSTRAINT")) Then
                        ' constraints other than the table's own key are not kept
                    Else
                        Throw New TsqlError(102, "Incorrect syntax near '" & op & "' (ALTER TABLE form not supported by the stand-in).")
                    End If
                Else
                    NonQuery(Emit(x), Nothing)
                End If
                LoadCatalog()
                Done(0, False, rpc) : Return True
            Case "INDEX", "UNIQUE", "CLUSTERED", "NONCLUSTERED", "VIEW"
                Dim x As New List(Of Tok)(t)
                If w1 = "VIEW" AndAlso w0 <> "DROP" Then
                    Dim a = x.FindIndex(Function(k) k.IsWord("AS"))
                    DropSchemaPrefix(x)
                    a = x.FindIndex(Function(k) k.IsWord("AS"))
                    NonQuery("CREATE VIEW " & x(2).ToString() & " AS " & Translate(x.Skip(a + 1).ToList(), C), Nothing)
                Else
                    CleanDdl(x)
                    If w0 = "DROP" AndAlso w1 = "INDEX" Then
                        NonQuery("DROP INDEX " & x(2).ToString(), Nothing)
                    Else
                        NonQuery(Emit(x), Nothing)
                    End If
                End If
                LoadCatalog()
                Done(0, False, rpc) : Return True
        End Select
        Return False
    End Function

    ' ---- SELECT ------------------------------------------------------------------------------
    Private ReadOnly TableInfo As New Dictionary(Of String, Dictionary(Of String, String()))(StringComparer.OrdinalIgnoreCase)

    Private Function Columns(table As String) As Dictionary(Of String, String())
        Dim d As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
        Using cmd = Conn.CreateCommand()
            cmd.CommandText = "SELECT name, type, [notnull], pk FROM pragma_table_info(@t)"
            cmd.Parameters.AddWithValue("@t", table)
            Using r = cmd.ExecuteReader()
                While r.Read()
                    d(r.GetString(0)) = {If(r.IsDBNull(1), "", r.GetString(1)), r.GetInt64(2).ToString(), r.GetInt64(3).ToString()}
                End While
            End Using
        End Using
        Return d
    End Function

    Private Sub SelectOut(q As String, prm As Dictionary(Of String, Object), rpc As Boolean)
        Dim cols As New List(Of ColInfo)
        Dim rows As New List(Of Object())
        Using cmd = Conn.CreateCommand()
            cmd.CommandText = q
            Bind(cmd, q, prm)
            Using r = cmd.ExecuteReader()
                Dim sch = r.GetSchemaTable()
                Dim infos As New Dictionary(Of String, Dictionary(Of String, String()))(StringComparer.OrdinalIgnoreCase)
                For i = 0 To r.FieldCount - 1
                    Dim c As New ColInfo With {.Name = r.GetName(i)}
                    ' an expression without an alias has no name, as in SQL Server
                    If c.Name.IndexOfAny("( )+-*/',|".ToCharArray()) >= 0 AndAlso sch.Rows(i)("BaseColumnName") Is DBNull.Value Then c.Name = ""
                    Dim row = sch.Rows(i)
                    Dim bt = TryCast(row("BaseTableName"), String), bc = TryCast(row("BaseColumnName"), String)
                    If Not String.IsNullOrEmpty(bt) AndAlso Not String.IsNullOrEmpty(bc) Then
                        If Not infos.ContainsKey(bt) Then infos(bt) = Columns(bt)
                        Dim ci As String() = Nothing
                        If infos(bt).TryGetValue(bc, ci) AndAlso FromDecl(c, ci(0)) Then
                            c.BaseTable = bt : c.BaseCol = bc
                            c.Nullable = ci(1) = "0"
                            c.Key = ci(2) <> "0"
                            c.Updateable = True
                            c.Identity = ci(0).ToLowerInvariant().Contains("identity")
                        End If
                    End If
                    cols.Add(c)
                Next
                ExprTypes(cols, infos)
                If Not FmtOnly Then
                    While r.Read()
                        Dim v(r.FieldCount - 1) As Object
                        r.GetValues(v)
                        rows.Add(v)
                    End While
                End If
            End Using
        End Using
        For i = 0 To cols.Count - 1
            If cols(i).Type = 0 OrElse Not Fits(cols(i), rows, i) Then Infer(cols(i), rows, i)
        Next
        If W IsNot Nothing AndAlso cols.Count > 0 Then
            ' written aside first, so a value that fails to convert leaves no half result before the error
            Dim aside As New TdsWriter With {.Tds72 = W.Tds72}
            aside.Result(cols, rows, Browse)
            W.Bytes(aside.Buf.ToArray())
        End If
        Done(rows.Count, True, rpc, &HC1)
    End Sub

    ' Expression columns typed from the select list as SQL Server would (SUM of money is money), matched by
    ' position, or by alias when the list has a *.
    Private Sub ExprTypes(cols As List(Of ColInfo), infos As Dictionary(Of String, Dictionary(Of String, String())))
        Dim t = C.LastToks
        If t Is Nothing OrElse t.Count = 0 OrElse Not t(0).IsWord("SELECT") Then Return
        Dim refs = t.Where(Function(k) k.IsName() AndAlso C.Tables.Contains(k.Text)).Select(Function(k) k.Text).Distinct(StringComparer.OrdinalIgnoreCase).ToList()
        For Each tb In refs
            If Not infos.ContainsKey(tb) Then infos(tb) = Columns(tb)
        Next
        Dim depth = 0
        Dim col As Func(Of String, String, String) = Nothing
        col = Function(q As String, n As String) As String
                  For Each tb In If(q IsNot Nothing AndAlso infos.ContainsKey(q), {q}.ToList(), refs)
                      Dim ci As String() = Nothing
                      If infos(tb).TryGetValue(n, ci) Then Return ci(0)
                  Next
                  ' a column of a derived table: the item of a subquery that has that alias
                  If depth > 8 Then Return Nothing
                  For s = 1 To t.Count - 1
                      If Not t(s).IsWord("SELECT") Then Continue For
                      For Each it In SelectItems(t, s)
                          Dim al As String = Nothing, e = ItemEnd(it, al)
                          If al Is Nothing OrElse Not al.Equals(n, StringComparison.OrdinalIgnoreCase) Then Continue For
                          depth += 1
                          Dim ty = ExprType(it, 0, e, col)
                          depth -= 1
                          Return ty
                      Next
                  Next
                  Return Nothing
              End Function
        Dim items = SelectItems(t, 0)
        Dim star = items.Any(Function(it) it.Last().IsSym("*"))
        For n = 0 To items.Count - 1
            Dim it = items(n), al As String = Nothing
            Dim e = ItemEnd(it, al)
            Dim c = If(star, cols.FirstOrDefault(Function(x) al IsNot Nothing AndAlso x.Name.Equals(al, StringComparison.OrdinalIgnoreCase)), If(n < cols.Count, cols(n), Nothing))
            If c Is Nothing OrElse c.Type <> 0 Then Continue For
            Dim ty = ExprType(it, 0, e, col)
            If ty IsNot Nothing Then FromDecl(c, ty)
        Next
        For Each x In cols.Where(Function(k) star AndAlso k.Type = 0 AndAlso k.Name <> "")
            Dim ty = col(Nothing, x.Name)
            If ty IsNot Nothing Then FromDecl(x, ty)
        Next
    End Sub

    ' Whether the values fetched suit the type the column was given.
    Private Shared Function Fits(c As ColInfo, rows As List(Of Object()), i As Integer) As Boolean
        For Each r In rows
            Dim v = r(i)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
            Select Case c.Type
                Case &H26, &H68, &H6D, &H6E, &H6A : If Not (TypeOf v Is Long OrElse TypeOf v Is Double) Then Return False
                Case &H6F : If Not (TypeOf v Is String AndAlso CanonDate.IsMatch(CStr(v))) Then Return False
            End Select
        Next
        Return True
    End Function

    Public Shared Function FromDecl(c As ColInfo, decl As String) As Boolean
        Dim d = decl.ToLowerInvariant().Trim()
        Dim b = d.Split("("c, " "c)(0)
        Dim n = -1, s = 0
        If d.Contains("(") Then
            Dim a = d.Substring(d.IndexOf("("c) + 1).Split(")"c)(0).Split(","c)
            Integer.TryParse(a(0).Trim(), n)
            If a.Length > 1 Then Integer.TryParse(a(1).Trim(), s)
        End If
        Select Case b
            Case "int", "integer" : c.Type = &H26 : c.Len = 4
            Case "smallint" : c.Type = &H26 : c.Len = 2
            Case "tinyint" : c.Type = &H26 : c.Len = 1
            Case "bigint" : c.Type = &H26 : c.Len = 8
            Case "bit" : c.Type = &H68 : c.Len = 1
            Case "float" : c.Type = &H6D : c.Len = 8
            Case "real" : c.Type = &H6D : c.Len = 4
            Case "money", "smallmoney" : c.Type = &H6E : c.Len = 8
            Case "decimal", "numeric"
                c.Type = &H6A : c.Prec = CByte(If(n > 0, n, 18)) : c.Scale = CByte(s) : c.Len = 17
            ' All date and time types go out as an 8-byte DATETIMN. SQL Server sends date, time
            ' and datetime2 as their own TDS types to clients that support them.
            Case "datetime", "smalldatetime", "date", "datetime2", "time" : c.Type = &H6F : c.Len = 8
            ' char and varchar are also described as NVARCHAR, at two bytes per character, and any
            ' length above 4000 becomes max. SQL Server sends varchar as BIGVARCHAR at one byte
            ' per character, with lengths up to 8000.
            Case "char", "varchar", "nchar", "nvarchar", "sysname"
                c.Type = &HE7 : c.Len = If(n <= 0 OrElse n > 4000, -1, n * 2)
                If b = "sysname" Then c.Len = 256
            Case "text", "ntext", "xml" : c.Type = &HE7 : c.Len = -1
            ' uniqueidentifier goes out as nvarchar(36) text (72 bytes), not as SQL Server's
            ' 16-byte GUID type.
            Case "uniqueidentifier" : c.Type = &HE7 : c.Len = 72
            Case "binary", "varbinary", "timestamp", "rowversion"
                c.Type = &HA5 : c.Len = If(n <= 0 OrElse n > 8000, -1, n)
            Case "image" : c.Type = &HA5 : c.Len = -1
            Case Else : Return False
        End Select
        Return True
    End Function

    ' Type of an expression column, from the values it holds.
    Private Shared Sub Infer(c As ColInfo, rows As List(Of Object()), i As Integer)
        Dim kinds As New HashSet(Of Type)
        Dim allDates = True, maxLen = 1, big = False
        For Each r In rows
            Dim v = r(i)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
            kinds.Add(v.GetType())
            If TypeOf v Is String Then
                allDates = allDates AndAlso CanonDate.IsMatch(CStr(v))
                maxLen = Math.Max(maxLen, CStr(v).Length)
            End If
            If TypeOf v Is Long AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue) Then big = True
        Next
        If kinds.Contains(GetType(Byte())) Then
            c.Type = &HA5 : c.Len = -1
        ElseIf kinds.Contains(GetType(String)) Then
            If allDates AndAlso kinds.Count = 1 Then
                c.Type = &H6F : c.Len = 8
            Else
                c.Type = &HE7 : c.Len = If(maxLen > 4000, -1, 8000)
            End If
        ElseIf kinds.Contains(GetType(Double)) Then
            c.Type = &H6D : c.Len = 8
        ElseIf kinds.Count = 0 Then
            c.Type = &HE7 : c.Len = 8000
        Else
            c.Type = &H26 : c.Len = If(big, 8, 4)
        End If
    End Sub
End Class
