' Prints a proforma invoice onto a pre-printed background, with every measure in millimetres.
' Imprimir loads the template, header, lines, customer and company records into the shared table
' fields. It then either opens a preview dialog or prints directly, and each page is drawn by
' ImprimirPagina through the PrintPage event. On every page it draws the background, logo,
' barcodes, company and customer blocks and the title, then ImprimirLineas continues from the
' shared LIN cursor until the lines run out. The VAT and totals footer goes on the last page. The
' LIN cursor and the FormatoT and TamFuente fields carry state between these methods, so their
' call order matters.
Imports ClasesImpresion.Utilidades
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.CompilerServices
Imports FormsBase

Namespace Ventas.Elrevo
Public Class Proformas
    ''' <summary>
    ''' Each table object holds a current record: it is positioned by BuscarPorCP in Imprimir or
    ''' during drawing, and its properties are read while pages are drawn.
    ''' </summary>
    Dim PLANTILLA As New TablasAPP.JR.Tablas.PlantillasImpresionFacturas
    Dim CAB As New TablasAPP.JR.Tablas.FacturasProforma_Cab
    Dim LIN As New TablasAPP.JR.Tablas.FacturasProforma_Lin
    Dim CLI As New TablasAPP.JR.Tablas.Clientes
    ''' <summary>
    ''' These are positioned first for the company in ImprimirRayado and then for the customer in
    ''' ImprimirDatosCliente, so each method looks them up right before reading them.
    ''' </summary>
    Dim PROVINCIAS As New TablasAPP.JR.Tablas.Provincias
    Dim POBLACIONES As New TablasAPP.JR.Tablas.Poblaciones
    Dim EMP As New TablasAPP.JR.Tablas.Empresas

    'Imprimir
    Dim Vista As PrintPreviewDialog
    Dim SelImp As PrintDialog
    Dim PS As PrinterSettings
    Dim Imp As New PrintDocument

    'Utilidades para imprimir
    Dim Texto As String
    Dim bNegra As Brush = Brushes.Black
    Dim bGris As Brush = Brushes.LightGray
    Dim bMarina As Brush = Brushes.Navy

    Dim lNegro As Pen = New Pen(Color.Black, 0)
    Dim lVioleta As Pen = New Pen(Color.DarkViolet, 0)

    '--Fuentes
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
    Dim FontDRM As Font = New Font("MS SANS SERIF", 6, FontStyle.Regular, GraphicsUnit.Point)


    ''' <summary>
    ''' FormatoT is recreated in ImprimirRayado and ImprimirDatosDocumento, while ImprimirLineas and
    ''' ImprimirPIE only change its Alignment, so they rely on those two having run first on the
    ''' same page.
    ''' </summary>
    Dim FormatoT As StringFormat
    Dim TamFuente As SizeF
    Dim RecImp As RectangleF
    ''' <summary>
    ''' True while previewing; ImprimirPagina then reloads the lines after the last page so the
    ''' cursor starts again from the first line.
    ''' </summary>
    Dim ImprimiendoVP As Boolean = False
    Dim CodigosB As New C1.Win.C1BarCode.C1BarCode
    ''' <summary>
    ''' Offsets in millimetres added to most coordinates to shift the whole layout; e.g. the
    ''' customer frame at Xini + 90, Yini + 60 lands at 86, 55.
    ''' </summary>
    Dim Xini As Integer = -4
    Dim Yini As Integer = -5

    Dim ImprimirPDF As PrintDoc2Pdf.pdfPrinter

    ''' <summary>
    ''' The handler is registered once per instance, so every preview or print of Imp is drawn by
    ''' ImprimirPagina.
    ''' </summary>
    Public Sub New()
        AddHandler Imp.PrintPage, AddressOf ImprimirPagina
    End Sub
    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' All coordinates and sizes in the drawing methods are millimetres because of this unit.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ImprimirDatosDocumento(e.Graphics, 1)

        'Imprimimos las líneas
        If ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
            Exit Sub
        Else
            e.HasMorePages = False

            If ImprimiendoVP Then
                ' Reloading rewinds the lines so that a later rendering of the same document
                ' through the preview starts from the first line instead of at end of file.
                LIN.BuscarPorCP(CAB.CodProforma)
            End If
        End If

    End Sub
    Private Sub ImprimirRayado(ByRef G As Graphics)
        ' Background form drawn 190 by 245 mm at 10, 45, without the Xini/Yini offset.
        G.DrawImage(My.Resources.Recursos_ElreVo.Proforma, 10, 45, 190, 245)

        Dim TamX As Integer
        Dim CB As C1.Win.C1BarCode.C1BarCode
        Dim F As Font
        Dim Y As Integer
        Dim X As Integer

        '-------------------------------------------------- LOGO
        If PLANTILLA.LogoTipo_Imprimir Then
            G.DrawImage(EMP.Factura_Logo, New RectangleF(PLANTILLA.LogoTipo_XY.X, PLANTILLA.LogoTipo_XY.Y, PLANTILLA.LogoTipo_AA.Width, PLANTILLA.LogoTipo_AA.Height))
        End If
        '----------------------------------------------------------------------------------
        G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 60, 110, 35)
        CB = New C1.Win.C1BarCode.C1BarCode
        ' One barcode object is reused for three values, each drawn into a 45 by 8 mm slot 13 mm
        ' below the previous; it is disposed after the last image is taken.
        CB.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
        CB.Text = CAB.CodProforma
        CB.ShowText = False
        G.DrawImage(CB.Image, Xini + 15, Yini + 60, 45, 8)

        CB.Text = CAB.Fecha
        G.DrawImage(CB.Image, Xini + 15, Yini + 73, 45, 8)

        CB.Text = CAB.CodCliente
        G.DrawImage(CB.Image, Xini + 15, Yini + 86, 45, 8)
        CB.Dispose()


        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        '--------------------------------------------------------------- DATOS EMPRESA
        F = PLANTILLA.DatosEmpresa_Fuente
        Dim F2 As Font = PLANTILLA.NombreComercial_Fuente
        ' The template alignment replaces the Far alignment set just above.
        FormatoT.Alignment = PLANTILLA.DatosEmpresa_Alineacion
        TamX = PLANTILLA.DatosEmpresa_AA.Width
        X = Xini + PLANTILLA.DatosEmpresa_XY.X
        Y = Yini + PLANTILLA.DatosEmpresa_XY.Y

        ' Company town and province are resolved here; the customer lookup later on the same page
        ' overwrites them.
        POBLACIONES.BuscarPorCP(EMP.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

        ' Each line height is measured on the sample text in its font, and Y advances by it, so
        ' the block stacks downward from the template position within the template width.
        TamFuente = G.MeasureString("HOLA", F2)
        G.DrawString(EMP.NombreComercial, F2, Brushes.Black, New RectangleF(X, Y, TamX, TamFuente.Height), FormatoT)
        Y += TamFuente.Height

        TamFuente = G.MeasureString("HOLA", F)
        G.DrawString(EMP.RazonSocial, F, Brushes.Black, New RectangleF(X, Y, TamX, TamFuente.Height), FormatoT)
        Y += TamFuente.Height

        TamFuente = G.MeasureString("HOLA", F)
        G.DrawString(EMP.CIF, F, Brushes.Black, New RectangleF(X, Y, TamX, TamFuente.Height), FormatoT)
        Y += TamFuente.Height

        TamFuente = G.MeasureString("HOLA", F)
        G.DrawString(EMP.Direccion, F, Brushes.Black, New RectangleF(X, Y, TamX, TamFuente.Height), FormatoT)
        Y += TamFuente.Height

        TamFuente = G.MeasureString("HOLA", F)
        G.DrawString(EMP.CodigoPostal & " " & POBLACIONES.Poblacion, F, Brushes.Black, New RectangleF(X, Y, TamX, TamFuente.Height), FormatoT)
        Y += TamFuente.Height

        TamFuente = G.MeasureString("HOLA", F)
        G.DrawString(PROVINCIAS.Descripcion, F, Brushes.Black, New RectangleF(X, Y, TamX, TamFuente.Height), FormatoT)
        Y += TamFuente.Height

    End Sub
    Private Sub ImprimirRayadoInferior(ByRef G As Graphics)
        G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
        G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
        G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)
        ' Headings of the VAT breakdown that ImprimirPIE fills from Yini + 238, with the underline
        ' at that same height, plus the box holding the grand total.
        G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 125, Yini + 228 + 10)

        G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)

    End Sub
    ''' <summary>
    ''' Only called on the page where the last line was printed. It draws totals, retention, the VAT
    ''' breakdown and observations.
    ''' </summary>
    Private Sub ImprimirPIE(ByRef G As Graphics)
        Dim R As TablasAPP.JR.Tablas.FacturasProforma_Lin
        Dim Base As Decimal
        Dim Y As Integer




        FormatoT.Alignment = StringAlignment.Near
        ' Each total row sits one FontTOT height below the previous; labels go left in a 30 mm box
        ' at Xini + 130 and figures right-aligned in a 30 mm box at Xini + 155.
        TamFuente = G.MeasureString("H", FontTOT)
        G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Near
        G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)


        ' The retention row appears only with a positive rate and sits 7 mm lower than the IVA row
        ' (242 against 235) rather than a full row height.
        If CAB.TipoRetencion > 0 Then
            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("-Ret " & CAB.TipoRetencion.ToString(Formato.Enteros) & "%", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.Retencion.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        End If

        G.DrawString("TOTAL PROFORMA EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Near
        ' Width is 131 - Xini - 20, i.e. 115 mm with Xini = -4, keeping the legal text left of the
        ' total box.
        G.DrawString(EMP.TextoLOPD, FontLOPD, Brushes.Black, New RectangleF(Xini + 10, Yini + 257, 131 - Xini - 20, 37), FormatoT)

        Y = Yini + 238
        Base = 0
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("H", FontLin1)
        ' A separate lines object is used so the shared LIN cursor does not move; each row
        ' returned by CalcularIVASBASES prints one breakdown line, one FontLin1 height apart.
        R = New TablasAPP.JR.Tablas.FacturasProforma_Lin
        If R.CalcularIVASBASES(CAB.CodProforma) Then
            While Not R.EOF
                ' Base is reused as the holder for each of the three columns in turn.
                Base = CDec(R.CampoPorNombre("Base"))
                G.DrawString(Base.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, Y, 37, TamFuente.Height), FormatoT)
                Base = CDec(R.CampoPorNombre("TipoIVA"))
                G.DrawString(Base.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, Y, 13, TamFuente.Height), FormatoT)
                Base = CDec(R.CampoPorNombre("CuotaIVA"))
                G.DrawString(Base.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, Y, 38, TamFuente.Height), FormatoT)
                Y += TamFuente.Height
                R.MoverSiguiente()
            End While
        End If

        Using FObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            ' Observations go at Yini + 220, the height where ImprimirLineas stops placing lines.
            G.DrawString("Observaciones: " & CAB.Observaciones, FObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 200, 10))
        End Using
    End Sub
    Private Sub ImprimirDatosCliente(ByRef G As Graphics)
        Dim Xdir As Integer = Xini + 91
        Dim Ydir As Integer = Yini + 62

        ' The customer's town and province replace the company's looked up earlier on this page.
        POBLACIONES.BuscarPorCP(CLI.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

        G.DrawString(CLI.DNI, FontCliente, Brushes.Black, Xdir, Ydir)
        Ydir += 5
        G.DrawString(CLI.RazonSocial & " " & CLI.Nombre & " " & CLI.Apellidos, FontCliente, Brushes.Black, Xdir, Ydir)
        Ydir += 5
        G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, Xdir, Ydir)
        Ydir += 5
        G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, Xdir, Ydir)
        Ydir += 5
        G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, Xdir, Ydir)
    End Sub
    Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far

        TamFuente = G.MeasureString("F", FontDatosDoc)
        Using FTit As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            ' The title uses a fixed Y of 48 with no Yini offset; number and date formats come
            ' from the template.
            G.DrawString("Proforma Nº " & CAB.NumeroFormateado(PLANTILLA.NumeroFactura_Formato) & "  Fecha: " & CAB.FechaFormateada(PLANTILLA.Fecha_Factura_Formato), FTit, Brushes.Black, Xini + 90, 48)
        End Using

    End Sub
    ''' <summary>
    ''' Draws the column headings, then lines from the current LIN position until the page fills or
    ''' the records end. Returns True only when records remain for another page; otherwise it draws
    ''' the footer itself and returns False.
    ''' </summary>
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
        Dim AltoDescrip As Integer
        Dim LinFin As Integer
        Dim NombreSerie As String = ""

        G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 10, Yini + 97)
        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 97)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 97)
        G.DrawString("%DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 97)
        G.DrawString("BASE IMP", FontLin1, Brushes.Black, Xini + 181, Yini + 97)
        G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 97)

        ' The first row starts at Yini + 102 (97 mm), just under the headings.
        LinFin = Yini + 102

        While Not LIN.EOF
            ' Lines with Imprimir off are skipped but still advanced past at the loop end.
            If LIN.Imprimir Then
                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near
                ' Descriptions wrap within an 80 mm column: the box height is one text line times
                ' the number of 80 mm widths, e.g. a 170 mm measure gives ceil(2.125) = 3 lines.
                If TamFuente.Width <= 80 Then
                    AltoDescrip = TamFuente.Height
                Else
                    AltoDescrip = TamFuente.Height * Math.Ceiling(TamFuente.Width / 80)
                End If
                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 10, LinFin, 80, AltoDescrip), FormatoT)

                FormatoT.Alignment = StringAlignment.Far

                ' Zero quantities are left blank.
                If LIN.Cantidad <> 0 Then
                    G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, LinFin, 15, TamFuente.Height), FormatoT)
                End If

                ' ImprimirPrecios off hides every price column for that line while its description
                ' and quantity still print.
                If LIN.ImprimirPrecios Then
                    G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, LinFin, 19, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, LinFin, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, LinFin, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, LinFin, 20, TamFuente.Height), FormatoT)
                End If

                LinFin += AltoDescrip

                ' A serial number gets its own row, indented to Xini + 34, adding one line height.
                If LIN.NumeroSerie.Length > 0 Then
                    G.DrawString("Nº Serie: " & LIN.NumeroSerie, FontLin2, Brushes.Black, Xini + 34, LinFin)
                    LinFin += TamFuente.Height
                End If
                '--------------------------------------------------------------------Si hay que pasar de página
                If LinFin >= Yini + 220 Then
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
        End While

        ' Reached when the records run out before the page fills.
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)
        Return False
    End Function

    ''' <summary>
    ''' An empty printer name keeps the current printer and non-positive copies keep the current
    ''' count. All records are loaded before any page is drawn, the lines from their first row.
    ''' </summary>
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
        If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
        If Copias > 0 Then Imp.PrinterSettings.Copies = CShort(Copias)
        PLANTILLA.BuscarPorCP(Globales.PlantillaSel)
        CAB.BuscarPorCP(Identificador)
        LIN.BuscarPorCP(Identificador)
        CLI.BuscarPorCP(CAB.CodCliente)
        EMP.BuscarPorCP(CAB.Empresa)

        If VP Then
            ImprimiendoVP = True
            ' The preview dialog renders Imp through the same PrintPage handler, with
            ' ImprimiendoVP set so the lines are rewound after each full run.
            Using V As New TfrmVistaPrevia(Imp)
                V.ShowDialog()
            End Using
        Else
            ImprimiendoVP = False
            Imp.Print()
        End If

    End Sub

End Class
End Namespace
