' L6: invoices in the five layouts, delivery note, order, quote and proforma, printed to the CUPS PDF printer: the number, the customer and the total's
' heading are read back (the amounts are drawn into boxes, which Mono leaves blank: README).
<Collection("BaseDatos")>
Public Class VentasTests
    Implements IClassFixture(Of BaseDatos)

    ''' <summary>
    ''' Returns early when PAC0000001 exists. Otherwise it inserts the invoice used by the layout
    ''' test and one invoice-layout row for each of the five templates.
    ''' </summary>
    Public Sub New()
        If New Clientes().BuscarPorCP("PAC0000001") Then Return
        DatosComunes()
        ' These extra header columns are for invoices only: nothing paid, the patient, and the
        ' reference P-77 that layout ELREVO3 prints.
        Documento(New FacturasEmitidas_Cab(), New FacturasEmitidas_Lin(), "CodFactura", "012026A00012", "Pagado", 0D,
                  "Paciente", "PAC0000001", "ParteReferencia", "P-77", "Historial", "")
        For Each plantilla In {"ELREVO", "ELREVO2", "ELREVO3", "ELREVO4", "ELREVO5"}
            ' Every layout gets the same settings: logo, payment method and amount pending are not
            ' printed, and the margins are zero.
            Nueva(New PlantillasImpresionFacturas(), "CodPlantilla", plantilla, "LogoTipo_XY", "0;0", "LogoTipo_AA", "80;40",
                  "LogoTipo_Imprimir", False, "MargenX", 0, "MargenY", 0, "NumeroFactura_Formato", 1, "Fecha_Factura_Formato", 0,
                  "FormaPago_Imprimir", False, "PendientePago_Imprimir", False, "DatosEmpresa_XY", "0;0", "DatosEmpresa_AA", "80;40")
        Next
    End Sub

    ' A sales document of the customer PAC0000001 with two lines of 75 + 21% VAT; extra header columns as name, value pairs.
    Private Shared Sub Documento(cab As ElreVo.BD.TablaBD_SQL, lin As ElreVo.BD.TablaBD_SQL, clave As String, codigo As String, ParamArray mas() As Object)
        ' The base columns come first and the extra pairs are appended with Concat, so the list
        ' keeps alternating name and value. The totals match the lines: 2 x 75 = 150, VAT 31.5,
        ' total 181.5.
        Nueva(cab, New Object() {clave, codigo, "CodCliente", "PAC0000001", "Fecha", #3/5/2026#, "BaseImponible", 150D, "CuotaIVA", 31.5D,
              "TOTAL", 181.5D, "TipoRetencion", 0.0, "Retencion", 0D, "Observaciones", "", "TrabajosRealizados", ""}.Concat(mas).ToArray())
        For i = 1 To 2
            ' Each line is 1 x 75, with VAT of 21% of 75 = 15.75 and a total of 90.75.
            Nueva(lin, clave, codigo, "Linea", i, "CodProdServ", "S" & i, "Descripcion", "Sesion " & i, "Cantidad", 1.0, "Precio", 75D,
                  "TipoDto", 0.0, "BaseImponible", 75D, "TipoIVA", 21.0, "CuotaIVA", 15.75D, "TOTAL", 90.75D, "NumeroSerie", "",
                  "Imprimir", True, "ImprimirPrecios", True)
        Next
    End Sub

    <Fact>
    Public Sub L6_Invoice_InEachOfTheFiveLayouts()
        ' The same invoice goes through each layout, and every one must give a single page with
        ' the number A-00012 from code 012026A00012 and the customer's DNI.
        For Each plantilla In {"ELREVO", "ELREVO2", "ELREVO3", "ELREVO4", "ELREVO5"}
            Dim texto = Paginas(Sub() Call New ClasesImpresion.Imprimir(plantilla).FacturaEmitida("012026A00012", 1, False, Impresora)).Single()
            Assert.Contains("Factura Nº A-00012", texto)
            Assert.Contains("12345678Z", texto)
            Assert.Contains("TOTAL FACTURA EUR", texto)
            ' Only ELREVO3 is expected to print the patient as surname, name, followed by the part
            ' reference.
            If plantilla = "ELREVO3" Then Assert.Contains("Paciente: Gil Soler, Ana Ref: P-77", texto)
        Next
    End Sub

    <Fact>
    Public Sub L6_DeliveryNoteOrderQuoteAndProforma()
        Documento(New Albaranes_Cab(), New Albaranes_Lin(), "CodAlbaran", "012026A00003")
        Documento(New Pedidos_Cab(), New Pedidos_Lin(), "CodPedido", "012026A00004")
        Documento(New Presupuestos_Cab(), New Presupuestos_Lin(), "CodPresupuesto", "012026A00005")
        Documento(New FacturasProforma_Cab(), New FacturasProforma_Lin(), "CodProforma", "012026A00006")
        Dim imp As New ClasesImpresion.Imprimir("ELREVO")
        ' Each case pairs the expected heading with its print call. The number is the tail of the
        ' document's code with no dash, unlike the invoice's A-00012.
        Dim casos = {("Albarán Nº A00003", Sub() imp.AlabaranEmitido("012026A00003", 1, False, Impresora)),
                     ("Pedido Nº A00004", Sub() imp.Pedido("012026A00004", 1, False, Impresora)),
                     ("Presupuesto Nº A00005", Sub() imp.Presupuesto("012026A00005", 1, False, Impresora)),
                     ("Proforma Nº A00006", Sub() imp.FacturaProforma("012026A00006", 1, False, Impresora))}
        For Each caso In casos
            Dim texto = Paginas(caso.Item2).Single()
            Assert.Contains(caso.Item1, texto)
            Assert.Contains("12345678Z", texto)
        Next
    End Sub
End Class
