' L37-L41 on a restored IFISIO through the SQL Server stand-in: sales documents, purchasing and expenses, stock,
' cash sessions, session vouchers. Each class gets its own copy of the databases (BaseDatos).
Imports ElreVo.BD

<Collection("BaseDatos")>
Public Class FacturasTests
    Implements IClassFixture(Of CopiaBD)

    Private Shared Sub Linea(fac As String, n As Integer, base As Decimal, iva As Double)
        ' The VAT amount is rounded to two places before the total is formed: 100 at 21% gives
        ' 21.00, total 121.00.
        Dim cuota = Math.Round(base * CDec(iva) / 100D, 2)
        Nueva(New FacturasEmitidas_Lin(), "CodFactura", fac, "Linea", n, "Cantidad", 1.0, "BaseImponible", base, "TipoIVA", iva,
              "CuotaIVA", cuota, "TOTAL", base + cuota, "Insertado_NumDoc", "")
    End Sub

    Private Shared Function IvaBase(lin As FacturasEmitidas_Lin) As String
        ' Invariant culture prints the numbers with a dot whatever the thread's culture, so the
        ' expected strings stay fixed.
        Return String.Join(" ", {CDbl(lin.CampoPorNombre("TipoIVA")), CDbl(lin.CampoPorNombre("Base")), CDbl(lin.CampoPorNombre("CuotaIVA"))}.Select(Function(x) x.ToString(Globalization.CultureInfo.InvariantCulture)))
    End Function

    <Fact>
    Public Sub L37_InvoiceNumbering_VatFromItsLines_AndAVisitMovedIntoIt()
        Dim fac As New FacturasEmitidas_Cab()
        Dim cod = fac.SiguienteCodigo("01", "2024", "A")
        ' Invoice codes are series 01, year 2024, letter A and a five-digit count.
        Assert.Equal("012024A00001", cod)
        Nueva(New FacturasEmitidas_Cab(), "CodFactura", cod, "CodCliente", "PAC0000001", "Fecha", New Date(2024, 3, 4), "TOTAL", 0D, "Pagado", 0D)
        Assert.Equal("012024A00002", fac.SiguienteCodigo("01", "2024", "A"))
        ' Each letter keeps its own count, so B starts again at 00001 while A goes on to 00002.
        Assert.Equal("012024B00001", fac.SiguienteCodigo("01", "2024", "B"))

        Linea(cod, 1, 100D, 21) : Linea(cod, 2, 50D, 21) : Linea(cod, 3, 30D, 10)
        Dim lin As New FacturasEmitidas_Lin()
        ' Lines are grouped by VAT rate: three lines at 21, 21 and 10 give two groups.
        Assert.True(lin.CalcularIVASBASES(cod))
        Assert.Equal(2, lin.NumRegistros())
        ' The 10% group comes first, with base 30 and VAT 3.
        Assert.Equal("10 30 3", IvaBase(lin))
        lin.MoverSiguiente()
        ' The 21% group: base 100 + 50 = 150, VAT 21 + 10.50 = 31.5.
        Assert.Equal("21 150 31.5", IvaBase(lin))

        ' a visit of 50 with 20 collected goes into the invoice: marked invoiced and paid, its collection copied
        Dim v As New Visitas()
        v.AñadirVisita(New Date(2024, 3, 4), 0, "0000000001", "001", 1, 0, "01", "00001")
        ' The total of 50 is set by hand; this visit has no lines.
        v.ModificarRegistro() : v.TOTAL = 50D : v.GuardarModificaciones()
        VisitasTests.Cobro(v.CodVisita, 1, 20D, True)
        Call New DocumentosInsertados().Insertar(cod, "FACTURA", v.CodVisita.ToString(), "VISITA")

        Assert.True(v.BuscarPorCP(v.CodVisita))
        Assert.True(v.Facturada)
        ' Inserting the visit marks it invoiced and sets Pagado to its whole total of 50, although
        ' only 20 was collected.
        Assert.Equal(50D, v.Pagado)
        Assert.Equal(cod, v.Insertado_NumDoc)
        Dim cobros As New FacturasEmitidas_Cobros()
        Assert.Equal(20D, cobros.TotalCobrosCobrados(cod))
        Assert.True(cobros.BuscarPorCP(cod))
        ' The copied collection records its origin as "VISITA" followed by the visit code.
        Assert.Equal("VISITA" & v.CodVisita, cobros.DocumentoOrigen)
        fac.RecalcularCobrado(cod)
        fac.BuscarPorCP(cod)
        ' The invoice's Pagado is rebuilt from its collected collections, which hold only the
        ' copied 20.
        Assert.Equal(20D, fac.Pagado)
        Assert.True(New DocumentosInsertados().DocumentosInsertadosEn(cod, "FACTURA"))
    End Sub
End Class

