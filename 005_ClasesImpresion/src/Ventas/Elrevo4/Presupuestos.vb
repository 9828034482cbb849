' Prints a sales quote through a single PrintDocument, either straight to a printer or through a
' preview window. Imprimir loads the template, quote header, quote lines, customer and company
' records. The PrintPage handler then draws the background form, logo, barcodes, company block,
' customer block and quote number on every page before laying out lines. ImprimirLineas walks the
' shared line cursor and asks for another page once the running height passes its limit. The
' totals footer and VAT breakdown are drawn only on the page where the lines run out, and all
' coordinates are millimetres shifted by Xini and Yini.
Imports TablasAPP.JR.Tablas
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace Ventas.Elrevo4
Public Class Presupuestos
#Region " VARIABLES "
    ''' <summary>
    ''' Template record that gives the logo placement, the company block's fonts, position, width
    ''' and alignment, and the number and date formats; it is loaded in Imprimir from
    ''' Globales.PlantillaSel.
    ''' </summary>
    Dim PLANTILLA As New PlantillasImpresionFacturas
    Dim CAB As New Presupuestos_Cab
    Dim LIN As New Presupuestos_Lin
    Dim CLI As New Clientes
    ''' <summary>
    ''' POBLACIONES and PROVINCIAS are lookup records shared by the company block and the customer
    ''' block, so each user reloads them right before reading them.
    ''' </summary>
    Dim PROVINCIAS As New Provincias
    Dim POBLACIONES As New Poblaciones
    Dim EMP As New Empresas

    Dim Vista As PrintPreviewDialog
    Dim SelImp As PrintDialog
    Dim PS As PrinterSettings
    Dim Imp As New PrintDocument
    Dim Texto As String

    Dim bNegra As Brush = Brushes.Black
    Dim bGris As Brush = Brushes.LightGray
    Dim bMarina As Brush = Brushes.Navy
    ''' <summary>
    ''' A pen width of 0 draws lines one device pixel wide whatever the page unit is.
    ''' </summary>
    Dim lNegro As Pen = New Pen(Color.Black, 0)
    Dim lVioleta As Pen = New Pen(Color.DarkViolet, 0)

    Dim FontCodigo As Font = New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
    Dim FontDescripcion As Font = New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontCliente As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontDatosDoc As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontLin1 As Font = New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontLin2 As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontTOT As Font = New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
    Dim FontLogo As Font = New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
    Dim FontDir As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontLOPD As Font = New Font("MS SANS SERIF", 7, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontObs As Font = New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)

    ''' <summary>
    ''' Shared scratch state: FormatoT is recreated by ImprimirRayado and ImprimirDatosDocumento on
    ''' each page, while ImprimirLineas and ImprimirPIE only change its alignment, so those two rely
    ''' on the page handler's order of calls.
    ''' </summary>
    Dim FormatoT As StringFormat
    Dim TamFuente As SizeF
    Dim RecImp As RectangleF

    ''' <summary>
    ''' Set by Imprimir so the page handler knows whether it is rendering for the preview window.
    ''' </summary>
    Dim ImprimiendoVP As Boolean = False
    Dim CodigosB As New C1.Win.C1BarCode.C1BarCode

    ''' <summary>
    ''' Offsets in millimetres added to most coordinates, so a position written as Xini + 90 lands
    ''' at 86 mm and Yini + 60 at 55 mm.
    ''' </summary>
    Dim Xini As Integer = -4
    Dim Yini As Integer = -5

    Dim ImprimirPDF As PrintDoc2Pdf.pdfPrinter
#End Region

    Public Sub New()
        ' Every page of Imp is produced by ImprimirPagina, including the pages the preview window
        ' renders.
        AddHandler Imp.PrintPage, AddressOf ImprimirPagina
    End Sub

