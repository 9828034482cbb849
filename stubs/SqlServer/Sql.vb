' Stand-in for Microsoft SQL Server: T-SQL tokenizer, statement splitter and T-SQL -> SQLite translation.
Imports System.Globalization
Imports System.Text.RegularExpressions

Public Enum TK
    Word
    QIdent
    Str
    Num
    Var
    Sym
End Enum

Public Class Tok
    Public Kind As TK
    Public Text As String
    Public Sub New(k As TK, t As String)
        Kind = k : Text = t
    End Sub
    Public Function Up() As String
        Return Text.ToUpperInvariant()
    End Function
    Public Function Is_(k As TK, t As String) As Boolean
        Return Kind = k AndAlso String.Equals(Text, t, StringComparison.OrdinalIgnoreCase)
    End Function
    Public Function IsWord(t As String) As Boolean
        Return Is_(TK.Word, t)
    End Function
    Public Function IsSym(t As String) As Boolean
        Return Kind = TK.Sym AndAlso Text = t
    End Function
    Public Function IsName() As Boolean
        Return Kind = TK.Word OrElse Kind = TK.QIdent
    End Function
    Public Overrides Function ToString() As String
        Select Case Kind
            Case TK.QIdent : Return """" & Text.Replace("""", """""") & """"
            Case TK.Str : Return "'" & Text.Replace("'", "''") & "'"
            Case Else : Return Text
        End Select
    End Function
End Class

Public Class TsqlError
    Inherits Exception
    Public Number As Integer
    Public Sub New(num As Integer, msg As String)
        MyBase.New(msg)
        Number = num
    End Sub
End Class

