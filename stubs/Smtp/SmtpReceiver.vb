' Stand-in for an SMTP mail server (the account's ServidorSMTP/PuertoSMTP in 014's e-mail campaigns):
' a plain SMTP receiver on 127.0.0.1 that accepts every message (no TLS, no AUTH) and stores each one
' as <folder>/<n>.eml: "X-Envelope-From:" and one "X-Envelope-To:" line per recipient, then the data as sent.
' Start: mono Smtp.exe [--port 2525] [--dir <folder>]; or in-process: New SmtpReceiver(folder) (port 0 = a free port).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class SmtpReceiver
    Implements IDisposable

    Private ReadOnly _listener As TcpListener
    Private _count As Integer
    Public ReadOnly Property Folder As String
    Public ReadOnly Property Port As Integer

    Public Sub New(folder As String, Optional port As Integer = 0)
        Me.Folder = folder
        Directory.CreateDirectory(folder)
        _count = Directory.GetFiles(folder, "*.eml").Length
        _listener = New TcpListener(IPAddress.Loopback, port)
        _listener.Start()
        Me.Port = CType(_listener.LocalEndpoint, IPEndPoint).Port
        Dim t As New Thread(AddressOf Accept) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>The stored messages' files, oldest first.</summary>
    Public Function Messages() As String()
        Return Directory.GetFiles(Folder, "*.eml").OrderBy(Function(f) Integer.Parse(Path.GetFileNameWithoutExtension(f))).ToArray()
    End Function

    Private Sub Accept()
        Try
            Do
                Dim client As TcpClient = _listener.AcceptTcpClient()
                Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
                t.Start()
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub Serve(client As TcpClient)
        Using client
            Dim stream = client.GetStream()
            Dim reader As New StreamReader(stream, New UTF8Encoding(False))
            Dim writer As New StreamWriter(stream, New UTF8Encoding(False)) With {.NewLine = vbCrLf, .AutoFlush = True}
            Dim from As String = Nothing
            Dim rcpts As New List(Of String)
            writer.WriteLine("220 127.0.0.1 SMTP stand-in ready")
            Try
                Do
                    Dim line As String = reader.ReadLine()
                    If line Is Nothing Then Exit Do
                    Dim verb As String = line.Split(" "c)(0).ToUpperInvariant()
                    Select Case verb
                        ' EHLO gets a single line that offers no extensions, so the client sees no
                        ' STARTTLS, AUTH, SIZE or 8BITMIME, and a client that requires TLS or
                        ' login stops here.
                        Case "EHLO", "HELO" : from = Nothing : rcpts.Clear() : writer.WriteLine("250 127.0.0.1")
                        Case "MAIL" : from = Address(line) : rcpts.Clear() : writer.WriteLine("250 OK")
                        Case "RCPT"
                            If from Is Nothing Then writer.WriteLine("503 MAIL first") : Continue Do
                            rcpts.Add(Address(line)) : writer.WriteLine("250 OK")
                        Case "DATA"
                            If rcpts.Count = 0 Then writer.WriteLine("503 RCPT first") : Continue Do
                            writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                            Dim data As New StringBuilder
                            Do
                                Dim l As String = reader.ReadLine()
                                If l Is Nothing OrElse l = "." Then Exit Do
                                data.Append(If(l.StartsWith("."), l.Substring(1), l)).Append(vbCrLf)
                            Loop
                            Store(from, rcpts, data.ToString())
                            from = Nothing : rcpts.Clear()
                            writer.WriteLine("250 OK stored")
                        Case "RSET" : from = Nothing : rcpts.Clear() : writer.WriteLine("250 OK")
                        Case "NOOP" : writer.WriteLine("250 OK")
                        Case "QUIT" : writer.WriteLine("221 Bye") : Exit Do
                        ' STARTTLS, AUTH, VRFY and every other verb not handled above get 502, and
                        ' accepted mail is only written to a file, never relayed or delivered.
                        Case Else : writer.WriteLine("502 Command not implemented")
                    End Select
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ''' <summary>The address between the angle brackets of "MAIL FROM:&lt;a&gt;" / "RCPT TO:&lt;a&gt;".</summary>
    Private Shared Function Address(line As String) As String
        Dim a As Integer = line.IndexOf("<"c), b As Integer = line.IndexOf(">"c)
        If a >= 0 AndAlso b > a Then Return line.Substring(a + 1, b - a - 1)
        Return line.Substring(line.IndexOf(":"c) + 1).Trim()
    End Function

    Private Sub Store(from As String, rcpts As List(Of String), data As String)
        Dim sb As New StringBuilder("X-Envelope-From: " & from & vbCrLf)
        For Each r As String In rcpts
            sb.Append("X-Envelope-To: ").Append(r).Append(vbCrLf)
        Next
        Dim n As Integer = Interlocked.Increment(_count)
        File.WriteAllText(Path.Combine(Folder, n & ".eml"), sb.Append(data).ToString(), New UTF8Encoding(False))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Stop()
    End Sub
End Class

Module Program
    Sub Main(args As String())
        Dim p As Integer = Array.IndexOf(args, "--port"), d As Integer = Array.IndexOf(args, "--dir")
        Using r As New SmtpReceiver(If(d >= 0, args(d + 1), Path.Combine(Path.GetTempPath(), "Smtp")), If(p >= 0, Integer.Parse(args(p + 1)), 2525))
            Console.WriteLine("SMTP stand-in on 127.0.0.1:" & r.Port & ", messages in " & r.Folder)
            Thread.Sleep(Timeout.Infinite)
        End Using
    End Sub
End Module