#Region " PROCEDIMIENTO IMPRIMIR "

    Private Sub ImprimirPagina(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Every number passed to the drawing methods below is read as millimetres because of this
        ' unit.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter

        Me.ImprimirRayado(e.Graphics)
        Me.ImprimirDatosCliente(e.Graphics)
        Me.ImprimirDatosDocumento(e.Graphics, 1)
        If Me.ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' Once the last page is drawn in preview mode, the quote's lines are loaded again,
            ' because ImprimirLineas has moved the line cursor to the end.
            If ImprimiendoVP = True Then LIN.BuscarPorCP(CAB.CodPresupuesto)
        End If
    End Sub

    Private Sub ImprimirRayado(ByRef G As Graphics)
        ' Background form image covering 190 by 245 mm from (10, 45); everything else is drawn on
        ' top of it.
        G.DrawImage(My.Resources.Recursos_ElreVo.Presupuesto, 10, 45, 190, 245)

        'Imprime el logotipo de la empresa
        If PLANTILLA.LogoTipo_Imprimir = True Then
            G.DrawImage(EMP.Factura_Logo, New RectangleF(PLANTILLA.LogoTipo_XY.X, PLANTILLA.LogoTipo_XY.Y, PLANTILLA.LogoTipo_AA.Width, PLANTILLA.LogoTipo_AA.Height))
        End If


        ' This frame encloses the customer block, which ImprimirDatosCliente starts at Xini + 91,
        ' Yini + 62.
        G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 60, 110, 35)

        '** CODIGOS DE BARRAS **'
        Dim CodigosB As New C1.Win.C1BarCode.C1BarCode
        ' A local control shadows the CodigosB field. It is reused for three Code 39 barcodes
        ' without caption (quote code, date, customer code) stacked 13 mm apart, then disposed.
        CodigosB.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
        CodigosB.Text = CAB.CodPresupuesto
        CodigosB.ShowText = False
        G.DrawImage(CodigosB.Image, Xini + 15, Yini + 60, 45, 8)
        CodigosB.Text = CAB.Fecha
        G.DrawImage(CodigosB.Image, Xini + 15, Yini + 73, 45, 8)
        CodigosB.Text = CAB.CodCliente
        G.DrawImage(CodigosB.Image, Xini + 15, Yini + 86, 45, 8)
        CodigosB.Dispose()

        '** IMPRIME LA CABECERA DE LA EMPRESA **'
        FormatoT = New StringFormat
        ' The template's alignment set a few lines below replaces this value.
        FormatoT.Alignment = StringAlignment.Far
        Dim FontRS, FontNC As Font
        Dim X, Y As Integer
        FontRS = PLANTILLA.DatosEmpresa_Fuente
        FontNC = PLANTILLA.NombreComercial_Fuente
        FormatoT.Alignment = PLANTILLA.DatosEmpresa_Alineacion
        ' The same width is used to measure and to draw, so long texts wrap and the measured
        ' height counts every wrapped line.
        Dim Ancho As Integer = PLANTILLA.DatosEmpresa_AA.Width
        X = Xini + PLANTILLA.DatosEmpresa_XY.X
        Y = Yini + PLANTILLA.DatosEmpresa_XY.Y

        ' The company's town and province are looked up here. ImprimirDatosCliente later reloads
        ' the same shared records for the customer, so the company block must be finished first.
        POBLACIONES.BuscarPorCP(EMP.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

        '** IMPRIME NOMBRE COMERCIAL
        TamFuente = G.MeasureString(EMP.NombreComercial, FontNC, Ancho)
        G.DrawString(EMP.NombreComercial, FontNC, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        ' Y moves down by the wrapped height; a name that wraps to two 4 mm lines pushes the next
        ' field down 8 mm.
        Y = Y + TamFuente.Height

        '** IMPRIME LA RAZON SOCIAL **'
        TamFuente = G.MeasureString(EMP.RazonSocial, FontRS, Ancho)
        G.DrawString(EMP.RazonSocial, FontRS, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height

        '** IMPRIME EL CIF **'
        TamFuente = G.MeasureString(EMP.CIF, FontRS, Ancho)
        G.DrawString(EMP.CIF, FontRS, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height

        '** IMPRIME LA DIRECCION **'
        TamFuente = G.MeasureString(EMP.Direccion, FontRS, Ancho)
        G.DrawString(EMP.Direccion, FontRS, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height

        '** IMPRIME EL Código Postal + Población **'
        TamFuente = G.MeasureString(EMP.CodigoPostal + " " + POBLACIONES.Poblacion, FontRS, Ancho)
        G.DrawString(EMP.CodigoPostal + " " + POBLACIONES.Poblacion, FontRS, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height

        '** IMPRIME LA PROVINCIA **'
        TamFuente = G.MeasureString(PROVINCIAS.Descripcion, FontRS, Ancho)
        G.DrawString(PROVINCIAS.Descripcion, FontRS, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
        Y = Y + TamFuente.Height
    End Sub

    ''' <summary>
    ''' Draws the VAT table headings with the rule under them at Yini + 238, where ImprimirPIE
    ''' starts listing VAT rows. It also draws the totals box at Xini + 130, Yini + 258, into which
    ''' ImprimirPIE writes the grand total.
    ''' </summary>
    Private Sub ImprimirRayadoInferior(ByRef g As Graphics)
        'Impresion de los titulos de I.V.A'
        g.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
        g.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
        g.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)
        g.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)
        g.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)
    End Sub

    ''' <summary>
    ''' Footer for the last page: net, VAT, optional withholding and grand total on the right, the
    ''' data-protection text and the per-rate VAT breakdown on the left, and the observations above
    ''' them.
    ''' </summary>
    Private Sub ImprimirPIE(ByRef G As Graphics)
        '** TOTAL BASE IMPONIBLE
        FormatoT.Alignment = StringAlignment.Near
        ' Each totals row is one "H" of FontTOT tall; the VAT row sits exactly one row under the
        ' net row.
        TamFuente = G.MeasureString("H", FontTOT)
        G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.BaseImponible.ToString(FormsBase.Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)

        '** TOTAL IVA
        FormatoT.Alignment = StringAlignment.Near
        G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.CuotaIVA.ToString(FormsBase.Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

        ' The withholding row appears only for a positive rate.
        If CAB.TipoRetencion > 0 Then
            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("-Ret " & CAB.TipoRetencion.ToString(FormsBase.Formato.Enteros) & "%", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.Retencion.ToString(FormsBase.Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        End If

        G.DrawString("TOTAL PRESUPUESTO EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)

        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.TOTAL.ToString(FormsBase.Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)


        '** IMPRIME EL TEXTO LOPD
        FormatoT.Alignment = StringAlignment.Near
        ' This rectangle's top (257) is not shifted by Yini, and its width works out as 131 + 4 -
        ' 20 = 115 mm.
        G.DrawString(EMP.TextoLOPD, FontLOPD, SystemBrushes.WindowText, New RectangleF(Xini + 10, 257, 131 - Xini - 20, 37), FormatoT)

        ' VAT rows start on the rule at Yini + 238 and move down one FontLin1 line each.
        Dim YD As Integer = Yini + 238
        Dim SI As Decimal = 0
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("H", FontLin1)
        Dim DTV As New Presupuestos_Lin

        ' DTV is a separate line reader grouped per VAT rate, so it does not disturb the LIN
        ' cursor; nothing is listed when the query returns False.
        If DTV.CalcularIVASBASES(CAB.CodPresupuesto) = True Then
            Do Until DTV.EOF
                SI = DTV.CampoPorNombre("Base")
                G.DrawString(SI.ToString(FormsBase.Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, YD, 37, TamFuente.Height), FormatoT)
                SI = DTV.CampoPorNombre("TipoIVA")
                ' One decimal place, so a rate of 21 prints as 21 followed by a single decimal
                ' zero.
                G.DrawString(SI.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, YD, 13, TamFuente.Height), FormatoT)
                SI = DTV.CampoPorNombre("CuotaIVA")
                G.DrawString(SI.ToString(FormsBase.Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, YD, 38, TamFuente.Height), FormatoT)
                YD += TamFuente.Height
                DTV.MoverSiguiente()
            Loop
        End If

        ' Observations go at Yini + 220, the same height at which ImprimirLineas starts a new
        ' page.
        G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 200, 10))
    End Sub

    ''' <summary>
    ''' Five customer rows at 5 mm steps inside the orange frame drawn by ImprimirRayado.
    ''' </summary>
    Private Sub ImprimirDatosCliente(ByRef G As Graphics)
        Dim X As Integer = Xini + 91
        Dim Y As Integer = Yini + 62

        ' These reloads replace the company's town and province left in the shared lookups by
        ' ImprimirRayado.
        POBLACIONES.BuscarPorCP(CLI.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

        G.DrawString(CLI.DNI, FontCliente, Brushes.Black, X, Y)
        Y = Y + 5
        G.DrawString(CLI.RazonSocial + " " + CLI.Nombre + " " + CLI.Apellidos, FontCliente, Brushes.Black, X, Y)
        Y = Y + 5
        G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, X, Y)
        Y = Y + 5

        '** IMPRIME EL Código Postal + Población **'
        G.DrawString(CLI.CodigoPostal + " " + POBLACIONES.Poblacion, FontCliente, Brushes.Black, X, Y)
        Y = Y + 5

        '** IMPRIME LA PROVINCIA **'
        G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, X, Y)
    End Sub

    Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far

        '** IMPRIME EL NUMERO DE PRESUPUESTO Y FECHA **
        TamFuente = G.MeasureString("F", FontDatosDoc)
        Using FontNumero As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            ' The Y of 48 mm is absolute and not shifted by Yini, unlike the rest of the header.
            G.DrawString("Presupuesto Nº " + CAB.NumeroFormateado(PLANTILLA.NumeroFactura_Formato) + "  Fecha: " + CAB.FechaFormateada(PLANTILLA.Fecha_Factura_Formato), FontNumero, Brushes.Black, Xini + 90, 48)
        End Using
    End Sub

    ''' <summary>
    ''' Draws column headings, then lines from the current LIN position. It returns True when lines
    ''' remain for another page, and returns False after drawing the footer once the lines run out.
    ''' </summary>
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
        Dim H As Integer
        Dim YL As Integer
        Dim cPart As String = ""

        G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 10, Yini + 97)
        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 97)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 97)
        G.DrawString("%DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 97)
        G.DrawString("BASE IMP", FontLin1, Brushes.Black, Xini + 181, Yini + 97)
        G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 97)

        YL = Yini + 102
        Do Until LIN.EOF = True
            ' Lines not marked for printing take no space, but the cursor still advances at the
            ' end of the loop.
            If LIN.Imprimir = True Then

                '******   LINEAS   *****'
                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near
                ' The description column is 80 mm wide, so the row height is one text line times
                ' the number of 80 mm widths. For example, 200 mm of text gives Ceiling(2.5) = 3
                ' lines.
                If TamFuente.Width <= 80 Then
                    H = TamFuente.Height
                Else
                    H = TamFuente.Height * Math.Ceiling(TamFuente.Width / 80)
                End If

                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 10, YL, 80, H), FormatoT)

                FormatoT.Alignment = StringAlignment.Far
                ' A zero quantity leaves the cell blank.
                If LIN.Cantidad <> 0 Then G.DrawString(LIN.Cantidad.ToString(FormsBase.Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, YL, 15, TamFuente.Height), FormatoT)
                ' With prices hidden, only the description and quantity are printed for the line.
                If LIN.ImprimirPrecios = True Then
                    G.DrawString(LIN.Precio.ToString(FormsBase.Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, YL, 19, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoDto.ToString(FormsBase.Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, YL, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoIVA.ToString(FormsBase.Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, YL, 13, TamFuente.Height), FormatoT)

                    G.DrawString(LIN.BaseImponible.ToString(FormsBase.Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, YL, 20, TamFuente.Height), FormatoT)
                End If

                YL = YL + H
                ' A serial number adds one extra text line under the description, indented to Xini
                ' + 34.
                If LIN.NumeroSerie.Length > 0 Then
                    G.DrawString("Nº Serie: " & LIN.NumeroSerie, FontLin2, Brushes.Black, Xini + 34, YL)
                    YL = YL + TamFuente.Height
                End If

                '** NO METER LINEA DEL AVISO LEGAL SOBRE LIMITE LITIGIOS

                If YL >= Yini + 220 Then
                    ' Past the page limit, the cursor moves on here so the next page starts with
                    ' the following line. If none follows, this page also gets the footer.
                    LIN.MoverSiguiente()
                    If LIN.EOF = False Then Return True Else ImprimirRayadoInferior(G) : ImprimirPIE(G) : Return False
                End If
            End If
            ' Normal advance for lines that did not trigger a page break, and for skipped lines.
            LIN.MoverSiguiente()
        Loop
        ' The lines ran out before the limit, so this page is the last one.
        ImprimirRayadoInferior(G) : ImprimirPIE(G)
        Return False
    End Function
#End Region

    ''' <summary>
    ''' Entry point that loads every record the page methods read; CAB must load first because the
    ''' customer and company keys come from it.
    ''' </summary>
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, Optional ByVal Impresora As String = "")
        ' An empty name keeps the printer already set on Imp.
        If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
        ' CShort throws an OverflowException for values above 32767.
        Imp.PrinterSettings.Copies = CShort(Copias)

        PLANTILLA.BuscarPorCP(Globales.PlantillaSel)
        CAB.BuscarPorCP(Identificador)
        ' Loading the lines puts the cursor that ImprimirLineas consumes page by page in place.
        LIN.BuscarPorCP(Identificador)
        CLI.BuscarPorCP(CAB.CodCliente)
        EMP.BuscarPorCP(CAB.Empresa)

        If VP = True Then
            ImprimiendoVP = True
            ' The preview form receives Imp and drives its page rendering, which is why
            ' ImprimiendoVP is set just before.
            Using VentanaV As New FormsBase.TfrmVistaPrevia(Imp)
                VentanaV.ShowDialog()
            End Using
        Else
            ImprimiendoVP = False
            Imp.Print()
        End If
    End Sub
End Class
End Namespace
