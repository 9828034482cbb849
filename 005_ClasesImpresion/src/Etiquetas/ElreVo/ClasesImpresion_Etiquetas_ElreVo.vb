' Prints address labels for customers, suppliers and creditors, and price labels for products, on
' a page sized from an EtiquetaBrother record. Each class owns one PrintDocument whose PrintPage
' event is wired in its constructor. The public Imprimir method sets the paper, printer, copy
' count and orientation, loads the record for the given identifier into its table object and
' rebuilds FontCliente at the requested size. It then either opens a preview form or prints
' directly. The PrintPage handler switches to millimetres and draws one page purely from the state
' Imprimir left in the fields, so that lookup must happen before printing starts.
Imports ClasesImpresion.Etiquetas
Imports FormsBase
Imports TablasAPP

Namespace Etiquetas.ElreVo
    ''' <summary>
    ''' Customer address label. The address block changes with the customer's TipoCliente; province
    ''' and population are resolved while the page is drawn.
    ''' </summary>
    Public Class DireccionCliente
        ''' <summary>
        ''' Holds the customer record that Imprimir loads and ImprimirDatosDocumento reads while
        ''' drawing, so its state carries over between the two calls.
        ''' </summary>
        Private CLI As New VALLAREN.Tablas.Clientes
        Private PROVINCIAS As New VALLAREN.Tablas.Provincias
        Private POBLACIONES As New VALLAREN.Tablas.Poblaciones
        Private Vista As PrintPreviewDialog
        Private SelImp As PrintDialog
        Private PS As Drawing.Printing.PrinterSettings
        Private Imp As New Drawing.Printing.PrintDocument
        Private Texto As String
        Private bNegra As Brush = Brushes.Black
        Private bGris As Brush = Brushes.LightGray
        Private bMarina As Brush = Brushes.Navy
        ''' <summary>
        ''' A pen width of 0 draws the thinnest line the device allows, whatever the page unit is.
        ''' </summary>
        Private lNegro As Pen = New Pen(Color.Black, 0)
        Private lVioleta As Pen = New Pen(Color.DarkViolet, 0)
        ''' <summary>
        ''' Font sizes are fixed in points by GraphicsUnit.Point, so they stay the same when the
        ''' page unit becomes millimetres.
        ''' </summary>
        Private FontCodigo As Font = New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
        Private FontDescripcion As Font = New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
        Private FontCliente As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
        Private FontDatosDoc As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
        Private FontLin1 As Font = New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
        Private FontLin2 As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
        Private FontTOT As Font = New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
        Private FontLogo As Font = New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
        Private FontDir As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
        Private FormatoT As StringFormat
        Private TamFuente As SizeF
        Private RecImp As RectangleF

        ''' <summary>
        ''' Records whether the current run is a preview or a direct print.
        ''' </summary>
        Private ImprimiendoVP As Boolean = False
        ''' <summary>
        ''' Drawing offsets, read as millimetres once PageUnit is set. At 0 the text starts at the
        ''' page's top-left corner.
        ''' </summary>
        Private Xini As Integer = 0
        Private Yini As Integer = 0
        Private pEtiqueta As VALLAREN.Registros.EtiquetaBrother

        Public Sub New()
            ' The handler is attached once per instance, so calling Imprimir several times on the
            ' same object reuses this PrintDocument and does not add duplicate handlers.
            AddHandler Imp.PrintPage, AddressOf ImprimirPagina
        End Sub

        Private Sub ImprimirPagina(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            ' Every coordinate and the 5-unit line step below are millimetres only because of this
            ' line; fonts stay in points.
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            ImprimirDatosDocumento(e.Graphics, 1)

            ' Each print job produces a single page. Repeated labels come from
            ' PrinterSettings.Copies set in Imprimir, not from extra pages.
            e.HasMorePages = False
        End Sub

        ''' <summary>
        ''' Draws the address block line by line. Renglon is the current baseline in mm and moves
        ''' down 5 mm after each line except the last.
        ''' </summary>
        Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
            FormatoT = New StringFormat : FormatoT.Alignment = StringAlignment.Near
            TamFuente = G.MeasureString("F", FontCliente)

            ' Local copies shadow the fields, so per-page adjustments can be added here without
            ' changing the stored offsets.
            Dim Xini As Integer = Me.Xini + 0
            Dim Yini As Integer = Me.Yini + 0
            Dim Renglon As Integer = Yini

            ' The lookups are chained and must run in this order: the province key comes from the
            ' population record that the first lookup loads. They run again every time the page is
            ' rendered, for example on each preview refresh.
            Call POBLACIONES.BuscarPorCP(CLI.Poblacion)
            Call PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

            ' With both offsets at 0, a "MUT" customer prints at 0, 5, 10, 15 and 20 mm (two name
            ' lines and three address lines). "PAC" prints one combined name line, so the address
            ' starts at 5 mm. Any other type prints no name, and the address starts at 0 mm.
            If CLI.TipoCliente = "MUT" Then
                G.DrawString(CLI.NombreComercial, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
                G.DrawString(CLI.RazonSocial, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            ElseIf CLI.TipoCliente = "PAC" Then
                G.DrawString(CLI.Nombre + " " + CLI.Apellidos, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            ElseIf CLI.TipoCliente = "CON" Then
                G.DrawString(CLI.NombreComercial, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
                G.DrawString(CLI.RazonSocial, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            End If
            ' The address, postcode with population, and province are printed for every customer
            ' type.
            G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            G.DrawString(CLI.CodigoPostal + " " + POBLACIONES.Poblacion, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            ' Renglon is not advanced here, because nothing is drawn after the province line.
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, Xini, Renglon)
        End Sub
        ''' <summary>
        ''' Sets up the job and then prints or previews it. Etiqueta is kept in pEtiqueta, and the
        ''' customer lookup and the font must be ready before Print or the preview fires PrintPage,
        ''' because the handler reads only the fields.
        ''' </summary>
        Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal Etiqueta As VALLAREN.Registros.EtiquetaBrother, ByVal TamFuente As Integer)
            pEtiqueta = Etiqueta
            Dim PagSistema As New System.Drawing.Printing.PrinterSettings()
            ' PaperSize takes width and height in hundredths of an inch, so Etiqueta.Width and
            ' Heigh must be in those units. A 62 mm side, for example, is 244.
            Dim PagPers As New Printing.PaperSize("mio" + Etiqueta.Descripcion, Etiqueta.Width, Etiqueta.Heigh)
            PagSistema.DefaultPageSettings.PaperSize = PagPers
            ' An empty string keeps the default printer chosen by the new PrinterSettings.
            ' Impresora must not be Nothing, because Length is read on it.
            If Impresora.Length > 0 Then
                PagSistema.PrinterName = Impresora
            End If
            ' CShort throws an OverflowException when Copias is above 32767.
            PagSistema.Copies = CShort(Copias)
            ' The paper size is set on both the settings and the document's default page settings.
            ' The page handed to PrintPage comes from DefaultPageSettings.
            Imp.PrinterSettings = PagSistema
            Imp.DefaultPageSettings.PaperSize = PagPers
            Imp.DefaultPageSettings.Landscape = Etiqueta.ImprimirApaisado
            ' Loads the customer whose fields the page handler draws. It is called on every
            ' Imprimir, so each job reflects the identifier passed in.
            CLI.BuscarPorCP(Identificador)

            ' The Integer parameter TamFuente shadows the SizeF field of the same name, so this
            ' line uses the caller's point size. A size of 14 pt is already about 4.9 mm, so
            ' larger sizes crowd the fixed 5 mm line step.
            FontCliente.Dispose()
            FontCliente = New Font("MS SANS SERIF", TamFuente, FontStyle.Regular, GraphicsUnit.Point)
            ' The preview form receives the same PrintDocument, so it renders through
            ' ImprimirPagina as well. The form is disposed once ShowDialog returns.
            If VP Then
                ImprimiendoVP = True
                Dim VistaPrevia As New TfrmVistaPrevia(Imp)
                VistaPrevia.ShowDialog()
                VistaPrevia.Dispose()
            Else
                ImprimiendoVP = False
                Imp.Print()
            End If
        End Sub

    End Class
    ''' <summary>
    ''' Supplier address label. It uses the same setup and flow as DireccionCliente, but has no type
    ''' branch.
    ''' </summary>
    Public Class DireccionProveedor
        ''' <summary>
        ''' Supplier record loaded by Imprimir and read at draw time.
        ''' </summary>
        Private CLI As New VALLAREN.Tablas.Proveedores
        Private PROVINCIAS As New VALLAREN.Tablas.Provincias
        Private POBLACIONES As New VALLAREN.Tablas.Poblaciones
        Private Vista As PrintPreviewDialog
        Private SelImp As PrintDialog
        Private PS As Drawing.Printing.PrinterSettings
        Private Imp As New Drawing.Printing.PrintDocument
        Private Texto As String
        Private bNegra As Brush = Brushes.Black
        Private bGris As Brush = Brushes.LightGray
        Private bMarina As Brush = Brushes.Navy
        Private lNegro As Pen = New Pen(Color.Black, 0)
        Private lVioleta As Pen = New Pen(Color.DarkViolet, 0)
        Private FontCodigo As Font = New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
        Private FontDescripcion As Font = New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
        Private FontCliente As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
        Private FontDatosDoc As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
        Private FontLin1 As Font = New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
        Private FontLin2 As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
        Private FontTOT As Font = New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
        Private FontLogo As Font = New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
        Private FontDir As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
        Private FormatoT As StringFormat
        Private TamFuente As SizeF
        Private RecImp As RectangleF

        Private ImprimiendoVP As Boolean = False
        Private Xini As Integer = 0
        Private Yini As Integer = 0
        Private pEtiqueta As VALLAREN.Registros.EtiquetaBrother

        Public Sub New()
            AddHandler Imp.PrintPage, AddressOf ImprimirPagina
        End Sub

        Private Sub ImprimirPagina(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            ImprimirDatosDocumento(e.Graphics, 1)

            e.HasMorePages = False
        End Sub

        Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
            FormatoT = New StringFormat : FormatoT.Alignment = StringAlignment.Near
            TamFuente = G.MeasureString("F", FontCliente)

            Dim Xini As Integer = Me.Xini + 0
            Dim Yini As Integer = Me.Yini + 0
            Dim Renglon As Integer = Yini

            ' Population first, then province from its CodProvincia. Reversing the order would
            ' look up the province with a stale key.
            Call POBLACIONES.BuscarPorCP(CLI.Poblacion)
            Call PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

            ' Always prints five lines: with a zero offset they sit at 0, 5, 10, 15 and 20 mm. An
            ' empty trade name still uses its 5 mm slot.
            G.DrawString(CLI.NombreComercial, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            G.DrawString(CLI.RazonSocial, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            G.DrawString(CLI.CodigoPostal + " " + POBLACIONES.Poblacion, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, Xini, Renglon)
        End Sub
        ''' <summary>
        ''' Same steps as the customer version. Its lookup fills the supplier record that
        ''' ImprimirDatosDocumento reads.
        ''' </summary>
        Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal Etiqueta As VALLAREN.Registros.EtiquetaBrother, ByVal TamFuente As Integer)
            pEtiqueta = Etiqueta
            Dim PagSistema As New System.Drawing.Printing.PrinterSettings()
            Dim PagPers As New Printing.PaperSize("mio" + Etiqueta.Descripcion, Etiqueta.Width, Etiqueta.Heigh)
            PagSistema.DefaultPageSettings.PaperSize = PagPers
            If Impresora.Length > 0 Then
                PagSistema.PrinterName = Impresora
            End If
            PagSistema.Copies = CShort(Copias)
            Imp.PrinterSettings = PagSistema
            Imp.DefaultPageSettings.PaperSize = PagPers
            Imp.DefaultPageSettings.Landscape = Etiqueta.ImprimirApaisado
            ' Must run before printing, since the page handler draws from this record.
            CLI.BuscarPorCP(Identificador)

            ' Same shadowing as the other classes: TamFuente here is the Integer point size from
            ' the caller.
            FontCliente.Dispose()
            FontCliente = New Font("MS SANS SERIF", TamFuente, FontStyle.Regular, GraphicsUnit.Point)
            If VP Then
                ImprimiendoVP = True
                Dim VistaPrevia As New TfrmVistaPrevia(Imp)
                VistaPrevia.ShowDialog()
                VistaPrevia.Dispose()
            Else
                ImprimiendoVP = False
                Imp.Print()
            End If
        End Sub

    End Class
    ''' <summary>
    ''' Creditor address label, built the same way as the supplier label but reading the creditor
    ''' table.
    ''' </summary>
    Public Class DireccionAcreedor
        ''' <summary>
        ''' Creditor record filled by Imprimir and drawn by ImprimirDatosDocumento.
        ''' </summary>
        Private CLI As New VALLAREN.Tablas.Acreedores
        Private PROVINCIAS As New VALLAREN.Tablas.Provincias
        Private POBLACIONES As New VALLAREN.Tablas.Poblaciones
        Private Vista As PrintPreviewDialog
        Private SelImp As PrintDialog
        Private PS As Drawing.Printing.PrinterSettings
        Private Imp As New Drawing.Printing.PrintDocument
        Private Texto As String
        Private bNegra As Brush = Brushes.Black
        Private bGris As Brush = Brushes.LightGray
        Private bMarina As Brush = Brushes.Navy
        Private lNegro As Pen = New Pen(Color.Black, 0)
        Private lVioleta As Pen = New Pen(Color.DarkViolet, 0)
        Private FontCodigo As Font = New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
        Private FontDescripcion As Font = New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
        Private FontCliente As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
        Private FontDatosDoc As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
        Private FontLin1 As Font = New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
        Private FontLin2 As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
        Private FontTOT As Font = New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
        Private FontLogo As Font = New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
        Private FontDir As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
        Private FormatoT As StringFormat
        Private TamFuente As SizeF
        Private RecImp As RectangleF

        Private ImprimiendoVP As Boolean = False
        Private Xini As Integer = 0
        Private Yini As Integer = 0
        Private pEtiqueta As VALLAREN.Registros.EtiquetaBrother

        Public Sub New()
            AddHandler Imp.PrintPage, AddressOf ImprimirPagina
        End Sub

        Private Sub ImprimirPagina(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            ImprimirDatosDocumento(e.Graphics, 1)

            e.HasMorePages = False
        End Sub

        Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
            FormatoT = New StringFormat : FormatoT.Alignment = StringAlignment.Near
            TamFuente = G.MeasureString("F", FontCliente)

            Dim Xini As Integer = Me.Xini + 0
            Dim Yini As Integer = Me.Yini + 0
            Dim Renglon As Integer = Yini

            ' The province key comes from the population loaded just before, so these two calls
            ' cannot be swapped.
            Call POBLACIONES.BuscarPorCP(CLI.Poblacion)
            Call PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

            G.DrawString(CLI.NombreComercial, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            G.DrawString(CLI.RazonSocial, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            G.DrawString(CLI.CodigoPostal + " " + POBLACIONES.Poblacion, FontCliente, Brushes.Black, Xini, Renglon) : Renglon += 5
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, Xini, Renglon)
        End Sub
        ''' <summary>
        ''' Configures the page, loads the creditor and rebuilds the font before any PrintPage event
        ''' can run.
        ''' </summary>
        Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal Etiqueta As VALLAREN.Registros.EtiquetaBrother, ByVal TamFuente As Integer)
            pEtiqueta = Etiqueta
            Dim PagSistema As New System.Drawing.Printing.PrinterSettings()
            Dim PagPers As New Printing.PaperSize("mio" + Etiqueta.Descripcion, Etiqueta.Width, Etiqueta.Heigh)
            PagSistema.DefaultPageSettings.PaperSize = PagPers
            If Impresora.Length > 0 Then
                PagSistema.PrinterName = Impresora
            End If
            PagSistema.Copies = CShort(Copias)
            Imp.PrinterSettings = PagSistema
            Imp.DefaultPageSettings.PaperSize = PagPers
            Imp.DefaultPageSettings.Landscape = Etiqueta.ImprimirApaisado
            ' The page handler has no identifier of its own, so it relies on this lookup.
            CLI.BuscarPorCP(Identificador)

            FontCliente.Dispose()
            FontCliente = New Font("MS SANS SERIF", TamFuente, FontStyle.Regular, GraphicsUnit.Point)
            If VP Then
                ImprimiendoVP = True
                Dim VistaPrevia As New TfrmVistaPrevia(Imp)
                VistaPrevia.ShowDialog()
                VistaPrevia.Dispose()
            Else
                ImprimiendoVP = False
                Imp.Print()
            End If
        End Sub

    End Class
    ''' <summary>
    ''' Product price label. It draws a barcode of the product code, the description and a price
    ''' calculated from the product's VAT type. The layout is chosen by the label's size code.
    ''' </summary>
    Public Class ProductoPrecio
        ''' <summary>
        ''' Product record loaded by Imprimir. DATOS.Codigo feeds the barcode, and PrecioVenta with
        ''' TipoIVARepercutido feed the price.
        ''' </summary>
        Private DATOS As New VALLAREN.Tablas.Productos
        Private IVAS As New VALLAREN.Tablas.TiposIVA
        Private Vista As PrintPreviewDialog
        Private SelImp As PrintDialog
        Private PS As Drawing.Printing.PrinterSettings
        Private Imp As New Drawing.Printing.PrintDocument
        Private Texto As String
        Private bNegra As Brush = Brushes.Black
        Private bGris As Brush = Brushes.LightGray
        Private bMarina As Brush = Brushes.Navy
        Private lNegro As Pen = New Pen(Color.Black, 0)
        Private lVioleta As Pen = New Pen(Color.DarkViolet, 0)
        Private FontCodigo As Font = New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
        Private FontDescripcion As Font = New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
        Private FontCliente As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
        Private FontDatosDoc As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
        Private FontLin1 As Font = New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
        Private FontLin2 As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
        Private FontTOT As Font = New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
        Private FontLogo As Font = New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
        Private FontDir As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
        ''' <summary>
        ''' Price fonts: 20 pt for the wide layout and 14 pt for the narrow one.
        ''' </summary>
        Private FontPrecio1 As Font = New Font("MS SANS SERIF", 20, FontStyle.Regular, GraphicsUnit.Point)
        Private FontPrecio2 As Font = New Font("MS SANS SERIF", 14, FontStyle.Regular, GraphicsUnit.Point)
        Private FormatoT As StringFormat
        Private TamFuente As SizeF
        Private RecImp As RectangleF

        Private ImprimiendoVP As Boolean = False
        Private Xini As Integer = 0
        Private Yini As Integer = 0
        Private pEtiqueta As VALLAREN.Registros.EtiquetaBrother

        Public Sub New()
            AddHandler Imp.PrintPage, AddressOf ImprimirPagina
        End Sub

        Private Sub ImprimirPagina(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            ' Size code 6 selects the 62x29 layout and 1 selects the 17x54 layout. Any other code
            ' draws nothing, but a blank page is still emitted.
            Select Case pEtiqueta.CodTamaño
                Case 6
                    ImprimirEtiqueta62x29(e.Graphics, 1)
                Case 1
                    ImprimirEtiqueta17x54(e.Graphics, 1)
            End Select
            e.HasMorePages = False
        End Sub

        ''' <summary>
        ''' Wide layout in mm: the barcode fills 0–32 x 0–15 at the left, the price is right-aligned
        ''' in 33–60 x 0–20, and the centred description spans 0–60 starting at 16 mm.
        ''' </summary>
        Private Sub ImprimirEtiqueta62x29(ByRef G As Graphics, ByVal NumPagina As Integer)
            FormatoT = New StringFormat : FormatoT.Alignment = StringAlignment.Center
            TamFuente = G.MeasureString("F", FontCliente)
            Dim BarCode As New C1.Win.C1BarCode.C1BarCode
            BarCode.CodeType = 2
            BarCode.Text = DATOS.Codigo
            BarCode.ShowText = True

            Dim Xini As Integer = Me.Xini + 0
            Dim Yini As Integer = Me.Yini + 0

            ' The barcode image is stretched into a 32 x 15 mm box whatever its pixel size, then
            ' the control is disposed once drawn.
            G.DrawImage(BarCode.Image, 0, 0, 32, 15)
            BarCode.Dispose()
            ' FormatoT is still centred here. Text that overflows the 10 mm-high rectangle is
            ' clipped to it.
            G.DrawString(DATOS.DescripcionProducto, FontCliente, Brushes.Black, New RectangleF(0, 16, 60, 10), FormatoT)

            ' The same StringFormat is switched to right alignment for the price, so it must
            ' change after the description is drawn.
            FormatoT.Alignment = StringAlignment.Far
            Dim Impuestos As New FormsBase.Financieras.Impuestos
            ' The VAT record is looked up from the product's VAT type. Its rate and the sale price
            ' as the base go into Impuestos, and TOTAL is read after CalculaSobreBase runs.
            Call IVAS.BuscarPorCP(DATOS.TipoIVARepercutido)
            Impuestos.TipoIVA = IVAS.TipoIVA
            Impuestos.Base = DATOS.PrecioVenta
            Impuestos.CalculaSobreBase()
            ' The price is right-aligned so it ends at the 60 mm edge, with the euro sign appended
            ' after formatting with Formato.Decimales.
            G.DrawString(Impuestos.TOTAL.ToString(Formato.Decimales) + " €", FontPrecio1, Brushes.Black, New RectangleF(33, 0, 27, 20), FormatoT)

        End Sub
        ''' <summary>
        ''' Narrow layout in mm: a 25 x 10 barcode at the left, the price right-aligned in 26–49 x
        ''' 0–10, and a centred 6 pt description in 0–50 x 10–16.
        ''' </summary>
        Private Sub ImprimirEtiqueta17x54(ByRef G As Graphics, ByVal NumPagina As Integer)
            FormatoT = New StringFormat : FormatoT.Alignment = StringAlignment.Center
            TamFuente = G.MeasureString("F", FontCliente)
            Dim BarCode As New C1.Win.C1BarCode.C1BarCode
            BarCode.CodeType = 2
            BarCode.Text = DATOS.Codigo
            BarCode.ShowText = True

            Dim Xini As Integer = Me.Xini + 0
            Dim Yini As Integer = Me.Yini + 0

            G.DrawImage(BarCode.Image, 0, 0, 25, 10)
            BarCode.Dispose()
            ' FontCliente is replaced with a fixed 6 pt font, so this layout ignores the size
            ' passed to Imprimir. Imprimir rebuilds it at the caller's size on the next call.
            FontCliente.Dispose()
            FontCliente = New Font("MS SANS SERIF", 6, FontStyle.Regular, GraphicsUnit.Point)
            ' The rectangle is 6 mm high, enough for about two lines at 6 pt (about 2.1 mm each);
            ' more text is clipped.
            G.DrawString(DATOS.DescripcionProducto, FontCliente, Brushes.Black, New RectangleF(0, 10, 50, 6), FormatoT)

            FormatoT.Alignment = StringAlignment.Far
            Dim Impuestos As New FormsBase.Financieras.Impuestos
            ' The price is calculated the same way as in the wide layout: VAT type lookup, base
            ' set to the sale price, then CalculaSobreBase.
            Call IVAS.BuscarPorCP(DATOS.TipoIVARepercutido)
            Impuestos.TipoIVA = IVAS.TipoIVA
            Impuestos.Base = DATOS.PrecioVenta
            Impuestos.CalculaSobreBase()
            ' The smaller price font fits the 10 mm height of this layout.
            G.DrawString(Impuestos.TOTAL.ToString(Formato.Decimales) + " €", FontPrecio2, Brushes.Black, New RectangleF(26, 0, 23, 10), FormatoT)

        End Sub
        ''' <summary>
        ''' Sets up the job like the address classes. pEtiqueta must be set before printing, because
        ''' ImprimirPagina chooses the layout from its CodTamaño.
        ''' </summary>
        Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal Etiqueta As VALLAREN.Registros.EtiquetaBrother, ByVal TamFuente As Integer)
            pEtiqueta = Etiqueta
            Dim PagSistema As New System.Drawing.Printing.PrinterSettings()
            Dim PagPers As New Printing.PaperSize("mio" + Etiqueta.Descripcion, Etiqueta.Width, Etiqueta.Heigh)
            PagSistema.DefaultPageSettings.PaperSize = PagPers
            If Impresora.Length > 0 Then
                PagSistema.PrinterName = Impresora
            End If
            PagSistema.Copies = CShort(Copias)
            Imp.PrinterSettings = PagSistema
            Imp.DefaultPageSettings.PaperSize = PagPers
            Imp.DefaultPageSettings.Landscape = Etiqueta.ImprimirApaisado
            ' Loads the product whose code, description, VAT type and price are drawn.
            DATOS.BuscarPorCP(Identificador)

            FontCliente.Dispose()
            ' The caller's size only affects the 62x29 description. The 17x54 layout replaces this
            ' font while drawing.
            FontCliente = New Font("MS SANS SERIF", TamFuente, FontStyle.Regular, GraphicsUnit.Point)
            If VP Then
                ImprimiendoVP = True
                Dim VistaPrevia As New TfrmVistaPrevia(Imp)
                VistaPrevia.ShowDialog()
                VistaPrevia.Dispose()
            Else
                ImprimiendoVP = False
                Imp.Print()
            End If
        End Sub

    End Class

End Namespace