<Collection("BaseDatos")>
Public Class GastosTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L38_SupplierInvoiceNumber_ExpenseInstalments_AndWhatIsPaid()
        ' Supplier invoices use the same series, year, letter and five-digit layout as issued
        ' invoices.
        Assert.Equal("012024A00001", New FacturasRecibidas_CAB().SiguienteCodigo("01", "2024", "A"))
        Nueva(New Acreedores(), "CodAcreedor", "ACR01", "RazonSocial", "Luz SA", "DiaFijoPago1", 0, "DiaFijoPago2", 0, "Bloqueado", False)
        Nueva(New FormasPago(), "CodFormaPago", "3060", "Descripcion", "30 Y 60 DIAS", "Tipo", 1, "Plazos", 2, "Plazo1_Dias", 30,
              "Plazo1_Porcentaje", 50.0, "Plazo2_Dias", 60, "Plazo2_Porcentaje", 50.0, "MarcarCobrado", False)
        Dim g As New Gastos()
        Dim cod = g.SiguienteCodigo("01", "2024")
        ' Expense codes have no letter: series, year and a six-digit count.
        Assert.Equal("012024000001", cod)
        Nueva(New Gastos(), "CodGasto", cod, "Acreedor", "ACR01", "Fecha", New Date(2024, 3, 1), "TOTAL", 121D, "Pagado", 0D,
              "CodFactura", "", "FormaDePago", "3060")
        ' The 121 is split 50/50 into two instalments of 60.50, due 30 and 60 days after 1 March
        ' 2024: 31 March and 30 April.
        g.CrearVencimientos(cod, "3060")

        Dim pagos As New Gastos_Pagos()
        Assert.True(pagos.BuscarPorCP(cod))
        Assert.Equal(2, pagos.NumRegistros())
        Assert.Equal(60.5D, pagos.Importe)
        Assert.Equal(New Date(2024, 3, 31), pagos.FechaVencimiento)
        pagos.MoverSiguiente()
        Assert.Equal(60.5D, pagos.Importe)
        Assert.Equal(New Date(2024, 4, 30), pagos.FechaVencimiento)
        Assert.Equal(2, pagos.Linea)

        pagos.MoverPrimero()
        ' Only the first instalment is marked paid, so the recalculated Pagado is 60.5.
        pagos.ModificarRegistro() : pagos.Cobrado = True : pagos.FechaCobroReal = Date.Today : pagos.GuardarModificaciones()
        g.RecalcularPagado(cod)
        Assert.True(g.BuscarPorCP(cod))
        Assert.Equal(60.5D, g.Pagado)
    End Sub
End Class

<Collection("BaseDatos")>
Public Class ExistenciasTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L39_StockAfterAGoodsReceivedNote()
        Nueva(New Productos(), "Codigo", "0000000001", "DescripcionProducto", "Crema", "StockMinimo", 2.0, "ExcluirControlStock", False)
        Dim alb As New AlbaranesRecibidos_Cab()
        Dim cod = alb.SiguienteCodigo("01", "2024")
        Assert.Equal("012024000001", cod)
        Nueva(New AlbaranesRecibidos_Cab(), "CodAlbaran", cod, "CodProveedor", "PRO01", "Fecha", Date.Today, "Almacen", "00001")
        For n As Integer = 1 To 2
            ' The two lines carry 3 and 6 units, 9 in all.
            Nueva(New AlbaranesRecibidos_Lin(), "CodAlbaran", cod, "Linea", n, "CodProdServ", "0000000001", "Cantidad", n * 3.0)
        Next
        ' This line has no product code, so its 7 units do not reach any stock row.
        Nueva(New AlbaranesRecibidos_Lin(), "CodAlbaran", cod, "Linea", 3, "CodProdServ", "", "Cantidad", 7.0)

        ' "E" adds the note's quantities to stock; the "S" call below takes the same 9 off again,
        ' leaving 0.
        AlbaranesRecibidos_Cab.ProcesarExistencias(cod, "00001", "E"c)
        Dim ex As New Almacenes_Existencias()
        Assert.True(ex.BuscarPar("00001", "0000000001"))
        Assert.Equal(9.0, ex.Existencias)
        Assert.Equal(2.0, ex.StockMinimo)
        AlbaranesRecibidos_Cab.ProcesarExistencias(cod, "00001", "S"c)
        ex.BuscarPar("00001", "0000000001")
        Assert.Equal(0.0, ex.Existencias)
        Dim todas As New Almacenes_Existencias()
        Assert.True(todas.SeleccionarExistencias("00001"))
        Assert.Equal(1, todas.NumRegistros())
        ' the movements listing keeps to its date range
        Nueva(New Almacenes(), "CodAlmacen", "00009", "DescripcionAlmacen", "Pasillo")
        For n As Integer = 1 To 2
            ' The two movements are dated 5 March (n = 1) and 5 May (n = 2), so only one falls
            ' inside the March listing.
            Nueva(New Almacenes_EST(), "CodAlmacen", "00009", "Linea", n, "Producto", "0000000001", "Cantidad", 1.0, "Fecha", New Date(2024, 2 * n + 1, 5), "Tipo", "E")
        Next
        Dim marzo As New TablaBD_SQL(FuncionesBD.ConexionSQL, Almacenes_EST.SQL_Listado("00009", New Date(2024, 3, 1), New Date(2024, 3, 31), "E", "", ""))
        Assert.Equal(1, marzo.NumRegistros())
    End Sub
