' Checks licence serials, seat codes and the processor id, then writes three settings stores and
' reads each back through a fresh object: the database-path file in a folder, one window's
' position, size and default field, and program settings under the current user's registry. A pass
' shows that each value outlived the object that set it. The temporary folder and the registry key
' made here are removed at the end.
Imports System.IO
Imports FormsBase

' L29 licences and hardware ids, L30 settings stores.
Public Class LicenciasTests

    <Fact>
    Public Sub L29_SerialCheck_EditionAndCodes()
        Dim lic As New Licencias("BCF1234")
        Assert.True(lic.Comprobar())
        Assert.Equal(enums.EdicionPrograma.BASIC, lic.ObtenerEdicion())
        Assert.False(New Licencias("BCX1234").Comprobar())
        Assert.False(New Licencias("DEMOIF5").Comprobar())
        ' A seat code carries the serial and the seat behind its check letter; another letter is refused.
        Dim puesto As String = New Licencias().ObtenerNumeroCompletoRED("BCF1234", 2)
        ' Substring(1) skips the check letter; the rest is the serial followed by the seat, so
        ' BCF1234 and seat 2 give BCF12342.
        Assert.Equal("BCF12342", puesto.Substring(1))
        ' Same body with another first letter: a T becomes R and anything else becomes T, so this
        ' never equals the real code.
        Dim otra As String = If(puesto(0) = "T"c, "R", "T") & puesto.Substring(1)
        Assert.False(lic.ComprobarLicenciaRed(otra))
        Assert.False(lic.ComprobarCodigoActivacion("no-es-un-codigo"))
        ' WMI is not there under Mono: the processor id comes back as the code's own failure mark.
        Assert.Equal("*", HardWare.NumeroSerieProcesador())
    End Sub

    <Fact>
    Public Sub L30_SettingsStores_WriteAndReadBack()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "rutas-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllLines(Path.Combine(dir, "RutaBD.txt"), {"SRV01\SQLEXPRESS", "3"})
        Dim rutas As New Config.BD.Rutas
        Assert.True(rutas.ObtenerRutas(dir))
        Assert.Equal({"SRV01\SQLEXPRESS", "3"}, {rutas.Servidor, rutas.Terminal.ToString})
        ' This file has only the server line, so Terminal falls back to 1 instead of keeping the 3
        ' read before.
        File.WriteAllLines(Path.Combine(dir, "RutaBD.txt"), {"(local)"})
        rutas.ObtenerRutas(dir)
        Assert.Equal(1, rutas.Terminal)

        Dim ventana As String = Path.Combine(dir, "BusquedaClientes")
        Dim cfg As New JR.Config.Formularios(ventana)
        cfg.Posicion = New Drawing.Point(40, 50)
        cfg.Tamaño = New Drawing.Size(640, 480)
        cfg.CampoPredeterminado = "Apellidos"
        cfg.GuardarCambios()
        ' A second object on the same path, so the values must come from what GuardarCambios
        ' stored.
        Dim leida As New JR.Config.Formularios(ventana)
        Assert.Equal(New Drawing.Point(40, 50), leida.Posicion)
        Assert.Equal(New Drawing.Size(640, 480), leida.Tamaño)
        Assert.Equal("Apellidos", leida.CampoPredeterminado)
        Directory.Delete(dir, True)

        Dim titulo As String = "Pruebas" & Guid.NewGuid().ToString("N")
        Dim app As New JR.Config.APP(titulo)
        app.ServidorSQL = "SRV01"
        app.Terminal = "3"
        app.EsServidor = False
        Dim otraApp As New JR.Config.APP(titulo)
        Assert.Equal({"SRV01", "3", "False"}, {otraApp.ServidorSQL, otraApp.Terminal, otraApp.EsServidor.ToString})
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\TORDARA\" & titulo)
    End Sub
End Class
