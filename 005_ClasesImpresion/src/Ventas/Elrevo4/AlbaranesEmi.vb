' Prints a delivery note (albarán) from the Albaranes_Cab, Albaranes_Lin and Clientes tables,
' either to a printer or through a preview form. Imprimir loads the header, its lines and the
' client by key and starts the shared PrintDocument. Each PrintPage event then draws the client
' box, the title and number, and as many lines as fit. The VAT breakdown, totals and remarks are
' added only on the last page. The LIN cursor carries the position from page to page, while
' FormatoT and TamFuente are shared scratch values, so the drawing methods must run in the order
' ImprimirPagina calls them.
Imports ElreVo.BD
Imports FormsBase
Imports System.Drawing.Printing
Imports TablasAPP.JR.Tablas


Namespace Ventas.Elrevo4
    Public Class AlbaranesEmi

        Dim CAB As New TablasAPP.JR.Tablas.Albaranes_Cab
        Dim LIN As New TablasAPP.JR.Tablas.Albaranes_Lin
        Dim CLI As New TablasAPP.JR.Tablas.Clientes
        Dim PROVINCIAS As New TablasAPP.JR.Tablas.Provincias
        Dim POBLACIONES As New TablasAPP.JR.Tablas.Poblaciones
        Dim Vista As PrintPreviewDialog
        Dim SelImp As PrintDialog
        Dim PS As Printing.PrinterSettings
        Dim Imp As New Printing.PrintDocument
        Dim Texto As String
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
        ''' <summary>
        ''' Created anew on each page in ImprimirDatosDocumento, then re-aligned before each text
        ''' box in ImprimirLineas and ImprimirPIE, which rely on that method having run first.
        ''' </summary>
        Dim FormatoT As StringFormat
        ''' <summary>
        ''' Last measured text size; ImprimirLineas uses it both for column box heights and for row
        ''' advances, so a new measurement between those uses changes the spacing.
        ''' </summary>
        Dim TamFuente As SizeF
        Dim RecImp As RectangleF
        ''' <summary>
        ''' When True, the lines are reloaded after the last page.
        ''' </summary>
        Dim ImprimiendoVP As Boolean = False
        ''' <summary>
        ''' Millimetre offsets added to nearly every coordinate, so changing them moves the layout;
        ''' the logo and the note-number line use absolute positions and stay put.
        ''' </summary>
        Dim Xini As Integer = -4
        Dim Yini As Integer = -5

        Sub New()

            AddHandler Imp.PrintPage, AddressOf ImprimirPagina

        End Sub

        ''' <summary>
        ''' Returning with HasMorePages True makes the event fire again, and the next call continues
        ''' from wherever ImprimirLineas left the LIN cursor.
        ''' </summary>
        Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

            e.Graphics.PageUnit = GraphicsUnit.Millimeter

            ImprimirRayado(e.Graphics)
            ImprimirDatosCliente(e.Graphics)
            ImprimirDatosDocumento(e.Graphics, 1)

            ' FINALMENTE LAS LINEAS Y EL PIE
            If ImprimirLineas(e.Graphics) Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                ' The cursor is at EOF after the last page; reloading lets another rendering of
                ' the preview start again from the first line.
                If ImprimiendoVP Then
                    LIN.BuscarPorCP(CAB.CodAlbaran)
                End If
            End If

        End Sub

        Private Sub ImprimirRayado(ByRef G As Graphics)

            G.DrawRectangle(Pens.DarkOrange, (Xini) + 90, (Yini) + 21, 110, 26)

        End Sub

        ''' <summary>
        ''' Headings of the VAT breakdown that ImprimirPIE fills below, and the frame for the grand
        ''' total; drawn only on the last page.
        ''' </summary>
        Private Sub ImprimirRayadoInferior(ByRef G As Graphics)

            G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, (Xini) + 40, (Yini) + 231)
            G.DrawString("%IVA", FontLin1, Brushes.Black, (Xini) + 75, (Yini) + 231)
            G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, (Xini) + 92, (Yini) + 231)
            G.DrawLine(lNegro, (Xini) + 34, (Yini) + 228 + 10, (Xini) + 15 + 110, (Yini) + 228 + 10)

            G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)

        End Sub

        ''' <summary>
        ''' Net and VAT totals go on the right, the per-rate breakdown on the left and the total
        ''' inside the frame from ImprimirRayadoInferior, followed by the remarks and the work
        ''' description.
        ''' </summary>
        Private Sub ImprimirPIE(ByRef G As Graphics)

            FormatoT.Alignment = StringAlignment.Near

            ' One FontTOT row height, used to stack the VAT total under the net amount and the
            ' grand total under its label.
            TamFuente = G.MeasureString("H", FontTOT)
            G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF((Xini) + 130, (Yini) + 235, 30, TamFuente.Height), FormatoT)

            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF((Xini) + 155, (Yini) + 235, 30, TamFuente.Height), FormatoT)

            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF((Xini) + 130, (Yini) + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF((Xini) + 155, (Yini) + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

            G.DrawString("TOTAL ALBARÁN EUR", FontLin1, Brushes.Black, (Xini) + 131, (Yini) + 259)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF((Xini) + 131, (Yini) + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)

            Dim AcumCuotaIVA, ACumBASE As Decimal
            Dim TipoIVA As Decimal
            Dim Yact As Integer

            ' Each further rate moves down one FontLin1 height, rounded to whole millimetres
            ' because Yact is an Integer.
            Yact = (Yini) + 238
            ACumBASE = 0

            FormatoT.Alignment = StringAlignment.Far
            TamFuente = G.MeasureString("H", FontLin1)

            ' A separate Albaranes_Lin runs the summary query so the LIN cursor is not disturbed.
            Dim LAUX As New Albaranes_Lin

            If LAUX.CalcularIVASBASES(CAB.CodAlbaran) Then
                While Not LAUX.EOF
                    ACumBASE = CDec(LAUX.CampoPorNombre("Base"))
                    ' Rates with a zero base get no row and do not move Yact.
                    If ACumBASE <> 0 Then
                        G.DrawString(ACumBASE.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF((Xini) + 34, Yact, 37, TamFuente.Height), FormatoT)
                        TipoIVA = CDec(LAUX.CampoPorNombre("TipoIVA"))
                        G.DrawString(TipoIVA.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF((Xini) + 72, Yact, 13, TamFuente.Height), FormatoT)
                        AcumCuotaIVA = CDec(LAUX.CampoPorNombre("CuotaIVA"))
                        G.DrawString(AcumCuotaIVA.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF((Xini) + 86, Yact, 38, TamFuente.Height), FormatoT)
                        Yact += TamFuente.Height
                    End If
                    LAUX.MoverSiguiente()
                End While
            End If

            Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
                G.DrawString("Observaciones: " + CAB.Observaciones, FontObs, Brushes.Black, New RectangleF((Xini) + 16, (Yini) + 220, 200, 10))
            End Using

            FormatoT.Alignment = StringAlignment.Near
            ' Sits between the client box and the line headings, but it shows on the last page
            ' only because the footer runs only there.
            G.DrawString("Descripción del trabajo realizado: " + vbNewLine + CAB.TrabajosRealizados, FontCliente, Brushes.Black, New RectangleF((Xini) + 10, (Yini) + 50, 200, 43), FormatoT)

        End Sub

        ''' <summary>
        ''' Imprime los datos del cliente
        ''' </summary>
        ''' <param name="G">Graphics del Impresor</param>
        Private Sub ImprimirDatosCliente(ByRef G As Graphics)

            ' The company record is found from the header's company code for its logo, drawn 86 by
            ' 45 mm in the top-left corner.
            Dim EMP As New Empresas
            EMP.BuscarPorCP(CAB.Empresa)
            G.DrawImage(EMP.Factura_Logo, 1, 1, 86, 45)

            Dim PosXCliente As Integer = (Xini) + 92
            Dim PosYCliente As Integer = (Yini) + 22

            ' The town must be found first, because the province key comes from the town record.
            POBLACIONES.BuscarPorCP(CLI.Poblacion)
            PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

            G.DrawString(CLI.DNI, FontCliente, Brushes.Black, PosXCliente, PosYCliente)
            ' Rows are 5 mm apart, so the five rows fill the framed box drawn by ImprimirRayado.
            PosYCliente = PosYCliente + 5
            G.DrawString(CLI.RazonSocial, FontCliente, Brushes.Black, PosXCliente, PosYCliente)
            PosYCliente = PosYCliente + 5
            G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, PosXCliente, PosYCliente)
            PosYCliente = PosYCliente + 5
            G.DrawString(CLI.CodigoPostal + " " + POBLACIONES.Poblacion, FontCliente, Brushes.Black, PosXCliente, PosYCliente)
            PosYCliente = PosYCliente + 5
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, PosXCliente, PosYCliente)

        End Sub

        ''' <summary>
        ''' Besides the title and number, this resets FormatoT, which the later methods need.
        ''' </summary>
        Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)

            Using FontTitulo As New Font("MS SANS SERIF", 16, FontStyle.Italic, GraphicsUnit.Point)
                G.DrawString("Albarán", FontTitulo, Brushes.Black, (Xini) + 90, (Yini) + 5)
            End Using

            FormatoT = New StringFormat
            FormatoT.Alignment = StringAlignment.Far
            TamFuente = G.MeasureString("F", FontDatosDoc)
            Using FontNumero As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
                ' The Y value is an absolute 10 mm and is not offset by Yini.
                G.DrawString("Albarán Nº " + CAB.Numero + "  Fecha: " + CAB.Fecha.ToString(Formato.FechaCorta),
                             FontNumero, Brushes.Black, (Xini) + 90, 10)
            End Using

        End Sub

        ''' <summary>
        ''' Draws headings and then lines from the current LIN position up to the page limit. It
        ''' returns True when another page is needed; otherwise it draws the footer and returns
        ''' False.
        ''' </summary>
        Private Function ImprimirLineas(ByRef G As Graphics) As Boolean

            Dim PosYini As Integer

            Dim AntProducto As String = ""

            ' LINEA DE CABECERA
            G.DrawString("REF.", FontLin1, Brushes.Black, (Xini) + 10, (Yini) + 90)
            G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, (Xini) + 34, (Yini) + 90)
            G.DrawString("CANT", FontLin1, Brushes.Black, (Xini) + 118, (Yini) + 90)
            G.DrawString("PRECIO", FontLin1, Brushes.Black, (Xini) + 133, (Yini) + 90)
            G.DrawString("DTO", FontLin1, Brushes.Black, (Xini) + 152, (Yini) + 90)
            G.DrawString("% IVA", FontLin1, Brushes.Black, (Xini) + 165, (Yini) + 90)
            G.DrawString("IMPORTE", FontLin1, Brushes.Black, (Xini) + 181, (Yini) + 90)

            PosYini = (Yini) + 96

            While Not LIN.EOF

                ' Lines not flagged for printing are skipped but still consumed by the cursor.
                If LIN.Imprimir Then

                    G.DrawString(LIN.CodProdServ, FontLin2, Brushes.Black, (Xini) + 10, PosYini)
                    TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)

                    ' Descriptions wider than the 80 mm column wrap, so the height is one text
                    ' height per started 80 mm: a 200 mm description gives Ceiling(2.5) = 3 rows.
                    ' Being an Integer, the result is rounded to whole millimetres.
                    Dim AlturaLinea As Integer

                    FormatoT.Alignment = StringAlignment.Near
                    '///---------- P O R D U C T O ----------------
                    If TamFuente.Width <= 80 Then
                        AlturaLinea = TamFuente.Height
                    Else
                        AlturaLinea = TamFuente.Height * Math.Ceiling(TamFuente.Width / 80)
                    End If
                    G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF((Xini) + 34, PosYini, 80, AlturaLinea), FormatoT)

                    FormatoT.Alignment = StringAlignment.Far
                    If LIN.Cantidad <> 0 Then
                        G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF((Xini) + 114, PosYini, 15, TamFuente.Height), FormatoT)
                    End If

                    ' IMPRIMIR PRECIOS
                    If LIN.ImprimirPrecios Then
                        ' Price, discount, rate and amount appear only for lines flagged to show
                        ' prices; other lines show just code, description and any nonzero
                        ' quantity.
                        G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF((Xini) + 129, PosYini, 19, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF((Xini) + 150, PosYini, 13, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF((Xini) + 163, PosYini, 13, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF((Xini) + 178, PosYini, 20, TamFuente.Height), FormatoT)
                    End If

                    ' The advance uses the wrapped height, so the other columns of a wrapped line
                    ' stay on its first row.
                    PosYini = PosYini + AlturaLinea

                    ' A serial number adds a row under the description.
                    If LIN.NumeroSerie.Length > 0 Then
                        G.DrawString("Nº Serie: " + LIN.NumeroSerie, FontLin2, Brushes.Black, (Xini) + 34, PosYini)
                        PosYini = PosYini + TamFuente.Height
                    End If

                    ' Once the running Y reaches Yini + 220 (215 mm), the page is closed.
                    If PosYini >= (Yini) + 220 Then

                        ' The cursor advances here because the return below skips the loop's own
                        ' MoverSiguiente, so the next page starts with the following line.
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

            ' Reached when the lines run out before the limit, including when there are none, so
            ' the footer lands on this page.
            ImprimirRayadoInferior(G)
            ImprimirPIE(G)

            Return False

        End Function

        ''' <summary>
        ''' An empty printer name keeps the document's current printer.
        ''' </summary>
        Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)

            ' --- PROPIEDADES DEL PAPEL---
            If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
            ' CShort raises OverflowException for counts above 32767.
            Imp.PrinterSettings.Copies = CShort(Copias)

            ' --- OBTENER IMPRESION ACTUAL ---
            CAB.BuscarPorCP(Identificador)
            LIN.BuscarPorCP(Identificador)
            ' The client key comes from the header, so the header must be loaded first.
            CLI.BuscarPorCP(CAB.CodCliente)

            ' --- LLAMADA A IMPRIMIR ----- 

            If VP Then
                ImprimiendoVP = True
                ' The preview form gets the shared PrintDocument, so its page events also run
                ' ImprimirPagina.
                Using VistaPrevia As New TfrmVistaPrevia(Me.Imp)
                    VistaPrevia.ShowDialog()
                End Using
            Else
                ImprimiendoVP = False
                Me.Imp.Print()
            End If

        End Sub

    End Class
End Namespace
