Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports FormsBase.Tarjetas
Imports TablasAPP.JR.Registros
Imports TChip

' Chip cards (L27): each test has its own reader folder holding a blank card with PIN 1234. The
' voucher's date is written as dd/MM/yyyy and read back in the current culture, as in Spain.
Public Class TarjetasTests
    Implements IDisposable

    Private ReadOnly lector As String = Path.Combine(Path.GetTempPath(), "TChip-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly cultura As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New()
        Directory.CreateDirectory(lector)
        File.WriteAllText(Path.Combine(lector, "tarjeta.txt"), "PIN=1234")
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = cultura
        Directory.Delete(lector, True)
    End Sub

    Private Function Bono(usadas As Integer) As Bono
        Return New Bono With {.CodBono = 12, .NumeroSesiones = 10, .SesionesUsadas = usadas, .Caduca = True, .FechaCaducidad = #12/25/2030#}
    End Function

    <Fact>
    Public Sub L27_BonoGrabadoEnLaTarjetaSeLee()
        Assert.True(TarjetaBono.GrabarTarjetaBono(Bono(3), New Tarjeta(lector), "1234", "5678"))
        ' The first write changed the PIN to 5678: the same pair of PINs still writes.
        Assert.True(TarjetaBono.GrabarTarjetaBono(Bono(4), New Tarjeta(lector), "1234", "5678"))
        Dim leido = TarjetaBono.LeerDatos(New Tarjeta(lector))
        Assert.Equal(("BON", "12", 10, 4, True, #12/25/2030#),
                     (leido.Tipo, leido.CodigoBono, leido.NumeroSesiones, leido.SesionesUsadas, leido.Caduca, leido.FechaCaducidad))
        Assert.Equal("BON", TTarjeta.TipoDeTarjeta(New Tarjeta(lector)))
    End Sub

    <Fact>
    Public Sub L27_AsistenciaYUsuarioEnLaTarjeta()
        Dim t As New Tarjeta(lector)
        Assert.True(t.ConectarTarjeta() AndAlso t.PresentarPin("1234"))
        Assert.True(TarjetaAsistencia.EscribirDatos(t, "C0007", "H0042"))
        Dim a = TarjetaAsistencia.LeerDatos(New Tarjeta(lector))
        Assert.Equal(("TCA", "C0007", "H0042"), (a.Tipo, a.CodigoCliente, a.CodigoHistorial))

        ' A user record takes the same place: the card no longer reads as an attendance card.
        Assert.True(TarjetaUsuario.GrabarTarjetaUsuario(New Usuarios_Cuenta With {.CodUsuario = "ADMIN"}, New Tarjeta(lector), "1234", "5678"))
        Dim u = TarjetaUsuario.LeerDatos(New Tarjeta(lector))
        Assert.Equal(("USU", "ADMIN"), (u.Tipo, u.CodigoUsuario))
        Assert.Equal("***", TarjetaAsistencia.LeerDatos(New Tarjeta(lector)).Tipo)
    End Sub

    <Fact>
    Public Sub L27_PinErroneoOTarjetaAusenteNoGraban()
        Assert.False(TarjetaBono.GrabarTarjetaBono(Bono(0), New Tarjeta(lector), "0000", "9999"))
        Assert.Equal("***", TarjetaBono.LeerDatos(New Tarjeta(lector)).Tipo)

        File.Delete(Path.Combine(lector, "tarjeta.txt"))
        Assert.False(TarjetaBono.GrabarTarjetaBono(Bono(0), New Tarjeta(lector), "1234", "5678"))
    End Sub

End Class
