' Prints a proforma invoice through a PrintDocument, either straight to a printer or inside a
' preview form, drawing everything in millimetres from fixed offsets. Imprimir loads the template,
' header, lines, customer and company records into the class fields. It then starts the print, and
' ImprimirPagina runs once per page. Each page redraws the background, company block, barcodes,
' customer block and title, then ImprimirLineas walks the shared LIN cursor until the page fills
' or the lines run out. The VAT summary and totals footer is drawn only on the page where the
' lines end. FormatoT and TamFuente are shared scratch state that each drawing method overwrites
' before use.
Imports C1.Win.C1BarCode
Imports System.Drawing.Printing
Imports PrintDoc2Pdf
Imports FormsBase

Namespace Ventas.Elrevo4
    ''' <summary>
    ''' The table objects are loaded once per Imprimir call and read by every page, so all page
    ''' methods depend on Imprimir having run first.
    ''' </summary>
    Public Class Proformas
        Dim PLANTILLA As New TablasAPP.JR.Tablas.PlantillasImpresionFacturas
        Dim CAB As New TablasAPP.JR.Tablas.FacturasProforma_Cab
        Dim LIN As New TablasAPP.JR.Tablas.FacturasProforma_Lin
        Dim CLI As New TablasAPP.JR.Tablas.Clientes
        Dim PROVINCIAS As New TablasAPP.JR.Tablas.Provincias
        Dim POBLACIONES As New TablasAPP.JR.Tablas.Poblaciones
        Dim EMP As New TablasAPP.JR.Tablas.Empresas
        Dim Vista As PrintPreviewDialog
        Dim SelImp As PrintDialog
        Dim PS As PrinterSettings
        Dim Imp As New PrintDocument
        Dim Texto As String
        'Colores Y Fuentes del Informe
        Dim bNegra As Brush = Brushes.Black
        Dim bGris As Brush = Brushes.LightGray
        Dim bMarina As Brush = Brushes.Navy
        Dim lNegro As New Pen(Color.Black, 0)
        Dim lVioleta As New Pen(Color.DarkViolet, 0)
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
        Dim FormatoT As StringFormat
        Dim TamFuente As SizeF
        Dim RecImp As RectangleF
        Dim ImprimiendoVP As Boolean = False
        Dim CodigosB As New C1BarCode
        ''' <summary>
        ''' Global origin offsets in millimetres added to almost every coordinate, so the whole
        ''' layout can be shifted at once; for example, Xini + 91 places the customer block at 87
        ''' mm.
        ''' </summary>
        Dim Xini As Integer = -4
        Dim Yini As Integer = -5

        Dim ImprimirPDF As pdfPrinter

        Public Sub New()
            ' Wires the page event once, so each page the PrintDocument produces, for printing or
            ' for preview, goes through ImprimirPagina.
            AddHandler Imp.PrintPage, AddressOf ImprimirPagina
        End Sub

        Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            ' All coordinates below are millimetres because of this unit; fonts still keep their
            ' own point sizes.
            e.Graphics.PageUnit = GraphicsUnit.Millimeter

            ImprimirRayado(e.Graphics)
            ImprimirDatosCliente(e.Graphics)
            ' ImprimirDatosDocumento must run before ImprimirLineas because it creates the
            ' FormatoT instance that the line and footer code then re-align.
            ImprimirDatosDocumento(e.Graphics, 1)

            ' True means unprinted lines remain, so the PrintDocument asks for another page and
            ' the LIN cursor continues where this page stopped.
            If ImprimirLineas(e.Graphics) Then
                e.HasMorePages = True
            Else

                e.HasMorePages = False
                ' After a preview run the line cursor sits at the end, so it is reloaded; a later
                ' run of the same document then starts again from the first line.
                If ImprimiendoVP Then LIN.BuscarPorCP(CAB.CodProforma)


            End If


        End Sub
        Private Sub ImprimirRayado(ByRef G As Graphics)
            ' Draws the pre-ruled proforma background covering 10 to 200 mm horizontally and 45 to
            ' 290 mm vertically.
            G.DrawImage(My.Resources.Recursos_ElreVo.Proforma, 10, 45, 190, 245)

            Dim CodigosBarras As C1BarCode


            'Logotipo
            If PLANTILLA.LogoTipo_Imprimir Then
                ' Position and size come from the print template, not from Xini/Yini, so the logo
                ' ignores the global offsets.
                G.DrawImage(EMP.Factura_Logo, New RectangleF(PLANTILLA.LogoTipo_XY.X, PLANTILLA.LogoTipo_XY.Y, PLANTILLA.LogoTipo_AA.Width, PLANTILLA.LogoTipo_AA.Height))
            End If
            'Codigos Barras

            G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 60, 110, 35)


            ' One barcode object is re-encoded three times: proforma code, date and customer code.
            ' Each image is drawn 13 mm below the previous one at 11 mm from the left, then the
            ' object is disposed.
            CodigosBarras = New C1BarCode
            CodigosBarras.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
            CodigosBarras.Text = CAB.CodProforma
            CodigosBarras.ShowText = False
            G.DrawImage(CodigosBarras.Image, Xini + 15, Yini + 60, 45, 8)

            CodigosBarras.Text = CAB.Fecha
            G.DrawImage(CodigosBarras.Image, Xini + 15, Yini + 73, 45, 8)

            CodigosBarras.Text = CAB.CodCliente
            G.DrawImage(CodigosBarras.Image, Xini + 15, Yini + 86, 45, 8)
            CodigosBarras.Dispose()

            'Datos Empresa - Vendedor

            FormatoT = New StringFormat
            FormatoT.Alignment = StringAlignment.Far

            Dim FontNombreEmpresa As Font
            Dim FontNombreComercialEmpresa As Font

            FontNombreEmpresa = PLANTILLA.DatosEmpresa_Fuente
            FontNombreComercialEmpresa = PLANTILLA.NombreComercial_Fuente

            ' The template's alignment replaces the Far value set just above, so the company lines
            ' follow the template's alignment inside its width.
            FormatoT.Alignment = PLANTILLA.DatosEmpresa_Alineacion
            Dim AnchoDireccionEmpresa As Integer = PLANTILLA.DatosEmpresa_AA.Width
            Dim XDireccionEmpresa As Integer = Xini + PLANTILLA.DatosEmpresa_XY.X
            Dim YDireccionEmpresa As Integer = Yini + PLANTILLA.DatosEmpresa_XY.Y

            ' Fills the shared POBLACIONES and PROVINCIAS records with the company's town and
            ' province; ImprimirDatosCliente later overwrites them, so the company text must be
            ' drawn here first.
            POBLACIONES.BuscarPorCP(EMP.Poblacion)
            PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

            ' Each company line is one text-height tall, measured with a sample string in that
            ' line's font. Y advances by that height, which is rounded because the coordinates are
            ' Integers.
            TamFuente = G.MeasureString("HOLA", FontNombreComercialEmpresa)
            G.DrawString(EMP.NombreComercial, FontNombreComercialEmpresa, Brushes.Black, New RectangleF(XDireccionEmpresa, YDireccionEmpresa, AnchoDireccionEmpresa, TamFuente.Height), FormatoT)

            YDireccionEmpresa = YDireccionEmpresa + TamFuente.Height
            TamFuente = G.MeasureString("HOLA", FontNombreEmpresa)
            G.DrawString(EMP.RazonSocial, FontNombreEmpresa, Brushes.Black, New RectangleF(XDireccionEmpresa, YDireccionEmpresa, AnchoDireccionEmpresa, TamFuente.Height), FormatoT)


            YDireccionEmpresa = YDireccionEmpresa + TamFuente.Height
            TamFuente = G.MeasureString("HOLA", FontNombreEmpresa)
            G.DrawString(EMP.CIF, FontNombreEmpresa, Brushes.Black, New RectangleF(XDireccionEmpresa, YDireccionEmpresa, AnchoDireccionEmpresa, TamFuente.Height), FormatoT)
            YDireccionEmpresa = YDireccionEmpresa + TamFuente.Height
            TamFuente = G.MeasureString("HOLA", FontNombreEmpresa)
            G.DrawString(EMP.Direccion, FontNombreEmpresa, Brushes.Black, New RectangleF(XDireccionEmpresa, YDireccionEmpresa, AnchoDireccionEmpresa, TamFuente.Height), FormatoT)
            YDireccionEmpresa = YDireccionEmpresa + TamFuente.Height
            TamFuente = G.MeasureString("HOLA", FontNombreEmpresa)
            G.DrawString(EMP.CodigoPostal & " " & POBLACIONES.Poblacion, FontNombreEmpresa, Brushes.Black, New RectangleF(XDireccionEmpresa, YDireccionEmpresa, AnchoDireccionEmpresa, TamFuente.Height), FormatoT)
            YDireccionEmpresa = YDireccionEmpresa + TamFuente.Height
            TamFuente = G.MeasureString("HOLA", FontNombreEmpresa)
            G.DrawString(PROVINCIAS.Descripcion, FontNombreEmpresa, Brushes.Black, New RectangleF(XDireccionEmpresa, YDireccionEmpresa, AnchoDireccionEmpresa, TamFuente.Height), FormatoT)
            YDireccionEmpresa = YDireccionEmpresa + TamFuente.Height
        End Sub

        Private Sub ImprimirRayadoInferior(ByRef G As Graphics)
            ' Column captions for the VAT summary that ImprimirPIE fills in from Yini + 238
            ' downwards.
            G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
            G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
            G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)

            ' The rule sits at 233 mm (Yini + 238), exactly where ImprimirPIE starts the first VAT
            ' summary row, spanning 30 to 121 mm.
            G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)

            'Total - Caja

            G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)

        End Sub

        ''' <summary>
        ''' Draws the totals, LOPD text, per-rate VAT summary and remarks; it is called only from
        ''' ImprimirLineas on the last page, after ImprimirRayadoInferior.
        ''' </summary>
        Private Sub ImprimirPIE(ByRef G As Graphics)

            FormatoT.Alignment = StringAlignment.Near
            ' One FontTOT line height spaces the Neto, Total IVA and retention rows: Neto at Yini
            ' + 235, IVA one height lower, retention two heights plus 7 mm lower.
            TamFuente = G.MeasureString("H", FontTOT)
            G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)

            'IVA
            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

            'RE
            If CAB.TipoRetencion > 0 Then
                FormatoT.Alignment = StringAlignment.Near
                G.DrawString("-Ret " & CAB.TipoRetencion.ToString(Formato.Enteros) & "%", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + (TamFuente.Height * 2) + 7, 30, TamFuente.Height), FormatoT)
                FormatoT.Alignment = StringAlignment.Far
                G.DrawString(CAB.Retencion.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + (TamFuente.Height * 2) + 7, 30, TamFuente.Height), FormatoT)

            End If


            'TOTAL
            G.DrawString("TOTAL PROFORMA EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)
            FormatoT.Alignment = StringAlignment.Far

            ' The total value is right-aligned in a 53 mm box starting at 127 mm, inside the 55 mm
            ' frame drawn by ImprimirRayadoInferior at Yini + 258.
            G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)

            'LOPD
            FormatoT.Alignment = StringAlignment.Near
            ' Width is 131 - (-4) - 20 = 115 mm from x = 6 mm, so the LOPD text wraps before the
            ' totals frame at 126 mm.
            G.DrawString(EMP.TextoLOPD, FontLOPD, Brushes.Black, New RectangleF(Xini + 10, Yini + 257, 131 - Xini - 20, 37), FormatoT)
            'AQUI IVAS
            Dim PosY = Yini + 238
            Dim Bases As Decimal
            Bases = 0
            FormatoT.Alignment = StringAlignment.Far
            TamFuente = G.MeasureString("H", FontLin1)
            Dim TmpLin As New TablasAPP.JR.Tablas.FacturasProforma_Lin

            ' One output row is drawn per record returned by CalcularIVASBASES; if the query
            ' returns False, no VAT rows are printed.
            If TmpLin.CalcularIVASBASES(CAB.CodProforma) Then
                While Not TmpLin.EOF
                    ' Bases is reused for the base, the VAT rate and the quota in turn. The rate
                    ' uses one decimal, so 21 prints as 21.0 or 21,0 depending on culture.
                    Bases = TmpLin.CampoPorNombre("Base")
                    G.DrawString(Bases.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, PosY, 37, TamFuente.Height), FormatoT)
                    Bases = TmpLin.CampoPorNombre("TipoIVA")
                    G.DrawString(Bases.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, PosY, 13, TamFuente.Height), FormatoT)
                    Bases = TmpLin.CampoPorNombre("CuotaIVA")
                    G.DrawString(Bases.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, PosY, 38, TamFuente.Height), FormatoT)

                    PosY += TamFuente.Height
                    TmpLin.MoverSiguiente()
                End While
            End If

            'Observaciones
            Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
                ' The remarks fit a single 10 mm high, 200 mm wide box at 215 mm, just above the
                ' VAT summary area.
                G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, (New RectangleF(Xini + 16, Yini + 220, 200, 10)))
            End Using


        End Sub
        ''' <summary>
        ''' Prints the customer identity and address, 5 mm per line, starting at 87/57 mm inside the
        ''' orange frame.
        ''' </summary>
        Private Sub ImprimirDatosCliente(ByRef G As Graphics)
            Dim Xcli As Integer
            Dim Ycli As Integer

            Xcli = Xini + 91
            Ycli = Yini + 62

            ' Reloads the shared town and province records with the customer's values, replacing
            ' the company values used earlier on the same page.
            POBLACIONES.BuscarPorCP(CLI.Poblacion)
            PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

            G.DrawString(CLI.DNI, FontCliente, Brushes.Black, Xcli, Ycli)
            Ycli = Ycli + 5
            G.DrawString(CLI.RazonSocial & " " & CLI.Nombre & " " & CLI.Apellidos, FontCliente, Brushes.Black, Xcli, Ycli)
            Ycli = Ycli + 5
            G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, Xcli, Ycli)
            Ycli = Ycli + 5
            G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, Xcli, Ycli)
            Ycli = Ycli + 5
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, Xcli, Ycli)

        End Sub

        ''' <summary>
        ''' Recreates FormatoT each page so that page starts from a fresh StringFormat; NumPagina is
        ''' not read.
        ''' </summary>
        Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
            FormatoT = New StringFormat
            FormatoT.Alignment = StringAlignment.Far
            TamFuente = G.MeasureString("F", FontDatosDoc)

            Using FontTitulo As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
                ' Number and date formats come from the print template; the title's Y is fixed at
                ' 48 mm without Yini.
                G.DrawString("Proforma Nº " & CAB.NumeroFormateado(PLANTILLA.NumeroFactura_Formato) & "  Fecha: " & CAB.FechaFormateada(PLANTILLA.Fecha_Factura_Formato), FontTitulo, Brushes.Black, Xini + 90, 48)
            End Using
        End Sub

        ''' <summary>
        ''' Prints line records from the current LIN position. Returns True when the page filled and
        ''' more records exist; otherwise it draws the footer and returns False.
        ''' </summary>
        Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
            Dim Alto As Integer
            Dim Posy As Integer

            Dim SerieCapicua = ""


            ' Column headers are redrawn on every page at 92 mm; the first line starts 5 mm lower,
            ' at 97 mm.
            G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 10, Yini + 97)
            G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 97)
            G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 97)
            G.DrawString("%DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 97)
            G.DrawString("BASE IMP", FontLin1, Brushes.Black, Xini + 181, Yini + 97)
            G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 97)

            Posy = Yini + 102

            While LIN.EOF = False
                ' Records with Imprimir false are skipped entirely but still advanced past by the
                ' MoverSiguiente at the loop end.
                If LIN.Imprimir Then


                    TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)

                    FormatoT.Alignment = StringAlignment.Near
                    ' Descriptions wrap in an 80 mm column. Alto is the line height times the
                    ' number of 80 mm segments; for example, a 170 mm wide text gives
                    ' Ceiling(2.125) = 3 lines of height.
                    If TamFuente.Width <= 80 Then
                        Alto = TamFuente.Height
                    Else
                        Alto = TamFuente.Height * Math.Ceiling((TamFuente.Width / 80))
                    End If
                    G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 10, Posy, 80, Alto), FormatoT)

                    FormatoT.Alignment = StringAlignment.Far
                    'Precio

                    'AQUI PRECIO, CANT
                    If LIN.Cantidad <> 0 Then
                        G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, Posy, 15, TamFuente.Height), FormatoT)

                    End If

                    ' Price, discount, VAT rate and base are printed only for lines flagged to
                    ' show prices; the description and quantity always print.
                    If LIN.ImprimirPrecios Then
                        G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, Posy, 19, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, Posy, 13, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, Posy, 13, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, Posy, 20, TamFuente.Height), FormatoT)
                    End If

                    Posy = Posy + Alto
                    ' A serial number adds an extra text line, indented to 30 mm, below the
                    ' description and pushes Posy down by one line height.
                    If LIN.NumeroSerie.Length > 0 Then
                        G.DrawString("Nº Serie: " & LIN.NumeroSerie, FontLin2, Brushes.Black, Xini + 34, Posy)
                        Posy = Posy + TamFuente.Height
                    End If


                    ' The page is full once Posy reaches 215 mm (-5 + 220).
                    If Posy >= Yini + 220 Then
                        ' Advancing here before returning is required because the MoverSiguiente
                        ' at the loop end is skipped; the next page then starts at the following
                        ' record.
                        LIN.MoverSiguiente()
                        If LIN.EOF = False Then
                            Return True
                        Else
                            ' If the record that filled the page was the last one, the footer goes
                            ' on this same page instead of starting an empty one.
                            ImprimirRayadoInferior(G)
                            ImprimirPIE(G)
                            Return False
                        End If
                    End If
                End If


                LIN.MoverSiguiente()

            End While


            ' Reached when the records ran out without filling the page, so the footer is drawn
            ' below the last line.
            ImprimirRayadoInferior(G)
            ImprimirPIE(G)
            Return False

        End Function

        ''' <summary>
        ''' Identificador is the proforma key. Copias of zero or less and an empty printer name keep
        ''' the document's current settings, and VP chooses preview over direct printing.
        ''' </summary>
        Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)

            If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
            ' CShort raises an OverflowException for counts above 32767.
            If Copias > 0 Then Imp.PrinterSettings.Copies = CShort(Copias)
            PLANTILLA.BuscarPorCP(PlantillaSel)
            ' The header must load before the customer and company, since their keys come from
            ' CAB. LIN's load positions its cursor for the first page.
            CAB.BuscarPorCP(Identificador)
            LIN.BuscarPorCP(Identificador)
            CLI.BuscarPorCP(CAB.CodCliente)
            EMP.BuscarPorCP(CAB.Empresa)
            If VP Then
                ' Records that this run is a preview, so ImprimirPagina reloads the lines after
                ' the last page.
                ImprimiendoVP = True
                Using VP1 As New FormsBase.TfrmVistaPrevia(Imp)

                    VP1.ShowDialog()
                End Using
            Else
                ImprimiendoVP = False

                Imp.Print()
            End If
        End Sub

    End Class
End Namespace
