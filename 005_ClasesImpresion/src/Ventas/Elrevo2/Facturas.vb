' Draws a sales invoice onto printed pages with System.Drawing, either straight to a printer or
' through a preview window. Imprimir loads the print template, the invoice header and lines, the
' customer and the issuing company into the table fields, then starts the PrintDocument. Its
' PrintPage handler ImprimirPagina draws the company block, customer box, invoice number and
' detail lines on each page. ImprimirLineas walks the shared line cursor LIN and asks for a
' further page when the detail area fills; on the last page it adds the VAT breakdown, totals and
' footer. The helpers share FormatoT and TamFuente, so the call order in ImprimirPagina matters.
Imports clsTablasBD.BD
Imports FormsBase

Namespace Ventas.Elrevo2
''' <summary>
''' The table objects keep the current records between Imprimir and the PrintPage callbacks, so each
''' page reads whatever the last Imprimir call loaded.
''' </summary>
Public Class Facturas

    ''' <summary>
    ''' Loaded in Imprimir; its margins, positions, fonts and flags drive the company block, the
    ''' logo, the number and date formats and the optional footer lines.
    ''' </summary>
    Private PLANTILLA As New TablasAPP.JR.Tablas.PlantillasImpresionFacturas

    ''' <summary>
    ''' CAB is the invoice header and LIN the cursor over its lines; ImprimirLineas advances LIN,
    ''' and its position carries over from one page to the next.
    ''' </summary>
    Private CAB As New TablasAPP.JR.Tablas.FacturasEmitidas_Cab
    Private LIN As New TablasAPP.JR.Tablas.FacturasEmitidas_Lin
    Private COBROS As New TablasAPP.JR.Tablas.FacturasEmitidas_Cobros
    Private EMP As New TablasAPP.JR.Tablas.Empresas
    Private CLI As New TablasAPP.JR.Tablas.Clientes
    Private PROVINCIAS As New TablasAPP.JR.Tablas.Provincias
    Private POBLACIONES As New TablasAPP.JR.Tablas.Poblaciones

    Private FP As New TablasAPP.JR.Tablas.FormasPago

    Private Vista As PrintPreviewDialog
    Private SelImp As PrintDialog
    Private PS As Printing.PrinterSettings
    Private Imp As New Printing.PrintDocument
    Private Texto As String
    Private bNegra As Brush = Brushes.Black
    Private bGris As Brush = Brushes.LightGray
    Private bMarina As Brush = Brushes.Navy
    Private lNegro As New Pen(Color.Black, 0)
    Private lVioleta As New Pen(Color.DarkViolet, 0)
    Private FontCodigo As New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
    Private FontDescripcion As New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
    Private FontCliente As New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
    Private FontDatosDoc As New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
    Private FontLin1 As New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
    Private FontLin2 As New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
    Private FontTOT As New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
    Private FontLogo As New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
    Private FontDir As New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
    Private FontLOPD As New Font("MS SANS SERIF", 7, FontStyle.Regular, GraphicsUnit.Point)
    Private FontDRM As New Font("MS SANS SERIF", 6, FontStyle.Regular, GraphicsUnit.Point)

    'Variables de impresion
    Private FormatoT As StringFormat
    Private TamFuente As SizeF
    Private RecImp As RectangleF
    ''' <summary>
    ''' Set by Imprimir and read at the end of the last page to decide whether the lines are
    ''' reloaded.
    ''' </summary>
    Private ImprimiendoVP As Boolean = False
    ''' <summary>
    ''' Default offsets that Imprimir replaces with the template margins before any page is drawn;
    ''' every coordinate below is added to them.
    ''' </summary>
    Private Xini As Integer = -4
    Private Yini As Integer = -5
    ''' <summary>
    ''' Forces the logo even when the template does not ask for it; set from Imprimir's optional
    ''' argument.
    ''' </summary>
    Private pImprimirLogo As Boolean = False

    Public Sub New()
        ' Wired once, so every Print call or preview render raises ImprimirPagina once per page
        ' until HasMorePages is False.
        AddHandler Imp.PrintPage, AddressOf ImprimirPagina
    End Sub

    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' All coordinates and sizes in the drawing methods are millimetres because of this unit;
        ' for example, Yini + 220 is 220 mm below the top margin.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter

        ' ImprimirRayado looks up the company's town and province before ImprimirDatosCliente
        ' overwrites them with the customer's. ImprimirDatosDocumento also creates the FormatoT
        ' that ImprimirLineas and ImprimirPIE reuse.
        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ImprimirDatosDocumento(e.Graphics, 1)
        ' True means the detail area filled while lines remain; the next call resumes at the
        ' current LIN record.
        If ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            If ImprimiendoVP Then
                ' ImprimirLineas leaves the cursor at EOF, so this reloads the same invoice's
                ' lines and a further rendering in the preview window starts again from the first
                ' line.
                LIN.BuscarPorCP(CAB.CodFactura)
            End If
        End If
    End Sub

    Private Sub ImprimirRayado(ByRef G As Graphics)

        'Logo
        If PLANTILLA.LogoTipo_Imprimir OrElse pImprimirLogo Then
            Try
                ' The logo box comes from the template position and size. Any exception while
                ' drawing the image is caught and dropped, so the rest of the page still prints.
                G.DrawImage(EMP.Factura_Logo, New RectangleF(PLANTILLA.LogoTipo_XY.X, PLANTILLA.LogoTipo_XY.Y, PLANTILLA.LogoTipo_AA.Width, PLANTILLA.LogoTipo_AA.Height))
            Catch ex As Exception
            End Try
        End If

        'cuadro datos cliente
        G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 60, 110, 35)

        'datos empresa
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        Dim FontEMPRESA As Font = PLANTILLA.DatosEmpresa_Fuente
        Dim fNomComer As Font = PLANTILLA.NombreComercial_Fuente
        ' This replaces the Far set just above, so the template alignment is what applies to the
        ' company lines.
        FormatoT.Alignment = PLANTILLA.DatosEmpresa_Alineacion
        Dim AnchoArea As Integer = PLANTILLA.DatosEmpresa_AA.Width
        Dim CordX As Integer = Xini + PLANTILLA.DatosEmpresa_XY.X
        Dim CordY As Integer = Yini + PLANTILLA.DatosEmpresa_XY.Y
        ' Resolves the company's town and then its province. POBLACIONES and PROVINCIAS are
        ' shared, and ImprimirDatosCliente later repositions them for the customer.
        POBLACIONES.BuscarPorCP(EMP.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

        ' "HOLA" is only a sample used to get one text line's height in this font; each line gets
        ' a rectangle of that height and CordY advances by it. Because CordY is an Integer, each
        ' step rounds to whole millimetres, so a 3.6 mm height moves 4 mm.
        TamFuente = G.MeasureString("HOLA", fNomComer)
        G.DrawString(EMP.NombreComercial, fNomComer, Brushes.Black, New RectangleF(CordX, CordY, AnchoArea, TamFuente.Height), FormatoT)
        CordY = CordY + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", FontEMPRESA)
        G.DrawString(EMP.RazonSocial, FontEMPRESA, Brushes.Black, New RectangleF(CordX, CordY, AnchoArea, TamFuente.Height), FormatoT)
        CordY = CordY + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", FontEMPRESA)
        G.DrawString(EMP.CIF, FontEMPRESA, Brushes.Black, New RectangleF(CordX, CordY, AnchoArea, TamFuente.Height), FormatoT)
        CordY = CordY + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", FontEMPRESA)
        G.DrawString(EMP.Direccion, FontEMPRESA, Brushes.Black, New RectangleF(CordX, CordY, AnchoArea, TamFuente.Height), FormatoT)
        CordY = CordY + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", FontEMPRESA)
        G.DrawString(EMP.CodigoPostal & " " & POBLACIONES.Poblacion, FontEMPRESA, Brushes.Black, New RectangleF(CordX, CordY, AnchoArea, TamFuente.Height), FormatoT)
        CordY = CordY + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", FontEMPRESA)
        G.DrawString(PROVINCIAS.Descripcion, FontEMPRESA, Brushes.Black, New RectangleF(CordX, CordY, AnchoArea, TamFuente.Height), FormatoT)
        CordY = CordY + TamFuente.Height

    End Sub

    Private Sub ImprimirRayadoInferior(ByRef G As Graphics)

        ' Headings of the VAT breakdown sit just below the 220 mm detail area; ImprimirPIE fills
        ' the rows from Yini + 238, right under the rule drawn here.
        G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 220 + 10 + 1)
        G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 220 + 10 + 1)
        G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 220 + 10 + 1)
        G.DrawLine(lNegro, Xini + 34, Yini + 220 + 8 + 10, Xini + 125, Yini + 220 + 8 + 10)

        ' Frame for the grand total; ImprimirPIE writes the "TOTAL FACTURA EUR" label and the
        ' amount inside this 55 by 18 mm box.
        G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)

    End Sub

    Private Sub ImprimirPIE(ByRef G As Graphics)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''   PIE    '''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        FormatoT.Alignment = StringAlignment.Near

        ''''''''''''''''''''''''''''''''''''''''''''
        '''          TOTALES y OBSERVACIONES  '''
        ''''''''''''''''''''''''''''''''''''''''''''

        TamFuente = G.MeasureString("H", FontTOT)
        ' Each total has a label box at Xini + 130 and a right-aligned value box at Xini + 155,
        ' both 30 mm wide, so the alignment toggles between Near and Far for every pair.
        G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far

        G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Near

        G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far

        G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

        ' The withholding row appears only for a positive rate; the rate prints as an integer next
        ' to the CAB.Retencion amount.
        If CAB.TipoRetencion > 0 Then
            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("-Ret " & CAB.TipoRetencion.ToString(Formato.Enteros) & "%", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.Retencion.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        End If

        G.DrawString("TOTAL FACTURA EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)

        FormatoT.Alignment = StringAlignment.Far
        G.DrawString((CAB.TOTAL.ToString(Formato.Decimales)), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Near

        ' The LOPD text wraps in a box that ends before the totals column. With Xini = -4 it
        ' starts at 6 mm and is 131 + 4 - 20 = 115 mm wide and 37 mm high.
        G.DrawString(EMP.TextoLOPD, FontLOPD, Brushes.Black, New RectangleF(Xini + 10, Yini + 220 + 37, ((131) - Xini - 20), 37), FormatoT)
        FormatoT.Alignment = StringAlignment.Near

        ' The registry line spans almost the page width: 210 - Xini - 10 gives 204 mm when Xini is
        ' -4.
        G.DrawString(EMP.DatosRegistroMercantil, FontDRM, Brushes.Black, New RectangleF(Xini + 10, Yini + 220 + 60, (210 - Xini - 10), 6), FormatoT)


        Dim lYBase As Integer = Yini + 237 + 1
        Dim Base As Decimal = 0
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("H", FontLin1)
        ' A separate line object keeps the VAT query from moving the main LIN cursor; its rows are
        ' read through the Base, TipoIVA and CuotaIVA fields.
        Dim TIVA As New TablasAPP.JR.Tablas.FacturasEmitidas_Lin
        If TIVA.CalcularIVASBASES(CAB.CodFactura) Then
            ' Each row is drawn right-aligned under the three headings, and the next row goes one
            ' FontLin1 height lower. If CalcularIVASBASES returns False, nothing is drawn.
            Do Until TIVA.EOF
                Base = Convert.ToDecimal(TIVA.CampoPorNombre("Base"))
                G.DrawString(Base.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, lYBase, 37, TamFuente.Height), FormatoT)
                Base = Convert.ToDecimal(TIVA.CampoPorNombre("TipoIVA"))
                ' The rate shows one decimal place, so 21 prints as 21 followed by a single zero
                ' decimal.
                G.DrawString(Base.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, lYBase, 13, TamFuente.Height), FormatoT)
                Base = Convert.ToDecimal(TIVA.CampoPorNombre("CuotaIVA"))
                G.DrawString(Base.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, lYBase, 38, TamFuente.Height), FormatoT)
                lYBase += TamFuente.Height
                TIVA.MoverSiguiente()
            Loop
        End If

        ' Observations get a 190 by 10 mm box at the top of the footer, and text that does not fit
        ' is clipped.
        Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 190, 10))
        End Using

        ' Printed only when the template enables it and the payment code from the header is found.
        If PLANTILLA.FormaPago_Imprimir Then
            If FP.BuscarPorCP(CAB.FormaDePago) Then
                G.DrawString("Forma de pago: " & FP.Descripcion, FontCliente, Brushes.Black, Xini + 5, Yini + 250)
            End If
        End If

        If PLANTILLA.PendientePago_Imprimir Then
            ' The outstanding amount is CAB.TOTAL minus CAB.Pagado, labelled with today's date.
            ' For example, 121.00 total with 50.00 paid prints 71.00.
            G.DrawString("Pendiente de pago a fecha " & DateTime.Today().ToString(Formato.FechaCorta) & ": " & (CAB.TOTAL - CAB.Pagado).ToString(Formato.Decimales), FontCliente, Brushes.Black, Xini + 5, Yini + 255)
        End If
    End Sub

    Private Sub ImprimirDatosCliente(ByRef G As Graphics)

        ' Customer lines start just inside the orange box that ImprimirRayado draws at Xini + 90,
        ' Yini + 60, and each line moves 5 mm down.
        Dim CordX As Integer = Xini + 91
        Dim CordY As Integer = Yini + 62
        G.DrawString(CLI.DNI, FontCliente, Brushes.Black, CordX, CordY)
        CordY += 5
        G.DrawString(CLI.RazonSocial & " " & CLI.Nombre & " " & CLI.Apellidos, FontCliente, Brushes.Black, CordX, CordY)
        CordY += 5
        G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, CordX, CordY)
        CordY += 5
        ' Town and province print only if the customer's town is found; otherwise the block ends
        ' after the address.
        If POBLACIONES.BuscarPorCP(CLI.Poblacion) Then
            PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
            G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, CordX, CordY)
            CordY += 5
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, CordX, CordY)
        End If
    End Sub

    Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
        ' Creates the FormatoT that ImprimirLineas and ImprimirPIE share; they set its alignment
        ' again before each use.
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("F", FontDatosDoc)

        Using FontNumero As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            ' Number and date use the template's patterns; the vertical position is a fixed 48 mm
            ' with no Yini added.
            G.DrawString("Factura Nº " & CAB.NumeroFormateado(PLANTILLA.NumeroFactura_Formato) & "  Fecha: " & CAB.FechaFormateada(PLANTILLA.Fecha_Factura_Formato), FontNumero, Brushes.Black, Xini + 90, 48)
        End Using
    End Sub

    ''' <summary>
    ''' Draws the column headings and then as many detail lines as fit above Yini + 220. It returns
    ''' True when another page is needed; on the last page it adds the VAT frame and footer and
    ''' returns False.
    ''' </summary>
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
        Dim YLinea As Integer
        Dim AltoLinea As Integer
        Dim CodigoCli As String = ""

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''   LINEAS DE DETALLE    '''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        'Cabecera de las columnas	
        G.DrawString("REF.", FontLin1, Brushes.Black, Xini + 10, Yini + 97)
        G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 34, Yini + 97)
        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 97)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 97)
        G.DrawString("%DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 97)
        G.DrawString("BASE IMP", FontLin1, Brushes.Black, Xini + 181, Yini + 97)
        G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 97)

        ' The first detail row is 5 mm below the headings drawn at Yini + 97.
        YLinea = Yini + 102

        While Not LIN.EOF

            ' Lines with Imprimir off are skipped and take no space.
            If LIN.Imprimir Then
                G.DrawString(LIN.CodProdServ, FontLin2, Brushes.Black, Xini + 10, YLinea)

                ' The description wraps in an 80 mm column, and the row height is one line's
                ' height times the number of 80 mm widths the text needs. For example, 170 mm of
                ' text at 4 mm height gives Ceiling(2.125) = 3, so 12 mm, rounded to whole
                ' millimetres in the Integer.
                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near
                If TamFuente.Width <= 80 Then
                    AltoLinea = TamFuente.Height
                Else
                    AltoLinea = TamFuente.Height * (Math.Ceiling(TamFuente.Width / 80))
                End If
                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 34, YLinea, 80, AltoLinea), FormatoT)

                ' A zero quantity is left blank; price, discount, VAT and base appear only when
                ' the line allows prices. These columns use the one-line height, so they align
                ' with the first row of a wrapped description.
                FormatoT.Alignment = StringAlignment.Far
                If LIN.Cantidad <> 0 Then G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, YLinea, 15, TamFuente.Height), FormatoT)
                If LIN.ImprimirPrecios Then
                    G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, YLinea, 19, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, YLinea, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, YLinea, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, YLinea, 20, TamFuente.Height), FormatoT)
                End If

                YLinea += AltoLinea
                ' A serial number adds an extra row under the description, one line height of
                ' FontLin2.
                If LIN.NumeroSerie.Length > 0 Then
                    G.DrawString("Nº Serie: " & LIN.NumeroSerie, FontLin2, Brushes.Black, Xini + 34, YLinea)
                    YLinea += TamFuente.Height
                End If

                ' Once a row reaches the bottom of the detail area, that line is done, so the
                ' cursor advances before returning. If no lines remain, the footer goes on this
                ' page instead of on an empty one.
                If YLinea >= Yini + 220 Then
                    LIN.MoverSiguiente()
                    If Not LIN.EOF Then Return True
                    ImprimirRayadoInferior(G)
                    ImprimirPIE(G)
                    Return False
                End If

            End If

            ' Reached both for skipped lines and for printed lines that still fit.
            LIN.MoverSiguiente()
        End While
        ' The loop ended at EOF with room left, so this is the last page.
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)
        Return False
    End Function

    ''' <summary>
    ''' Identificador keys the header and lines, and Copias goes to the printer settings. VP chooses
    ''' preview over direct print, an empty Impresora keeps the default printer, and ImprimirLogo
    ''' forces the logo.
    ''' </summary>
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, Optional ByVal ImprimirLogo As Boolean = False)

        ' The template comes from Globales.PlantillaSel rather than from an argument. It is loaded
        ' first because its margins replace Xini and Yini.
        PLANTILLA.BuscarPorCP(Globales.PlantillaSel)
        Xini = PLANTILLA.MargenX
        Yini = PLANTILLA.MargenY

        pImprimirLogo = ImprimirLogo

        If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
        ' CShort throws an OverflowException for counts above 32767.
        Imp.PrinterSettings.Copies = CShort(Copias)
        ' The header is read before the customer and company because their keys come from
        ' CAB.CodCliente and CAB.Empresa.
        CAB.BuscarPorCP(Identificador)
        LIN.BuscarPorCP(Identificador)
        CLI.BuscarPorCP(CAB.CodCliente)
        EMP.BuscarPorCP(CAB.Empresa)

        If VP Then
            ImprimiendoVP = True
            ' The preview form receives the PrintDocument and renders it through the same
            ' PrintPage handler; ImprimiendoVP tells the last page to reload the lines afterwards.
            Dim f As New FormsBase.TfrmVistaPrevia(Imp)
            f.ShowDialog()
            f.Dispose()
        Else
            ImprimiendoVP = False
            ' Direct printing renders the pages once, so the line cursor is left at EOF.
            Imp.Print()
        End If
    End Sub
End Class
End Namespace
