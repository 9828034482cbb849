' Prints or previews one sales invoice on a millimetre layout whose margins, logo, fonts and print
' toggles come from a template record. Imprimir loads the template, the invoice header and lines,
' the customer and the company, then hands the single PrintDocument to a preview dialog or
' straight to the printer. Each PrintPage event redraws the company block, the customer block and
' the invoice number, then ImprimirLineas carries on from wherever the line cursor stopped.
' ImprimirLineas reports whether another page is needed and draws the VAT summary and totals only
' once the lines run out. The table objects and their record cursors, FormatoT and TamFuente are
' shared state between these steps.
Imports System.Drawing.Printing

Namespace Ventas.Elrevo4
Public Class Facturas

    ''' <summary>
    ''' Template record that supplies margins, positions, fonts and print toggles; Imprimir loads it
    ''' from Globales.PlantillaSel before any page is drawn.
    ''' </summary>
    Private PLANTILLA As New TablasAPP.JR.Tablas.PlantillasImpresionFacturas

    Dim CAB As New TablasAPP.JR.Tablas.FacturasEmitidas_Cab
    ''' <summary>
    ''' Invoice line cursor. ImprimirLineas advances it across pages, so it must not be reset
    ''' between PrintPage events of one print job.
    ''' </summary>
    Dim LIN As New TablasAPP.JR.Tablas.FacturasEmitidas_Lin
    Dim COBROS As New TablasAPP.JR.Tablas.FacturasEmitidas_Cobros
    Private EMP As New TablasAPP.JR.Tablas.Empresas
    Dim CLI As New TablasAPP.JR.Tablas.Clientes
    ''' <summary>
    ''' Used by both the company block and the customer block; each block repeats its own lookup
    ''' before reading these, because the other block leaves a different record loaded.
    ''' </summary>
    Private PROVINCIAS As New TablasAPP.JR.Tablas.Provincias
    Private POBLACIONES As New TablasAPP.JR.Tablas.Poblaciones
    Private FP As New TablasAPP.JR.Tablas.FormasPago

    Dim Vista As PrintPreviewDialog
    Dim SelImp As PrintDialog
    Dim PS As Printing.PrinterSettings
    Dim Imp As New Printing.PrintDocument

    Dim Texto As String

    Dim bNegra As Brush = Brushes.Black, bGris As Brush = Brushes.LightGray, bMarina As Brush = Brushes.Navy
    ''' <summary>
    ''' A pen width of 0 draws the thinnest line the device can render, whatever the page unit.
    ''' </summary>
    Dim lNegro As New Pen(Color.Black, 0), lVioleta As New Pen(Color.DarkViolet, 0)

    ''' <summary>
    ''' Sizes are given explicitly in points, so they stay correct after the page unit is switched
    ''' to millimetres.
    ''' </summary>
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

    ''' <summary>
    ''' Shared across the drawing methods; ImprimirRayado and ImprimirDatosDocumento replace
    ''' FormatoT on every page, and the other methods set its alignment before each use.
    ''' </summary>
    Dim FormatoT As StringFormat, TamFuente As SizeF
    Dim RecImp As RectangleF
    ''' <summary>
    ''' True while the preview dialog is showing; it tells ImprimirPagina to reload the lines after
    ''' the last page.
    ''' </summary>
    Dim ImprimiendoVP As Boolean = False
    ''' <summary>
    ''' Millimetre offsets added to every hard-coded coordinate; Imprimir overwrites these defaults
    ''' with the template margins.
    ''' </summary>
    Dim Xini As Integer = -4, Yini As Integer = -5
    ''' <summary>
    ''' Forces the logo even when the template turns it off; set on each call to Imprimir.
    ''' </summary>
    Private pImprimirLogo As Boolean = False

    Public Sub New()
        ' The handler is attached once per instance, so repeated Imprimir calls reuse the same
        ' PrintDocument and handler.
        AddHandler Imp.PrintPage, AddressOf ImprimirPagina
    End Sub

    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Every coordinate drawn from here on is in millimetres.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ImprimirDatosDocumento(e.Graphics, 1)
        ' True means lines remain, and the next page resumes from the cursor position
        ' ImprimirLineas left.
        If ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            If ImprimiendoVP Then
                ' ImprimirLineas leaves LIN at EOF, and the preview can render the document again;
                ' repeating the line lookup from Imprimir gives that later pass the lines back.
                LIN.BuscarPorCP(CAB.CodFactura)
            End If
        End If

    End Sub
    Private Sub ImprimirRayado(ByRef G As Graphics)

        Dim AnchoCol As Integer
        Dim altura As Integer

        If PLANTILLA.LogoTipo_Imprimir OrElse pImprimirLogo Then
            Try
                ' A missing or unreadable logo is ignored so the rest of the invoice still prints.
                G.DrawImage(EMP.Factura_Logo, New RectangleF(PLANTILLA.LogoTipo_XY.X, PLANTILLA.LogoTipo_XY.Y, PLANTILLA.LogoTipo_AA.Width, PLANTILLA.LogoTipo_AA.Height))
            Catch ex As Exception

            End Try
        End If
        ' Orange frame around the customer block, which ImprimirDatosCliente fills starting 1 mm
        ' right of and 2 mm below its corner.
        G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 60, 110, 35)

        Dim Fuente As Font, FuenteLogo As Font
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        Fuente = PLANTILLA.DatosEmpresa_Fuente
        FuenteLogo = PLANTILLA.NombreComercial_Fuente
        ' The template's alignment overrides the Far set just above.
        FormatoT.Alignment = PLANTILLA.DatosEmpresa_Alineacion
        AnchoCol = PLANTILLA.DatosEmpresa_AA.Width
        Dim X As Integer = Xini + PLANTILLA.DatosEmpresa_XY.X
        Dim Y As Integer = Yini + PLANTILLA.DatosEmpresa_XY.Y


        POBLACIONES.BuscarPorCP(EMP.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)


        ' Row height comes from measuring a fixed sample, so every row in one font gets the same
        ' height whatever its text. Y is an Integer, so each step is rounded: Y 20 plus a height
        ' of 4.6 becomes 25.
        TamFuente = G.MeasureString("HOLA", FuenteLogo)
        G.DrawString(EMP.NombreComercial, FuenteLogo, Brushes.Black, New RectangleF(X, Y, AnchoCol, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", Fuente)
        G.DrawString(EMP.RazonSocial, Fuente, Brushes.Black, New RectangleF(X, Y, AnchoCol, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", Fuente)
        G.DrawString(EMP.CIF, Fuente, Brushes.Black, New RectangleF(X, Y, AnchoCol, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", Fuente)
        G.DrawString(EMP.Direccion, Fuente, Brushes.Black, New RectangleF(X, Y, AnchoCol, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", Fuente)
        G.DrawString(EMP.CodigoPostal + " " + POBLACIONES.Poblacion, Fuente, Brushes.Black, New RectangleF(X, Y, AnchoCol, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", Fuente)
        G.DrawString(PROVINCIAS.Descripcion, Fuente, Brushes.Black, New RectangleF(X, Y, AnchoCol, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height


    End Sub
    Private Sub ImprimirRayadoInferior(ByRef G As Graphics)

        ' Column headings of the VAT summary; ImprimirPIE writes the figures under the rule drawn
        ' at Yini + 238.
        G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
        G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
        G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)

        G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)
        ' Frame for the TOTAL FACTURA label and amount drawn by ImprimirPIE.
        G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)

    End Sub
    Private Sub ImprimirPIE(ByRef G As Graphics)


        FormatoT.Alignment = StringAlignment.Near
        TamFuente = G.MeasureString("H", FontTOT)
        ' Labels sit in 30 mm boxes at Xini + 130 and amounts in 30 mm boxes at Xini + 155, so
        ' right-aligned amounts end at Xini + 185, the right edge of the total frame.
        G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.BaseImponible.ToString(FormsBase.Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Near
        G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.CuotaIVA.ToString(FormsBase.Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)


        ' The retention row appears only for a positive rate and starts 7 mm below the top of the
        ' VAT row.
        If CAB.TipoRetencion > 0 Then
            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("-Ret " + CAB.TipoRetencion.ToString(FormsBase.Formato.Enteros) + "%", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.Retencion.ToString(FormsBase.Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

        End If

        G.DrawString("TOTAL FACTURA EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.TOTAL.ToString(FormsBase.Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Near
        ' The width cancels Xini, so this box always ends 121 mm from the page edge: with Xini 5
        ' it starts at 15 and is 106 wide.
        G.DrawString(EMP.TextoLOPD, FontLOPD, Brushes.Black, New RectangleF(Xini + 10, Yini + 257, 131 - Xini - 20, 37), FormatoT)

        FormatoT.Alignment = StringAlignment.Near
        ' Same idea here: the right edge is always 210 mm, so Xini 5 gives a start of 15 and a
        ' width of 195.
        G.DrawString(EMP.DatosRegistroMercantil, FontDRM, Brushes.Black, New RectangleF(Xini + 10, Yini + 280, 210 - Xini - 10, 6), FormatoT)

        Dim Y As Integer = Yini + 238
        Dim Valor As Decimal = 0
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("H", FontLin1)
        Dim Miscampos As New TablasAPP.JR.Tablas.FacturasEmitidas_Lin
        ' One row per VAT rate with base, rate and amount, starting under the rule drawn at Yini +
        ' 238. Valor is only a scratch value for each column.
        If Miscampos.CalcularIVASBASES(CAB.CodFactura) Then
            Do While Not Miscampos.EOF
                Valor = CType(Miscampos.CampoPorNombre("Base"), Decimal)
                G.DrawString(Valor.ToString(FormsBase.Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, Y, 37, TamFuente.Height), FormatoT)
                Valor = CType(Miscampos.CampoPorNombre("TipoIVA"), Decimal)
                ' The rate prints with one decimal place, unlike the amounts, which use the shared
                ' decimal format.
                G.DrawString(Valor.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, Y, 13, TamFuente.Height), FormatoT)
                Valor = CType(Miscampos.CampoPorNombre("CuotaIVA"), Decimal)
                G.DrawString(Valor.ToString(FormsBase.Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, Y, 38, TamFuente.Height), FormatoT)
                Y = Y + TamFuente.Height
                Miscampos.MoverSiguiente()
            Loop
        End If
        Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            ' Drawn at Yini + 220, the same height at which ImprimirLineas ends a page.
            G.DrawString("Observaciones: " + CAB.Observaciones, FontObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 190, 10))
        End Using

        If PLANTILLA.FormaPago_Imprimir Then
            ' Printed only when the template asks for it and the payment method code is found.
            If FP.BuscarPorCP(CAB.FormaDePago) Then
                G.DrawString("Forma de pago: ", FontCliente, Brushes.Black, Xini + 5, Yini + 245)
                G.DrawString(FP.Descripcion, FontCliente, Brushes.Black, Xini + 5, Yini + 250)
            End If
        End If

        If PLANTILLA.PendientePago_Imprimir Then
            ' Outstanding amount is TOTAL minus Pagado, e.g. 121.00 − 50.00 = 71.00, stamped with
            ' today's date rather than the invoice date.
            G.DrawString("Pendiente de pago a fecha " + Date.Today.ToString(FormsBase.Formato.FechaCorta) + ": " + (CAB.TOTAL - CAB.Pagado).ToString(FormsBase.Formato.Decimales), FontCliente, Brushes.Black, Xini + 5, Yini + 255)
        End If

    End Sub
    Private Sub ImprimirDatosCliente(ByRef G As Graphics)
        Dim Xcliente, Ycliente As Integer
        ' Text starts 1 mm and 2 mm inside the orange frame from ImprimirRayado, with 5 mm per
        ' row.
        Xcliente = Xini + 91
        Ycliente = Yini + 62
        G.DrawString(CLI.DNI, FontCliente, Brushes.Black, Xcliente, Ycliente)
        Ycliente = Ycliente + 5
        G.DrawString(CLI.RazonSocial + " " + CLI.Nombre + " " + CLI.Apellidos, FontCliente, Brushes.Black, Xcliente, Ycliente)
        Ycliente = Ycliente + 5

        G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, Xcliente, Ycliente)
        Ycliente = Ycliente + 5
        ' The postcode, town and province rows are skipped when the customer's town code isn't
        ' found.
        If POBLACIONES.BuscarPorCP(CLI.Poblacion) Then
            PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
            G.DrawString(CLI.CodigoPostal + " " + POBLACIONES.Poblacion, FontCliente, Brushes.Black, Xcliente, Ycliente)
            Ycliente = Ycliente + 5
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, Xcliente, Ycliente)
        End If

        ' An 8 mm gap; when the town lookup failed it counts from the address row instead.
        Ycliente = Ycliente + 8
        ' Customers whose code begins with MUT get an extra row with the patient named in
        ' CAB.Paciente, looked up in the customer table, plus the invoice reference.
        If CLI.CodCliente.StartsWith("MUT") Then
            Dim PACIENTE As New TablasAPP.JR.Tablas.Clientes
            If PACIENTE.BuscarPorCP(CAB.Paciente) Then
                G.DrawString(PACIENTE.Apellidos + ", " + PACIENTE.Nombre + " Ref: " + CAB.ParteReferencia, FontCliente, Brushes.Black, Xcliente, Ycliente)
            End If
        End If


    End Sub
    Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)

        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("F", FontDatosDoc)
        Using FontNumero As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            ' Drawn at a fixed 48 mm from the top edge, unaffected by Yini; number and date
            ' formats come from the template.
            G.DrawString("Factura Nº " + CAB.NumeroFormateado(PLANTILLA.NumeroFactura_Formato) + "  Fecha: " + CAB.FechaFormateada(PLANTILLA.Fecha_Factura_Formato), FontNumero, Brushes.Black, Xini + 90, 48)
        End Using

    End Sub
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean

        Dim Tam As Integer
        Dim AltoLinea As Integer
        Dim Refe As String = ""

        G.DrawString("REF.", FontLin1, Brushes.Black, Xini + 10, Yini + 97)
        G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 34, Yini + 97)
        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 97)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 97)
        G.DrawString("%DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 97)
        G.DrawString("BASE IMP", FontLin1, Brushes.Black, Xini + 181, Yini + 97)
        G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 97)

        ' First line row, 5 mm below the column headings.
        Dim Y As Integer = Yini + 102

        Do While Not LIN.EOF

            ' Lines flagged not to print draw nothing and add no height, but the cursor still
            ' moves past them.
            If LIN.Imprimir Then
                G.DrawString(LIN.CodProdServ, FontLin2, Brushes.Black, Xini + 10, Y)
                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near
                ' The description wraps inside an 80 mm column, and the row grows by whole lines:
                ' a 170 mm wide text 4 mm high takes ceil(2.125) = 3 lines, so 12 mm.
                If TamFuente.Width <= 80 Then
                    AltoLinea = CInt(TamFuente.Height)
                Else
                    AltoLinea = CInt(TamFuente.Height * Math.Ceiling((TamFuente.Width / 80)))
                End If
                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 34, Y, 80, AltoLinea), FormatoT)

                FormatoT.Alignment = StringAlignment.Far
                ' A zero quantity leaves the quantity column blank.
                If LIN.Cantidad <> 0 Then G.DrawString(LIN.Cantidad.ToString(FormsBase.Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, Y, 15, TamFuente.Height), FormatoT)

                ' Price, discount, VAT rate and base appear only when the line allows its prices
                ' to be printed.
                If LIN.ImprimirPrecios Then
                    G.DrawString(LIN.Precio.ToString(FormsBase.Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, Y, 19, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoDto.ToString(FormsBase.Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, Y, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoIVA.ToString(FormsBase.Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, Y, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.BaseImponible.ToString(FormsBase.Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, Y, 20, TamFuente.Height), FormatoT)
                End If
                Y = Y + AltoLinea
                ' A serial number adds one more row under the description.
                If LIN.NumeroSerie.Length > 0 Then
                    G.DrawString("Nº Serie: " + LIN.NumeroSerie, FontLin2, Brushes.Black, Xini + 34, Y)
                    Y = Y + TamFuente.Height
                End If

                ' The check runs after the row is drawn, so the last row may extend past Yini +
                ' 220. The cursor moves on here so the next page starts at the following line.
                If Y >= Yini + 220 Then
                    LIN.MoverSiguiente()
                    If Not LIN.EOF Then
                        Return True
                    Else
                        ' When the page break lands on the last line, the footer still goes on
                        ' this page.
                        ImprimirRayadoInferior(G)
                        ImprimirPIE(G)
                        Return False
                    End If
                End If
            End If
            LIN.MoverSiguiente()

        Loop

        ' Reached when the lines end before the page limit; only the last page gets the VAT
        ' summary and totals.
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)
        Return False

    End Function
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, Optional ByVal ImprimirLogo As Boolean = False)

        ' The template loads first because the margins and every position come from it.
        PLANTILLA.BuscarPorCP(Globales.PlantillaSel)
        Xini = PLANTILLA.MargenX
        Yini = PLANTILLA.MargenY
        pImprimirLogo = ImprimirLogo
        ' An empty printer name keeps the document's current printer, and a copy count of zero or
        ' less keeps the current count.
        If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
        If Copias > 0 Then Imp.PrinterSettings.Copies = CShort(Copias)
        ' The customer and company lookups read codes from the header, so CAB has to be loaded
        ' before them.
        CAB.BuscarPorCP(Identificador)
        LIN.BuscarPorCP(Identificador)
        CLI.BuscarPorCP(CAB.CodCliente)
        EMP.BuscarPorCP(CAB.Empresa)

        ' The preview dialog receives the same PrintDocument, so its pages go through
        ' ImprimirPagina exactly as a direct print does.
        If VP Then
            ImprimiendoVP = True
            Using VPrevia As New FormsBase.TfrmVistaPrevia(Imp)
                VPrevia.ShowDialog()
            End Using
        Else
            ImprimiendoVP = False
            Imp.Print()
        End If

    End Sub

End Class
End Namespace
