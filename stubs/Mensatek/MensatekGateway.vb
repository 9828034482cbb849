' Stand-in for the Mensatek SMS HTTP gateway that 014 MensajesEnviados_Cab.EnviarMensajeMensatek calls (its
' address is 014's setting URLMensatek): an HTTP server on 127.0.0.1 that takes GET /v4/enviar.php with the query
' string Correo, Passwd, Remitente, Destinatarios ("34A;34B"), Mensaje, Flash, Report, Descuento. Each recipient
' that is a number (digits only, 8 to 15) gets one line in <folder>/<number>.tsv: send id, time, account, sender,
' text. The answer is "Resultado: <numbers stored> IdMensaje: <send id>" (the first whole number is the result,
' the second the id, as 014's TResultadoEnvio reads it); no account or password gives "Resultado: -1".
' Start: mono Mensatek.exe [--port 8088] [--dir <folder>]; or in-process: New MensatekGateway(folder) (port 0 = a free port).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class MensatekGateway
    Implements IDisposable

    Private ReadOnly _http As New HttpListener
    Private ReadOnly _lock As New Object
    Public ReadOnly Property Folder As String
    Public ReadOnly Property Port As Integer

    Public Sub New(folder As String, Optional port As Integer = 0)
        Me.Folder = folder
        Directory.CreateDirectory(folder)
        If port = 0 Then
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start() : port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        End If
        Me.Port = port
        _http.Prefixes.Add("http://127.0.0.1:" & port & "/")
        _http.Start()
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>The address to give URLMensatek.</summary>
    Public ReadOnly Property Url As String
        Get
            Return "http://127.0.0.1:" & Port & "/v4/enviar.php"
        End Get
    End Property

    Private Sub Serve()
        Try
            Do
                Dim ctx As HttpListenerContext = _http.GetContext()
                Dim status As Integer = 200, body As String
                If ctx.Request.Url.AbsolutePath <> "/v4/enviar.php" Then
                    status = 404 : body = "Not found"
                Else
                    body = Enviar(ctx.Request.QueryString)
                End If
                Dim bytes = Encoding.UTF8.GetBytes(body)
                ctx.Response.StatusCode = status
                ctx.Response.ContentType = "text/plain; charset=utf-8"
                ctx.Response.ContentLength64 = bytes.Length
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                ctx.Response.Close()
            Loop
        Catch ex As HttpListenerException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Function Enviar(q As Specialized.NameValueCollection) As String
        If String.IsNullOrEmpty(q("Correo")) OrElse String.IsNullOrEmpty(q("Passwd")) Then Return "Resultado: -1 IdMensaje: 0"
        SyncLock _lock
            Dim idFile As String = Path.Combine(Folder, "ultimo-id")
            Dim id As Integer = If(File.Exists(idFile), Integer.Parse(File.ReadAllText(idFile)), 0) + 1
            File.WriteAllText(idFile, id.ToString())
            Dim stored As Integer = 0
            For Each n As String In If(q("Destinatarios"), "").Split(";"c)
                n = n.Trim()
                If n.Length < 8 OrElse n.Length > 15 OrElse Not n.All(AddressOf Char.IsDigit) Then Continue For
                File.AppendAllText(Path.Combine(Folder, n & ".tsv"), String.Join(vbTab, id.ToString(), Date.Now.ToString("o"),
                    q("Correo"), Clean(q("Remitente")), Clean(q("Mensaje"))) & vbLf, New UTF8Encoding(False))
                stored += 1
            Next
            Return "Resultado: " & stored & " IdMensaje: " & id
        End SyncLock
    End Function

    Private Shared Function Clean(s As String) As String
        Return If(s, "").Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _http.Close()
    End Sub
End Class

Module Program
    Sub Main(args As String())
        Dim p As Integer = Array.IndexOf(args, "--port"), d As Integer = Array.IndexOf(args, "--dir")
        Using g As New MensatekGateway(If(d >= 0, args(d + 1), Path.Combine(Path.GetTempPath(), "Mensatek")), If(p >= 0, Integer.Parse(args(p + 1)), 8088))
            Console.WriteLine("Mensatek stand-in at " & g.Url & ", SMS in " & g.Folder)
            Thread.Sleep(Timeout.Infinite)
        End Using
    End Sub
End Module
