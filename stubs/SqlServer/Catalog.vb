' Stand-in for Microsoft SQL Server: the catalogue of databases (master.sqlite in the data folder),
' SQLite connections with the T-SQL functions, backup and restore as copies of a database's SQLite file.
Imports System.Globalization
Imports System.Text.RegularExpressions

Public Module Catalog
    Public DataDir As String
    Private ReadOnly Lock As New Object

    Public Sub Init(dir As String)
        DataDir = Path.GetFullPath(dir)
        Directory.CreateDirectory(DataDir)
        Using c = OpenFile(MasterPath())
            Using cmd = c.CreateCommand()
                cmd.CommandText = "CREATE TABLE IF NOT EXISTS sys_databases(name TEXT PRIMARY KEY COLLATE NOCASE, path TEXT NOT NULL)"
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function MasterPath() As String
        Return Path.Combine(DataDir, "master.sqlite")
    End Function

    ' Paths from the code may be Windows paths: backslashes become slashes, a drive letter is dropped.
    Public Function MapPath(p As String) As String
        Dim s = p.Replace("\"c, "/"c)
        ' The drive letter is dropped, so C:\Data\a.bak and D:\Data\a.bak become the same file
        ' here, while SQL Server keeps them apart.
        If s.Length >= 2 AndAlso s(1) = ":"c AndAlso Char.IsLetter(s(0)) Then s = s.Substring(2)
        If Not Path.IsPathRooted(s) Then s = Path.Combine(DataDir, s)
        Return Path.GetFullPath(s)
    End Function

    Private Function Scalar(sql As String, ParamArray args As Object()) As Object
        SyncLock Lock
            Using c = OpenFile(MasterPath())
                Using cmd = c.CreateCommand()
                    cmd.CommandText = sql
                    For i = 0 To args.Length - 1
                        cmd.Parameters.AddWithValue("@a" & i, args(i))
                    Next
                    Return cmd.ExecuteScalar()
                End Using
            End Using
        End SyncLock
    End Function

    ' Path of a database's file, or Nothing when there is no such database.
    Public Function DbPath(name As String) As String
        If name.Equals("master", StringComparison.OrdinalIgnoreCase) Then Return MasterPath()
        Dim o = Scalar("SELECT path FROM sys_databases WHERE name=@a0", name)
        Return If(o Is Nothing OrElse TypeOf o Is DBNull, Nothing, CStr(o))
    End Function

    Public Function DbName(name As String) As String
        If name.Equals("master", StringComparison.OrdinalIgnoreCase) Then Return "master"
        Dim o = Scalar("SELECT name FROM sys_databases WHERE name=@a0", name)
        Return If(o Is Nothing OrElse TypeOf o Is DBNull, name, CStr(o))
    End Function

    Public Sub Register(name As String, file As String)
        Scalar("INSERT OR REPLACE INTO sys_databases(name, path) VALUES (@a0, @a1)", name, file)
    End Sub

    Public Sub CreateDatabase(name As String)
        If DbPath(name) IsNot Nothing Then Throw New TsqlError(1801, "Database '" & name & "' already exists. Choose a different database name.")
        Dim f = Path.Combine(DataDir, name & ".sqlite")
        ' A leftover file with the same name is deleted and the database is created over it,
        ' whereas SQL Server refuses to create a database over an existing file.
        If File.Exists(f) Then File.Delete(f)
        Using c = OpenFile(f) : End Using
        Register(name, f)
    End Sub

    Public Sub DropDatabase(name As String)
        Dim f = DbPath(name)
        If f Is Nothing Then Throw New TsqlError(3701, "Cannot drop the database '" & name & "', because it does not exist or you do not have permission.")
        Scalar("DELETE FROM sys_databases WHERE name=@a0", name)
        Try : File.Delete(f) : Catch : End Try
    End Sub

    ' Writes a consistent copy of the database's file: the stand-in's .BAK format.
    Public Sub Backup(name As String, target As String)
        Dim f = DbPath(name)
        If f Is Nothing Then Throw New TsqlError(911, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
        Dim dest = MapPath(target)
        Directory.CreateDirectory(Path.GetDirectoryName(dest))
        ' Each backup replaces the target file, so the file holds one backup only, while SQL
        ' Server without INIT appends a new backup set to an existing file.
        If File.Exists(dest) Then File.Delete(dest)
        Using src = OpenFile(f), dst = OpenFile(dest)
            src.BackupDatabase(dst)
        End Using
    End Sub

    ' Makes database name from a .BAK; it lives at dataFile (MOVE) or in the data folder.
    Public Sub Restore(name As String, bak As String, dataFile As String, replace As Boolean)
        Dim src = MapPath(bak)
        If Not File.Exists(src) Then Throw New TsqlError(3201, "Cannot open backup device '" & bak & "'. Operating system error 2(The system cannot find the file specified.).")
        Dim current = DbPath(name)
        ' The replace argument is never read, so a restore overwrites an existing database with or
        ' without REPLACE, while SQL Server can refuse without it.
        Dim dest = If(dataFile IsNot Nothing, MapPath(dataFile), If(current, Path.Combine(DataDir, name & ".sqlite")))
        Directory.CreateDirectory(Path.GetDirectoryName(dest))
        Using s = OpenFile(src, True)
            Using chk = s.CreateCommand()
                chk.CommandText = "PRAGMA schema_version"
                Try
                    chk.ExecuteScalar()
                Catch ex As SqliteException
                    Throw New TsqlError(3241, "The media family on device '" & bak & "' is incorrectly formed. SQL Server cannot process this media family.")
                End Try
            End Using
            Using d = OpenFile(dest), ri = d.CreateCommand()
                s.BackupDatabase(d)
                ri.CommandText = "REINDEX NOCASE" ' keys ordered by this server's collation
                ri.ExecuteNonQuery()
            End Using
        End Using
        Register(If(current Is Nothing, name, DbName(name)), dest)
    End Sub

    Public Function OpenFile(f As String, Optional ro As Boolean = False) As SqliteConnection
        Dim cs As New SqliteConnectionStringBuilder With {.DataSource = f, .Pooling = False, .DefaultTimeout = 60}
        If ro Then cs.Mode = SqliteOpenMode.ReadOnly
        Dim c As New SqliteConnection(cs.ToString())
        c.Open()
        ' "x" is always a name (as [x] in T-SQL), never a string: SQLITE_DBCONFIG_DQS_DML / _DDL off
        Dim r As Integer
        SQLitePCL.raw.sqlite3_db_config(c.Handle, 1013, 0, r)
        SQLitePCL.raw.sqlite3_db_config(c.Handle, 1014, 0, r)
        AddFunctions(c)
        Return c
    End Function

    Private Function IsNull(o As Object) As Boolean
        Return o Is Nothing OrElse TypeOf o Is DBNull
    End Function

    Private Function Part(p As Object) As String
        Select Case CStr(p).ToLowerInvariant()
            Case "yy", "yyyy", "year" : Return "y"
            Case "mm", "m", "month" : Return "m"
            Case "dd", "d", "day", "dy", "y", "dayofyear" : Return "d"
            Case "wk", "ww", "week" : Return "w"
            Case "hh", "hour" : Return "h"
            Case "mi", "n", "minute" : Return "n"
            Case "ss", "s", "second" : Return "s"
            Case "ms", "millisecond" : Return "ms"
            Case "dw", "weekday" : Return "dw"
            Case "qq", "q", "quarter" : Return "q"
        End Select
        Throw New TsqlError(155, "'" & CStr(p) & "' is not a recognized datepart option.")
    End Function

    Private Function TrimNum(o As Object) As String
        If TypeOf o Is Double Then Return CDbl(o).ToString("R", Inv)
        Return Convert.ToString(o, Inv)
    End Function

    Public Function ConvertTo(ty As String, v As Object, style As Object) As Object
        If IsNull(v) Then Return Nothing
        Dim b = ty.Split("("c)(0).Trim()
        Select Case b
            Case "char", "varchar", "nchar", "nvarchar", "text", "ntext"
                Dim s As String
                Dim isDate = TypeOf v Is String AndAlso CanonDate.IsMatch(CStr(v))
                If Not IsNull(style) AndAlso isDate Then
                    Dim d = ToDate(v).Value
                    Select Case Convert.ToInt32(style)
                        Case 108, 8 : s = d.ToString("HH:mm:ss", Inv)
                        Case 112 : s = d.ToString("yyyyMMdd", Inv)
                        Case 103 : s = d.ToString("dd/MM/yyyy", Inv)
                        Case 104 : s = d.ToString("dd.MM.yyyy", Inv)
                        Case 105 : s = d.ToString("dd-MM-yyyy", Inv)
                        Case 114 : s = d.ToString("HH:mm:ss:fff", Inv)
                        Case 120, 20 : s = d.ToString("yyyy-MM-dd HH:mm:ss", Inv)
                        ' Only the styles listed above are formatted, and any other style, such as
                        ' 101, returns the stored text unchanged.
                        Case Else : s = CStr(v)
                    End Select
                Else
                    ' Floats are written with round-trip precision, while SQL Server's CONVERT to
                    ' text with no style keeps six significant digits (1234567.0 becomes
                    ' 1.23457e+006).
                    s = TrimNum(v)
                End If
                Dim n As Integer
                ' Text is cut only when a length is given, so CONVERT(varchar, x) keeps the whole
                ' text, whereas SQL Server cuts it to 30 characters.
                If ty.Contains("(") AndAlso Integer.TryParse(ty.Split("("c)(1).TrimEnd(")"c), n) AndAlso n > 0 AndAlso s.Length > n Then s = s.Substring(0, n)
                Return s
            Case "int", "smallint", "tinyint", "bigint"
                If TypeOf v Is String Then
                    Dim l As Long
                    If Not Long.TryParse(CStr(v).Trim(), NumberStyles.Integer, Inv, l) Then Throw New TsqlError(245, "Conversion failed when converting the varchar value '" & CStr(v) & "' to data type int.")
                    Return l
                End If
                ' Every integer type gives a 64-bit value with no range check, so 300 converted to
                ' tinyint stays 300, where SQL Server raises an overflow error.
                Return CLng(Math.Truncate(Convert.ToDouble(v, Inv)))
            Case "float", "real", "money", "smallmoney", "decimal", "numeric"
                Return Convert.ToDouble(v, Inv)
            Case "datetime", "smalldatetime", "datetime2"
                Return Canon(ToDate(v).Value)
            Case "date"
                Return Canon(ToDate(v).Value.Date)
            Case "bit"
                Return If(Convert.ToDouble(v, Inv) <> 0, 1L, 0L)
        End Select
        Return v
    End Function

    Private Function DateDiff(p As String, a As DateTime, b As DateTime) As Long
        Select Case p
            Case "y" : Return b.Year - a.Year
            Case "q" : Return (b.Year - a.Year) * 4 + (b.Month - 1) \ 3 - (a.Month - 1) \ 3
            Case "m" : Return (b.Year - a.Year) * 12 + b.Month - a.Month
            Case "d" : Return CLng((b.Date - a.Date).TotalDays)
            Case "w" : Return CLng((b.Date.AddDays(-CInt(b.DayOfWeek)) - a.Date.AddDays(-CInt(a.DayOfWeek))).TotalDays) \ 7
            Case "h" : Return CLng(Math.Floor((b.Ticks \ TimeSpan.TicksPerHour) - (a.Ticks \ TimeSpan.TicksPerHour)))
            Case "n" : Return (b.Ticks \ TimeSpan.TicksPerMinute) - (a.Ticks \ TimeSpan.TicksPerMinute)
            Case "s" : Return (b.Ticks \ TimeSpan.TicksPerSecond) - (a.Ticks \ TimeSpan.TicksPerSecond)
            Case Else : Return CLng((b - a).TotalMilliseconds)
        End Select
    End Function

    ' Text compares as SQL Server's default collation (Modern_Spanish_CI_AS): case folded for every letter
    ' (ñ = Ñ, á = Á), accents kept, trailing blanks ignored; LIKE the same, with [set], [^set] and ESCAPE.
    Private ReadOnly Es As CompareInfo = CultureInfo.GetCultureInfo("es-ES").CompareInfo

    Public Function CompareCI(a As String, b As String) As Integer
        Return Es.Compare(a.TrimEnd(" "c), b.TrimEnd(" "c), CompareOptions.IgnoreCase)
    End Function

    Public Function LikeRegex(p As String, esc As String) As String
        Dim sb As New StringBuilder("^")
        Dim i = 0
        While i < p.Length
            Dim ch = p(i)
            If esc IsNot Nothing AndAlso esc.Length = 1 AndAlso ch = esc(0) AndAlso i + 1 < p.Length Then
                i += 1 : sb.Append(Regex.Escape(p(i)))
            ElseIf ch = "%"c Then
                sb.Append(".*")
            ElseIf ch = "_"c Then
                sb.Append("."c)
            ElseIf ch = "["c AndAlso p.IndexOf("]"c, i + 1) > i + 1 Then
                Dim e = p.IndexOf("]"c, i + 1)
                Dim body = p.Substring(i + 1, e - i - 1)
                Dim neg = body.StartsWith("^") AndAlso body.Length > 1
                If neg Then body = body.Substring(1)
                sb.Append(If(neg, "[^", "[")).Append(Regex.Replace(body, "[\\\[\]\^]", "\$0")).Append("]"c)
                i = e
            Else
                sb.Append(Regex.Escape(ch))
            End If
            i += 1
        End While
        Return sb.Append("$"c).ToString()
    End Function

    Private Function TsqlLike(args As Object()) As Object
        If IsNull(args(0)) OrElse IsNull(args(1)) Then Return Nothing
        Dim esc = If(args.Length > 2 AndAlso Not IsNull(args(2)), CStr(args(2)), Nothing)
        Try
            Return If(Regex.IsMatch(TrimNum(args(1)), LikeRegex(TrimNum(args(0)), esc), RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant Or RegexOptions.Singleline), 1L, 0L)
        Catch ex As ArgumentException
            Return 0L ' a [z-a] range matches nothing
        End Try
    End Function

    Private Sub AddFunctions(c As SqliteConnection)
        c.CreateCollation("NOCASE", AddressOf CompareCI)
        c.CreateFunction("like", Function(p As Object, v As Object) TsqlLike({p, v}), True)
        c.CreateFunction("like", Function(p As Object, v As Object, e As Object) TsqlLike({p, v, e}), True)
        c.CreateFunction("upper", Function(a As Object) If(IsNull(a), Nothing, CObj(TrimNum(a).ToUpperInvariant())), True)
        c.CreateFunction("lower", Function(a As Object) If(IsNull(a), Nothing, CObj(TrimNum(a).ToLowerInvariant())), True)
        c.CreateFunction("tsql_getdate", Function() Canon(DateTime.Now), False)
        c.CreateFunction("tsql_newid", Function() Guid.NewGuid().ToString().ToUpperInvariant(), False)
        c.CreateFunction("year", Function(a As Object) If(IsNull(a), Nothing, CObj(CLng(ToDate(a).Value.Year))), True)
        c.CreateFunction("month", Function(a As Object) If(IsNull(a), Nothing, CObj(CLng(ToDate(a).Value.Month))), True)
        c.CreateFunction("day", Function(a As Object) If(IsNull(a), Nothing, CObj(CLng(ToDate(a).Value.Day))), True)
        c.CreateFunction("tsql_len", Function(a As Object) If(IsNull(a), Nothing, CObj(CLng(TrimNum(a).TrimEnd(" "c).Length))), True)
        c.CreateFunction("tsql_left", Function(a As Object, n As Object) As Object
                                          If IsNull(a) OrElse IsNull(n) Then Return Nothing
                                          ' A negative length is clamped to 0 and gives an empty
                                          ' string, where SQL Server raises an invalid length
                                          ' error, and tsql_right does the same.
                                          Dim s = TrimNum(a), k = Math.Max(0, Convert.ToInt32(n))
                                          Return If(k >= s.Length, s, s.Substring(0, k))
                                      End Function, True)
        c.CreateFunction("tsql_right", Function(a As Object, n As Object) As Object
                                           If IsNull(a) OrElse IsNull(n) Then Return Nothing
                                           Dim s = TrimNum(a), k = Math.Max(0, Convert.ToInt32(n))
                                           Return If(k >= s.Length, s, s.Substring(s.Length - k))
                                       End Function, True)
        c.CreateFunction("tsql_charindex", Function(args As Object()) As Object
                                               If IsNull(args(0)) OrElse IsNull(args(1)) Then Return Nothing
                                               Dim st = If(args.Length > 2 AndAlso Not IsNull(args(2)), Math.Max(1, Convert.ToInt32(args(2))), 1)
                                               Dim s = TrimNum(args(1))
                                               If st > s.Length Then Return 0L
                                               Return CLng(s.IndexOf(TrimNum(args(0)), st - 1, StringComparison.OrdinalIgnoreCase) + 1)
                                           End Function, True)
        c.CreateFunction("tsql_convert", Function(args As Object()) ConvertTo(CStr(args(0)), args(1), If(args.Length > 2, args(2), Nothing)), True)
        c.CreateFunction("tsql_datediff", Function(p As Object, a As Object, b As Object) As Object
                                              If IsNull(a) OrElse IsNull(b) Then Return Nothing
                                              Return DateDiff(Part(p), ToDate(a).Value, ToDate(b).Value)
                                          End Function, True)
        c.CreateFunction("tsql_dateadd", Function(p As Object, n As Object, a As Object) As Object
                                             If IsNull(a) OrElse IsNull(n) Then Return Nothing
                                             Dim d = ToDate(a).Value, k = Convert.ToDouble(n, Inv)
                                             Select Case Part(p)
                                                 ' Years, quarters and months go through CInt, which
                                                 ' rounds half to even (1.5 and 2.5 both become 2),
                                                 ' while SQL Server truncates the fraction.
                                                 Case "y" : d = d.AddYears(CInt(k))
                                                 Case "q" : d = d.AddMonths(CInt(k) * 3)
                                                 Case "m" : d = d.AddMonths(CInt(k))
                                                 Case "d" : d = d.AddDays(Math.Truncate(k))
                                                 Case "w" : d = d.AddDays(7 * Math.Truncate(k))
                                                 Case "h" : d = d.AddHours(Math.Truncate(k))
                                                 Case "n" : d = d.AddMinutes(Math.Truncate(k))
                                                 Case "s" : d = d.AddSeconds(Math.Truncate(k))
                                                 Case Else : d = d.AddMilliseconds(k)
                                             End Select
                                             Return Canon(d)
                                         End Function, True)
        c.CreateFunction("tsql_datepart", Function(p As Object, a As Object) As Object
                                              If IsNull(a) Then Return Nothing
                                              Dim d = ToDate(a).Value
                                              Select Case Part(p)
                                                  Case "y" : Return CLng(d.Year)
                                                  Case "q" : Return CLng((d.Month - 1) \ 3 + 1)
                                                  Case "m" : Return CLng(d.Month)
                                                  ' The test against "dy" is case-sensitive, so
                                                  ' DATEPART(DY, d) returns the day of the month here
                                                  ' rather than the day of the year.
                                                  Case "d" : Return CLng(If(CStr(p).ToLowerInvariant().StartsWith("d") AndAlso CStr(p).Length <= 3 AndAlso CStr(p) <> "dy", d.Day, d.DayOfYear))
                                                  Case "w" : Return CLng(CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday))
                                                  Case "dw" : Return CLng(d.DayOfWeek) + 1
                                                  Case "h" : Return CLng(d.Hour)
                                                  Case "n" : Return CLng(d.Minute)
                                                  Case "s" : Return CLng(d.Second)
                                                  Case Else : Return CLng(d.Millisecond)
                                              End Select
                                          End Function, True)
        c.CreateFunction("tsql_datename", Function(p As Object, a As Object) As Object
                                              If IsNull(a) Then Return Nothing
                                              Dim d = ToDate(a).Value
                                              Select Case Part(p)
                                                  Case "m" : Return d.ToString("MMMM", Inv)
                                                  Case "dw" : Return d.DayOfWeek.ToString()
                                                  ' Every part other than month and weekday returns
                                                  ' the year, so DATENAME(day, d) gives the year,
                                                  ' where SQL Server gives the day number.
                                                  Case Else : Return TrimNum(CObj(d.Year))
                                              End Select
                                          End Function, True)
    End Sub
End Module
