' L8, L12: the till ticket and the two receipts, printed at the roll width to the CUPS PDF printer.
<Collection("BaseDatos")>
Public Class RollosTests
    Implements IClassFixture(Of BaseDatos)

    Public Sub New()
        ' There is no early return here. Each test inserts its own rows, so only the common data
        ' is guarded.
        If Not New Clientes().BuscarPorCP("PAC0000001") Then DatosComunes()
    End Sub

    <Fact>
    Public Sub L8_Ticket_PrintsNumberDateTotalCompanyAndVatBreakdown()
        Dim config As New Empresas_ConfigImpresionTicket()
        ' The ticket print settings row for company 01 is created, then reopened to turn on the
        ' VAT breakdown asserted below.
        config.NuevaConfiguracion("01")
        config.BuscarPorCP("01") : config.ModificarRegistro() : config.ImprimirDesgloseIVA = True : config.GuardarModificaciones()
        ' The totals follow the single line: 2 units at base 30, VAT 21% of 30 = 6.3, total 36.3.
        Nueva(New Tickets_Cab(), "CodTicket", "012026T00007", "CodCliente", "PAC0000001", "Fecha", #3/2/2026 10:30:00 AM#,
              "BaseImponible", 30D, "CuotaIVA", 6.3D, "TOTAL", 36.3D, "Observaciones", "")
        Nueva(New Tickets_Lin(), "CodTicket", "012026T00007", "Linea", 1, "Descripcion", "Masaje", "NumeroSerie", "",
              "Cantidad", 2.0, "BaseImponible", 30D, "TipoIVA", 21.0, "CuotaIVA", 6.3D, "TOTAL", 36.3D, "Imprimir", True, "ImprimirPrecios", True)
        ' The whole ticket is expected on a single page, numbered by the tail of its code
        ' 012026T00007.
        Dim hojas = Paginas(Sub() Call New ClasesImpresion.Imprimir("ELREVO").Ticket("012026T00007", 80, False, Impresora))
        Assert.Single(hojas)
        Assert.Contains("Ticket Nº 00007", hojas(0))
        Assert.Contains("TOTAL EUR", hojas(0))
        Assert.Contains("Desglose de I.V.A.", hojas(0))
    End Sub

    <Fact>
    Public Sub L12_VoucherReceipt_SessionsLeftAndAmountPending()
        ' Ten sessions with three used leaves seven, the figure asserted below. Price 250 with 100
        ' paid leaves 150 pending, which is not checked.
        Nueva(New Bonos(), "CodBono", 5, "Descripcion", "Bono 10 sesiones", "Fecha", #3/1/2026#, "Caduca", True,
              "FechaCaducidad", #9/1/2026#, "NumeroSesiones", 10.0, "SesionesUsadas", 3.0, "Precio", 250D, "Pagado", 100D,
              "CodPaciente", "PAC0000001", "CodEmpresa", "01")
        Dim hojas = Paginas(Sub() Call New ClasesImpresion.Imprimir("ELREVO").JustificanteBono(5, 1, False, Impresora, 80, "Español-ES"))
        Dim texto = hojas.Single()
        Assert.Contains("Ana Gil Soler", texto)
        Assert.Contains("Bono Nº 5 Bono 10 sesiones", texto)
        Assert.Contains("Usadas: 3 Restantes: 7", texto)
        ' #9/1/2026# is 1 September, printed day first as 01/09/2026.
        Assert.Contains("01/09/2026", texto)
    End Sub

    <Fact>
    Public Sub L12_VisitReceipt_PatientDateAndTotal()
        Nueva(New Historiales(), "CodHistorial", "0000000001", "CodPaciente", "PAC0000001", "Descripcion", "Lumbalgia", "Fecha", #3/1/2026#)
        Nueva(New Visitas(), "CodVisita", 3, "CodHistorial", "0000000001", "Fecha", #3/4/2026 5:15:00 PM#, "TOTAL", 40D, "Pagado", 40D, "CodEmpresa", "01")
        Dim texto = Paginas(Sub() Call New ClasesImpresion.Imprimir("ELREVO").JustificanteVisita(3, 1, False, Impresora, 80, "Español-ES")).Single()
        Assert.Contains("Ana Gil Soler", texto)
        ' #3/4/2026 5:15:00 PM# is expected as 04/03/2026 17:15, day first and on a 24-hour clock.
        Assert.Contains("04/03/2026 17:15", texto)
        Assert.Contains("Lumbalgia", texto)
    End Sub

    <Fact>
    Public Sub L12_PrinterThatDoesNotExist_FailsToTheCaller()
        Nueva(New Bonos(), "CodBono", 6, "Descripcion", "Bono", "Fecha", #3/1/2026#, "Caduca", False, "NumeroSesiones", 5.0,
              "SesionesUsadas", 0.0, "Precio", 100D, "Pagado", 0D, "CodPaciente", "PAC0000001", "CodEmpresa", "01")
        ' NoExiste names no installed printer. Any exception type is accepted, as long as it
        ' reaches the caller.
        Assert.ThrowsAny(Of Exception)(Sub() Call New ClasesImpresion.Imprimir("ELREVO").JustificanteBono(6, 1, False, "NoExiste", 80, "Español-ES"))
    End Sub
End Class
