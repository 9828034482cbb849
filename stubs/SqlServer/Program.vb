' Stand-in for Microsoft SQL Server (stubs/SqlServer): a console program that listens on 127.0.0.1,
' speaks TDS 7.x to System.Data.SqlClient and hands storage and query execution to SQLite
' (Microsoft.Data.Sqlite). Each database is one SQLite file; master keeps the list of databases.
'   dotnet SqlServer.dll [--port 1433] [--data DIR]
'   dotnet SqlServer.dll [--data DIR] --build-bak <dbname> <script.sql> <out.BAK>
Module Program
    Function Main(args As String()) As Integer
        Dim port = 1433
        Dim data = Path.Combine(AppContext.BaseDirectory, "data")
        Dim i = 0
        While i < args.Length
            Select Case args(i).ToLowerInvariant()
                Case "--port" : port = Integer.Parse(args(i + 1)) : i += 2
                Case "--data" : data = args(i + 1) : i += 2
                Case "--build-bak"
                    Return BuildBak(args(i + 1), args(i + 2), args(i + 3))
                Case Else
                    Console.Error.WriteLine("unknown argument " & args(i)) : Return 2
            End Select
        End While
        Catalog.Init(data)
        Dim srv As New TdsServer(port)
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port & ", data in " & Catalog.DataDir)
        srv.Run()
        Return 0
    End Function

    ' Runs a T-SQL script (batches split on GO lines) into a fresh database and writes its .BAK.
    Private Function BuildBak(db As String, script As String, outBak As String) As Integer
        Dim tmp = Path.Combine(Path.GetTempPath(), "sqlss_" & Guid.NewGuid().ToString("N"))
        Catalog.Init(tmp)
        Try
            Dim s As New Session(Nothing)
            s.Execute("CREATE DATABASE [" & db & "]", Nothing)
            s.UseDatabase(db)
            Dim n = 0
            For Each batch In SplitGo(File.ReadAllText(script))
                n += 1
                Dim err = s.Execute(batch, Nothing)
                If err IsNot Nothing Then
                    Console.Error.WriteLine("batch " & n & ": " & err)
                    Return 1
                End If
            Next
            Dim e2 = s.Execute("BACKUP DATABASE [" & db & "] TO DISK='" & Path.GetFullPath(outBak).Replace("'", "''") & "'", Nothing)
            If e2 IsNot Nothing Then Console.Error.WriteLine(e2) : Return 1
            Console.WriteLine("wrote " & outBak & " (" & n & " batches)")
            Return 0
        Finally
            SqliteConnection.ClearAllPools()
            Try : Directory.Delete(tmp, True) : Catch : End Try
        End Try
    End Function

    Public Function SplitGo(text As String) As List(Of String)
        Dim res As New List(Of String), cur As New StringBuilder
        For Each line In text.Replace(vbCrLf, vbLf).Split(ChrW(10))
            If line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                If cur.ToString().Trim() <> "" Then res.Add(cur.ToString())
                cur.Clear()
            Else
                cur.Append(line).Append(vbLf)
            End If
        Next
        If cur.ToString().Trim() <> "" Then res.Add(cur.ToString())
        Return res
    End Function
End Module
