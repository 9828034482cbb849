' Draws a sales order onto printed pages with System.Drawing, sending it either straight to a
' printer or to a preview form. Imprimir loads the order header, its lines and the customer, then
' starts the PrintDocument. The PrintDocument raises PrintPage once per page, which runs
' ImprimirPagina. Each page gets the logo and background form, the customer block, the title, and
' as many lines as fit. The LIN cursor is shared across pages and carries the position from one
' page to the next. ImprimirLineas' return value sets HasMorePages, and on the last page it also
' draws the VAT breakdown and totals.
Imports FormsBase
Imports FormsBase.Formato
Imports System.Drawing.Printing

Namespace Ventas.Elrevo
    Public Class Pedidos

        ''' <summary>
        ''' These table objects hold the current record after BuscarPorCP; CAB, LIN and CLI are
        ''' loaded in Imprimir. LIN's cursor position survives between PrintPage events and decides
        ''' where the next page resumes.
        ''' </summary>
        Private CAB As New TablasAPP.JR.Tablas.Pedidos_Cab
        Private LIN As New TablasAPP.JR.Tablas.Pedidos_Lin
        Private CLI As New TablasAPP.JR.Tablas.Clientes
        Private PROVINCIAS As New TablasAPP.JR.Tablas.Provincias
        Private POBLACIONES As New TablasAPP.JR.Tablas.Poblaciones
        Private Vista As PrintPreviewDialog
        Private SelImp As PrintDialog
        Private PS As Printing.PrinterSettings
        Private Imp As New PrintDocument

        Private Texto As String
        Private bNegra, bGris, bMarina As Brush
        Private lNegro, lVioleta As Pen
        Private FontCodigo, FontDescripcion, FontCliente, FontDatosDoc,
            FontLin1, FontLin2, FontTOT, FontLogo, FontDir As Font

        Private FormatoT As StringFormat
        Private TamFuente As SizeF
        Private RecImp As RectangleF
        ''' <summary>
        ''' True only while printing through the preview form; the last page then re-queries LIN so
        ''' the cursor is back on the first line if the document is rendered again.
        ''' </summary>
        Private ImprimiendoVP As Boolean = False
        ''' <summary>
        ''' Millimetre offsets added to most coordinates, shifting the layout 4 mm left and 5 mm up.
        ''' The logo, the background image and the order-number line use absolute positions and
        ''' ignore them.
        ''' </summary>
        Private Xini As Integer = -4
        Private Yini As Integer = -5


        Public Sub New()


            bNegra = Brushes.Black
            bGris = Brushes.LightGray
            bMarina = Brushes.Navy
            lNegro = New Pen(Color.Black, 0)
            lVioleta = New Pen(Color.DarkViolet, 0)
            FontCodigo = New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
            FontDescripcion = New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
            FontCliente = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
            FontDatosDoc = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
            FontLin1 = New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
            FontLin2 = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
            FontTOT = New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
            FontLogo = New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
            FontDir = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
            ' One handler serves every page; page state lives in the fields and the LIN cursor,
            ' not in the event arguments.
            AddHandler Imp.PrintPage, AddressOf ImprimirPagina
        End Sub


        'Al Servidor solo se le pide imprimir un documento:
        Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            ' All numeric coordinates and sizes below are millimetres, while font sizes stay in
            ' points.
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            ImprimirRayado(e.Graphics)
            ImprimirDatosCliente(e.Graphics)

            ' This call creates FormatoT, so it must run before ImprimirLineas and ImprimirPIE,
            ' which only change its alignment.
            ImprimirDatosDocumento(e.Graphics, 1)

            ' True means lines remain, so PrintDocument raises PrintPage again and drawing resumes
            ' from the current LIN record.
            If ImprimirLineas(e.Graphics) Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                If ImprimiendoVP Then
                    LIN.BuscarPorCP(CAB.CodPedido)
                End If
            End If
        End Sub

        Private Sub ImprimirRayado(ByRef G As Graphics)


            ' This box frames the customer block, which starts 1 mm inside it. Five rows 5 mm
            ' apart span 20 mm, inside the 26 mm height.
            G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 21, 110, 26)


            ' The issuing company is looked up on every page from CAB.Empresa. Its invoice logo is
            ' scaled into an 87 x 45 mm area at the top left.
            Dim Empresa As New  TablasAPP.JR.Tablas.Empresas
            Empresa.BuscarPorCP(CAB.Empresa)
            G.DrawImage(Empresa.Factura_Logo, 0, 1, 87, 45)


            ' The background image fills 190 x 245 mm from (10, 45), under all the text drawn
            ' later.
            G.DrawImage(My.Resources.Recursos_ElreVo.Pedido, 10, 45, 190, 245)


        End Sub

        Private Sub ImprimirRayadoInferior(ByRef G As Graphics)

            G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231) 'Bases de IVA
            G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231) 'IVA
            G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231) 'Cuota de IVA
            ' The rule sits at Yini + 238 = 233 mm, the same Y where ImprimirPIE starts the VAT
            ' rows. The rectangle below frames the "TOTAL PEDIDO EUR" label and the grand total.
            G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)
            G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)

        End Sub


        ''' <summary>
        ''' Runs only on the last page. It needs FormatoT to exist and leaves its alignment at Near.
        ''' </summary>
        Private Sub ImprimirPIE(ByRef G As Graphics)

            FormatoT.Alignment = StringAlignment.Near
            ' The height of one FontTOT line is the row step, so "Total I.V.A." sits exactly one
            ' line under "Neto".
            TamFuente = G.MeasureString("H", FontTOT)

            G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)

            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)

            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("Total I.V.A.", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

            G.DrawString("TOTAL PEDIDO EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)

            FormatoT.Alignment = StringAlignment.Far
            ' The grand total is right-aligned in a 53 mm box at Yini + 261 plus one line, inside
            ' the rectangle from ImprimirRayadoInferior.
            G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)

            ' Y is Integer, so adding a Single height rounds. Example: 233 + 4.6 = 237.6, stored
            ' as 238.
            Dim Y As Integer = Yini + 238 'El primero iria a Y + TamFuente.height Tam...se calcula a continuacion.
            Dim Impi As Decimal = 0

            ' This local LIN shadows the field, so the VAT query leaves the shared line cursor
            ' untouched.
            Dim LIN As New TablasAPP.JR.Tablas.Pedidos_Lin
            FormatoT.Alignment = StringAlignment.Far
            TamFuente = G.MeasureString("H", FontLin1)

            ' When the call returns True, each loaded row supplies Base, TipoIVA and CuotaIVA for
            ' one printed row. When it returns False, the VAT table stays empty.
            If LIN.CalcularIVASBASES(CAB.CodPedido) Then
                While Not LIN.EOF
                    Impi = LIN.CampoPorNombre("Base")
                    G.DrawString(Impi.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, Y, 37, TamFuente.Height), FormatoT)
                    Impi = LIN.CampoPorNombre("TipoIVA")
                    ' The VAT rate is shown with one decimal place, e.g. 21 becomes 21.0 in the
                    ' current culture's format.
                    G.DrawString(Impi.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, Y, 13, TamFuente.Height), FormatoT)
                    Impi = LIN.CampoPorNombre("CuotaIVA")
                    G.DrawString(Impi.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, Y, 38, TamFuente.Height), FormatoT)

                    Y += TamFuente.Height
                    LIN.MoverSiguiente()
                End While
            End If


            Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
                G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 200, 10))
            End Using
            FormatoT.Alignment = StringAlignment.Near
            ' The description goes in a 200 x 43 mm box above the line table headers at Yini + 90.
            ' Text taller than the box is clipped, and it appears only on the final page.
            G.DrawString("Descripción del trabajo a realizar: " & vbCrLf & CAB.TrabajosRealizados, FontCliente, Brushes.Black, New RectangleF(Xini + 10, Yini + 50, 200, 43), FormatoT)

        End Sub

        ''' <summary>
        ''' Depends on CLI already loaded by Imprimir; the town and province lookups are repeated on
        ''' every page.
        ''' </summary>
        Private Sub ImprimirDatosCliente(ByRef G As Graphics)

            Dim X As Integer = Xini + 91
            Dim Y As Integer = Yini + 22

            POBLACIONES.BuscarPorCP(CLI.Poblacion)
            PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
            G.DrawString(CLI.DNI, FontCliente, Brushes.Black, X, Y)
            Y += 5
            G.DrawString(CLI.RazonSocial, FontCliente, Brushes.Black, X, Y)
            Y += 5
            G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, X, Y)
            Y += 5
            G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, X, Y)
            Y += 5
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, X, Y)


        End Sub

        Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)

            Using FontTitulo As New Font("MS SANS SERIF", 16, FontStyle.Italic, GraphicsUnit.Point)
                G.DrawString("Pedido", FontTitulo, Brushes.Black, Xini + 90, Yini + 5)
            End Using

            ' A new StringFormat is created on each page; every other method assumes this has
            ' already happened.
            FormatoT = New StringFormat
            FormatoT.Alignment = StringAlignment.Far

            TamFuente = G.MeasureString("F", FontDatosDoc)
            Using FontNumero As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
                ' The number and date line uses an absolute Y of 10 mm, not Yini.
                G.DrawString("Pedido Nº " & CAB.Numero & "  Fecha: " & CAB.Fecha.ToString(Formato.FechaCorta), FontNumero, Brushes.Black, Xini + 90, 10)
            End Using


        End Sub

        Private Function ImprimirLineas(ByRef G As Graphics) As Boolean

            ' Integer heights mean each row's advance is rounded to whole millimetres.
            Dim Alto, Y As Integer
            Dim TXT As String = ""

            G.DrawString("REF.", FontLin1, Brushes.Black, Xini + 10, Yini + 90) 'REF.
            G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 34, Yini + 90) 'DESCRIPCION
            G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 90) 'CANT
            G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 90) 'PRECIO
            G.DrawString("DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 90) 'DTO
            G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 90) '% IVA
            G.DrawString("IMPORTE", FontLin1, Brushes.Black, Xini + 181, Yini + 90) 'IMPORTE

            Y = Yini + 96


            While Not LIN.EOF
                ' Lines not flagged for printing are skipped, but the cursor still advances at the
                ' loop's end.
                If LIN.Imprimir Then
                    G.DrawString(LIN.CodProdServ, FontLin2, Brushes.Black, Xini + 10, Y)

                    TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                    FormatoT.Alignment = StringAlignment.Near
                    ' Wrap estimate for the 80 mm description column. Example: width 170 mm and
                    ' height 4 mm give Ceiling(2.125) = 3 rows, so Alto = 12.
                    If TamFuente.Width <= 80 Then
                        Alto = TamFuente.Height
                    Else
                        Alto = TamFuente.Height * Math.Ceiling(TamFuente.Width / 80)
                    End If
                    G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 34, Y, 80, Alto), FormatoT)

                    FormatoT.Alignment = StringAlignment.Far

                    ' A zero quantity leaves the quantity cell blank.
                    If LIN.Cantidad <> 0 Then
                        G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, Y, 15, TamFuente.Height), FormatoT)
                    End If

                    ' Price, discount, VAT rate and amount appear only when the line allows
                    ' prices; otherwise only the reference, description and quantity show.
                    If LIN.ImprimirPrecios Then
                        G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, Y, 19, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, Y, 13, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, Y, 13, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, Y, 20, TamFuente.Height), FormatoT)
                    End If

                    Y += Alto
                    ' A line that ends at or past 215 mm (Yini + 220 with Yini = -5) closes the
                    ' page. The cursor is advanced here because the Return skips the MoveNext at
                    ' the bottom of the loop.
                    If Y >= (Yini + 220) Then
                        LIN.MoverSiguiente()

                        ' If the line that filled the page was also the last one, the footer still
                        ' goes on this page, since it starts at Yini + 220, where the line area
                        ' ends.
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

            ' Reached when all lines fit; the totals and VAT table close the current page.
            ImprimirRayadoInferior(G)
            ImprimirPIE(G)
            Return False

        End Function


        ''' <summary>
        ''' An empty printer name or a non-positive copy count keeps the current printer settings.
        ''' Identificador keys both the header and the line queries.
        ''' </summary>
        Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
            If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
            If Copias > 0 Then Imp.PrinterSettings.Copies = CShort(Copias)

            CAB.BuscarPorCP(Identificador)
            LIN.BuscarPorCP(Identificador)
            ' Must come after CAB is loaded, since the customer code comes from the header.
            CLI.BuscarPorCP(CAB.CodCliente)

            If VP Then
                ' The flag is set before the preview form renders, so the last page knows to
                ' re-query the lines.
                ImprimiendoVP = True
                Using Form As New TfrmVistaPrevia(Imp)
                    Form.ShowDialog()
                End Using
            Else
                ImprimiendoVP = False
                Imp.Print()
            End If
        End Sub


    End Class
End Namespace
