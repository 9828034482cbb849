' L43-L45 on a restored IFISIO (and IFISIO_ACL) through the SQL Server stand-in: reference data, users and
' permissions, the local licence row. No valid activation is created: the activation check stays in force.
Imports TablasAPP.JR.Tablas.Enums

''' <summary>
''' Same shared collection and per-class fixture as the other database classes.
''' </summary>
<Collection("BaseDatos")>
Public Class ReferenciaTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L43_TaxRates_Countries_Holidays_AndPaymentTerms()
        Nueva(New TiposIVA(), "CodTipoIVA", "01", "DescripcionTipoIVA", "GENERAL", "TipoIVA", 21.0, "TipoRE", 5.2, "RepSop", "R", "CuentaContable", "")
        Nueva(New TiposIVA(), "CodTipoIVA", "02", "DescripcionTipoIVA", "REDUCIDO", "TipoIVA", 10.0, "TipoRE", 1.4, "RepSop", "R", "CuentaContable", "")
        Nueva(New TiposIVA(), "CodTipoIVA", "03", "DescripcionTipoIVA", "GENERAL", "TipoIVA", 21.0, "TipoRE", 5.2, "RepSop", "S")
        Dim iva As New TiposIVA()
        ' Rows 01 and 03 share the 21% rate; only RepSop "S" tells them apart, so the lookup picks
        ' 03.
        Assert.True(iva.BuscarPorTipo(21, "S"))
        Assert.Equal("03", iva.CodTipoIVA)
        Assert.True(iva.SeleccionarTabla("TipoIVA"))
        ' After selecting by TipoIVA, the first record is the 10% row, ahead of the two 21% rows.
        Assert.Equal("REDUCIDO", iva.ObtenerRegistro().Descripcion)

        Nueva(New Paises(), "CodPais", "00062", "Nombre", "ESPAÑA", "PerteneceUE", True)
        Nueva(New Paises(), "CodPais", "00075", "Nombre", "FRANCIA", "PerteneceUE", True)
        Nueva(New Paises(), "CodPais", "00001", "Nombre", "ANDORRA", "PerteneceUE", False)
        Dim paises As New Paises()
        Assert.True(paises.ListadoPaisesUE(True))
        ' ESPAÑA is also marked as EU but is left out of the list: only FRANCIA comes back.
        Assert.Equal(1, paises.NumRegistros())
        Assert.Equal("FRANCIA", paises.Nombre)

        Dim fest As New CalendarioFestivos()
        fest.AñadirFestivo(New Date(2024, 12, 25), "NAVIDAD")
        Call New CalendarioFestivos().AñadirFestivo(New Date(2025, 1, 1), "AÑO NUEVO")
        Call New CalendarioFestivos().AñadirFestivo(New Date(2023, 1, 6), "REYES")
        Assert.True(fest.FestivosDelAño(2024))
        ' The 2024 list reaches 1 January 2025 but leaves out the 2023 holiday.
        Assert.Equal({New Date(2024, 12, 25), New Date(2025, 1, 1)}, fest.FestivosDelAñoAFechas())
        ' Selecting by exact date still finds a holiday from outside the listed year.
        Assert.True(fest.SeleccionarFestivo(New Date(2023, 1, 6)))

        Nueva(New FormasPago(), "CodFormaPago", "3060", "Descripcion", "30 Y 60", "Tipo", 1, "Plazos", 2, "Plazo1_Dias", 30, "Plazo2_Dias", 60)
        Dim fp As New FormasPago()
        Assert.True(fp.BuscarPorCP("3060"))
        Assert.Equal(60, fp.Plazo(2))
        ' The indexer returns the same instalment days as Plazo: index 1 gives 30.
        Assert.Equal(30, fp(1))
    End Sub
End Class

<Collection("BaseDatos")>
Public Class UsuariosTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L44_UserCode_PermissionsFromUserOrGroup_AndTheAccessLog()
        Dim cuentas As New Usuarios_Cuentas()
        Dim cod = cuentas.SiguienteCodigo("00001")
        ' User codes are the establishment, an underscore, and a nine-digit count within that
        ' establishment.
        Assert.Equal("00001_000000001", cod)
        Nueva(New Usuarios_Cuentas(), "CodUsuario", cod, "CodEstablecimiento", "00001", "GrupoUsuarios", 3, "NombreUsuario", "ANA")
        Assert.Equal("00001_000000002", cuentas.SiguienteCodigo("00001"))
        Nueva(New Usuarios_Grupos_Permisos(), "CodGrupoUsuarios", 3, "CodPermiso", 10, "Conceder", True)
        Nueva(New Usuarios_Permisos(), "CodUsuario", cod, "CodPermiso", 11, "Conceder", True)
        Nueva(New Usuarios_Permisos(), "CodUsuario", cod, "CodPermiso", 12, "Conceder", False)
        ' Permission 10 has no user row and comes from group 3; 11 is granted directly; 12 is
        ' refused directly.
        Assert.True(Usuarios_Cuentas.ComprobarPermiso(cod, 10))
        Assert.True(Usuarios_Cuentas.ComprobarPermiso(cod, 11))
        Assert.False(Usuarios_Cuentas.ComprobarPermiso(cod, 12))
        ' This code has no permission rows at all, yet it passes the check for 12.
        Assert.True(Usuarios_Cuentas.ComprobarPermiso("00001_000000000", 12))

        Dim acc As New TablasAPP.JR.Registros.Acceso With {.IdUsuario = cod, .NombreUsuario = "ANA", .Fecha = Now, .FicheroAccedido = "PACIENTES",
            .DescripcionFichero = "", .Observaciones = "", .Codigo = "PAC0000001", .TipoAcceso = TipoAcceso.Visualizacion, .Autorizado = True}
        Call New BDS_EXTRA.Accesos().AñadirAcceso(acc)
        ' The same Acceso object is reused; changing it after the first AñadirAcceso leaves the
        ' first stored entry as it was.
        acc.TipoAcceso = TipoAcceso.Modificacion : acc.Autorizado = False
        Call New BDS_EXTRA.Accesos().AñadirAcceso(acc)
        Dim log As New BDS_EXTRA.Accesos()
        Assert.True(log.BuscarPorCP(cod))
        Assert.Equal(2, log.NumRegistros())
        log.MoverUltimo()
        ' Lines are numbered per user, so the second entry is Linea 2.
        Assert.Equal(2, log.Linea)
        Assert.Equal(TipoAcceso.Modificacion, log.TipoAcceso)
        Assert.False(log.Autorizado)
        ' today's refused accesses, listed up to today
        log.ListadoAccesos(Date.Today, Date.Today, "", "", "0", "")
        ' The listing replaces the loaded set, so the count drops from the user's 2 entries to 1.
        Assert.Equal(1, log.NumRegistros())
        Assert.False(log.Autorizado)
    End Sub
End Class

<Collection("BaseDatos")>
Public Class RegistroTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L45_RunsLeftAndDeadlineOfTheLicenceRow_WhileTheActivationCheckStillRefuses()
        ' what the serial-number window stores when the licence registry can't be reached
        Dim reg As New Registro()
        ' SeleccionarTabla("") loads the licence table, and its row is edited in place.
        Assert.True(reg.SeleccionarTabla(""))
        reg.ModificarRegistro()
        reg.NumeroSerie = "PL0000000001"
        reg.CodigoActivacion = ""
        reg.EjecucionesRestantes = 150
        reg.FechaTopeRegistro = Date.Today.AddDays(30)
        Assert.Equal(ElreVo.Enums.Modificacion.Ok, reg.GuardarModificaciones())

        Dim leido As New Registro()
        Assert.True(leido.BuscarPorCP(1))
        Assert.Equal(150, leido.EjecucionesRestantes)
        Assert.Equal(Date.Today.AddDays(30), leido.FechaTopeRegistro)
        ' Setting FechaTopeRegistro does not by itself make HayFechaRegistro true.
        Assert.False(leido.HayFechaRegistro)
        Assert.Equal(EdicionPrograma.PROFESIONAL, leido.EdicionPrograma)
        ' A fresh instance reads the row back: an empty activation code gives NO_ACTIVADO.
        Assert.Equal(RespuestaActivacion.NO_ACTIVADO, leido.ComprobarCodigoDeActivacion)
        leido.ModificarRegistro() : leido.CodigoActivacion = "CODIGO-INVENTADO" : leido.GuardarModificaciones()
        Dim otra As New Registro()
        otra.BuscarPorCP(1)
        ' A non-empty but invalid code gives CLAVE_INCORRECTA instead of NO_ACTIVADO.
        Assert.Equal(RespuestaActivacion.CLAVE_INCORRECTA, otra.ComprobarCodigoDeActivacion)
    End Sub
End Class
