' Renders a sales invoice onto a PrintDocument, either through a preview form or straight to a
' printer. Imprimir loads the print template, the margins, the invoice header and its lines, the
' customer and the company into the class's table objects, and then starts the job. Every page is
' drawn by the PrintPage handler, which repeats the header block on each page and then lets
' ImprimirLineas continue from LIN's current record, asking for another page while records remain.
' The IVA summary, totals and footer text are drawn only on the page where the lines run out. All
' positions are millimetres offset from Xini and Yini, and the drawing methods share the FormatoT
' and TamFuente fields, so each one sets alignment and measures before it draws.
Imports FormsBase
Imports ElreVo
Imports TablasAPP.JR.Tablas
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace Ventas.Elrevo5
Public Class Facturas

    'Tablas para almacenar los datos
    Dim PLANTILLA As New PlantillasImpresionFacturas
    ''' <summary>
    ''' CAB holds the invoice header used for totals, number and date, while LIN is a cursor over
    ''' the invoice lines whose position carries over from one printed page to the next.
    ''' </summary>
    Dim CAB As New FacturasEmitidas_Cab
    Dim LIN As New FacturasEmitidas_Lin
    Dim COBROS As New FacturasEmitidas_Cobros
    Dim EMP As New Empresas
    Dim CLI As New Clientes
    ''' <summary>
    ''' POBLACIONES and PROVINCIAS are shared lookups: ImprimirRayado points them at the company's
    ''' town and ImprimirDatosCliente then repoints them at the customer's, so their values depend
    ''' on which method ran last.
    ''' </summary>
    Dim PROVINCIAS As New Provincias
    Dim POBLACIONES As New Poblaciones
    Dim FP As New FormasPago

    'Para Imprimir
    Dim Vista As PrintPreviewDialog
    Dim SelImp As PrintDialog
    Dim PS As Printing.PrinterSettings
    ''' <summary>
    ''' One PrintDocument is kept per instance, so printer name, copies and the PrintPage handler
    ''' persist across calls to Imprimir.
    ''' </summary>
    Dim Imp As New PrintDocument

    'Variables de impresión
    Dim Texto As String
    Dim bNegra As Brush = Brushes.Black
    Dim bGris As Brush = Brushes.LightGray
    Dim bMarina As Brush = Brushes.Navy
    Dim lNegro As Pen = New Pen(Color.Black, 0.0)
    Dim lVioleta As Pen = New Pen(Color.DarkViolet, 0.0)
    Dim FontCodigo As New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
    Dim FontDescripcion As New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontCliente As New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontDatosDoc As New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontLin1 As New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontLin2 As New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontTOT As New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
    Dim FontLogo As New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
    Dim FontDir As New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontLOPD As New Font("MS SANS SERIF", 7, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontDRM As New Font("MS SANS SERIF", 6, FontStyle.Regular, GraphicsUnit.Point)
    Dim FuenteSerif As New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
    Dim sFormato As StringFormat
    Dim FormatoT As StringFormat 'Forma de alinear texto
    Dim TamFuente As SizeF
    Dim RecImp As RectangleF

    ''' <summary>
    ''' True while a preview is running, so the last page rewinds LIN for any later rendering of the
    ''' same document.
    ''' </summary>
    Dim ImprimiendoVP As Boolean = False

    ''' <summary>
    ''' Starting values only; Imprimir replaces both with the template margins before any page is
    ''' drawn.
    ''' </summary>
    Dim Xini As Integer = -4                 'Margen superior izdo para situar conceptos
    Dim Yini As Integer = -5

    ''' <summary>
    ''' Set per call by Imprimir and ORed with the template flag, so a caller can force the logo
    ''' even when the template leaves it off.
    ''' </summary>
    Dim pImprimirLogo As Boolean = False
    Dim RecTexto As RectangleF

    ''' <summary>
    ''' The handler is attached once here, because Imp lives as long as the instance and a second
    ''' AddHandler would draw every page twice.
    ''' </summary>
    Public Sub New()
        AddHandler Imp.PrintPage, AddressOf ImprimirPagina
    End Sub

    Private Sub ImprimirPagina(sender As Object, ByVal e As PrintPageEventArgs)
        ' Millimetre units make every hard-coded offset in the drawing methods a physical distance
        ' on the paper.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter

        ' The header parts are redrawn on every page. Only ImprimirLineas decides whether another
        ' page follows, based on whether LIN still has records.
        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ImprimirDatosDocumento(e.Graphics, 1)
        If ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' Repositioning LIN at the invoice's first line lets the preview form render the
            ' document again, for example when it prints from the preview, without starting at end
            ' of file.
            If ImprimiendoVP Then LIN.BuscarPorCP(CAB.CodFactura) 'Para dejar la tabla al principio oara la sgte presentación
        End If

    End Sub

    ''' <summary>
    ''' Draws the optional logo, the light blue box that frames the customer address, and the
    ''' company block, one line per field. The block's font, alignment and width come from the
    ''' template.
    ''' </summary>
    Private Sub ImprimirRayado(ByRef G As System.Drawing.Graphics)
        Dim ancho As Integer : Dim fuente, Fuente2 As Font, Lapiz As Pen
        ' Any exception while drawing the logo is caught and ignored, so the rest of the page
        ' still prints.
        If PLANTILLA.LogoTipo_Imprimir OrElse pImprimirLogo Then
            Try
                G.DrawImage(EMP.Factura_Logo, New System.Drawing.RectangleF(PLANTILLA.LogoTipo_XY.X, PLANTILLA.LogoTipo_XY.Y, PLANTILLA.LogoTipo_AA.Width, PLANTILLA.LogoTipo_AA.Height))
            Catch ex As Exception

            End Try
        End If
        ' This 110 x 35 mm box sits at Xini+90, Yini+60, just around the customer text that
        ' ImprimirDatosCliente starts at Xini+91, Yini+62.
        Lapiz = New Pen(Color.LightBlue, 0.7)
        Lapiz.DashStyle = Drawing2D.DashStyle.Solid
        G.DrawRectangle(Lapiz, Xini + 90, Yini + 60, 110, 35)
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far

        fuente = PLANTILLA.DatosEmpresa_Fuente
        Fuente2 = PLANTILLA.NombreComercial_Fuente
        ' The Far alignment set just above is replaced at once by the template's own alignment for
        ' the company block.
        FormatoT.Alignment = PLANTILLA.DatosEmpresa_Alineacion
        ancho = PLANTILLA.DatosEmpresa_AA.Width
        Dim X As Integer = Xini + PLANTILLA.DatosEmpresa_XY.X
        Dim Y As Integer = Yini + PLANTILLA.DatosEmpresa_XY.Y


        ' The province is found through the town record, so the town lookup must run first.
        POBLACIONES.BuscarPorCP(EMP.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

        ' The line height is taken from measuring a sample word, and Y moves down by that height.
        ' Because Y is an Integer, each step is rounded, so a 4.2 mm height advances Y by 4.
        TamFuente = G.MeasureString("HOLA", Fuente2)
        G.DrawString(EMP.NombreComercial, Fuente2, Brushes.Black, New RectangleF(X, Y, ancho, TamFuente.Height), FormatoT) : Y += TamFuente.Height

        TamFuente = G.MeasureString("HOLA", fuente)
        G.DrawString(EMP.RazonSocial, fuente, Brushes.Black, New RectangleF(X, Y, ancho, TamFuente.Height), FormatoT) : Y += TamFuente.Height

        TamFuente = G.MeasureString("HOLA", fuente)
        G.DrawString(EMP.CIF, fuente, Brushes.Black, New RectangleF(X, Y, ancho, TamFuente.Height), FormatoT) : Y += TamFuente.Height

        TamFuente = G.MeasureString("HOLA", fuente)
        G.DrawString(EMP.Direccion, fuente, Brushes.Black, New RectangleF(X, Y, ancho, TamFuente.Height), FormatoT) : Y += TamFuente.Height

        TamFuente = G.MeasureString("HOLA", fuente)
        G.DrawString(EMP.CodigoPostal & " " & POBLACIONES.Poblacion, fuente, Brushes.Black, New RectangleF(X, Y, ancho, TamFuente.Height), FormatoT) : Y += TamFuente.Height

        TamFuente = G.MeasureString("HOLA", fuente)
        G.DrawString(PROVINCIAS.Descripcion, fuente, Brushes.Black, New RectangleF(X, Y, ancho, TamFuente.Height), FormatoT) : Y += TamFuente.Height

    End Sub

    ''' <summary>
    ''' Draws the fixed captions and rule for the IVA breakdown and the frame of the total box. It
    ''' is called only on the last page, just before ImprimirPIE.
    ''' </summary>
    Private Sub ImprimirRayadoInferior(ByRef G As System.Drawing.Graphics)
        G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
        G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
        G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)
        ' The rule at Yini+238 lies directly under the captions, and it is where ImprimirPIE
        ' starts writing the IVA rows.
        G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)

        ' This 55 x 18 mm frame, spanning Yini+258 to Yini+276, encloses the "TOTAL FACTURA EUR"
        ' caption and amount drawn by ImprimirPIE.
        G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)

    End Sub

    ''' <summary>
    ''' Draws the totals, legal texts, IVA breakdown, observations and optional payment lines.
    ''' FormatoT must already exist, because this method only changes its alignment;
    ''' ImprimirDatosDocumento creates it earlier on every page.
    ''' </summary>
    Private Sub ImprimirPIE(ByRef G As System.Drawing.Graphics) 'Pie factura
        Dim BaseImp, CuotaIVA, Retencion As Decimal

        FormatoT.Alignment = StringAlignment.Near
        TamFuente = G.MeasureString("H", FontTOT)
        G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Near
        G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

        ' The retention row is drawn only for a positive rate, and it is placed 7 mm below the IVA
        ' row (242 versus 235 plus one line height).
        If CAB.TipoRetencion > 0 Then
            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("-Ret " & CAB.TipoRetencion.ToString(Formato.Enteros) & "%", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.Retencion.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        End If

        G.DrawString("TOTAL FACTURA EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)
        FormatoT.Alignment = StringAlignment.Far
        ' The amount sits one FontTOT line below Yini+261 and is right-aligned across the 53 mm
        ' inside the frame from ImprimirRayadoInferior.
        G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Near
        G.DrawString(EMP.TextoLOPD, FontLOPD, Brushes.Black, New RectangleF(Xini + 10, Yini + 257, 131 - Xini - 20, 37), FormatoT)
        FormatoT.Alignment = StringAlignment.Near
        G.DrawString(EMP.DatosRegistroMercantil, FontDRM, Brushes.Black, New RectangleF(Xini + 10, Yini + 280, 210 - Xini - 10, 6), FormatoT)

        ' The IVA rows start on the rule drawn at Yini+238 and move down one FontLin1 line each,
        ' so three rates take three line heights.
        Dim YBaseCuota As Integer = Yini + 238

        'Listado de IVAs
        BaseImp = 0 'Para que no de error si no se han realizado asientos
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("H", FontLin1)
        ' A separate line table is used for the per-rate totals so that LIN's cursor, which drives
        ' the page loop, is not moved.
        Dim RS As New FacturasEmitidas_Lin
        If RS.CalcularIVASBASES(CAB.CodFactura) Then
            Do While Not RS.EOF
                BaseImp = RS.CampoPorNombre("Base")
                G.DrawString(BaseImp.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, YBaseCuota, 37, TamFuente.Height), FormatoT)
                ' BaseImp is reused to hold each of the three fields in turn. The rate uses a
                ' one-decimal format, so 21 prints as 21,0 under Spanish formatting.
                BaseImp = RS.CampoPorNombre("TipoIVA")
                G.DrawString(BaseImp.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, YBaseCuota, 13, TamFuente.Height), FormatoT)
                BaseImp = RS.CampoPorNombre("CuotaIVA")
                G.DrawString(BaseImp.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, YBaseCuota, 38, TamFuente.Height), FormatoT)
                YBaseCuota += TamFuente.Height
                RS.MoverSiguiente()
            Loop
        End If
        ' Observations go in a 190 x 10 mm box at Yini+220, the same height at which
        ' ImprimirLineas stops placing lines.
        Using FontObs As New System.Drawing.Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 190, 10))
        End Using
        ' The payment method is printed only when the template asks for it and the code is found
        ' in FormasPago.
        If PLANTILLA.FormaPago_Imprimir Then
            If FP.BuscarPorCP(CAB.FormaDePago) Then
                G.DrawString("Forma de pago: " & FP.Descripcion, FontCliente, Brushes.Black, Xini + 5, Yini + 250)
            End If
        End If

        If PLANTILLA.PendientePago_Imprimir Then
            ' The outstanding amount is TOTAL minus Pagado, dated today rather than with the
            ' invoice date. For example, 121,00 total with 50,00 paid shows 71,00.
            G.DrawString("Pendiente de pago a fecha " & Date.Today.ToString(FormsBase.Formato.FechaCorta) & ": " & (CAB.TOTAL - CAB.Pagado).ToString(Formato.Decimales), FontCliente, Brushes.Black, Xini + 5, Yini + 255)
        End If


    End Sub

    ''' <summary>
    ''' Writes the customer's tax id, name, address and location at 5 mm steps inside the box from
    ''' ImprimirRayado. For customers whose code starts with "MUT", it adds a patient line taken
    ''' from the invoice.
    ''' </summary>
    Private Sub ImprimirDatosCliente(ByRef G As System.Drawing.Graphics)
        Dim X, Y As Integer
        X = Xini + 91 : Y = Yini + 62
        G.DrawString(CLI.DNI, FontCliente, Brushes.Black, X, Y) : Y += 5
        G.DrawString(CLI.RazonSocial & " " & CLI.Nombre & " " & CLI.Apellidos, FontCliente, Brushes.Black, X, Y) : Y += 5
        G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, X, Y) : Y += 5
        ' Town and province are printed only when the town is found, so the patient line lands 8
        ' mm below the province (Y 82 to 90 from Yini+62) or 8 mm below the address (Y 77 to 85).
        If POBLACIONES.BuscarPorCP(CLI.Poblacion) Then
            PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
            G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, X, Y) : Y += 5
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, X, Y)
        End If

        Y += 8

        ' For these customers the invoice's Paciente code is looked up as another customer record,
        ' and that record's name is printed with the invoice reference.
        If CLI.CodCliente.StartsWith("MUT") Then
            Dim Pac As New Clientes
            If Pac.BuscarPorCP(CAB.Paciente) Then
                G.DrawString(Pac.Apellidos & ", " & Pac.Nombre & " Ref: " & CAB.ParteReferencia, FontCliente, Brushes.Black, X, Y)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Recreates FormatoT with Far alignment, which the later drawing on the page relies on, and
    ''' prints the invoice number and date with the template's formats.
    ''' </summary>
    Private Sub ImprimirDatosDocumento(ByRef G As System.Drawing.Graphics, ByVal NumPagina As Integer)
        FormatoT = New StringFormat : FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("F", FontDatosDoc)
        Using FontNumero As New System.Drawing.Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            ' The vertical position is a fixed 52 mm and does not include Yini, unlike the other
            ' header elements.
            G.DrawString("Factura Nº " & CAB.NumeroFormateado(PLANTILLA.NumeroFactura_Formato) & "  Fecha: " & CAB.FechaFormateada(PLANTILLA.Fecha_Factura_Formato), FontNumero, Brushes.Black, Xini + 90, 52)
        End Using

    End Sub

    ''' <summary>
    ''' Imprime las líneas de la factura
    ''' </summary>
    ''' <param name="G">Impresora (Graphic)</param>
    ''' <returns>TRUE si quedan líneas pendientes de imprimir y FALSE si no quedan más líneas</returns>
    Private Function ImprimirLineas(ByRef G As System.Drawing.Graphics) As Boolean
        Dim Tam As Integer
        Dim AreaImprimir As RectangleF
        Dim Desc As String = ""
        Dim YTitulos As Integer = 100

        ' Column captions are repeated at the top of every page, 100 mm below the margin.
        G.DrawString("Descripción o Paciente / Días de tratamiento", FontLin1, Brushes.Black, Xini, Yini + YTitulos)
        G.DrawString("Nº Expediente", FontLin1, Brushes.Black, Xini + 120, Yini + YTitulos)
        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 150, Yini + YTitulos)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 162, Yini + YTitulos)
        G.DrawString("BASE IMP", FontLin1, Brushes.Black, Xini + 181, Yini + YTitulos)

        ' Lines start 6 mm under the captions. Y advances by each line's height until it reaches
        ' Yini+220, which triggers a page break.
        Dim Y As Integer = (Yini + 106)
        Do While Not LIN.EOF
            ' Records not flagged for printing are skipped without using space but are still
            ' stepped past by the MoverSiguiente at the end of the loop.
            If LIN.Imprimir Then

                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near
                ' MeasureString without a layout width gives the single-line width, so a wider
                ' text wraps to ceil(width/110) lines. For example, 250 mm at 4 mm height gives 3
                ' lines and 12 mm.
                If TamFuente.Width <= 110 Then
                    Tam = TamFuente.Height
                Else
                    Tam = TamFuente.Height * Math.Ceiling(TamFuente.Width / 110)
                End If
                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini, Y, 110, Tam), FormatoT)

                FormatoT.Alignment = StringAlignment.Far
                If LIN.Cantidad <> 0 Then
                    G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 146, Y, 15, TamFuente.Height), FormatoT)
                End If
                If LIN.ImprimirPrecios Then
                    G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 158, Y, 19, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, Y, 20, TamFuente.Height), FormatoT)
                    ' The serial number goes under the "Nº Expediente" caption and appears only on
                    ' lines whose prices are printed.
                    If LIN.NumeroSerie.Length > 0 Then
                        G.DrawString(LIN.NumeroSerie, FontLin2, Brushes.Black, Xini + 120, Y)
                    End If
                End If

                Y += Tam
                ' The cursor is moved before returning, so the next page resumes at the following
                ' record instead of reprinting this one.
                If Y >= (Yini + 220) Then
                    LIN.MoverSiguiente()
                    ' When the line that filled the page was also the last, the footer is drawn on
                    ' this page and no further page is requested.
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

        ' Reached when the records run out before the page fills, so the footer goes on the same
        ' page as the final lines.
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)

        Return False

    End Function




    ''' <summary>
    ''' Entry point: Identificador selects the invoice, VP chooses preview over direct printing, and
    ''' an empty Impresora keeps the document's current printer.
    ''' </summary>
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, Optional ByVal ImprimirLogo As Boolean = False)
        ' The template comes from the globally selected one, not from the invoice, and its margins
        ' replace Xini and Yini for every page.
        PLANTILLA.BuscarPorCP(Globales.PlantillaSel)

        Xini = PLANTILLA.MargenX
        Yini = PLANTILLA.MargenY

        pImprimirLogo = ImprimirLogo
        If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
        Imp.PrinterSettings.Copies = CShort(Copias)

        ' Loading LIN here puts the cursor at the invoice's first line, where ImprimirLineas
        ' begins reading on the first page.
        CAB.BuscarPorCP(Identificador)
        LIN.BuscarPorCP(Identificador)

        CLI.BuscarPorCP(CAB.CodCliente)
        EMP.BuscarPorCP(CAB.Empresa)
        If VP Then
            ImprimiendoVP = True
            ' The preview form receives the same PrintDocument, so its rendering runs through
            ' ImprimirPagina with ImprimiendoVP set.
            Using Vista As New TfrmVistaPrevia(Imp)
                Vista.ShowDialog()
            End Using
        Else
            ImprimiendoVP = False
            Imp.Print()
        End If

    End Sub


End Class
End Namespace
