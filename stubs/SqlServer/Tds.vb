' Stand-in for Microsoft SQL Server: the TDS 7.x wire protocol on 127.0.0.1 (PRELOGIN without
' encryption, LOGIN7 with any user and password, SQL batches, RPC sp_executesql, attention).
Imports System.Net
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Threading

''' <summary>
''' Imitates the server side of TDS: TdsServer gives each accepted client a TdsConnection on its own
''' background thread. TdsConnection reads framed messages and answers an optional PRELOGIN, then
''' LOGIN7, then loops over batches and RPCs. It hands SQL text and parameters to a Session, gathers
''' reply tokens in a fresh TdsWriter for each message, and sends that buffer back split into
''' packets of the negotiated size.
''' </summary>
Public Class TdsWriter
    Public ReadOnly Buf As New MemoryStream
    Public Tds72 As Boolean = True
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub B(x As Integer)
        Buf.WriteByte(CByte(x And &HFF))
    End Sub
    Public Sub U16(x As Integer)
        B(x) : B(x >> 8)
    End Sub
    Public Sub I32(x As Integer)
        Bytes(BitConverter.GetBytes(x))
    End Sub
    Public Sub I64(x As Long)
        Bytes(BitConverter.GetBytes(x))
    End Sub
    Public Sub Bytes(b As Byte())
        Buf.Write(b, 0, b.Length)
    End Sub
    Public Sub BVar(s As String)
        B(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsVar(s As String)
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    ' Writes a token with a 2-byte length filled in afterwards.
    Private Sub WithLen(token As Integer, body As Action)
        B(token)
        Dim at = Buf.Position
        U16(0)
        body()
        Dim e = Buf.Position
        Buf.Position = at
        U16(CInt(e - at - 2))
        Buf.Position = e
    End Sub

    Public Sub EnvChange(type As Integer, nv As String, ov As String)
        WithLen(&HE3, Sub()
                          B(type) : BVar(nv) : BVar(ov)
                      End Sub)
    End Sub
    Public Sub EnvCollation()
        WithLen(&HE3, Sub()
                          B(7) : B(5) : Bytes(Collation) : B(0)
                      End Sub)
    End Sub
    Public Sub EnvResetAck()
        WithLen(&HE3, Sub()
                          B(18) : B(0) : B(0)
                      End Sub)
    End Sub
    Public Sub LoginAck(ver As Byte())
        WithLen(&HAD, Sub()
                          ' The version and program name here are fixed values, not taken from any
                          ' real server build as SQL Server reports its own.
                          B(1) : Bytes(ver) : BVar("Microsoft SQL Server") : B(11) : B(0) : B(8) : B(&H34)
                      End Sub)
    End Sub
    Public Sub Info(num As Integer, msg As String)
        Message(&HAB, num, 0, msg)
    End Sub
    Public Sub ErrorToken(num As Integer, cls As Integer, msg As String)
        Message(&HAA, num, cls, msg)
    End Sub
    Private Sub Message(tok As Integer, num As Integer, cls As Integer, text As String)
        WithLen(tok, Sub()
                         ' The server name is the fixed text SQLSTANDIN and the line number is
                         ' always 1, whereas SQL Server puts its own instance name and the line of
                         ' the failing statement in these fields.
                         I32(num) : B(1) : B(cls) : UsVar(text) : BVar("SQLSTANDIN") : BVar("")
                         If Tds72 Then I32(1) Else U16(1)
                     End Sub)
    End Sub
    Public Sub Done(token As Integer, status As Integer, cmd As Integer, count As Long)
        B(token) : U16(status) : U16(cmd)
        If Tds72 Then I64(count) Else I32(CInt(count))
    End Sub
    Public Sub ReturnStatus(v As Integer)
        B(&H79) : I32(v)
    End Sub

    Public Sub Result(cols As List(Of ColInfo), rows As List(Of Object()), browse As Boolean)
        B(&H81) : U16(cols.Count)
        For Each c In cols
            If Tds72 Then I32(0) Else U16(0)
            Dim flags = If(c.Nullable, 1, 0) Or If(c.Updateable, 8, 0) Or If(c.Identity, &H10, 0) Or If(c.BaseTable Is Nothing, &H20, 0)
            U16(flags)
            If Fixed(c) <> 0 Then B(Fixed(c)) : BVar(c.Name) : Continue For
            B(c.Type)
            Select Case c.Type
                Case &H6A : B(c.Len) : B(c.Prec) : B(c.Scale)
                Case &HE7 : U16(If(c.Len < 0, &HFFFF, c.Len)) : Bytes(Collation)
                Case &HA5 : U16(If(c.Len < 0, &HFFFF, c.Len))
                Case Else : B(c.Len)
            End Select
            BVar(c.Name)
        Next
        If browse Then
            Dim tables = cols.Where(Function(c) c.BaseTable IsNot Nothing).Select(Function(c) c.BaseTable).Distinct(StringComparer.OrdinalIgnoreCase).ToList()
            WithLen(&HA4, Sub()
                              For Each t In tables
                                  If Tds72 Then B(1)
                                  UsVar(t)
                              Next
                          End Sub)
            WithLen(&HA5, Sub()
                              For i = 0 To cols.Count - 1
                                  Dim c = cols(i)
                                  B(i + 1)
                                  If c.BaseTable Is Nothing Then
                                      B(0) : B(4)
                                  Else
                                      B(tables.FindIndex(Function(x) x.Equals(c.BaseTable, StringComparison.OrdinalIgnoreCase)) + 1)
                                      Dim diff = Not c.BaseCol.Equals(c.Name)
                                      B(If(c.Key, 8, 0) Or If(c.Hidden, &H10, 0) Or If(diff, &H20, 0))
                                      If diff Then BVar(c.BaseCol)
                                  End If
                              Next
                          End Sub)
        End If
        For Each r In rows
            B(&HD1)
            For i = 0 To cols.Count - 1
                Value(cols(i), r(i))
            Next
        Next
    End Sub

    ' A NOT NULL column of a nullable type goes as the fixed-length type (no length bytes), as the client expects.
    Private Shared Function Fixed(c As ColInfo) As Integer
        If c.Nullable Then Return 0
        Select Case c.Type
            Case &H26 : Return If(c.Len = 1, &H30, If(c.Len = 2, &H34, If(c.Len = 4, &H38, &H7F)))
            Case &H68 : Return &H32
            Case &H6D : Return If(c.Len = 4, &H3B, &H3E)
            Case &H6E : Return &H3C
            Case &H6F : Return &H3D
        End Select
        Return 0
    End Function

    Private Sub Value(c As ColInfo, v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        If Fixed(c) <> 0 Then
            If isNull Then Throw New TsqlError(515, "Column '" & c.Name & "' holds NULL but does not allow nulls.")
            Dim at = Buf.Position
            Value(New ColInfo With {.Type = c.Type, .Len = c.Len, .Name = c.Name}, v)
            Dim e = Buf.Position
            ' drop the length byte just written
            Dim raw(CInt(e - at) - 2) As Byte
            Array.Copy(Buf.GetBuffer(), CInt(at) + 1, raw, 0, raw.Length)
            Buf.SetLength(at)
            Bytes(raw)
            Return
        End If
        Try
            Select Case c.Type
                Case &H26
                    If isNull Then B(0) : Return
                    Dim l = CLng(Math.Truncate(Convert.ToDouble(v, Inv)))
                    B(c.Len)
                    Select Case c.Len
                        Case 1 : B(CInt(l))
                        Case 2 : U16(CInt(l))
                        Case 4 : I32(CInt(l))
                        Case Else : I64(l)
                    End Select
                Case &H68
                    If isNull Then B(0) : Return
                    B(1) : B(If(Convert.ToDouble(v, Inv) <> 0, 1, 0))
                Case &H6D
                    If isNull Then B(0) : Return
                    B(c.Len)
                    If c.Len = 4 Then Bytes(BitConverter.GetBytes(Convert.ToSingle(v, Inv))) Else Bytes(BitConverter.GetBytes(Convert.ToDouble(v, Inv)))
                Case &H6E
                    If isNull Then B(0) : Return
                    Dim m = CLng(Math.Round(Convert.ToDecimal(v, Inv) * 10000D))
                    B(8) : I32(CInt(m >> 32)) : Bytes(BitConverter.GetBytes(CUInt(m And &HFFFFFFFFL)))
                Case &H6A
                    If isNull Then B(0) : Return
                    Dim d = Math.Round(Convert.ToDecimal(v, Inv), c.Scale)
                    Dim bi = BigInteger.Abs(New BigInteger(d * CDec(Math.Pow(10, c.Scale))))
                    Dim raw = bi.ToByteArray()
                    Dim outb(15) As Byte
                    Array.Copy(raw, outb, Math.Min(16, raw.Length))
                    B(17) : B(If(d < 0, 0, 1)) : Bytes(outb)
                Case &H6F
                    If isNull Then B(0) : Return
                    Dim dt = RoundDt(ToDate(v).Value)
                    Dim days = CInt((dt.Date - New DateTime(1900, 1, 1)).TotalDays)
                    Dim ticks = CInt(Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3))
                    B(8) : I32(days) : I32(ticks)
                Case &HE7
                    If isNull Then
                        If c.Len < 0 Then I64(-1) Else U16(&HFFFF)
                        Return
                    End If
                    Dim s = If(TypeOf v Is Double, CDbl(v).ToString("R", Inv), If(TypeOf v Is Byte(), Encoding.UTF8.GetString(CType(v, Byte())), Convert.ToString(v, Inv)))
                    Dim b2 = Encoding.Unicode.GetBytes(s)
                    If c.Len < 0 Then
                        Plp(b2)
                    Else
                        If b2.Length > c.Len Then Array.Resize(b2, c.Len)
                        U16(b2.Length) : Bytes(b2)
                    End If
                Case &HA5
                    If isNull Then
                        If c.Len < 0 Then I64(-1) Else U16(&HFFFF)
                        Return
                    End If
                    Dim b2 = If(TypeOf v Is Byte(), CType(v, Byte()), Encoding.UTF8.GetBytes(Convert.ToString(v, Inv)))
                    If c.Len < 0 Then Plp(b2) Else U16(b2.Length) : Bytes(b2)
            End Select
        Catch ex As Exception When Not (TypeOf ex Is TsqlError)
            Throw New TsqlError(245, "Conversion failed when converting the value '" & Convert.ToString(v, Inv) & "' of column '" & c.Name & "'.")
        End Try
    End Sub

    Private Sub Plp(b2 As Byte())
        I64(b2.Length)
        If b2.Length > 0 Then I32(b2.Length) : Bytes(b2)
        I32(0)
    End Sub
End Class

Public Class TdsServer
    Private ReadOnly Port As Integer
    Public Sub New(p As Integer)
        Port = p
    End Sub

    Public Sub Run()
        Dim l As New TcpListener(IPAddress.Loopback, Port)
        l.Start()
        While True
            Dim client = l.AcceptTcpClient()
            Dim th As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            th.Start()
        End While
    End Sub

    Private Sub Serve(client As TcpClient)
        Dim conn As New TdsConnection(client)
        Try
            conn.Run()
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine("session ended: " & ex.ToString())
        Finally
            conn.Dispose()
        End Try
    End Sub
End Class

Public Class TdsConnection
    Implements IDisposable
    Private ReadOnly Client As TcpClient
    Private ReadOnly Net As NetworkStream
    Private PacketSize As Integer = 4096
    Private Tds72 As Boolean = True
    Private S As Session
    Private Shared ReadOnly Trace As Boolean = Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") = "1"
    Private W As TdsWriter

    Public Sub New(c As TcpClient)
        Client = c
        Client.NoDelay = True
        Net = c.GetStream()
    End Sub

    Private Sub ReadExact(b As Byte(), n As Integer)
        Dim o = 0
        While o < n
            Dim k = Net.Read(b, o, n - o)
            If k <= 0 Then Throw New IOException("closed")
            o += k
        End While
    End Sub

    Private Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim all As New MemoryStream
        Dim h(7) As Byte
        Dim first = True
        Do
            ReadExact(h, 8)
            If first Then type = h(0) : status = h(1) : first = False
            Dim len = (CInt(h(2)) << 8) Or h(3)
            Dim body(len - 9) As Byte
            ReadExact(body, len - 8)
            all.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Exit Do
        Loop
        Return all.ToArray()
    End Function

    Private Sub Send(data As Byte())
        Dim chunk = PacketSize - 8, off = 0, id = 1
        Do
            Dim n = Math.Min(chunk, data.Length - off)
            Dim last = off + n >= data.Length
            Dim pkt(n + 7) As Byte
            pkt(0) = 4 : pkt(1) = CByte(If(last, 1, 0))
            pkt(2) = CByte((n + 8) >> 8) : pkt(3) = CByte((n + 8) And &HFF)
            ' The SPID field always carries 51 here; SQL Server puts the session's own id in these
            ' two bytes.
            pkt(4) = 0 : pkt(5) = 51 : pkt(6) = CByte(id And &HFF) : pkt(7) = 0
            Array.Copy(data, off, pkt, 8, n)
            Net.Write(pkt, 0, pkt.Length)
            off += n : id += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Function NewWriter() As TdsWriter
        Return New TdsWriter With {.Tds72 = Tds72}
    End Function

    Public Sub Run()
        Dim type = 0, status = 0
        Dim msg = ReadMessage(type, status)
        If type = &H12 Then
            Send(PreloginReply())
            msg = ReadMessage(type, status)
        End If
        If type <> &H10 Then Return
        Login(msg)
        Do
            msg = ReadMessage(type, status)
            W = NewWriter()
            If (status And &H8) <> 0 OrElse (status And &H10) <> 0 Then
                S.Reset()
                W.EnvResetAck()
            End If
            S.SetWriter(W)
            If Trace Then Console.Error.WriteLine("<< type " & type & " status " & status & ": " & If(type = 1, Encoding.Unicode.GetString(msg, SkipHeaders(msg), msg.Length - SkipHeaders(msg)), BitConverter.ToString(msg, 0, Math.Min(msg.Length, 400))))
            Select Case type
                Case 1 : S.Execute(Encoding.Unicode.GetString(msg, SkipHeaders(msg), msg.Length - SkipHeaders(msg)), Nothing)
                Case 3 : Rpc(msg)
                Case 6 : W.Done(&HFD, &H20, 0, 0)
                ' A transaction manager request gets only a bare DONE, with no begin, commit or
                ' rollback transaction ENVCHANGE token as SQL Server returns, so the client never
                ' receives a transaction descriptor.
                Case 14 : W.Done(&HFD, 0, 0, 0)
                Case Else : W.ErrorToken(50000, 16, "TDS message type " & type & " is not supported by the stand-in.") : W.Done(&HFD, 2, 0, 0)
            End Select
            If Trace Then Console.Error.WriteLine(">> " & BitConverter.ToString(W.Buf.ToArray()))
            Send(W.Buf.ToArray())
        Loop
    End Sub

    Private Function SkipHeaders(m As Byte()) As Integer
        If Not Tds72 OrElse m.Length < 4 Then Return 0
        Dim total = BitConverter.ToInt32(m, 0)
        If total >= 4 AndAlso total <= m.Length Then Return total
        Return 0
    End Function

    Private Function PreloginReply() As Byte()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
        Dim opts = {New Byte() {0, 11, 0, 8, &H34, 0, 0}, New Byte() {1, 2}, New Byte() {2, 0}, New Byte() {3, 0, 0, 0, 0}, New Byte() {4, 0}}
        Dim hdrLen = opts.Length * 5 + 1
        Dim ms As New MemoryStream
        Dim off = hdrLen
        For Each o In opts
            ms.WriteByte(o(0)) : ms.WriteByte(CByte(off >> 8)) : ms.WriteByte(CByte(off And &HFF))
            ms.WriteByte(0) : ms.WriteByte(CByte(o.Length - 1))
            off += o.Length - 1
        Next
        ms.WriteByte(&HFF)
        For Each o In opts
            ms.Write(o, 1, o.Length - 1)
        Next
        Return ms.ToArray()
    End Function

    Private Shared Function Str(m As Byte(), at As Integer) As String
        Dim off = BitConverter.ToUInt16(m, at), n = BitConverter.ToUInt16(m, at + 2)
        Return Encoding.Unicode.GetString(m, off, n * 2)
    End Function

    Private Sub Login(m As Byte())
        Dim ver(3) As Byte
        Array.Copy(m, 4, ver, 0, 4)
        Array.Reverse(ver)
        Tds72 = ver(0) >= &H72
        If ver(0) > &H74 Then ver = {&H74, 0, 0, 4}
        Dim ps = BitConverter.ToInt32(m, 8)
        If ps >= 512 AndAlso ps <= 32767 Then PacketSize = ps
        Dim db = Str(m, 68)
        W = NewWriter()
        Try
            S = New Session(W)
            If db <> "" Then S.UseDatabase(db)
        Catch ex As TsqlError
            W.ErrorToken(4060, 11, "Cannot open database """ & db & """ requested by the login. The login failed.")
            W.Done(&HFD, 2, 0, 0)
            Send(W.Buf.ToArray())
            Throw New IOException("login failed")
        End Try
        S.LoginDb = S.Db
        W.EnvChange(1, S.Db, "master")
        ' Collation and language are fixed here whatever the database is, while SQL Server reports
        ' the collation and language of the login's database and settings.
        W.EnvCollation()
        W.EnvChange(2, "us_english", "")
        W.LoginAck(ver)
        W.EnvChange(4, PacketSize.ToString(), PacketSize.ToString())
        W.Done(&HFD, 0, 0, 0)
        Send(W.Buf.ToArray())
    End Sub

    ' ---- RPC ---------------------------------------------------------------------------------
    Private Sub Rpc(m As Byte())
        Dim p = SkipHeaders(m)
        Dim first = True
        While p < m.Length
            If Not first Then
                If m(p) = &HFF OrElse m(p) = &H80 OrElse m(p) = &HFE Then p += 1
                If p >= m.Length Then Exit While
            End If
            first = False
            Dim nl = BitConverter.ToUInt16(m, p) : p += 2
            Dim proc As String
            If nl = &HFFFF Then
                Dim id = BitConverter.ToUInt16(m, p) : p += 2
                ' Only procedure id 10 is given a name; any other well-known id such as the
                ' prepare and cursor procedures becomes "#id" and ends in the not-found error
                ' below, while SQL Server runs them.
                proc = If(id = 10, "sp_executesql", "#" & id)
            Else
                proc = Encoding.Unicode.GetString(m, p, nl * 2) : p += nl * 2
            End If
            p += 2 ' option flags
            Dim args As New List(Of KeyValuePair(Of String, Object))
            While p < m.Length AndAlso m(p) <> &HFF AndAlso m(p) <> &H80 AndAlso m(p) <> &HFE
                Dim pn = m(p) : p += 1
                Dim name = Encoding.Unicode.GetString(m, p, pn * 2) : p += pn * 2
                p += 1 ' status
                args.Add(New KeyValuePair(Of String, Object)(name, ReadParam(m, p)))
            End While
            If proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) AndAlso args.Count > 0 Then
                Dim prm As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                ' The second argument, the parameter declaration list, is skipped, so declared
                ' types and missing parameters are not checked as SQL Server does; values keep the
                ' type they were sent with.
                For i = 2 To args.Count - 1
                    prm(args(i).Key) = args(i).Value
                Next
                S.Execute(CStr(args(0).Value), prm, True)
            ElseIf proc.Equals("sp_reset_connection", StringComparison.OrdinalIgnoreCase) Then
                S.Reset() : W.ReturnStatus(0) : W.Done(&HFE, 0, 0, 0)
            Else
                W.ErrorToken(2812, 16, "Could not find stored procedure '" & proc & "'.")
                W.Done(&HFE, 2, 0, 0)
            End If
        End While
    End Sub

    Private Shared Function Plp(m As Byte(), ByRef p As Integer) As Byte()
        Dim total = BitConverter.ToInt64(m, p) : p += 8
        If total = -1 Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = BitConverter.ToInt32(m, p) : p += 4
            If n = 0 Then Exit Do
            ms.Write(m, p, n) : p += n
        Loop
        Return ms.ToArray()
    End Function

    Private Shared ReadOnly Latin As Encoding = Encoding.Latin1

    Private Function ReadParam(m As Byte(), ByRef p As Integer) As Object
        Dim t = m(p) : p += 1
        Select Case t
            Case &H30 : p += 1 : Return CLng(m(p - 1))
            Case &H32 : p += 1 : Return m(p - 1) <> 0
            Case &H34 : p += 2 : Return CLng(BitConverter.ToInt16(m, p - 2))
            Case &H38 : p += 4 : Return CLng(BitConverter.ToInt32(m, p - 4))
            Case &H7F : p += 8 : Return BitConverter.ToInt64(m, p - 8)
            Case &H3B : p += 4 : Return CDbl(BitConverter.ToSingle(m, p - 4))
            Case &H3E : p += 8 : Return BitConverter.ToDouble(m, p - 8)
            Case &H1F : Return Nothing
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24, &H6A, &H6C, &H37, &H3F, &H2F, &H27, &H2D, &H25
                Dim maxl = m(p) : p += 1
                Dim scale As Integer = 0
                If t = &H6A OrElse t = &H6C OrElse t = &H37 OrElse t = &H3F Then p += 1 : scale = m(p) : p += 1
                Dim l = m(p) : p += 1
                If l = 0 AndAlso t <> &H2F AndAlso t <> &H27 AndAlso t <> &H2D AndAlso t <> &H25 Then Return Nothing
                Dim at = p : p += l
                Select Case t
                    Case &H26
                        Select Case l
                            Case 1 : Return CLng(m(at))
                            Case 2 : Return CLng(BitConverter.ToInt16(m, at))
                            Case 4 : Return CLng(BitConverter.ToInt32(m, at))
                            Case Else : Return BitConverter.ToInt64(m, at)
                        End Select
                    Case &H68 : Return m(at) <> 0
                    Case &H6D : Return If(l = 4, CDbl(BitConverter.ToSingle(m, at)), BitConverter.ToDouble(m, at))
                    Case &H6E
                        If l = 4 Then Return BitConverter.ToInt32(m, at) / 10000.0
                        Dim v = (CLng(BitConverter.ToInt32(m, at)) << 32) Or CLng(BitConverter.ToUInt32(m, at + 4))
                        Return CDec(v) / 10000D
                    Case &H6F
                        If l = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(m, at)).AddMinutes(BitConverter.ToUInt16(m, at + 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(m, at)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(m, at + 4) / 0.3))
                    Case &H24 : Return New Guid(m.Skip(at).Take(16).ToArray()).ToString().ToUpperInvariant()
                    Case &H6A, &H6C, &H37, &H3F
                        Dim mag(l - 1) As Byte
                        Array.Copy(m, at + 1, mag, 0, l - 1)
                        Dim bi As New BigInteger(mag.Concat({CByte(0)}).ToArray())
                        Dim d = CDec(bi) / CDec(Math.Pow(10, scale))
                        Return If(m(at) = 0, -d, d)
                    Case &H2F, &H27 : Return Latin.GetString(m, at, l)
                    Case Else : Return m.Skip(at).Take(l).ToArray()
                End Select
            Case &H28
                Dim l = m(p) : p += 1
                If l = 0 Then Return Nothing
                Dim days = m(p) Or (CInt(m(p + 1)) << 8) Or (CInt(m(p + 2)) << 16) : p += 3
                Return New DateTime(1, 1, 1).AddDays(days)
            Case &H29, &H2A, &H2B
                Dim scale = m(p) : p += 1
                Dim l = m(p) : p += 1
                If l = 0 Then Return Nothing
                Dim tl = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim tb(7) As Byte
                Array.Copy(m, p, tb, 0, tl)
                Dim time = BitConverter.ToInt64(tb, 0) * CLng(Math.Pow(10, 7 - scale))
                Dim res As DateTime
                If t = &H29 Then
                    res = New DateTime(1900, 1, 1).AddTicks(time)
                Else
                    Dim days = m(p + tl) Or (CInt(m(p + tl + 1)) << 8) Or (CInt(m(p + tl + 2)) << 16)
                    res = New DateTime(1, 1, 1).AddDays(days).AddTicks(time)
                End If
                p += l
                Return res
            Case &HA5, &HA7, &HAD, &HAF, &HE7, &HEF
                Dim maxl = BitConverter.ToUInt16(m, p) : p += 2
                If t = &HA7 OrElse t = &HAF OrElse t = &HE7 OrElse t = &HEF Then p += 5
                Dim data As Byte()
                If maxl = &HFFFF Then
                    data = Plp(m, p)
                Else
                    Dim l = BitConverter.ToUInt16(m, p) : p += 2
                    If l = &HFFFF Then Return Nothing
                    data = m.Skip(p).Take(l).ToArray() : p += l
                End If
                If data Is Nothing Then Return Nothing
                If t = &HE7 OrElse t = &HEF Then Return Encoding.Unicode.GetString(data)
                If t = &HA7 OrElse t = &HAF Then Return Latin.GetString(data)
                Return data
            Case &H22, &H23, &H63
                p += 4
                If t <> &H22 Then p += 5
                Dim l = BitConverter.ToInt32(m, p) : p += 4
                If l = -1 Then Return Nothing
                Dim data = m.Skip(p).Take(l).ToArray() : p += l
                If t = &H63 Then Return Encoding.Unicode.GetString(data)
                If t = &H23 Then Return Latin.GetString(data)
                Return data
        End Select
        Throw New TsqlError(8016, "Parameter type 0x" & t.ToString("X2") & " is not supported by the stand-in.")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try : S?.Close() : Catch : End Try
        Try : Client.Close() : Catch : End Try
    End Sub
End Class
