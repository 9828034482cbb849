' L10: address labels and product labels on a 62 x 29 mm label (size code 6), printed to the CUPS PDF printer.
<Collection("BaseDatos")>
Public Class EtiquetasTests
    Implements IClassFixture(Of BaseDatos)

    ''' <summary>
    ''' Width and Heigh are the millimetre sizes in hundredths of an inch: 62 / 25.4 ≈ 2.44 in and
    ''' 29 / 25.4 ≈ 1.14 in.
    ''' </summary>
    Private Shared ReadOnly Etiqueta As New TablasAPP.JR.Registros.EtiquetaBrother With {
        .CodTamaño = 6, .Descripcion = "62x29", .AnchoMM = 62, .AltoMM = 29, .Width = 244, .Heigh = 114}

    ''' <summary>
    ''' Returns early when PAC0000001 exists. Otherwise the common data, the supplier, the creditor,
    ''' VAT type G and product P0001 are inserted.
    ''' </summary>
    Public Sub New()
        If New Clientes().BuscarPorCP("PAC0000001") Then Return
        DatosComunes()
        Nueva(New Proveedores(), "CodProveedor", "PRO001", "RazonSocial", "Suministros Levante", "NombreComercial", "Levante",
              "Direccion", "Poligono 4", "Poblacion", "46001", "CodigoPostal", "46001")
        Nueva(New Acreedores(), "CodAcreedor", "ACR001", "RazonSocial", "Asesoria Mar", "NombreComercial", "Mar",
              "Direccion", "Avenida del Puerto 9", "Poblacion", "46001", "CodigoPostal", "46001")
        Nueva(New TiposIVA(), "CodTipoIVA", "G", "DescripcionTipoIVA", "General", "TipoIVA", 21.0, "TipoRE", 0.0)
        Nueva(New Productos(), "Codigo", "P0001", "DescripcionProducto", "Crema de arnica", "TipoIVARepercutido", "G", "PrecioVenta", 10D)
    End Sub

    <Fact>
    Public Sub L10_AddressLabels_OfCustomerSupplierAndCreditor()
        Dim imp As New ClasesImpresion.Imprimir("ELREVO")
        ' Paginas collapses line breaks into single spaces, so each label's lines read as one
        ' string. Town code 46001 resolves to Valencia, and the customer's label also carries the
        ' province name.
        Assert.Contains("Ana Gil Soler Plaza Nueva 3 46001 Valencia Valencia",
                        Paginas(Sub() imp.EtiquetaCliente("PAC0000001", 1, False, Impresora, Etiqueta, 10)).Single())
        Assert.Contains("Suministros Levante Poligono 4 46001 Valencia",
                        Paginas(Sub() imp.EtiquetaProveedor("PRO001", 1, False, Impresora, Etiqueta, 10)).Single())
        Assert.Contains("Asesoria Mar Avenida del Puerto 9 46001 Valencia",
                        Paginas(Sub() imp.EtiquetaAcreedor("ACR001", 1, False, Impresora, Etiqueta, 10)).Single())
        ' the label's own paper size, 62 x 29 mm, reaches the printer
        Dim ultimo = New IO.DirectoryInfo(IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")).GetFiles("*.pdf").OrderBy(Function(f) f.LastWriteTime).Last()
        ' 62 mm and 29 mm at 72 points per inch come to about 175.7 and 82.2 points, which pdfinfo
        ' is expected to report as 175 x 82.
        Assert.Contains("175 x 82 pts", Ejecutar("pdfinfo", """" & ultimo.FullName & """"))
    End Sub

    <Fact>
    Public Sub L10_ProductPriceAndSerialNumberLabels_OneLabelEach()
        ' Their text is drawn into boxes and the code as a barcode picture, which pdftotext can't read (README).
        Dim imp As New ClasesImpresion.Imprimir("ELREVO")
        ' Only the page count is checked here: each call must produce exactly one page.
        Assert.Single(Paginas(Sub() imp.EtiquetaProductoPrecio("P0001", 1, False, Impresora, Etiqueta, 10)))
        Assert.Single(Paginas(Sub() imp.EtiquetaProductoNS("P0001", 1, False, Impresora, Etiqueta, 10, "SN-4411")))
    End Sub
End Class
