' L7: a goods-received note and a supplier order of supplier PRO001, printed to the CUPS PDF printer.
<Collection("BaseDatos")>
Public Class ComprasTests
    Implements IClassFixture(Of BaseDatos)

    ''' <summary>
    ''' The constructor runs before every test, so finding supplier PRO001 means these rows were
    ''' already written and they are not inserted again.
    ''' </summary>
    Public Sub New()
        If New Proveedores().BuscarPorCP("PRO001") Then Return
        DatosComunes()
        Nueva(New Proveedores(), "CodProveedor", "PRO001", "CIF", "B87654321", "RazonSocial", "Suministros Levante",
              "Direccion", "Poligono 4", "Poblacion", "46001", "CodigoPostal", "46001")
        ' The received note and the supplier order get the same contents, each under its own
        ' tables and its own code.
        Documento(New AlbaranesRecibidos_Cab(), New AlbaranesRecibidos_Lin(), "CodAlbaran", "012026A00008")
        Documento(New PedidosProveedores_Cab(), New PedidosProveedores_Lin(), "CodPedido", "012026A00009")
    End Sub

    ' One line of 4 x 10 + 21% VAT, supplier number AR-55.
    Private Shared Sub Documento(cab As ElreVo.BD.TablaBD_SQL, lin As ElreVo.BD.TablaBD_SQL, clave As String, codigo As String)
        ' The header totals match the single line: base 4 x 10 = 40, VAT 21% of 40 = 8.4, total
        ' 48.4. NumeroProveedor AR-55 is the supplier's own document number.
        Nueva(cab, clave, codigo, "CodProveedor", "PRO001", "Fecha", #3/6/2026#, "NumeroProveedor", "AR-55",
              "FechaProveedor", #3/6/2026#, "BaseImponible", 40D, "CuotaIVA", 8.4D, "TOTAL", 48.4D, "Observaciones", "")
        Nueva(lin, clave, codigo, "Linea", 1, "CodProdServPro", "X-1", "Descripcion", "Vendas", "Cantidad", 4.0,
              "Precio", 10D, "TipoDto", 0.0, "BaseImponible", 40D, "TipoIVA", 21.0, "CuotaIVA", 8.4D, "Imprimir", True, "ImprimirPrecios", True)
    End Sub

    <Fact>
    Public Sub L7_GoodsReceivedNote_SupplierNumberAndSupplier()
        ' The received note is expected to be headed with the supplier's number AR-55, not its own
        ' code 012026A00008, and to show the supplier's CIF.
        Dim texto = Paginas(Sub() Call New ClasesImpresion.Imprimir("ELREVO").AlabaranRecibido("012026A00008", 1, False, Impresora)).Single()
        Assert.Contains("Albarán Nº AR-55", texto)
        Assert.Contains("B87654321", texto)
    End Sub

    <Fact>
    Public Sub L7_SupplierOrder_NumberSupplierAndTotalHeading()
        Dim texto = Paginas(Sub() Call New ClasesImpresion.Imprimir("ELREVO").PedidoProveedor("012026A00009", 1, False, Impresora)).Single()
        ' Unlike the note, the order is expected to show the tail of its own code 012026A00009 as
        ' A00009.
        Assert.Contains("Pedido Nº A00009", texto)
        Assert.Contains("B87654321", texto)
        Assert.Contains("TOTAL PEDIDO EUR", texto)
    End Sub
End Class
