' Prints a sales invoice on one or more pages with System.Drawing.Printing, either straight to a
' printer or through a preview dialog. Imprimir loads the template, header, lines, customer and
' company records into the shared fields, and then the PrintPage handler draws each page from
' them. Each page gets the header, the customer block, the document title and as many lines as
' fit. The cursor of the LIN field carries the position in the lines from one page to the next.
' The totals footer is drawn only on the page where the lines run out, and FormatoT and TamFuente
' are scratch state shared by every drawing routine.
Option Explicit On
Option Strict On

Imports Printing.PrintDoc2Pdf
Imports C1.Win.C1BarCode
Imports TablasAPP.JR.Tablas
Imports FormsBase
Imports System.Drawing.Printing
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Namespace Ventas.Elrevo
Public Class Facturas

    ''' <summary>
    ''' Records are held for the whole print job because PrintPage is raised once per page and each
    ''' page reads them again. The print job also keeps the LIN cursor position between pages.
    ''' </summary>
    Private ReadOnly PLANTILLA As New PlantillasImpresionFacturas
    Private ReadOnly CAB As New FacturasEmitidas_Cab
    Private ReadOnly LIN As New FacturasEmitidas_Lin
    Private ReadOnly COBROS As New FacturasEmitidas_Cobros
    Private ReadOnly EMP As New Empresas
    Private ReadOnly CLI As New Clientes
    Private ReadOnly PROVINCIAS As New Provincias
    Private ReadOnly POBLACIONES As New Poblaciones
    Private ReadOnly FP As New FormasPago

    Private ReadOnly Vista As PrintPreviewDialog
    Private ReadOnly SelImp As PrintDialog
    ''' <summary>
    ''' Margin offsets added to almost every coordinate. These defaults are replaced in Imprimir by
    ''' the margins of the selected template.
    ''' </summary>
    Private PS As PrinterSettings
    Private ReadOnly Imp As New PrintDocument

    Private Texto As String
    '---------------------------------------
    ' Tipografía Y Color
    '---------------------------------------
    Private ReadOnly bNegra As Brush = Brushes.Black
    Private ReadOnly bGris As Brush = Brushes.LightGray
    Private ReadOnly bMarina As Brush = Brushes.Navy

    Private ReadOnly lNegro As New Pen(Color.Black, 0)
    Private ReadOnly lVioleta As New Pen(Color.DarkViolet, 0)

    Private ReadOnly FontCodigo As New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
    Private ReadOnly FontDescripcion As New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
    Private ReadOnly FontCliente As New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
    Private ReadOnly FontDatosDoc As New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
    Private ReadOnly FontLin1 As New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
    Private ReadOnly FontLin2 As New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
    Private ReadOnly FontTOT As New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)

    Private ReadOnly FontLogo As New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
    Private ReadOnly FontDir As New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
    Private ReadOnly FontLOPD As New Font("MS SANS SERIF", 7, FontStyle.Regular, GraphicsUnit.Point)
    Private ReadOnly FontDRM As New Font("MS SANS SERIF", 6, FontStyle.Regular, GraphicsUnit.Point)
    Private FormatoT As StringFormat
    '----------------------------------------------------------------
    Private TamFuente As SizeF
    Private RecImp As RectangleF
    Private ImprimiendoVP As Boolean = False
    Private Xini As Integer = -4
    Private Yini As Integer = -5
    Private pImprimirLogo As Boolean = False
    '
    '
    '----------------------------------------------------------------------------------------------------
    Public Sub New()
        '---------------------------
        ' Imprimir
        '---------------------------
        AddHandler Imp.PrintPage, AddressOf ImprimirPagina
    End Sub

    ''' <summary>
    ''' Runs once per page. It draws the blocks in a fixed order, because ImprimirRayado leaves
    ''' POBLACIONES and PROVINCIAS on the company's town, and ImprimirDatosCliente then moves them
    ''' to the customer's town. ImprimirRayado and ImprimirDatosDocumento also create the FormatoT
    ''' that ImprimirLineas and ImprimirPIE use later.
    ''' </summary>
    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' Every coordinate in the routines below is therefore in millimetres, while font sizes
        ' stay in points.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter

        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ImprimirDatosDocumento(e.Graphics, 1)
        If ImprimirLineas(e.Graphics) Then   'HAY MAS PAGINAS
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' After the last page of a preview, the lines are searched again so the cursor is back
            ' at the first line and the document can be rendered again (for example, printed from
            ' the preview).
            If ImprimiendoVP Then LIN.BuscarPorCP(CAB.CodFactura)
        End If

    End Sub
    '
    '
    '
    '
    '----------------------------------------------------------------------------------------------------
    Private Sub ImprimirRayado(ByRef G As Graphics)
        ' The logo prints if either the template or the caller asks for it.
        If PLANTILLA.LogoTipo_Imprimir OrElse pImprimirLogo Then      'Imprimir Logo
            Try
                ' Any exception while drawing the logo is swallowed, so a missing or bad logo
                ' image does not stop the page.
                G.DrawImage(EMP.Factura_Logo, New RectangleF(PLANTILLA.LogoTipo_XY.X, PLANTILLA.LogoTipo_XY.Y, PLANTILLA.LogoTipo_AA.Width, PLANTILLA.LogoTipo_AA.Height))
            Catch ex As Exception
            End Try
        End If
        '
        G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 60, 110, 35)
        '
        Using CodigoBarras As New C1.Win.C1BarCode.C1BarCode

        ' The same control is reused for three Code128 barcodes without visible text: invoice
        ' code, date and customer code. Each is 45 x 8 mm, stacked 13 mm apart in the left column.
        CodigoBarras.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Code128
        CodigoBarras.Text = CAB.CodFactura
        CodigoBarras.ShowText = False
        G.DrawImage(CodigoBarras.Image, Xini + 15, Yini + 60, 45, 8)

        CodigoBarras.Text = CStr(CAB.Fecha)
        G.DrawImage(CodigoBarras.Image, Xini + 15, Yini + 73, 45, 8)

        CodigoBarras.Text = CAB.CodCliente
        G.DrawImage(CodigoBarras.Image, Xini + 15, Yini + 86, 45, 8)
        End Using
        '
        ' Rayado Cliente
        '
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        Dim FuenteEmpresa As Font = PLANTILLA.DatosEmpresa_Fuente
        Dim FuenteNombreComercial As Font = PLANTILLA.NombreComercial_Fuente
        Dim AlineacionEmpresa As StringAlignment = PLANTILLA.DatosEmpresa_Alineacion
        Dim AnchoEmpresa As Integer = PLANTILLA.DatosEmpresa_AA.Width
        Dim XEmpresa As Integer = PLANTILLA.DatosEmpresa_XY.X + Xini
        Dim YEmpresa As Integer = PLANTILLA.DatosEmpresa_XY.Y + Yini
        FormatoT.Alignment = AlineacionEmpresa
        ' The company's town and province are looked up into the shared lookup objects, which
        ' ImprimirDatosCliente later overwrites.
        POBLACIONES.BuscarPorCP(EMP.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
        ' Each row's height comes from measuring a sample string in that row's font. YEmpresa then
        ' moves down by that height, so the company lines stack without overlapping whatever font
        ' size the template sets.
        TamFuente = G.MeasureString("HOLA", FuenteNombreComercial)
        G.DrawString(EMP.NombreComercial, FuenteNombreComercial, Brushes.Black, New RectangleF(XEmpresa, YEmpresa, AnchoEmpresa, TamFuente.Height), FormatoT)
        YEmpresa = CInt(YEmpresa + TamFuente.Height)
        TamFuente = G.MeasureString("HOLA", FuenteEmpresa)
        G.DrawString(EMP.RazonSocial, FuenteEmpresa, Brushes.Black, New RectangleF(XEmpresa, YEmpresa, AnchoEmpresa, TamFuente.Height), FormatoT)
        YEmpresa = CInt(YEmpresa + TamFuente.Height)
        TamFuente = G.MeasureString("HOLA", FuenteEmpresa)
        G.DrawString(EMP.CIF, FuenteEmpresa, Brushes.Black, New RectangleF(XEmpresa, YEmpresa, AnchoEmpresa, TamFuente.Height), FormatoT)
        YEmpresa = CInt(YEmpresa + TamFuente.Height)
        TamFuente = G.MeasureString("HOLA", FuenteEmpresa)
        G.DrawString(EMP.Direccion, FuenteEmpresa, Brushes.Black, New RectangleF(XEmpresa, YEmpresa, AnchoEmpresa, TamFuente.Height), FormatoT)
        YEmpresa = CInt(YEmpresa + TamFuente.Height)
        TamFuente = G.MeasureString("HOLA", FuenteEmpresa)
        G.DrawString(EMP.CodigoPostal & " " & POBLACIONES.Poblacion, FuenteEmpresa, Brushes.Black, New RectangleF(XEmpresa, YEmpresa, AnchoEmpresa, TamFuente.Height), FormatoT)
        YEmpresa = CInt(YEmpresa + TamFuente.Height)
        TamFuente = G.MeasureString("HOLA", FuenteEmpresa)
        G.DrawString(PROVINCIAS.Descripcion, FuenteEmpresa, Brushes.Black, New RectangleF(XEmpresa, YEmpresa, AnchoEmpresa, TamFuente.Height), FormatoT)
        YEmpresa = CInt(YEmpresa + TamFuente.Height)
    End Sub
    '
    '
    '
    '
    '----------------------------------------------------------------------------------------------------
    Private Sub ImprimirRayadoInferior(ByRef G As Graphics)
        ' Static captions of the VAT breakdown, a rule under them and the box that holds the
        ' invoice total. It is drawn only on the last page, together with ImprimirPIE.
        G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
        G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
        G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)
        G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)
        G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)
    End Sub
    '
    '
    '
    '
    '----------------------------------------------------------------------------------------------------
    Private Sub ImprimirPIE(ByRef G As Graphics)
        '
        ' Textos RIGHT
        '
        FormatoT.Alignment = StringAlignment.Near
        ' The height of one FontTOT row sets the vertical step of the Neto and Total I.V.A rows.
        TamFuente = G.MeasureString("H", FontTOT)
        G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)
        '
        '
        '
        FormatoT.Alignment = StringAlignment.Near
        G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        '
        '
        '
        If CAB.TipoRetencion > 0 Then
            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("-Ret " & CDec(CAB.TipoRetencion).ToString(Formato.Enteros) & "%", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.Retencion.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        End If

        G.DrawString("TOTAL FACTURA EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Near
        ' The LOPD text wraps inside a rectangle whose width is worked out from the margin. For
        ' example, with Xini = -4 it is 131 + 4 - 20 = 115 mm.
        G.DrawString(EMP.TextoLOPD, FontLOPD, Brushes.Black, New RectangleF(Xini + 10, Yini + 257, 131 - Xini - 20, 37), FormatoT)
        FormatoT.Alignment = StringAlignment.Near
        G.DrawString(EMP.DatosRegistroMercantil, FontDRM, Brushes.Black, New RectangleF(Xini + 10, Yini + 280, 210 - Xini - 10, 6), FormatoT)
        '
        ' Bases / Cuotas
        '
        Dim Y As Integer = Yini + 238
        Dim iVA As Decimal = 0
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("H", FontLin1)

        ' A separate lines object is used for the VAT breakdown, so the LIN cursor that drives
        ' pagination is left untouched.
        Dim LIVA As New FacturasEmitidas_Lin
        ' CalcularIVASBASES yields one record per VAT group. Each record is drawn as base, rate
        ' and cuota in three right-aligned columns, starting at Yini + 238 and moving down one
        ' FontLin1 row per record.
        If LIVA.CalcularIVASBASES(CAB.CodFactura) Then
            Do While Not LIVA.EOF
                iVA = CDec(LIVA.CampoPorNombre("Base"))
                G.DrawString(iVA.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, Y, 37, TamFuente.Height), FormatoT)
                '
                iVA = CDec(LIVA.CampoPorNombre("TipoIVA"))
                ' The rate is shown with one decimal, e.g. 21 prints as 21.0 under the invariant
                ' culture.
                G.DrawString(iVA.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, Y, 13, TamFuente.Height), FormatoT)
                '
                iVA = CDec(LIVA.CampoPorNombre("CuotaIVA"))
                G.DrawString(iVA.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, Y, 38, TamFuente.Height), FormatoT)
                '
                Y = CInt(Y + TamFuente.Height)
                LIVA.MoverSiguiente()
            Loop
        End If
        Using FontObservaciones As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            G.DrawString("Observaciones: " & CAB.Observaciones, FontObservaciones, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 190, 10))
        End Using
        ' The payment method is printed only if the template enables it and the code on the
        ' invoice is found.
        If PLANTILLA.FormaPago_Imprimir AndAlso FP.BuscarPorCP(CAB.FormaDePago) Then
            ' These two lines are shifted by Xini/Yini, like the rest of the footer.
            G.DrawString("Forma de pago: " & FP.Descripcion, FontCliente, Brushes.Black, Xini + 5, Yini + 250)
        End If
        If PLANTILLA.PendientePago_Imprimir Then
            ' The pending amount is total minus paid, e.g. 121.00 - 50.00 gives 71.00, labelled
            ' with today's date rather than the invoice date.
            G.DrawString("Pendiente de pago a fecha " & Today.ToString(Formato.FechaCorta) & ": " & (CAB.TOTAL - CAB.Pagado).ToString(Formato.Decimales), FontCliente, Brushes.Black, Xini + 5, Yini + 255)
        End If
    End Sub
    '
    '
    '
    '
    '---------------------------------------------------------------------------------------------------
    Private Sub ImprimirDatosCliente(ByRef G As Graphics)
        ' The customer block sits inside the orange rectangle drawn by ImprimirRayado. Rows are
        ' fixed 5 mm apart, with tax ID first and then the name line and the address.
        Dim YY As Integer = 62 + Yini
        Dim XX As Integer = 91 + Xini
        G.DrawString(CLI.DNI, FontCliente, Brushes.Black, XX, YY)
        YY += 5
        G.DrawString(CLI.RazonSocial & " " & CLI.Nombre & " " & CLI.Apellidos, FontCliente, Brushes.Black, XX, YY)
        YY += 5
        G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, XX, YY)
        YY += 5
        ' Postcode, town and province are printed only if the customer's town is found. Otherwise
        ' the block ends after the address.
        If POBLACIONES.BuscarPorCP(CLI.Poblacion) Then
            PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
            G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, XX, YY)
            YY += 5
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, XX, YY)
        End If
    End Sub
    '
    '
    '
    '
    Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
        ' FormatoT is replaced again here. This is the instance that ImprimirLineas and
        ' ImprimirPIE modify later on the same page.
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far

        TamFuente = G.MeasureString("F", FontDatosDoc)
        Using FontFactura As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            ' Invoice number and date are formatted with the patterns stored in the template.
            G.DrawString("Factura Nº " & CAB.NumeroFormateado(PLANTILLA.NumeroFactura_Formato) & "  Fecha: " & CAB.FechaFormateada(PLANTILLA.Fecha_Factura_Formato), FontFactura, Brushes.Black, 90 + Xini, 48)
        End Using
    End Sub
    '
    '
    '
    '
    '----------------------------------------------------------------------------------------------------
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
        Dim Alto As Integer
        '
        G.DrawString("REF.", FontLin1, Brushes.Black, Xini + 10, Yini + 97)
        G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 34, Yini + 97)
        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 97)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 97)
        G.DrawString("%DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 97)
        G.DrawString("BASE IMP", FontLin1, Brushes.Black, Xini + 181, Yini + 97)
        G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 97)
        '
        Dim Y As Integer = 102 + Yini
        Do While Not LIN.EOF
            ' Lines whose Imprimir flag is off are skipped but still advance the cursor.
            If LIN.Imprimir Then
                G.DrawString(LIN.CodProdServ, FontLin2, Brushes.Black, Xini + 10, Y)
                ' The description wraps in an 80 mm column, and its height is one text row
                ' multiplied by the number of 80 mm widths it needs. For example, a 200 mm wide
                ' text with a 4 mm row gives ceil(2.5) = 3 rows, so 12 mm.
                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near
                If TamFuente.Width <= 80 Then
                    Alto = CInt(TamFuente.Height)
                Else
                    Alto = CInt(TamFuente.Height * Math.Ceiling(TamFuente.Width / 80))
                End If
                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 34, Y, 80, Alto), FormatoT)

                FormatoT.Alignment = StringAlignment.Far
                ' A zero quantity leaves the quantity cell blank.
                If LIN.Cantidad <> 0 Then G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, Y, 15, TamFuente.Height), FormatoT)
                ' Lines marked not to show prices print only reference, description and quantity.
                If LIN.ImprimirPrecios Then
                    G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, Y, 19, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, Y, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, Y, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, Y, 20, TamFuente.Height), FormatoT)
                End If
                Y += Alto
                '
                If LIN.NumeroSerie.Length > 0 Then
                    G.DrawString("Nº Serie: " & LIN.NumeroSerie, FontLin2, Brushes.Black, Xini + 34, Y)
                    Y = CInt(Y + TamFuente.Height)
                End If
                '
                If Y >= 220 + Yini Then
                    ' The cursor is advanced before returning True so the next page starts at the
                    ' following line. If that was the last line, the footer goes on this page
                    ' instead of an empty extra page.
                    LIN.MoverSiguiente()
                    If Not LIN.EOF Then
                        Return True
                    Else
                        ImprimirRayadoInferior(G)
                        ImprimirPIE(G)
                        Return False
                    End If
                End If
            End If
            LIN.MoverSiguiente()
        Loop
        ' Reached when the lines run out before the page limit, including when the invoice has no
        ' lines at all.
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)
        Return False
    End Function
    '
    '
    '
    '
    '---------------------------------------------------------------------------------------------------
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String,
                        Optional ByVal ImprimirLogo As Boolean = False)
        PLANTILLA.BuscarPorCP(Globales.PlantillaSel)
        Xini = PLANTILLA.MargenX
        Yini = PLANTILLA.MargenY
        pImprimirLogo = ImprimirLogo
        ' An empty printer name or a non-positive copy count leaves the document's current printer
        ' settings unchanged.
        If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
        If Copias > 0 Then Imp.PrinterSettings.Copies = CShort(Copias)
        CAB.BuscarPorCP(Identificador)
        LIN.BuscarPorCP(Identificador)
        CLI.BuscarPorCP(CAB.CodCliente)
        EMP.BuscarPorCP(CAB.Empresa)
        ' Preview mode sets the flag that makes ImprimirPagina search the lines again after the
        ' last page, so the preview can render the document again.
        If VP Then
            ImprimiendoVP = True
            Using Vista As New FormsBase.TfrmVistaPrevia(Imp)
                Vista.ShowDialog()
            End Using
        Else
            ImprimiendoVP = False
            Imp.Print()
        End If
    End Sub
End Class
End Namespace
