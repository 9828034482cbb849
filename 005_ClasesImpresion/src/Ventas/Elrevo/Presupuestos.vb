' Renders a quotation for printing or preview through a PrintDocument, drawing it one page at a
' time. Imprimir loads the template, header, lines, customer and company records into the shared
' table objects, then starts either the print or a preview dialog. On each page event the code
' draws the background form, company block, barcodes, customer block and title, then
' ImprimirLineas draws as many lines as fit. The LIN cursor is what carries state between pages:
' each page resumes at the current line, and only the last page gets the VAT breakdown and totals
' footer.
Imports C1.Win.C1BarCode
Imports ElreVo.BD
Imports TablasAPP
Imports TablasAPP.JR.Tablas
Imports FormsBase

Namespace Ventas.Elrevo
Public Class Presupuestos
    ''' <summary>
    ''' Record objects filled by BuscarPorCP; the drawing methods read their current values, so they
    ''' must be loaded before any page event fires.
    ''' </summary>
    Private PLANTILLA As New JR.Tablas.PlantillasImpresionFacturas
    Private CAB As New JR.Tablas.Presupuestos_Cab
    Private LIN As New JR.Tablas.Presupuestos_Lin
    Private CLI As New JR.Tablas.Clientes
    Private PROVINCIAS As New JR.Tablas.Provincias
    ''' <summary>
    ''' PROVINCIAS and POBLACIONES are looked up first for the company in ImprimirRayado and then
    ''' again for the customer in ImprimirDatosCliente, so whichever ran last holds their values.
    ''' </summary>
    Private POBLACIONES As New JR.Tablas.Poblaciones
    Private EMP As New JR.Tablas.Empresas
    '  -----------
    Private Vista As PrintPreviewDialog
    Private SelImp As PrintDialog
    Private PS As Printing.PrinterSettings
    ''' <summary>
    ''' The document whose PrintPage event drives every page; the handler is attached in the
    ''' constructor.
    ''' </summary>
    Private Imp As New Printing.PrintDocument
    Private Texto As String

    ' FUENTES Y COLORES      -----------------
    Private bNegra As Brush = Brushes.Black
    Private bGris As Brush = Brushes.LightGray
    Private bMarina As Brush = Brushes.Navy
    ''' <summary>
    ''' A pen width of 0 makes GDI+ draw lines one device pixel wide at any page scale.
    ''' </summary>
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
    Private FontLOPD As Font = New Font("MS SANS SERIF", 7, FontStyle.Regular, GraphicsUnit.Point)

    ' PARAMETROS PARA EL INFORME
    Private FormatoT As StringFormat
    Private TamFuente As SizeF
    Private RecImp As RectangleF
    ''' <summary>
    ''' Set by Imprimir so that the end of the last page knows whether to rewind the lines for
    ''' another rendering from the preview.
    ''' </summary>
    Private ImprimiendoVP As Boolean = False

    Private CodigosB As New C1BarCode
    ''' <summary>
    ''' Offsets in millimetres added to most positions to shift the whole layout, e.g. Xini + 90
    ''' lands at 86 mm and Yini + 60 at 55 mm.
    ''' </summary>
    Dim Xini As Int32 = -4
    Dim Yini As Int32 = -5

    ' PARA IMPRIMIR PDFS
    Private ImprimirPDF As PrintDoc2Pdf.pdfPrinter

    ''' <summary>
    ''' An empty printer name keeps the document's default printer; VP chooses a preview dialog over
    ''' direct printing.
    ''' </summary>
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Int32, ByVal VP As Boolean, ByVal Impresora As String)
        If Impresora.Length > 0 Then
            Imp.PrinterSettings.PrinterName = Impresora
        End If
        ' Zero or negative copy counts become 1; CShort throws OverflowException above 32767.
        Imp.PrinterSettings.Copies = CShort(Math.Max(1, Copias))

        ' All five lookups must finish before printing starts, because the page handler reads
        ' these objects directly and never loads them itself.
        PLANTILLA.BuscarPorCP(Globales.PlantillaSel)
        CAB.BuscarPorCP(Identificador)
        LIN.BuscarPorCP(Identificador)
        CLI.BuscarPorCP(CAB.CodCliente)
        EMP.BuscarPorCP(CAB.Empresa)

        If VP Then
            ImprimiendoVP = True
            Dim Vista As FormsBase.TfrmVistaPrevia = New FormsBase.TfrmVistaPrevia(Imp)
            Vista.ShowDialog()
            Vista.Dispose()
        Else
            ImprimiendoVP = False
            Imp.Print()
        End If

    End Sub

    Public Sub New()
        ' Para imprimir el documento
        AddHandler Imp.PrintPage, AddressOf Me.ImprimirPagina
    End Sub
    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Every coordinate below is in millimetres; font sizes stay in points.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ImprimirDatosDocumento(e.Graphics, 1)
        ' True means more lines remain after a page break; the next PrintPage call redraws the
        ' page furniture and carries on from the current LIN record.
        If ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            If ImprimiendoVP Then
                ' The page loop has moved the LIN cursor to EOF, so repeating the lookup lets a
                ' later rendering of the same quotation (for example, printing from the preview)
                ' draw its lines again.
                LIN.BuscarPorCP(CAB.CodPresupuesto)
            End If
        End If

    End Sub
    Private Sub ImprimirRayado(ByRef G As Graphics)
        ' Pre-printed form image placed at 10,45 mm and stretched to 190 x 245 mm.
        G.DrawImage(My.Resources.Recursos_ElreVo.Presupuesto, 10, 45, 190, 245)

        If PLANTILLA.LogoTipo_Imprimir Then
            G.DrawImage(EMP.Factura_Logo, New RectangleF(PLANTILLA.LogoTipo_XY.X, PLANTILLA.LogoTipo_XY.Y, PLANTILLA.LogoTipo_AA.Width, PLANTILLA.LogoTipo_AA.Height))
        End If

        '' CAB.CodPresupuesto
        G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 60, 110, 35)
        Dim CB As New C1BarCode
        ' One barcode control is reused for three Code 39 images (code, date, customer), each 45 x
        ' 8 mm and stacked 13 mm apart at x = 11 mm.
        CB.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
        CB.Text = CAB.CodPresupuesto
        CB.ShowText = False
        G.DrawImage(CB.Image, Xini + 15, Yini + 60, 45, 8)

        '' CAB.Fecha
        CB.Text = CAB.Fecha
        G.DrawImage(CB.Image, Xini + 15, Yini + 73, 45, 8)

        '' CAB.CodCliente
        CB.Text = CAB.CodCliente
        G.DrawImage(CB.Image, Xini + 15, Yini + 86, 45, 8)
        CB.Dispose()

        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        Dim Font As Drawing.Font = PLANTILLA.DatosEmpresa_Fuente
        Dim FontT As Drawing.Font = PLANTILLA.NombreComercial_Fuente

        ' The template's alignment overrides the Far set just above.
        FormatoT.Alignment = PLANTILLA.DatosEmpresa_Alineacion

        Dim Ancho As Int32 = PLANTILLA.DatosEmpresa_AA.Width
        Dim X As Int32 = Xini + PLANTILLA.DatosEmpresa_XY.X
        Dim Y As Int32 = Yini + PLANTILLA.DatosEmpresa_XY.Y


        POBLACIONES.BuscarPorCP(EMP.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

        ' Each row's height comes from measuring a sample word in that row's font; Y is Int32, so
        ' adding the Single height rounds each step to a whole millimetre.
        TamFuente = G.MeasureString("HOLA", FontT)
        G.DrawString(EMP.NombreComercial, FontT, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height

        TamFuente = G.MeasureString("HOLA", Font)
        G.DrawString(EMP.RazonSocial, Font, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height

        TamFuente = G.MeasureString("HOLA", Font)
        G.DrawString(EMP.CIF, Font, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height


        TamFuente = G.MeasureString("HOLA", Font)
        G.DrawString(EMP.Direccion, Font, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height


        TamFuente = G.MeasureString("HOLA", Font)
        G.DrawString(EMP.CodigoPostal & " " & POBLACIONES.Poblacion, Font, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height

        TamFuente = G.MeasureString("HOLA", Font)
        G.DrawString(PROVINCIAS.Descripcion, Font, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height

    End Sub
    Private Sub ImprimirRayadoInferior(ByRef G As Graphics)
        ' Column headings of the VAT breakdown at y = 226 mm; the line below them at y = 233 mm
        ' marks where ImprimirPIE starts the rows.
        G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
        G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
        G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)
        G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)

        ' Frame around the grand total, 126 to 181 mm across and 253 to 271 mm down.
        G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)

    End Sub
    Private Sub ImprimirPIE(ByRef G As Graphics)
        FormatoT.Alignment = StringAlignment.Near
        TamFuente = G.MeasureString("H", FontTOT)

        ' NETO
        G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)

        ' I.V.A.
        FormatoT.Alignment = StringAlignment.Near
        G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

        ' The withholding row is printed only for a positive rate and sits 7 mm below the VAT row
        ' (242 vs 235).
        If CAB.TipoRetencion > 0 Then
            ' % RET
            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("-Ret " & CAB.TipoRetencion.ToString(Formato.Enteros) & "%", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.Retencion.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        End If

        ' TOTAL
        G.DrawString("TOTAL PRESUPUESTO EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)

        ' Texto LOPD
        FormatoT.Alignment = StringAlignment.Near
        ' Width works out to 131 + 4 - 20 = 115 mm, the space left of the total frame, with height
        ' 37 mm; longer text wraps inside the box.
        G.DrawString(EMP.TextoLOPD, FontLOPD, Brushes.Black, New RectangleF(Xini + 10, Yini + 257, 131 - Xini - 20, 37), FormatoT)

        Dim nY As Int32 = Yini + 238

        ' I.V.A por Bases
        Dim nBase As Decimal = 0
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("H", FontLin1)
        ' A separate lines object keeps this query from moving the LIN cursor, which the page loop
        ' still relies on.
        Dim objT As New JR.Tablas.Presupuestos_Lin
        ' Each record returned is one VAT rate with its base and amount, printed one row per
        ' record from y = 233 mm and moving down by the FontLin1 height.
        If objT.CalcularIVASBASES(CAB.CodPresupuesto) Then
            Do Until objT.EOF
                nBase = objT.CampoPorNombre("Base")
                G.DrawString(nBase.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, nY, 37, TamFuente.Height), FormatoT)

                nBase = objT.CampoPorNombre("TipoIVA")
                ' The rate uses one decimal, e.g. 21 prints as 21.0.
                G.DrawString(nBase.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, nY, 13, TamFuente.Height), FormatoT)

                nBase = objT.CampoPorNombre("CuotaIVA")
                G.DrawString(nBase.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, nY, 38, TamFuente.Height), FormatoT)

                nY = CInt(nY + TamFuente.Height)
                objT.MoverSiguiente()
            Loop
        End If


        Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            ' Without a StringFormat, the text wraps inside a 200 x 10 mm box, and whatever does
            ' not fit is not drawn.
            G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 200, 10))
        End Using
    End Sub
    Private Sub ImprimirDatosCliente(ByRef G As Graphics)
        ' The customer block starts at 87,57 mm, inside the orange frame drawn in ImprimirRayado,
        ' with rows 5 mm apart.
        Dim Xt As Int32 = Xini + 91
        Dim Yt As Int32 = Yini + 62

        ' Must run after ImprimirRayado has used these objects for the company address, since this
        ' lookup replaces their values with the customer's.
        POBLACIONES.BuscarPorCP(CLI.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

        G.DrawString(CLI.DNI, FontCliente, Brushes.Black, Xt, Yt)
        Yt = Yt + 5
        G.DrawString(CLI.RazonSocial & " " & CLI.Nombre & " " & CLI.Apellidos, FontCliente, Brushes.Black, Xt, Yt)
        Yt = Yt + 5
        G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, Xt, Yt)
        Yt = Yt + 5
        G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, Xt, Yt)
        Yt = Yt + 5
        G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, Xt, Yt)
    End Sub
    Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Int32)
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("F", FontDatosDoc)
        Using FontTitulo As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            ' The title's y of 48 mm is absolute and does not use Yini, unlike the other blocks.
            G.DrawString("Presupuesto Nº " & CAB.NumeroFormateado(PLANTILLA.NumeroFactura_Formato) & "  Fecha: " & CAB.FechaFormateada(PLANTILLA.Fecha_Factura_Formato), FontTitulo, Brushes.Black, Xini + 90, 48)
        End Using
    End Sub
    ''' <summary>
    ''' Draws lines from the current LIN record until the page fills or the records run out; it
    ''' returns True only when records remain after a page break.
    ''' </summary>
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
        Dim yIM As Int32
        Dim nH As Int32
        Dim strTMP As String = ""

        G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 10, Yini + 97)

        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 97)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 97)
        G.DrawString("%DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 97)
        G.DrawString("BASE IMP", FontLin1, Brushes.Black, Xini + 181, Yini + 97)
        G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 97)
        ' The first line starts at 97 mm, just below the column headings at 92 mm.
        yIM = Yini + 102
        Do Until LIN.EOF
            ' Records flagged not to print are skipped but still advanced over.
            If LIN.Imprimir Then

                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near

                If TamFuente.Width <= 80 Then
                    nH = TamFuente.Height
                Else
                    ' Wrapping is estimated from the single-line width, e.g. a 170 mm description
                    ' in an 80 mm column gives ceil(2.125) = 3 line heights.
                    nH = TamFuente.Height * Math.Ceiling(TamFuente.Width / 80)
                End If

                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 10, yIM, 80, nH), FormatoT)

                FormatoT.Alignment = StringAlignment.Far
                ' A zero quantity leaves the cell blank, and ImprimirPrecios controls whether the
                ' price columns are shown for this line.
                If LIN.Cantidad <> 0 Then
                    G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, yIM, 15, TamFuente.Height), FormatoT)
                End If

                If LIN.ImprimirPrecios Then
                    G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, yIM, 19, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, yIM, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, yIM, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, yIM, 20, TamFuente.Height), FormatoT)
                End If

                yIM += nH
                ' imprimir numeros de serie
                If LIN.NumeroSerie.Length > 0 Then
                    G.DrawString("Nº Serie: " & LIN.NumeroSerie, FontLin2, Brushes.Black, Xini + 34, yIM)
                    yIM = yIM + TamFuente.Height
                End If

                ' Page break once the position reaches 215 mm (Yini + 220).
                If yIM >= Yini + 220 Then
                    ' The cursor advances here because the return skips the MoverSiguiente at the
                    ' end of the loop; any remaining record, printable or not, starts a new page.
                    LIN.MoverSiguiente()
                    If Not LIN.EOF Then
                        Return True
                    End If
                    ' When the break falls on the final record, the footer goes on this same page
                    ' rather than on a new one.
                    ImprimirRayadoInferior(G)
                    ImprimirPIE(G)
                    Return False
                End If

            End If
            LIN.MoverSiguiente()
        Loop

        ' Reached when every record has been drawn without triggering a break, so this page is the
        ' last one and gets the footer.
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)
        Return False
    End Function

End Class
End Namespace
