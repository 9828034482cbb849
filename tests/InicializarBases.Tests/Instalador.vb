Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices

' The installer's own SQL Server stand-in (stubs/SqlServer) on a free port of 127.0.0.1, so that it may restore
' the six databases under their real names; BaseDatos (through SQLSERVER_ADDRESS) and the runs below use it.
Public Class Instalador
    Implements IDisposable

    Public ReadOnly Servidor As String
    ''' <summary>
    ''' A unique temporary folder for this fixture, holding the SQL server's data under "sql";
    ''' Dispose deletes it.
    ''' </summary>
    Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "instalador-" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Private ReadOnly servidorSql As Process

    ''' <summary>
    ''' Binding port 0 lets the system choose an unused port, and stopping the listener frees that
    ''' port for the SQL server process.
    ''' </summary>
    Public Sub New()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim puerto As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Servidor = "127.0.0.1," & puerto
        ' This has to come before the next line: BaseDatos.CarpetaBak touches BaseDatos, whose
        ' Shared Servidor is read from SQLSERVER_ADDRESS when the class is first initialised.
        Environment.SetEnvironmentVariable("SQLSERVER_ADDRESS", Servidor)
        Directory.CreateDirectory(Carpeta)
        ' CarpetaBak is <root>/007_InicializarBases/src/bin/<conf>, so GetParent and three Parent
        ' steps climb back to the folder holding Suite.sln. The server DLL is always taken from
        ' its Debug folder.
        Dim dll As String = Path.Combine(Directory.GetParent(BaseDatos.CarpetaBak()).Parent.Parent.Parent.FullName, "stubs", "SqlServer", "bin", "Debug", "SqlServer.dll")
        servidorSql = Process.Start(New ProcessStartInfo("dotnet", String.Format("""{0}"" --port {1} --data ""{2}""", dll, puerto, Path.Combine(Carpeta, "sql"))) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Blocks until the server writes its first line of output, so no connection is attempted
        ' before then.
        servidorSql.StandardOutput.ReadLine()
    End Sub

    ' A query's first value on database base of this stand-in.
    Public Function Valor(ByVal base As String, ByVal sql As String) As Object
        ' Pooling=False means each call opens a new connection and leaves none open once Valor
        ' returns.
        Using con As New SqlConnection("Server=" & Servidor & ";Database=" & base & ";User ID=sa;Password=sa;Pooling=False")
            con.Open()
            ' ExecuteScalar returns the first column of the first row, or Nothing when the query
            ' returns no rows.
            Return New SqlCommand(sql, con).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' RutaBD.txt lies beside InicializarBases.exe. The tests delete it first, then check whether a
    ''' run wrote it.
    ''' </summary>
    Public Shared ReadOnly Property RutaBD As String
        Get
            Return Path.Combine(BaseDatos.CarpetaBak(), "RutaBD.txt")
        End Get
    End Property

    ' Runs InicializarBases.exe (from its build folder, beside the .BAK files) on an Xvfb display of its own, and types
    ' pasos(i) on the i-th new window that appears under the pointer (Xvfb has no window manager, so keys go to the
    ' window under it). Keys: letters, digits, {TAB}, {F5}, {ENTER}. Returns the exit code.
    Public Function Ejecutar(ByVal datos As String, ByVal modo As String, ParamArray pasos() As String) As Integer
        ' -displayfd 1 makes Xvfb write the number of the display it picked to its standard
        ' output, which the next line reads.
        Dim x As Process = Process.Start(New ProcessStartInfo("Xvfb", "-displayfd 1 -ac -screen 0 1024x768x24") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim pantalla As String = ":" & x.StandardOutput.ReadLine()
        Dim psi As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" ""{2}"" {3}", Path.Combine(BaseDatos.CarpetaBak(), "InicializarBases.exe"), Servidor, datos, modo)) With {.UseShellExecute = False}
        psi.EnvironmentVariables("DISPLAY") = pantalla
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' A separate connection to the same display, used to query the pointer and to send fake
        ' keys.
        Dim d As IntPtr = XOpenDisplay(pantalla)
        If d = IntPtr.Zero Then Throw New InvalidOperationException("Xvfb " & pantalla & " not reached")
        Using p As Process = Process.Start(psi)
            Dim anterior As IntPtr = IntPtr.Zero
            ' For each step, wait up to 30 s for the window under the pointer to differ from the
            ' last one, then 1 s more. If none appears, the keys still go to whatever is there. At
            ' first anterior is zero, so the wait lasts until any window covers the pointer.
            For Each paso As String In pasos
                Dim limite As Date = Now.AddSeconds(30)
                Do While VentanaBajoPuntero(d) = anterior AndAlso Now < limite
                    Threading.Thread.Sleep(200)
                Loop
                anterior = VentanaBajoPuntero(d)
                Threading.Thread.Sleep(1000)
                Teclear(d, paso)
            Next
            ' A run is killed after 60 s. The exit code is read as a byte, which is why a -15 exit
            ' is compared as 241.
            If Not p.WaitForExit(60000) Then p.Kill() : p.WaitForExit()
            XCloseDisplay(d)
            x.Kill()
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' The pointer's child of the root window. With no window manager, top-level windows are direct
    ''' children of the root, so this is the window under the pointer, or zero if none is.
    ''' </summary>
    Private Shared Function VentanaBajoPuntero(ByVal d As IntPtr) As IntPtr
        Dim raiz, hija As IntPtr, x, y, wx, wy As Integer, m As UInteger
        XQueryPointer(d, XDefaultRootWindow(d), raiz, hija, x, y, wx, wy, m)
        Return hija
    End Function

    ''' <summary>
    ''' Special tokens are matched first at each position; any other character is sent with its code
    ''' as the keysym. No Shift is pressed, so an uppercase letter gives the same key as its
    ''' lowercase.
    ''' </summary>
    Private Shared Sub Teclear(ByVal d As IntPtr, ByVal teclas As String)
        Dim especiales As New Dictionary(Of String, ULong) From {{"{TAB}", &HFF09UL}, {"{F5}", &HFFC2UL}, {"{ENTER}", &HFF0DUL}}
        Dim i As Integer = 0
        While i < teclas.Length
            Dim clave As String = especiales.Keys.FirstOrDefault(Function(k) String.CompareOrdinal(teclas, i, k, 0, k.Length) = 0)
            Dim codigo As Byte = XKeysymToKeycode(d, If(clave Is Nothing, CULng(AscW(teclas(i))), especiales(clave)))
            i += If(clave Is Nothing, 1, clave.Length)
            ' Press (1) and then release (0), with no delay, flushed so each key is sent before
            ' the 100 ms pause.
            XTestFakeKeyEvent(d, codigo, 1, 0)
            XTestFakeKeyEvent(d, codigo, 0, 0)
            XFlush(d)
            Threading.Thread.Sleep(100)
        End While
    End Sub

    <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(ByVal nombre As String) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XCloseDisplay(ByVal d As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XDefaultRootWindow(ByVal d As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XQueryPointer(ByVal d As IntPtr, ByVal w As IntPtr, ByRef raiz As IntPtr, ByRef hija As IntPtr, ByRef x As Integer, ByRef y As Integer, ByRef wx As Integer, ByRef wy As Integer, ByRef m As UInteger) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XKeysymToKeycode(ByVal d As IntPtr, ByVal keysym As ULong) As Byte
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFlush(ByVal d As IntPtr) As Integer
    End Function
    <DllImport("libXtst.so.6")> Private Shared Function XTestFakeKeyEvent(ByVal d As IntPtr, ByVal codigo As UInteger, ByVal pulsada As Integer, ByVal retardo As ULong) As Integer
    End Function

    ''' <summary>
    ''' Pools are cleared and the server is waited on before its data folder is deleted with the
    ''' rest of Carpeta.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        SqlConnection.ClearAllPools()
        servidorSql.Kill()
        servidorSql.WaitForExit()
        Directory.Delete(Carpeta, True)
    End Sub
End Class