End Class

<Collection("BaseDatos")>
Public Class CajasTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L40_CashSessionTotalsByPaymentType()
        Nueva(New Cajas(), "CodCaja", "001", "Descripcion", "RECEPCION")
        Dim caja As New Cajas_Cab()
        Dim cod = caja.SiguienteCodigo("001", New Date(2024, 3, 4, 9, 5, 0))
        ' The code is the till 001, the opening date as ddMMyyyy (04032024) and the time as HHmm
        ' (0905).
        Assert.Equal("001040320240905", cod)
        Nueva(New Cajas_Cab(), "CodCajaCab", cod, "FechaApertura", New Date(2024, 3, 4, 9, 5, 0), "Cerrada", False, "CambioInicial", 50D)
        ' The session row was stored without a CodCaja column, yet CodCaja reads 001, the first
        ' three characters of its code.
        Assert.True(caja.SeleccionarCajaActiva("001"))
        Assert.Equal("001", caja.CodCaja)
        Assert.True(caja.AnotarLineaCajaAbierta("VISITA 1", 30D, "VISITA", "1", 1, 1))
        Assert.True(caja.AnotarLineaCajaAbierta("VISITA 2", 20D, "VISITA", "2", 1, 2))
        ' The last argument is the payment type; this -10 exit is under type 1, beside the 30
        ' entry.
        Assert.True(caja.AnotarLineaCajaAbierta("COMPRA", -10D, "", "", 0, 1))
        Dim lin As New Cajas_Lin()
        Assert.Equal(30D, lin.TotalEntradas(cod, 1))
        ' Exits keep their negative sign in the total.
        Assert.Equal(-10D, lin.TotalSalidas(cod, 1))
        Assert.Equal(20D, lin.TotalEntradas(cod, 2))
        Assert.Equal(0D, lin.TotalSalidas(cod, 2))
        Assert.True(lin.BuscarPar(cod, 3))
    End Sub
End Class

<Collection("BaseDatos")>
Public Class BonosTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L41_VoucherSessionsUsed_ValuePerSession_AndAnExtension()
        Nueva(New Bonos(), "CodBono", 1, "Descripcion", "10 SESIONES", "Fecha", Date.Today, "FechaCaducidad", Date.Today.AddDays(90),
              "Caduca", True, "NumeroSesiones", 10.0, "SesionesUsadas", 0.0, "Precio", 120D, "Pagado", 0D, "CodPaciente", "PAC0000001")
        Nueva(New TiposBono(), "CodTipoBono", "5", "Descripcion", "5 SESIONES", "DiasValidez", 30, "Caduca", True, "NumSesiones", 5.0, "Precio", 50D)
        ' TiposBono.SQL_Listado is run as plain SQL through a new table object, and it returns at
        ' least the row just added.
        Assert.True(New TablaBD_SQL(FuncionesBD.ConexionSQL, TiposBono.SQL_Listado()).NumRegistros() > 0)
        Dim usos As New Bonos_Usos()
        ' AñadirUso returns the new use line, numbered 1 and then 2 for the voucher.
        Assert.Equal(1, usos.AñadirUso(1, Date.Today, "PAC0000001", 7, 1.0))
        Assert.Equal(2, New Bonos_Usos().AñadirUso(1, Date.Today, "PAC0000001", 8, 1.5))
        Dim b As New Bonos()
        b.ActualizarSesionesUsadas(1)
        Assert.True(b.BuscarPorCP(1))
        ' Sessions used add up, fractions included: 1.0 + 1.5 = 2.5.
        Assert.Equal(2.5, b.SesionesUsadas)
        ' A price of 120 over 10 sessions gives 12 for the visit that used one session.
        Assert.Equal(12D, b.ImporteBonoVisita(7))
        ' For a visit with no use of this voucher the result is -100.
        Assert.Equal(-100D, b.ImporteBonoVisita(9))

        ' The added 5 sessions, the extra 50 and the 30-day expiry all match the TiposBono row
        ' coded 5.
        Assert.True(CBool(b.AmpliarBono(1, 5)))
        b.BuscarPorCP(1)
        Assert.Equal(15.0, b.NumeroSesiones)
        Assert.Equal(170D, b.Precio)
        ' The expiry is now 30 days from today, replacing the earlier 90 days rather than adding
        ' to them.
        Assert.Equal(Date.Today.AddDays(30), b.FechaCaducidad)
    End Sub
End Class
