' Rules and error paths the data jobs rest on, on a restored IFISIO through the SQL Server stand-in.

<Collection("BaseDatos")>
Public Class ReglasDocumentosTests
    Implements IClassFixture(Of CopiaBD)

    ''' <summary>
    ''' Creates the client with the given fixed payment day (DBNull.Value allowed) and a 121 invoice
    ''' dated 4 March 2024.
    ''' </summary>
    Private Shared Function Factura(cod As String, cliente As String, diaFijo As Object) As FacturasEmitidas_Cab
        Nueva(New Clientes(), "CodCliente", cliente, "FechaAlta", Date.Today, "DiaFijoPago1", diaFijo)
        Return Nueva(New FacturasEmitidas_Cab(), "CodFactura", cod, "CodCliente", cliente, "Fecha", New Date(2024, 3, 4), "TOTAL", 121D, "Pagado", 0D)
    End Function

    Private Shared Function Vencimientos(cod As String) As String
        Dim c As New FacturasEmitidas_Cobros()
        Dim s = ""
        If c.BuscarPorCP(cod) Then
            Do Until c.EOF
                ' Each collection becomes "amount@MMdd", with a C added when it is collected, in
                ' the order BuscarPorCP loads them.
                s &= c.Importe.ToString("0.00", Globalization.CultureInfo.InvariantCulture) & "@" & c.FechaVencimiento.ToString("MMdd") & If(c.Cobrado, "C", "") & " "
                c.MoverSiguiente()
            Loop
        End If
        Return s.Trim()
    End Function

    <Fact>
    Public Sub L37_DueDates_FromInstalments_FixedPaymentDay_OrOneCollectedOnTheSpot()
        Nueva(New FormasPago(), "CodFormaPago", "3060", "Tipo", 1, "Plazos", 2, "Plazo1_Dias", 30, "Plazo1_Porcentaje", 50.0,
              "Plazo2_Dias", 60, "Plazo2_Porcentaje", 50.0, "MarcarCobrado", False)
        Nueva(New FormasPago(), "CodFormaPago", "CONT", "Tipo", 1, "Plazos", 0, "MarcarCobrado", True)
        Dim f = Factura("012024A00001", "CON0000001", DBNull.Value)
        f.CrearVencimientos("012024A00001", "3060", 0)
        ' With no fixed day, the due dates are 4 March + 30 days = 3 April and + 60 days = 3 May;
        ' 121 / 2 = 60.50.
        Assert.Equal("60.50@0403 60.50@0503", Vencimientos("012024A00001"))
        ' a customer who pays on the 15th: both due dates move on to the next 15th
        Factura("012024A00002", "CON0000002", 15).CrearVencimientos("012024A00002", "3060", 0)
        ' Fixed day 15: 3 April moves to 15 April and 3 May to 15 May.
        Assert.Equal("60.50@0415 60.50@0515", Vencimientos("012024A00002"))
        ' on the 31st: in a 30-day month the last day
        Factura("012024A00004", "CON0000004", 31).CrearVencimientos("012024A00004", "3060", 0)
        ' Fixed day 31: April has only 30 days, so its due date is 30 April, while May keeps the
        ' 31st.
        Assert.Equal("60.50@0430 60.50@0531", Vencimientos("012024A00004"))
        ' no instalments: one collection for the whole amount, collected today
        Factura("012024A00003", "CON0000003", 0).CrearVencimientos("012024A00003", "CONT", 0)
        ' A fixed day of 0 means none. A payment form with no instalments that marks collected
        ' gives one 121 collection, due today and collected.
        Assert.Equal("121.00@" & Date.Today.ToString("MMdd") & "C", Vencimientos("012024A00003"))
    End Sub

    <Fact>
    Public Sub L37_UndoingAnInsertion_UnmarksTheVisit_AndRemovesTheCopiedCollections()
        Nueva(New FacturasEmitidas_Cab(), "CodFactura", "012024B00001", "CodCliente", "PAC0000001", "Fecha", Date.Today, "TOTAL", 40D, "Pagado", 0D)
        Dim v As New Visitas()
        v.AñadirVisita(Date.Today, 0, "0000000001", "001", 1, 0, "01", "00001")
        VisitasTests.Cobro(v.CodVisita, 1, 40D, True)
        Dim docs As New DocumentosInsertados()
        docs.Insertar("012024B00001", "FACTURA", v.CodVisita.ToString(), "VISITA")
        Assert.True(docs.BuscarDocumentoInsertado(v.CodVisita.ToString(), "VISITA"))

        ' The 1 returned is the one insertion removed from the invoice.
        Assert.Equal(1, docs.BorrarDocumentosInsertadosEn("012024B00001", "FACTURA"))
        v.BuscarPorCP(v.CodVisita)
        Assert.False(v.Facturada)
        Assert.Equal("", v.Insertado_NumDoc)
        Assert.False(New FacturasEmitidas_Cobros().BuscarPorCP("012024B00001"))
        ' Undoing the insertion removes only the copied collection from the invoice; the visit's
        ' own collection remains.
        Assert.True(New Visitas_Cobros().BuscarPorCP(v.CodVisita))
        Assert.False(docs.DocumentosInsertadosEn("012024B00001", "FACTURA"))
    End Sub
