' Renders a sales order on paper through System.Drawing printing. Imprimir loads the order header,
' its lines and the client, then either opens a preview form or prints directly. Each PrintPage
' event draws the page background, the client block, the title with number and date, and then as
' many order lines as fit. The line cursor in LIN carries over between pages, so each page resumes
' where the previous one stopped. Totals, the VAT breakdown, observations and the work description
' are drawn only once the last line is reached.
Imports FormsBase.Formato
Imports PrintDoc2Pdf

Namespace Ventas.Elrevo4
''' <summary>
''' One instance prints one order at a time. Imprimir must run before any page is rendered, because
''' the drawing methods read CAB, LIN and CLI as that call left them.
''' </summary>
Public Class Pedidos

#Region " Declaraciones del cIMPRESION "

    ''' <summary>
    ''' Header, line, client and location tables. Imprimir loads the first three, and
    ''' ImprimirDatosCliente looks up the locations on each page; the drawing methods read their
    ''' current records directly.
    ''' </summary>
    Private CAB As New TablasAPP.JR.Tablas.Pedidos_Cab
    Private LIN As New TablasAPP.JR.Tablas.Pedidos_Lin
    Private CLI As New TablasAPP.JR.Tablas.Clientes
    Private PROVINCIAS As New TablasAPP.JR.Tablas.Provincias
    Private POBLACIONES As New TablasAPP.JR.Tablas.Poblaciones

    Private Vista As PrintPreviewDialog
    Private SelImp As PrintDialog
    Private PS As Printing.PrinterSettings
    ''' <summary>
    ''' Its PrintPage event is wired once in the constructor, and Imprimir changes its printer
    ''' settings on each call.
    ''' </summary>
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

    ''' <summary>
    ''' Created anew in ImprimirDatosDocumento on every page. ImprimirLineas and ImprimirPIE only
    ''' change its alignment, so they depend on that method running first.
    ''' </summary>
    Private FormatoT As StringFormat

    ''' <summary>
    ''' Last measured text size in millimetres, overwritten by several methods; each reader uses the
    ''' value measured just before it.
    ''' </summary>
    Private TamFuente As SizeF
    Private RecImp As RectangleF
    ''' <summary>
    ''' True while the preview form is shown; it tells ImprimirPagina to reload the lines after the
    ''' last page.
    ''' </summary>
    Private ImprimiendoVP As Boolean = False

    ''' <summary>
    ''' Offsets in millimetres added to most coordinates to shift the layout. The logo and
    ''' background image ignore both, and the order number line ignores Yini.
    ''' </summary>
    Private Xini As Integer = -4
    Private Yini As Integer = -5

    Public Sub New()
        AddHandler Imp.PrintPage, AddressOf Me.ImprimirPagina
    End Sub

    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        ' All coordinates and sizes below are millimetres, while fonts keep their point sizes.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter

        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ' Must run before ImprimirLineas, because it creates the FormatoT used there and in
        ' ImprimirPIE.
        ImprimirDatosDocumento(e.Graphics, 1)
        ' Si quedan mas líneas para imprimir, HasMorePages = True
        If ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' After the final page of a preview pass, the LIN cursor sits at EOF. Searching the
            ' order again rewinds it, so a later pass over the same document starts from the first
            ' line.
            If ImprimiendoVP Then LIN.BuscarPorCP(CAB.CodPedido)
        End If
    End Sub
    Private Sub ImprimirRayado(ByRef G As Graphics)
        ' Frames the client block, which ImprimirDatosCliente starts one millimetre inside this
        ' rectangle.
        G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 21, 110, 26)

        ' The company is looked up on every page, using the header's Empresa field, to draw its
        ' invoice logo.
        Dim EMP As New TablasAPP.JR.Tablas.Empresas
        EMP.BuscarPorCP(CAB.Empresa)
        G.DrawImage(EMP.Factura_Logo, 0, 1, 87, 45)
        ' Pre-drawn order form image that covers the body of the page.
        G.DrawImage(My.Resources.Recursos_ElreVo.Pedido, 10, 45, 190, 245)
    End Sub
    Private Sub ImprimirRayadoInferior(ByRef G As Graphics)
        G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
        G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
        G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)

        ' Underline below the VAT table headings.
        G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)

        ' Box around the TOTAL PEDIDO EUR label and amount drawn in ImprimirPIE.
        G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)
    End Sub
    Private Sub ImprimirPIE(ByRef G As Graphics)

        FormatoT.Alignment = StringAlignment.Near

        ' One FontTOT line height spaces the Neto and Total I.V.A rows. Labels are left-aligned
        ' and amounts right-aligned in 30 mm cells.
        TamFuente = G.MeasureString("H", FontTOT)
        G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.BaseImponible.ToString(Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Near
        G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), Me.FormatoT)

        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.CuotaIVA.ToString(Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)


        G.DrawString("TOTAL PEDIDO EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)

        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.Total.ToString(Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)

        ' IMPRESION DE LA TABLA DE IVA
        Dim TY As Integer = Yini + 238
        Dim B As Decimal = 0
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("H", FontLin1)
        Dim LINIVA As New TablasAPP.JR.Tablas.Pedidos_Lin
        ' Draws one row per VAT rate returned by CalcularIVASBASES, each one FontLin1 line height
        ' lower. With three rates, the rows start at Yini+238 plus 0, 1 and 2 line heights.
        ' Nothing is drawn when the call returns False.
        If LINIVA.CalcularIVASBASES(CAB.CodPedido) Then
            Do Until LINIVA.EOF
                B = CType(LINIVA.CampoPorNombre("Base"), Decimal)

                G.DrawString(B.ToString(Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, TY, 37, TamFuente.Height), FormatoT)

                B = CType(LINIVA.CampoPorNombre("TipoIVA"), Decimal)
                G.DrawString(B.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, TY, 13, TamFuente.Height), FormatoT)

                B = CType(LINIVA.CampoPorNombre("CuotaIVA"), Decimal)
                G.DrawString(B.ToString(Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, TY, 38, TamFuente.Height), FormatoT)
                TY = TY + TamFuente.Height
                LINIVA.MoverSiguiente()
            Loop
        End If

        ' IMPRIMIR OBSERVACIONES
        Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            ' Observations are clipped to a 200 by 10 mm box at the lowest position the line body
            ' may reach.
            G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 200, 10))
        End Using


        FormatoT.Alignment = StringAlignment.Near
        ' The work description fills the 43 mm gap above the column titles. Because ImprimirPIE
        ' runs only on the last page, earlier pages leave that area empty.
        G.DrawString("Descripción del trabajo a realizar: " & vbNewLine & CAB.TrabajosRealizados, FontCliente, Brushes.Black, New RectangleF(Xini + 10, Yini + 50, 200, 43), FormatoT)
    End Sub
    Private Sub ImprimirDatosCliente(ByRef G As Graphics)

        Dim Xc As Integer = Xini + 91
        Dim Yc As Integer = Yini + 22

        ' The province is reached through the town's CodProvincia, not from the client record.
        POBLACIONES.BuscarPorCP(CLI.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

        G.DrawString(CLI.DNI, FontCliente, Brushes.Black, Xc, Yc)
        ' Each client line sits 5 mm below the previous one.
        Yc = Yc + 5
        G.DrawString(CLI.RazonSocial, FontCliente, Brushes.Black, Xc, Yc)
        Yc = Yc + 5
        G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, Xc, Yc)
        Yc = Yc + 5
        G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, Xc, Yc)
        Yc = Yc + 5
        G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, Xc, Yc)

    End Sub
    Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
        Using FontTitulo As New Font("MS SANS SERIF", 16, FontStyle.Italic, GraphicsUnit.Point)
            G.DrawString("Pedido", FontTitulo, Brushes.Black, Xini + 90, Yini + 5)
        End Using

        ' A new StringFormat is built on each page; later steps only toggle its alignment.
        FormatoT = New StringFormat : FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("F", FontDatosDoc)

        ' IMPRESION DEL NUMERO DE PEDIDO Y FECHA
        Using FontNumero As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            G.DrawString("Pedido Nº " & CAB.Numero & "  Fecha: " & CAB.Fecha.ToString(FormsBase.Formato.FechaCorta), FontNumero, Brushes.Black, Xini + 90, 10)
        End Using


    End Sub
    ''' <summary>
    ''' Draws the column titles, then order lines from LIN's current position until the body area is
    ''' full. Returns True while records remain for another page, and False once the footer has been
    ''' drawn after the last line.
    ''' </summary>
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
        Dim TAM As Integer
        Dim CC As String = ""

        ' IMPRIMIR TITULOS
        G.DrawString("REF.", FontLin1, Brushes.Black, Xini + 10, Yini + 90)
        G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 34, Yini + 90)
        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 90)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 90)
        G.DrawString("DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 90)
        G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 90)
        G.DrawString("IMPORTE", FontLin1, Brushes.Black, Xini + 181, Yini + 90)

        Dim TY As Integer = Yini + 96
        Do Until LIN.EOF

            ' Lines flagged not to print are skipped, but the cursor still advances past them.
            If LIN.Imprimir Then
                G.DrawString(LIN.CodProdServ, FontLin2, Brushes.Black, Xini + 10, TY)

                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near
                ' The description wraps in an 80 mm column, and the row height is one text line
                ' per started 80 mm of single-line width. For text 170 mm wide and 4 mm high,
                ' Ceiling(170/80)=3, so TAM is 12 mm.
                If TamFuente.Width <= 80 Then
                    TAM = CType(TamFuente.Height, Integer)
                Else
                    TAM = CType(TamFuente.Height * Math.Ceiling(TamFuente.Width / 80), Integer)
                End If
                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 34, TY, 80, TAM), FormatoT)

                FormatoT.Alignment = StringAlignment.Far
                ' The numeric quantity is converted to Boolean, so a zero quantity leaves its cell
                ' empty.
                If LIN.Cantidad Then
                    G.DrawString(LIN.Cantidad.ToString(Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, TY, 15, TamFuente.Height), FormatoT)
                End If

                ' Price, discount, VAT rate and amount appear only on lines that allow prices. The
                ' row height still comes from the description.
                If LIN.ImprimirPrecios Then

                    G.DrawString(LIN.Precio.ToString(Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, TY, 19, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoDto.ToString(Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, TY, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoIVA.ToString(Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, TY, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.BaseImponible.ToString(Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, TY, 20, TamFuente.Height), FormatoT)

                End If

                TY = TY + TAM

                ' When the body reaches Yini+220, the cursor first moves past the drawn line so
                ' the next page resumes at the following record. If none remain, the footer is
                ' drawn here rather than on an extra page.
                If TY >= Yini + 220 Then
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
        ' Reached when the loop runs out of lines before the page is full.
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Manda a IMprimir el Documento seleccionado
    ''' </summary>
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)

        ' An empty name keeps whatever printer the settings already hold.
        If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
        ' CShort throws an OverflowException for more than 32767 copies.
        Imp.PrinterSettings.Copies = CShort(Copias)

        ' Loads the records the page handler reads. The first page starts from wherever this
        ' search leaves the LIN cursor.
        CAB.BuscarPorCP(Identificador)
        LIN.BuscarPorCP(Identificador)
        CLI.BuscarPorCP(CAB.CodCliente)

        If VP Then
            ' Set before the preview opens, so ImprimirPagina rewinds the lines after its last
            ' page.
            ImprimiendoVP = True
            Using VPForm As New FormsBase.TfrmVistaPrevia(Imp)
                VPForm.ShowDialog()
            End Using
        Else
            ImprimiendoVP = False
            Imp.Print()

        End If
    End Sub


End Class
End Namespace
