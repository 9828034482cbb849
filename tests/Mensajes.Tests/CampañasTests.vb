' L42 campaigns through 014's own senders against the local stand-ins: the SMTP receiver (stubs/Smtp), the
' Mensatek gateway (stubs/Mensatek, reached through 014's setting URLMensatek) and the SMStrend library stand-in.
Imports System.Net
Imports System.Net.Sockets
Imports SmtpStandIn
Imports MensatekStandIn

''' <summary>
''' The connections live in shared fields, so this class runs one at a time with the other classes
''' in the BaseDatos collection.
''' </summary>
<Collection("BaseDatos")>
Public Class CampañasTests
    Implements IDisposable

    ' Each test its own copy of the databases: every one sets up account 1 and send 1.
    Private ReadOnly Bd As New BaseDatos()
    ''' <summary>
    ''' Per-test folder: the SMTP receiver and the Mensatek gateway store what they receive here,
    ''' and SMSTREND_DIR points at it. Dispose deletes it.
    ''' </summary>
    Private ReadOnly Carpeta As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "L42_" & Guid.NewGuid().ToString("N"))).FullName

    Private Shared Sub CuentaCorreo(puerto As Integer)
        Nueva(New CuentasCorreoElectronico(), "CodCuenta", 1, "Descripcion", "Clínica", "DireccionCorreo", "clinica@example.com",
              "Usuario", "clinica", "Contrasenya", "x", "ServidorSMTP", "127.0.0.1", "AutenticacionSMTP", False, "PuertoSMTP", puerto)
        Nueva(New CorreosEnviados_Cab(), "CodEnvio", 1, "Fecha", Date.Now, "Asunto", "Cita", "TextoMensaje", "Mañana a las 10",
              "EnviadoYa", False, "FalloEnEnvio", False, "Programado", False)
        Nueva(New CorreosEnviados_Lin(), "CodEnvio", 1, "Linea", "1", "CodCliente", "PAC0000001", "EMail", "ana@example.com")
        Nueva(New CorreosEnviados_Lin(), "CodEnvio", 1, "Linea", "2", "CodCliente", "PAC0000002", "EMail", "luis@example.com")
    End Sub

    ''' <summary>
    ''' Loads the lines of send 1 and returns their EnviadoACliente values in row order.
    ''' </summary>
    Private Shared Function Lineas(Of T As ElreVo.BD.TablaBD_SQL)(tabla As T) As Object()
        tabla.BuscarPorCP(1)
        Return tabla.ObtenerDataTable().Rows.Cast(Of DataRow)().Select(Function(r) r("EnviadoACliente")).ToArray()
    End Function

    ''' <summary>
    ''' Phone numbers are stored without a country prefix; the gateway files at 335 add 34 to the
    ''' front.
    ''' </summary>
    Private Shared Sub CuentaSMS()
        Nueva(New CuentasSMS(), "CodCuenta", 1, "DireccionCorreo", "clinica@example.com", "Usuario", "clinica", "Contrasenya", "x",
              "Remitente", "Clinica", "UsarDescuento", False, "InformesEntrega", False)
        Nueva(New MensajesEnviados_Cab(), "CodEnvio", 1, "Fecha", Date.Now, "TextoMensaje", "Mañana a las 10", "EnviadoYa", False,
              "FalloEnEnvio", False, "Programado", False, "UsarDescuento", False, "InformeEntrega", False)
        Nueva(New MensajesEnviados_Lin(), "CodEnvio", 1, "Linea", "1", "CodCliente", "PAC0000001", "Telefono", "600111222")
        Nueva(New MensajesEnviados_Lin(), "CodEnvio", 1, "Linea", "2", "CodCliente", "PAC0000002", "Telefono", "600333444")
    End Sub

    <Fact>
    Public Sub L42_CampañaPorCorreo_LlegaUnMensajePorDestinatario_YMarcaLasLineas()
        Using smtp As New SmtpReceiver(Carpeta)
            CuentaCorreo(smtp.Port)
            Assert.True(CorreosEnviados_Cab.EnviarCorreo(1, 1))
            ' The checks below expect the messages in the same order as the lines: ana first, then
            ' luis.
            Dim recibidos = smtp.Messages().Select(Function(f) File.ReadAllText(f)).ToArray()
            Assert.Equal(2, recibidos.Length)
            Assert.Contains("X-Envelope-To: ana@example.com", recibidos(0))
            Assert.Contains("X-Envelope-To: luis@example.com", recibidos(1))
            Assert.Contains("Subject: Cita", recibidos(1))
        End Using
        ' Once the receiver is closed, both lines must be marked as sent to their patient.
        Assert.Equal({True, True}, Lineas(New CorreosEnviados_Lin()))
        Dim cab As New CorreosEnviados_Cab()
        cab.BuscarPorCP(1)
        Assert.True(cab.EnviadoYa)
    End Sub

    <Fact>
    Public Sub L42_CorreoAServidorInalcanzable_MarcaCadaLineaNoEnviada()
        ' A port that was free a moment ago and now has no listener, so the SMTP connection is
        ' refused.
        Dim libre As New TcpListener(IPAddress.Loopback, 0)
        libre.Start() : Dim puerto = CType(libre.LocalEndpoint, IPEndPoint).Port : libre.Stop()
        CuentaCorreo(puerto)
        ' The return value is not checked; only the lines must be left as False.
        CorreosEnviados_Cab.EnviarCorreo(1, 1)
        Assert.Equal({False, False}, Lineas(New CorreosEnviados_Lin()))
    End Sub

    <Fact>
    Public Sub L42_CampañaPorMensatek_ElGatewayGuardaCadaSMS_YLaCabeceraQuedaEnviada()
        Using gateway As New MensatekGateway(Carpeta)
            ' The settings class lives in another assembly, so its Default instance is reached by
            ' reflection. URLMensatek stays changed in memory for the rest of this process.
            Dim ajustes = CType(GetType(MensajesEnviados_Cab).Assembly.GetType("TablasAPP.JR.My.MySettings").GetProperty("Default").GetValue(Nothing),
                                System.Configuration.ApplicationSettingsBase)
            ajustes("URLMensatek") = gateway.Url
            CuentaSMS()
            Dim res = MensajesEnviados_Cab.EnviarMensajeMensatek(1, 1)
            ' With two lines the test expects Resultado to be 2.
            Assert.Equal(2, res.Resultado)
            ' 600111222 becomes file 34600111222.tsv.
            Assert.Contains("Mañana a las 10", File.ReadAllText(Path.Combine(Carpeta, "34600111222.tsv")))
            Assert.True(File.Exists(Path.Combine(Carpeta, "34600333444.tsv")))
            Dim cab As New MensajesEnviados_Cab()
            cab.BuscarPorCP(1)
            Assert.True(cab.EnviadoYa)
            Assert.Equal(res.IdentificadorMensaje, cab.IdMensaje)
        End Using
    End Sub

    <Fact>
    Public Sub L42_CampañaPorSMStrend_SeEnvia_YLaComprobacionMarcaLasLineasEntregadas()
        ' Process-wide variable, set again by each test to its own folder.
        Environment.SetEnvironmentVariable("SMSTREND_DIR", Carpeta)
        CuentaSMS()
        Assert.Equal(2, MensajesEnviados_Cab.EnviarMensajeSMSTrend(1, 1))
        Dim cab As New MensajesEnviados_Cab()
        cab.BuscarPorCP(1)
        Assert.True(cab.EnviadoYa)
        ' After the status check, both lines must be marked as delivered.
        MensajesEnviados_Cab.ComprobarEstadoMensajesSMSTrend(1, 1)
        Assert.Equal({True, True}, Lineas(New MensajesEnviados_Lin()))
    End Sub

    ''' <summary>
    ''' Bd.Dispose closes the shared connections before the folder goes.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Bd.Dispose()
        Directory.Delete(Carpeta, True)
    End Sub
End Class