Public Module Sql
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Function Tokenize(s As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0, n = s.Length
        While i < n
            Dim c = s(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso s(i + 1) = "-"c Then
                While i < n AndAlso s(i) <> vbLf(0) : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso s(i + 1) = "*"c Then
                Dim e = s.IndexOf("*/", i + 2)
                i = If(e < 0, n, e + 2)
            ElseIf c = "["c OrElse c = """"c Then
                Dim close = If(c = "["c, "]"c, """"c)
                Dim sb As New StringBuilder
                i += 1
                While i < n
                    If s(i) = close Then
                        If i + 1 < n AndAlso s(i + 1) = close Then sb.Append(close) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(s(i)) : i += 1
                End While
                i += 1
                r.Add(New Tok(TK.QIdent, sb.ToString()))
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso s(i + 1) = "'"c) Then
                ' The N prefix is dropped, so N'x' and 'x' become the same Str token. SQL Server
                ' types the first as nvarchar and the second as varchar.
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder
                i += 1
                While i < n
                    If s(i) = "'"c Then
                        If i + 1 < n AndAlso s(i + 1) = "'"c Then sb.Append("'"c) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(s(i)) : i += 1
                End While
                i += 1
                r.Add(New Tok(TK.Str, sb.ToString()))
            ElseIf c = "0"c AndAlso i + 1 < n AndAlso (s(i + 1) = "x"c OrElse s(i + 1) = "X"c) Then
                Dim st = i + 2
                i += 2
                While i < n AndAlso Uri.IsHexDigit(s(i)) : i += 1 : End While
                Dim hex = s.Substring(st, i - st)
                If hex.Length Mod 2 = 1 Then hex = "0" & hex
                r.Add(New Tok(TK.Num, "X'" & hex & "'"))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(s(i + 1))) Then
                Dim st = i
                While i < n AndAlso (Char.IsDigit(s(i)) OrElse s(i) = "."c) : i += 1 : End While
                If i < n AndAlso (s(i) = "e"c OrElse s(i) = "E"c) AndAlso i + 1 < n AndAlso (Char.IsDigit(s(i + 1)) OrElse s(i + 1) = "-"c OrElse s(i + 1) = "+"c) Then
                    i += 2
                    While i < n AndAlso Char.IsDigit(s(i)) : i += 1 : End While
                End If
                r.Add(New Tok(TK.Num, s.Substring(st, i - st)))
            ElseIf c = "@"c OrElse Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                Dim st = i
                i += 1
                While i < n AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "_"c OrElse s(i) = "@"c OrElse s(i) = "#"c OrElse s(i) = "$"c) : i += 1 : End While
                r.Add(New Tok(If(c = "@"c, TK.Var, TK.Word), s.Substring(st, i - st)))
            Else
                Dim two = If(i + 1 < n, s.Substring(i, 2), "")
                If two = "<=" OrElse two = ">=" OrElse two = "<>" OrElse two = "!=" OrElse two = "||" Then
                    r.Add(New Tok(TK.Sym, two)) : i += 2
                Else
                    r.Add(New Tok(TK.Sym, c.ToString())) : i += 1
                End If
            End If
        End While
        Return r
    End Function

    Public Function Emit(t As IEnumerable(Of Tok)) As String
        Return String.Join(" ", t.Select(Function(x) x.ToString()))
    End Function

    Public Function Match(t As List(Of Tok), open As Integer) As Integer
        Dim d = 0
        For i = open To t.Count - 1
            If t(i).IsSym("(") Then d += 1
            If t(i).IsSym(")") Then
                d -= 1
                If d = 0 Then Return i
            End If
        Next
        Return t.Count - 1
    End Function

    Private Function MatchBack(t As List(Of Tok), close As Integer) As Integer
        Dim d = 0
        For i = close To 0 Step -1
            If t(i).IsSym(")") Then d += 1
            If t(i).IsSym("(") Then
                d -= 1
                If d = 0 Then Return i
            End If
        Next
        Return 0
    End Function

    ' Splits a list at commas of depth 0 (relative to the range).
    Public Function SplitArgs(t As List(Of Tok), a As Integer, b As Integer) As List(Of List(Of Tok))
        Dim res As New List(Of List(Of Tok)), cur As New List(Of Tok), d = 0
        For i = a To b - 1
            If t(i).IsSym("(") Then d += 1
            If t(i).IsSym(")") Then d -= 1
            If d = 0 AndAlso t(i).IsSym(",") Then res.Add(cur) : cur = New List(Of Tok) : Continue For
            cur.Add(t(i))
        Next
        If cur.Count > 0 OrElse res.Count > 0 Then res.Add(cur)
        Return res
    End Function

    Private ReadOnly StartWords As New HashSet(Of String)({"SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "BACKUP", "RESTORE", "USE", "SET", "DECLARE", "EXEC", "EXECUTE", "PRINT", "IF", "BEGIN", "COMMIT", "ROLLBACK", "TRUNCATE", "GRANT"})

    Public Function SplitStatements(t As List(Of Tok)) As List(Of List(Of Tok))
        Dim res As New List(Of List(Of Tok)), cur As New List(Of Tok), d = 0
        Dim whole = False
        For i = 0 To t.Count - 1
            Dim k = t(i)
            If k.IsSym("(") Then d += 1
            If k.IsSym(")") Then d -= 1
            If cur.Count = 0 Then whole = False
            If Not whole AndAlso d = 0 Then
                If k.IsSym(";") Then
                    If cur.Count > 0 Then res.Add(cur)
                    cur = New List(Of Tok) : Continue For
                End If
                If cur.Count > 0 AndAlso k.Kind = TK.Word AndAlso StartWords.Contains(k.Up()) Then
                    Dim first = cur(0).Up(), prev = cur(cur.Count - 1).Up()
                    Dim split = True
                    Select Case k.Up()
                        Case "SET" : split = Not (first = "UPDATE" AndAlso Not cur.Skip(1).Any(Function(x) x.IsWord("SET"))) AndAlso first <> "ALTER"
                        Case "SELECT" : split = Not ({"UNION", "ALL", "EXCEPT", "INTERSECT", "AS"}.Contains(prev) OrElse first = "INSERT")
                        Case "DELETE", "UPDATE", "INSERT" : split = Not {"ON", "FOR", "AFTER", "OF"}.Contains(prev) AndAlso Not (first = "GRANT")
                        Case "DROP" : split = first <> "ALTER"
                    End Select
                    If first = "BEGIN" AndAlso cur.Count = 1 Then split = False
                    If split Then res.Add(cur) : cur = New List(Of Tok)
                End If
            End If
            cur.Add(k)
            If cur.Count = 2 AndAlso cur(0).IsWord("CREATE") AndAlso (k.IsWord("FUNCTION") OrElse k.IsWord("PROCEDURE") OrElse k.IsWord("PROC") OrElse k.IsWord("TRIGGER") OrElse k.IsWord("VIEW")) Then whole = True
            If cur.Count = 4 AndAlso cur(0).IsWord("CREATE") AndAlso cur(1).IsWord("OR") AndAlso (k.IsWord("FUNCTION") OrElse k.IsWord("VIEW")) Then whole = True
        Next
        If cur.Count > 0 Then res.Add(cur)
        Return res
    End Function

    ' ---- dates -------------------------------------------------------------------------------
    Private ReadOnly Base1900 As New DateTime(1900, 1, 1)
    Private ReadOnly DateForms As String() = {"yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd", "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm", "yyyyMMdd HH:mm:ss.fff", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fff", "yyyy-MM-dd HH:mm", "HH:mm:ss", "HH:mm", "dd/MM/yyyy", "dd/MM/yyyy HH:mm:ss"}
    Private ReadOnly LiteralDate As New Regex("^(\d{8}( \d{1,2}:\d{2}(:\d{2}(\.\d{1,3})?)?)?|\d{4}-\d{2}-\d{2}([ T]\d{2}:\d{2}(:\d{2}(\.\d{1,3})?)?)?)$")
    Public ReadOnly CanonDate As New Regex("^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}(\.\d{1,3})?$")

    Public Function RoundDt(d As DateTime) As DateTime
        Dim ms = d.TimeOfDay.TotalMilliseconds
        Dim u = CLng(Math.Round(ms * 0.3, MidpointRounding.AwayFromZero))
        Return d.Date.AddTicks(CLng(Math.Round(u * 10000000.0 / 300.0)))
    End Function

    Public Function Canon(d As DateTime) As String
        Return RoundDt(d).ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
    End Function

    Public Function ToDate(o As Object) As DateTime?
        If o Is Nothing OrElse TypeOf o Is DBNull Then Return Nothing
        If TypeOf o Is DateTime Then Return CType(o, DateTime)
        If TypeOf o Is Byte() AndAlso CType(o, Byte()).Length = 8 Then
            Dim b = CType(o, Byte())
            Dim days = (CInt(b(0)) << 24) Or (CInt(b(1)) << 16) Or (CInt(b(2)) << 8) Or b(3)
            Dim ticks = (CLng(b(4)) << 24) Or (CLng(b(5)) << 16) Or (CLng(b(6)) << 8) Or b(7)
            Return Base1900.AddDays(days).AddMilliseconds(Math.Round(ticks / 0.3))
        End If
        If TypeOf o Is String Then
            Dim d As DateTime
            Dim s = CStr(o).Trim()
            ' Strings are read only in the fixed invariant forms of DateForms, with dd/MM/yyyy
            ' always read day first whatever SET DATEFORMAT or the session language says. SQL
            ' Server under us_english reads '01/02/2020' as January 2 and also accepts forms this
            ' list lacks, such as month names.
            If DateTime.TryParseExact(s, DateForms, Inv, DateTimeStyles.NoCurrentDateDefault, d) Then
                If d.Year = 1 Then d = Base1900.Add(d.TimeOfDay)
                Return d
            End If
            Dim dbl As Double
            If Not Double.TryParse(s, NumberStyles.Float, Inv, dbl) Then Throw New TsqlError(241, "Conversion failed when converting date and/or time from character string.")
            o = dbl
        End If
        Return Base1900.AddDays(Convert.ToDouble(o, Inv))
    End Function

    Public Function IsDateLiteral(s As String) As Boolean
        If Not LiteralDate.IsMatch(s) Then Return False
        Dim d As DateTime
        Return DateTime.TryParseExact(s, DateForms, Inv, DateTimeStyles.None, d) AndAlso d.Year >= 1753
    End Function

    ' ---- translation -------------------------------------------------------------------------
    Private ReadOnly NumFuncs As New HashSet(Of String)({"YEAR", "MONTH", "DAY", "TSQL_LEN", "TSQL_DATEDIFF", "TSQL_DATEPART", "COUNT", "SUM", "AVG", "LENGTH", "ABS", "ROUND", "TSQL_CHARINDEX"})
    Private ReadOnly StrFuncs As New HashSet(Of String)({"SUBSTR", "TSQL_LEFT", "TSQL_RIGHT", "LTRIM", "RTRIM", "UPPER", "LOWER", "REPLACE", "TRIM"})

    Public Class Ctx
        Public Functions As Dictionary(Of String, String())   ' name -> {params..., body}
        Public TextCols As HashSet(Of String)
        Public LastCount As Long
        Public Tables As HashSet(Of String), IntCols As HashSet(Of String)
        Public LastToks As List(Of Tok)                      ' the last statement translated
    End Class

    Private Function Name(t As Tok) As Tok
        Return New Tok(TK.Word, t.Text)
    End Function

    Public Sub DropSchemaPrefix(t As List(Of Tok))
        Dim i = 0
        While i < t.Count - 1
            If t(i).IsName() AndAlso t(i).Text.Equals("dbo", StringComparison.OrdinalIgnoreCase) AndAlso t(i + 1).IsSym(".") Then
                Dim st = i
                If i >= 2 AndAlso t(i - 1).IsSym(".") AndAlso t(i - 2).IsName() Then st = i - 2
                t.RemoveRange(st, i + 2 - st)
                i = st
            ElseIf t(i).IsName() AndAlso t(i + 1).IsSym(".") AndAlso i + 2 < t.Count AndAlso t(i + 2).IsSym(".") Then
                t.RemoveRange(i, 3)
            Else
                i += 1
            End If
        End While
    End Sub

    Public Function Translate(src As List(Of Tok), c As Ctx) As String
        Dim t As New List(Of Tok)(src)
        DropSchemaPrefix(t)
        InlineFunctions(t, c)
        RewriteFunctions(t)
        For Each k In t
            ' T-SQL has no TRUE/FALSE literals: they are column names there
            If k.Kind = TK.Word AndAlso (k.IsWord("TRUE") OrElse k.IsWord("FALSE")) Then k.Kind = TK.QIdent
            If k.Kind = TK.Str AndAlso IsDateLiteral(k.Text) Then k.Text = Canon(ToDate(k.Text).Value)
            If k.Kind = TK.Var AndAlso k.Text.StartsWith("@@") Then
                Select Case k.Up()
                    ' @@VERSION becomes a fixed text here. SQL Server reports its own product,
                    ' build and operating system in it.
                    Case "@@VERSION" : k.Kind = TK.Str : k.Text = "SQL Server stand-in on SQLite"
                    Case "@@ROWCOUNT" : k.Kind = TK.Num : k.Text = c.LastCount.ToString(Inv)
                    Case "@@IDENTITY" : k.Kind = TK.Word : k.Text = "last_insert_rowid()"
                    ' Every other @@ name becomes NULL. In SQL Server, names such as @@ERROR,
                    ' @@TRANCOUNT or @@SPID give numbers.
                    Case Else : k.Kind = TK.Word : k.Text = "NULL"
                End Select
            End If
        Next
        Concat(t, c)
        SelectLists(t)
        Pivot(t)
        NumericCompare(t, c)
        CollateLiterals(t)
        CollateOrder(t, c)
        If t.Count > 1 AndAlso t(0).IsWord("DELETE") AndAlso Not t(1).IsWord("FROM") Then t.Insert(1, New Tok(TK.Word, "FROM"))
        If t.Count > 1 AndAlso t(0).IsWord("INSERT") AndAlso Not t(1).IsWord("INTO") Then t.Insert(1, New Tok(TK.Word, "INTO"))
        c.LastToks = t
        Return Emit(t)
    End Function

    Private Sub InlineFunctions(t As List(Of Tok), c As Ctx)
        If c.Functions Is Nothing OrElse c.Functions.Count = 0 Then Return
        Dim guard = 0
        Dim i = 0
        While i < t.Count - 1 AndAlso guard < 10000
            Dim f As String() = Nothing
            If t(i).IsName() AndAlso t(i + 1).IsSym("(") AndAlso c.Functions.TryGetValue(t(i).Text, f) Then
                guard += 1
                Dim e = Match(t, i + 1)
                Dim args = SplitArgs(t, i + 2, e)
                Dim body = Tokenize(f(f.Length - 1))
                Dim rep As New List(Of Tok) From {New Tok(TK.Sym, "(")}
                For Each b In body
                    Dim p = Array.FindIndex(f, Function(x) x.Equals(b.Text, StringComparison.OrdinalIgnoreCase))
                    If b.Kind = TK.Var AndAlso p >= 0 AndAlso p < f.Length - 1 AndAlso p < args.Count Then
                        rep.Add(New Tok(TK.Sym, "(")) : rep.AddRange(args(p)) : rep.Add(New Tok(TK.Sym, ")"))
                    Else
                        rep.Add(b)
                    End If
                Next
                rep.Add(New Tok(TK.Sym, ")"))
                DropSchemaPrefix(rep)
                t.RemoveRange(i, e - i + 1)
                t.InsertRange(i, rep)
            Else
                i += 1
            End If
        End While
    End Sub

    Public Sub RewriteFunctions(t As List(Of Tok))
        Dim i = -1
        While i < t.Count - 2
            i += 1
            If t(i).Kind <> TK.Word OrElse Not t(i + 1).IsSym("(") Then Continue While
            Dim e = Match(t, i + 1)
            Select Case t(i).Up()
                Case "ISNULL" : t(i).Text = "ifnull"
                Case "SUBSTRING" : t(i).Text = "substr"
                Case "LEN" : t(i).Text = "tsql_len"
                Case "DATALENGTH" : t(i).Text = "length"
                Case "LEFT" : t(i).Text = "tsql_left"
                Case "RIGHT" : t(i).Text = "tsql_right"
                Case "CHARINDEX" : t(i).Text = "tsql_charindex"
                Case "GETDATE", "CURRENT_TIMESTAMP", "SYSDATETIME" : t(i).Text = "tsql_getdate"
                Case "NEWID" : t(i).Text = "tsql_newid"
                Case "DATEDIFF", "DATEADD", "DATEPART", "DATENAME"
                    t(i).Text = "tsql_" & t(i).Text.ToLowerInvariant()
                    If t(i + 2).Kind = TK.Word Then t(i + 2).Kind = TK.Str
                Case "CONVERT", "TRY_CONVERT"
                    Dim args = SplitArgs(t, i + 2, e)
                    Dim ty = String.Join("", args(0).Select(Function(x) x.Text)).ToLowerInvariant()
                    Dim cnt = args(0).Count
                    t(i).Text = "tsql_convert"
                    t.RemoveRange(i + 2, cnt)
                    t.Insert(i + 2, New Tok(TK.Str, ty))
                Case "CAST", "TRY_CAST"
                    Dim d = 0, asAt = -1
                    For j = i + 2 To e - 1
                        If t(j).IsSym("(") Then d += 1
                        If t(j).IsSym(")") Then d -= 1
                        If d = 0 AndAlso t(j).IsWord("AS") Then asAt = j
                    Next
                    If asAt < 0 Then Continue While
                    Dim ty = String.Join("", t.Skip(asAt + 1).Take(e - asAt - 1).Select(Function(x) x.Text)).ToLowerInvariant()
                    t(i).Text = "tsql_convert"
                    t.RemoveRange(asAt, e - asAt)
                    t.Insert(i + 2, New Tok(TK.Str, ty))
                    t.Insert(i + 3, New Tok(TK.Sym, ","))
            End Select
        End While
    End Sub

    Private Function Stringy(t As List(Of Tok), a As Integer, b As Integer, c As Ctx) As Boolean
        ' a..b inclusive; true when the operand is text
        If a > b OrElse a < 0 OrElse b >= t.Count Then Return False
        If a = b Then
            ' A lone string literal always counts as text, even one that holds a number. So '1' +
            ' 1 is emitted as '1' || 1 and yields '11', whereas SQL Server converts the varchar to
            ' int by type precedence and returns 2.
            If t(a).Kind = TK.Str Then Return True
            Return t(a).IsName() AndAlso c.TextCols IsNot Nothing AndAlso c.TextCols.Contains(t(a).Text)
        End If
        If t(a).Kind = TK.Word AndAlso t(a + 1).IsSym("(") AndAlso Match(t, a + 1) = b Then
            Dim f = t(a).Up()
            If StrFuncs.Contains(f) Then Return True
            If NumFuncs.Contains(f) Then Return False
            If f = "TSQL_CONVERT" Then Return t(a + 2).Kind = TK.Str AndAlso t(a + 2).Text.Contains("char")
        End If
        If t(a).IsName() AndAlso t(a + 1).IsSym(".") AndAlso b = a + 2 Then Return Stringy(t, b, b, c)
        For j = a To b
            If t(j).IsSym("||") Then Return True
            If t(j).Kind = TK.Str AndAlso Not Double.TryParse(t(j).Text, NumberStyles.Float, Inv, Nothing) Then Return True
            If t(j).Kind = TK.Word AndAlso StrFuncs.Contains(t(j).Up()) Then Return True
        Next
        Return False
    End Function

    Private Sub Concat(t As List(Of Tok), c As Ctx)
        For i = 1 To t.Count - 2
            If Not t(i).IsSym("+") Then Continue For
            Dim p = t(i - 1)
            If Not (p.Kind = TK.Word OrElse p.Kind = TK.QIdent OrElse p.Kind = TK.Str OrElse p.Kind = TK.Num OrElse p.Kind = TK.Var OrElse p.IsSym(")")) Then Continue For
            If p.Kind = TK.Word AndAlso {"SELECT", "WHERE", "AND", "OR", "THEN", "ELSE", "WHEN", "RETURN", "BY"}.Contains(p.Up()) Then Continue For
            ' left operand
            Dim la = i - 1
            If p.IsSym(")") Then
                la = MatchBack(t, i - 1)
                If la > 0 AndAlso t(la - 1).Kind = TK.Word Then la -= 1
            ElseIf la >= 2 AndAlso t(la - 1).IsSym(".") Then
                la -= 2
            End If
            ' right operand
            Dim rb = i + 1
            If t(rb).Kind = TK.Word AndAlso rb + 1 < t.Count AndAlso t(rb + 1).IsSym("(") Then
                rb = Match(t, rb + 1)
            ElseIf t(rb).IsSym("(") Then
                rb = Match(t, rb)
            ElseIf rb + 2 < t.Count AndAlso t(rb + 1).IsSym(".") Then
                rb += 2
            End If
            If Stringy(t, la, i - 1, c) OrElse Stringy(t, i + 1, rb, c) Then t(i).Text = "||"
        Next
    End Sub

    ' alias = expr in select lists, TOP n -> LIMIT n
    Private Sub SelectLists(t As List(Of Tok))
        Dim i = 0
        While i < t.Count
            If Not t(i).IsWord("SELECT") Then i += 1 : Continue While
            ' depth-relative scan
            Dim j = i + 1
            If j < t.Count AndAlso (t(j).IsWord("DISTINCT") OrElse t(j).IsWord("ALL")) Then j += 1
            Dim limit As List(Of Tok) = Nothing
            If j < t.Count AndAlso t(j).IsWord("TOP") Then
                Dim k = j + 1
                If t(k).IsSym("(") Then
                    Dim e = Match(t, k)
                    limit = t.GetRange(k, e - k + 1)
                    t.RemoveRange(j, e - j + 1)
                Else
                    limit = New List(Of Tok) From {t(k)}
                    t.RemoveRange(j, 2)
                End If
                ' PERCENT is dropped, so TOP (10) PERCENT becomes LIMIT 10 and returns ten rows.
                ' SQL Server returns ten percent of the rows.
                If j < t.Count AndAlso t(j).IsWord("PERCENT") Then t.RemoveAt(j)
            End If
            ' find list end and scope end
            Dim d = 0, listEnd = -1, scopeEnd = t.Count
            For k = j To t.Count - 1
                If t(k).IsSym("(") Then d += 1
                If t(k).IsSym(")") Then
                    If d = 0 Then scopeEnd = k : Exit For
                    d -= 1
                End If
                If d = 0 AndAlso listEnd < 0 AndAlso t(k).Kind = TK.Word AndAlso {"FROM", "INTO", "WHERE", "GROUP", "ORDER", "UNION", "HAVING"}.Contains(t(k).Up()) Then listEnd = k
            Next
            If listEnd < 0 Then listEnd = scopeEnd
            If limit IsNot Nothing Then
                t.Insert(scopeEnd, New Tok(TK.Word, "LIMIT"))
                t.InsertRange(scopeEnd + 1, limit)
            End If
            Dim items = SplitArgs(t, j, listEnd)
            Dim changed = False
            For Each it In items
                If it.Count > 2 AndAlso (it(0).IsName() OrElse it(0).Kind = TK.Str) AndAlso it(1).IsSym("=") Then
                    Dim al = New Tok(TK.QIdent, it(0).Text)
                    it.RemoveRange(0, 2)
                    it.Add(New Tok(TK.Word, "AS")) : it.Add(al)
                    changed = True
                End If
            Next
            If changed Then
                Dim rebuilt As New List(Of Tok)
                For n = 0 To items.Count - 1
                    If n > 0 Then rebuilt.Add(New Tok(TK.Sym, ","))
                    rebuilt.AddRange(items(n))
                Next
                t.RemoveRange(j, listEnd - j)
                t.InsertRange(j, rebuilt)
            End If
            i += 1
        End While
    End Sub

    ' Output names of a select list (after alias rewriting).
    Private Function SelectNames(t As List(Of Tok), selAt As Integer) As List(Of String)
        Return SelectItems(t, selAt).Select(Function(it) it(it.Count - 1).Text).ToList()
    End Function

    ' Items of the select list that starts at selAt.
    Public Function SelectItems(t As List(Of Tok), selAt As Integer) As List(Of List(Of Tok))
        Dim d = 0, e = t.Count
        For k = selAt + 1 To t.Count - 1
            If t(k).IsSym("(") Then d += 1
            If t(k).IsSym(")") Then
                If d = 0 Then e = k : Exit For
                d -= 1
            End If
            If d = 0 AndAlso t(k).IsWord("FROM") Then e = k : Exit For
        Next
        Dim st = selAt + 1
        If st < e AndAlso (t(st).IsWord("DISTINCT") OrElse t(st).IsWord("ALL")) Then st += 1
        Return SplitArgs(t, st, e).Where(Function(it) it.Count > 0).ToList()
    End Function

    ' Last token of a select item's expression; al gets its alias (AS x, or a bare name after it).
    Public Function ItemEnd(it As List(Of Tok), ByRef al As String) As Integer
        Dim e = it.Count - 1
        If it.Count > 2 AndAlso it(e - 1).IsWord("AS") Then
            al = it(e).Text : e -= 2
        ElseIf it.Count > 1 AndAlso it(e).IsName() AndAlso Not it(e - 1).IsSym(".") AndAlso (it(e - 1).IsName() OrElse it(e - 1).IsSym(")") OrElse it(e - 1).Kind = TK.Num) Then
            al = it(e).Text : e -= 1
        End If
        Return e
    End Function

    ' ---- types of expression columns, as SQL Server gives them -------------------------------
    Private ReadOnly Ranks As String() = {"bit", "tinyint", "smallint", "int", "bigint", "smallmoney", "money", "decimal", "real", "float", "datetime"}
    Private ReadOnly IntFuncs As New HashSet(Of String)({"COUNT", "YEAR", "MONTH", "DAY", "TSQL_LEN", "TSQL_DATEDIFF", "TSQL_DATEPART", "TSQL_CHARINDEX", "LENGTH"})

    Private Function Rank(decl As String) As Integer
        Dim b = decl.Split("("c)(0).Trim().ToLowerInvariant()
        If b = "numeric" Then b = "decimal"
        If b = "integer" Then b = "int"
        If b.StartsWith("date") OrElse b = "smalldatetime" Then b = "datetime"
        Return Array.IndexOf(Ranks, b)
    End Function

    Private Function ScaleOf(decl As String) As Integer
        Dim m = Regex.Match(decl, ",\s*(\d+)")
        Return If(m.Success, Integer.Parse(m.Groups(1).Value), If(decl.EndsWith("money"), 4, 0))
    End Function

    ' Result of x op y: the operand of higher precedence; a decimal keeps a scale for its digits.
    Private Function Combine(x As String, y As String, op As String) As String
        If x Is Nothing Then Return y
        Dim r = If(Rank(y) > Rank(x), y, x)
        If Rank(r) <> Rank("decimal") Then Return r
        Dim s1 = ScaleOf(x), s2 = ScaleOf(y)
        Dim sc = If(op = "*", s1 + s2, If(op = "/", Math.Max(6, Math.Max(s1, s2)), Math.Max(s1, s2)))
        ' Precision is always 38 and scale is capped at 18. SQL Server derives both from the
        ' operands: decimal(5,2) + decimal(5,2) gives decimal(6,2) there, and division takes scale
        ' max(6, s1 + p2 + 1) rather than the larger operand scale.
        Return "decimal(38," & Math.Min(18, sc) & ")"
    End Function

    ' Declared type of expression t(a..b) after translation (col gives a column's), or Nothing when unknown.
    Public Function ExprType(t As List(Of Tok), a As Integer, b As Integer, col As Func(Of String, String, String)) As String
        While a < b AndAlso t(a).IsSym("(") AndAlso Match(t, a) = b
            a += 1 : b -= 1
        End While
        If a > b Then Return Nothing
        If a = b Then
            Dim x = t(a).Text
            ' An integer literal is always typed int, and a literal with a point is typed
            ' decimal(38, digits after the point). SQL Server types 3000000000 as numeric(10,0)
            ' and 1.25 as numeric(3,2).
            If t(a).Kind = TK.Num AndAlso Not x.StartsWith("X") Then Return If(x.ToLowerInvariant().Contains("e"), "float", If(x.Contains("."), "decimal(38," & (x.Length - x.IndexOf("."c) - 1) & ")", "int"))
            Return If(t(a).IsName(), col(Nothing, x), Nothing)
        End If
        If b = a + 2 AndAlso t(a).IsName() AndAlso t(a + 1).IsSym(".") AndAlso t(b).IsName() Then Return col(t(a).Text, t(b).Text)
        ' arithmetic at depth 0 (a sign right after an operator belongs to its operand)
        Dim ops As New List(Of Integer), d = 0
        For j = a To b
            If t(j).IsSym("(") Then d += 1
            If t(j).IsSym(")") Then d -= 1
            If d = 0 AndAlso j > a AndAlso t(j).Kind = TK.Sym AndAlso "+-*/%".Contains(t(j).Text) AndAlso Not (ops.Count > 0 AndAlso ops.Last() = j - 1) Then ops.Add(j)
        Next
        If ops.Count > 0 Then
            Dim res As String = Nothing, st = a
            ops.Add(b + 1)
            For n = 0 To ops.Count - 1
                Dim ty = ExprType(t, st, ops(n) - 1, col)
                If ty Is Nothing OrElse Rank(ty) < 0 Then Return Nothing
                res = Combine(res, ty, If(n > 0, t(ops(n - 1)).Text, ""))
                st = ops(n) + 1
            Next
            Return res
        End If
        If t(a).IsSym("-") OrElse t(a).IsSym("+") Then Return ExprType(t, a + 1, b, col)
        If t(a).IsWord("CASE") Then
            Dim th = t.FindIndex(a, b - a + 1, Function(x) x.IsWord("THEN"))
            Dim en = If(th < 0, -1, t.FindIndex(th, b - th + 1, Function(x) x.IsWord("WHEN") OrElse x.IsWord("ELSE") OrElse x.IsWord("END")))
            Return If(en < 0, Nothing, ExprType(t, th + 1, en - 1, col))
        End If
        If t(a).IsWord("SELECT") Then
            Dim it = SelectItems(t.GetRange(a, b - a + 1), 0)(0)
            Return ExprType(it, 0, ItemEnd(it, Nothing), col)
        End If
        If t(a).Kind <> TK.Word OrElse Not t(a + 1).IsSym("(") OrElse Match(t, a + 1) <> b Then Return Nothing
        Dim f = t(a).Up()
        If IntFuncs.Contains(f) Then Return "int"
        Dim args = SplitArgs(t, a + 2, b)
        Dim arg = Function(k As Integer) As String
                      If k >= args.Count OrElse args(k).Count = 0 Then Return Nothing
                      Dim s0 = If(args(k)(0).IsWord("DISTINCT") OrElse args(k)(0).IsWord("ALL"), 1, 0)
                      Return ExprType(args(k), s0, args(k).Count - 1, col)
                  End Function
        Select Case f
            Case "TSQL_GETDATE", "TSQL_DATEADD" : Return "datetime"
            Case "TSQL_CONVERT" : Return If(t(a + 2).Kind = TK.Str, t(a + 2).Text, Nothing)
            Case "MAX", "MIN", "ABS", "ROUND", "FLOOR", "CEILING" : Return arg(0)
            Case "IFNULL" : Return If(arg(0), arg(1))
            Case "SUM", "AVG"
                Dim x = arg(0)
                If x Is Nothing OrElse Rank(x) < 0 Then Return Nothing
                If Rank(x) < Rank("int") Then Return "int"
                If Rank(x) = Rank("decimal") Then Return "decimal(38," & If(f = "AVG", Math.Max(6, ScaleOf(x)), ScaleOf(x)) & ")"
                ' A real, float, money or datetime operand comes back unchanged. SQL Server gives
                ' float for SUM or AVG over real and rejects SUM or AVG over datetime.
                Return x
        End Select
        Return Nothing
    End Function

    Private Sub Pivot(t As List(Of Tok))
        For p = 3 To t.Count - 1
            If Not t(p).IsWord("PIVOT") OrElse Not t(p - 2).IsSym(")") Then Continue For
            Dim alias1 = t(p - 1)
            Dim q = MatchBack(t, p - 2)
            Dim sub_ = t.GetRange(q + 1, p - 3 - q)
            Dim e = Match(t, p + 1)
            Dim agg = t(p + 2).Text
            Dim ve = Match(t, p + 3)
            Dim valTok = t.GetRange(p + 4, ve - p - 4)
            Dim forAt = ve + 1
            Dim pcol = t(forAt + 1)
            Dim inOpen = forAt + 3
            Dim vals = SplitArgs(t, inOpen + 1, Match(t, inOpen))
            Dim after = e + 1
            If after < t.Count AndAlso t(after).IsWord("AS") Then after += 1
            Dim alias2 = If(after < t.Count, t(after), New Tok(TK.Word, "PT"))
            Dim names = SelectNames(sub_, 0)
            Dim valName = valTok(valTok.Count - 1).Text
            Dim others = names.Where(Function(x) Not x.Equals(pcol.Text, StringComparison.OrdinalIgnoreCase) AndAlso Not x.Equals(valName, StringComparison.OrdinalIgnoreCase)).ToList()
            Dim sb As New StringBuilder("( SELECT ")
            For Each o In others
                sb.Append("""").Append(o).Append(""", ")
            Next
            Dim first = True
            For Each v In vals
                If Not first Then sb.Append(", ")
                first = False
                Dim vt = v(0).Text
                Dim lit = If(Double.TryParse(vt, NumberStyles.Float, Inv, Nothing), vt, "'" & vt.Replace("'", "''") & "'")
                sb.Append(agg).Append("(CASE WHEN ").Append(pcol.ToString()).Append(" = ").Append(lit).Append(" THEN ").Append(Emit(valTok)).Append(" END) AS """).Append(vt).Append("""")
            Next
            sb.Append(" FROM ( ").Append(Emit(sub_)).Append(" ) ").Append(alias1.ToString())
            If others.Count > 0 Then sb.Append(" GROUP BY ").Append(String.Join(", ", others.Select(Function(o) """" & o & """")))
            sb.Append(" ) ").Append(alias2.ToString())
            Dim rep = Tokenize(sb.ToString())
            t.RemoveRange(q, Math.Min(after, t.Count - 1) - q + 1)
            t.InsertRange(q, rep)
            Return
        Next
    End Sub

    Private ReadOnly Cmp As String() = {"=", "<>", "!=", "<", ">", "<=", ">="}

    Private Function IsCmp(t As List(Of Tok), i As Integer) As Boolean
        Return i >= 0 AndAlso i < t.Count AndAlso t(i).Kind = TK.Sym AndAlso Cmp.Contains(t(i).Text)
    End Function

    ' A text literal compared with an expression takes the CI collation (SQLite would compare binary).
    Private Sub CollateLiterals(t As List(Of Tok))
        For i = t.Count - 1 To 0 Step -1
            If t(i).Kind = TK.Str AndAlso (IsCmp(t, i - 1) OrElse IsCmp(t, i + 1)) Then t.Insert(i + 1, New Tok(TK.Word, "COLLATE NOCASE"))
        Next
    End Sub

    ' ORDER BY / GROUP BY items other than text columns (expressions, aliases) sort and group as CI text too.
    Private Sub CollateOrder(t As List(Of Tok), c As Ctx)
        Dim stops = {"LIMIT", "HAVING", "ORDER", "UNION", "EXCEPT", "INTERSECT", "ASC", "DESC"}
        For i = t.Count - 2 To 0 Step -1
            If Not ((t(i).IsWord("ORDER") OrElse t(i).IsWord("GROUP")) AndAlso t(i + 1).IsWord("BY")) Then Continue For
            Dim st = i + 2, j = st, d = 0
            While j <= t.Count
                Dim k = If(j < t.Count, t(j), Nothing)
                If k IsNot Nothing AndAlso k.IsSym("(") Then d += 1
                If k IsNot Nothing AndAlso k.IsSym(")") Then d -= 1
                If k Is Nothing OrElse d < 0 OrElse (d = 0 AndAlso (k.IsSym(",") OrElse k.IsSym(";") OrElse (k.Kind = TK.Word AndAlso stops.Contains(k.Up())))) Then
                    Dim n = j - st, last = t(j - 1)
                    Dim textCol = (n = 1 OrElse (n = 3 AndAlso t(st + 1).IsSym("."))) AndAlso last.IsName() AndAlso c.TextCols IsNot Nothing AndAlso c.TextCols.Contains(last.Text)
                    If n > 0 AndAlso Not textCol AndAlso Not (n = 1 AndAlso last.Kind = TK.Num) AndAlso Not t.Skip(st).Take(n).Any(Function(x) x.Text.StartsWith("COLLATE")) Then
                        t.Insert(j, New Tok(TK.Word, "COLLATE NOCASE")) : j += 1
                    End If
                    If k Is Nothing OrElse d < 0 OrElse Not (k.IsSym(",") OrElse k.IsWord("ASC") OrElse k.IsWord("DESC")) Then Exit While
                    If Not k.IsSym(",") Then j += 1 : If j >= t.Count OrElse Not t(j).IsSym(",") Then Exit While
                    st = j + 1
                End If
                j += 1
            End While
        Next
    End Sub

    Private Sub NumericCompare(t As List(Of Tok), c As Ctx)
        For i = 2 To t.Count - 1
            If t(i).Kind <> TK.Str OrElse Not IsCmp(t, i - 1) Then Continue For
            If Not Double.TryParse(t(i).Text, NumberStyles.Float, Inv, Nothing) Then
                ' an int column against text that is no number: SQL Server converts it ('' is 0) or fails
                If t(i - 2).IsName() AndAlso c.IntCols IsNot Nothing AndAlso c.IntCols.Contains(t(i - 2).Text) Then t(i) = New Tok(TK.Word, If(t(i).Text.Trim() = "", "0", "tsql_convert('int', " & t(i).ToString() & ")"))
                Continue For
            End If
            If t(i - 2).IsSym(")") Then
                Dim o = MatchBack(t, i - 2)
                If o > 0 AndAlso t(o - 1).Kind = TK.Word AndAlso NumFuncs.Contains(t(o - 1).Up()) Then t(i).Kind = TK.Num
            End If
        Next
    End Sub

    ' ---- DDL ---------------------------------------------------------------------------------
    Private ReadOnly CharTypes As New HashSet(Of String)({"CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT", "SYSNAME", "UNIQUEIDENTIFIER"})

    ' Cleans a CREATE TABLE / ALTER TABLE ADD / CREATE INDEX token list for SQLite.
    Public Sub CleanDdl(t As List(Of Tok))
        DropSchemaPrefix(t)
        Dim i = 0
        While i < t.Count
            Dim k = t(i)
            If k.Kind = TK.Word AndAlso {"CLUSTERED", "NONCLUSTERED", "ROWGUIDCOL", "SPARSE"}.Contains(k.Up()) Then
                t.RemoveAt(i) : Continue While
            End If
            If k.IsWord("NOT") AndAlso i + 2 < t.Count AndAlso t(i + 1).IsWord("FOR") AndAlso t(i + 2).IsWord("REPLICATION") Then t.RemoveRange(i, 3) : Continue While
            ' A COLLATE clause is dropped together with its collation name, and ColumnDef later
            ' gives every text-typed column NOCASE. So a column declared with a case-sensitive
            ' collation still compares case-insensitively here, unlike in SQL Server.
            If (k.IsWord("TEXTIMAGE_ON") OrElse k.IsWord("FILESTREAM_ON") OrElse k.IsWord("COLLATE")) AndAlso i + 1 < t.Count Then t.RemoveRange(i, 2) : Continue While
            If k.IsWord("WITH") AndAlso i + 1 < t.Count AndAlso t(i + 1).IsSym("(") Then t.RemoveRange(i, Match(t, i + 1) - i + 1) : Continue While
            If k.IsWord("WITH") AndAlso i + 1 < t.Count AndAlso (t(i + 1).IsWord("CHECK") OrElse t(i + 1).IsWord("NOCHECK")) Then t.RemoveRange(i, 2) : Continue While
            If k.IsWord("ON") AndAlso i + 1 < t.Count AndAlso t(i + 1).Text.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase) AndAlso Not (i + 2 < t.Count AndAlso t(i + 2).IsWord("KEY")) Then t.RemoveRange(i, 2) : Continue While
            If k.IsWord("IDENTITY") AndAlso i + 1 < t.Count AndAlso t(i + 1).IsSym("(") Then t.RemoveRange(i + 1, Match(t, i + 1) - i) : Continue While
            If k.Kind = TK.Word AndAlso (k.IsWord("GETDATE") OrElse k.IsWord("SYSDATETIME")) AndAlso i + 2 < t.Count AndAlso t(i + 1).IsSym("(") Then
                t.RemoveRange(i, 3)
                ' A GETDATE() or SYSDATETIME() default is stored with .000 milliseconds. SQL
                ' Server's GETDATE keeps milliseconds rounded to 1/300 s, and SYSDATETIME keeps
                ' 100-nanosecond precision.
                t.Insert(i, New Tok(TK.Word, "strftime('%Y-%m-%d %H:%M:%S.000','now','localtime')"))
            End If
            If k.Kind = TK.Str AndAlso IsDateLiteral(k.Text) Then k.Text = Canon(ToDate(k.Text).Value)
            i += 1
        End While
    End Sub

    ' Column definition: name type[(n)] rest -> with unquoted type, (max) as (-1), text types COLLATE NOCASE.
    Public Function ColumnDef(c As List(Of Tok)) As String
        If c.Count < 2 Then Return Emit(c)
        Dim res As New List(Of Tok) From {New Tok(TK.QIdent, c(0).Text)}
        Dim ty = New Tok(TK.Word, c(1).Text)
        res.Add(ty)
        Dim j = 2
        If j < c.Count AndAlso c(j).IsSym("(") Then
            Dim e = Match(c, j)
            For k = j To e
                Dim x = c(k)
                If x.IsWord("MAX") Then x = New Tok(TK.Num, "-1")
                res.Add(x)
            Next
            j = e + 1
        End If
        If CharTypes.Contains(ty.Up()) Then res.Add(New Tok(TK.Word, "COLLATE")) : res.Add(New Tok(TK.Word, "NOCASE"))
        res.AddRange(c.Skip(j))
        Return Emit(res)
    End Function
End Module