End Class

<Collection("BaseDatos")>
Public Class ReglasExistenciasTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L39_StockGoesNegativeOnAnExitWithoutStock_ProductsOutsideStockControlAreSkipped()
        Nueva(New Productos(), "Codigo", "0000000001", "StockMinimo", 0.0)
        Nueva(New Productos(), "Codigo", "0000000002", "StockMinimo", 0.0, "ExcluirControlStock", True)
        Dim ex As New Almacenes_Existencias()
        ' A product with no stock row gets one created at -3 instead of having the exit refused.
        ex.EliminarExistencias("00001", "0000000001", 3)
        ex.AñadirExistencias("00001", "0000000002", 5)
        ex.AñadirExistencias("00001", "9999999999", 5)
        Assert.True(ex.BuscarPar("00001", "0000000001"))
        Assert.Equal(-3.0, ex.Existencias)
        ' Products with ExcluirControlStock get no stock row.
        Assert.False(ex.BuscarPar("00001", "0000000002"))
        ' Neither do codes with no product row.
        Assert.False(ex.BuscarPar("00001", "9999999999"))
    End Sub
End Class

<Collection("BaseDatos")>
Public Class ReglasAgendaTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L36_SlotsForAppointments_StartAfterTimeOffThatBeginsTheRange()
        Dim lunes As New Date(2024, 3, 4)
        Nueva(New Profesionales_HorasLibres(), "CodProfesional", "001", "Linea", 1, "DiaSemana", CInt(DayOfWeek.Monday),
              "Inicio", New Date(2024, 1, 1, 9, 0, 0), "Fin", New Date(2024, 12, 31, 13, 0, 0), "Agenda", 1)
        ' The professional has time off from 09:00 to 13:00, and the range is 09:00 to 14:00 in
        ' 30-minute slots.
        Dim huecos = Citas.HorasParaCitas(lunes, lunes.AddHours(9), lunes.AddHours(14), 30, "001", 1)
        ' The first element is skipped here; the remaining slots start when the time off ends:
        ' 13:00 and 13:30.
        Assert.Equal({lunes.AddHours(13), lunes.AddHours(13.5)}, huecos.Skip(1).Select(Function(h) h.Inicio).ToArray())
        ' 16:00 to 18:00 holds four 30-minute slots after the first element.
        Assert.Equal(4, Citas.HorasParaCitas(lunes, lunes.AddHours(16), lunes.AddHours(18), 30, "001", 1).Length - 1)
        ' no slot that would end after the range
        Assert.Equal(2, Citas.HorasParaCitas(lunes, lunes.AddHours(16), lunes.AddMinutes(16 * 60 + 80), 30, "001", 1).Length - 1)
    End Sub
End Class

<Collection("BaseDatos")>
Public Class ReglasUsuariosTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L44_CombinedPermissions_TakeTheGrantOfTheUsersGroup()
        Nueva(New Usuarios_Grupos(), "CodGrupoUsuarios", 3, "NombreGrupo", "RECEPCION", "CodEstablecimiento", "00001")
        Nueva(New Usuarios_Cuentas(), "CodUsuario", "00001_000000001", "CodEstablecimiento", "00001", "GrupoUsuarios", 3, "NombreUsuario", "ANA")
        Nueva(New Usuarios_Grupos_Permisos(), "CodGrupoUsuarios", 3, "CodPermiso", 10, "Conceder", True)
        Nueva(New Usuarios_Permisos(), "CodUsuario", "00001_000000001", "CodPermiso", 10, "Conceder", False)
        Nueva(New Usuarios_Permisos(), "CodUsuario", "00001_000000001", "CodPermiso", 11, "Conceder", False)
        Dim pu As New Usuarios_Permisos()
        Assert.True(pu.BuscarPorCP("00001_000000001"))
        ' Permission 10 is granted to the group and refused to the user; once the permissions are
        ' combined, the group's grant wins.
        pu.CombinarPermisos()
        Assert.True(pu.ObtenerPermiso(10))
        pu.DesactivarVista()
        ' After DesactivarVista, 11 is read from the user's own refusal, since the group has no
        ' row for it.
        Assert.False(pu.ObtenerPermiso(11))
    End Sub
End Class
