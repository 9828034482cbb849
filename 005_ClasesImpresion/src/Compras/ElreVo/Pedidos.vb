' Prints a supplier purchase order with a GDI+ PrintDocument, either straight to a printer or
' through a preview dialog. Imprimir loads the order header (CAB), its lines (LIN) and the
' supplier (CLI), then starts printing. Each PrintPage event draws the address frame, the supplier
' address, the title and order number, and then the line table. ImprimirLineas moves LIN's cursor
' across pages and reports whether another page is needed. The VAT breakdown, totals and remarks
' are drawn only on the page where the lines run out.
Imports TablasAPP.JR.Tablas
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace Compras.ElreVo
Public Class Pedidos

    Private CAB As New PedidosProveedores_Cab
    Private LIN As New PedidosProveedores_Lin
    Private CLI As New Proveedores
    Private PROVINCIAS As New Provincias
    Private POBLACIONES As New Poblaciones

    ' Variables globales -----------------------------
    Private Vista As PrintPreviewDialog
    Private SelImp As PrintDialog
    Private PS As PrinterSettings
    ''' <summary>
    ''' One document is reused for every call. Its PrintPage handler is attached once, in the
    ''' constructor.
    ''' </summary>
    Private Imp As New System.Drawing.Printing.PrintDocument
    Private Texto As String
    Private bNegra As Brush = Brushes.Black
    Private bGris As Brush = Brushes.LightGray
    Private bMarina As Brush = Brushes.Navy
    Private lNegro As New Pen(Color.Black, 0.0)
    Private lVioleta As New Pen(Color.DarkViolet, 0.0)
    Private FontCodigo As New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
    Private FontDescripcion As New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
    Private FontCliente As New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
    Private FontDatosDoc As New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
    Private FontLin1 As New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
    Private FontLin2 As New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
    Private FontTOT As New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
    Private FontLogo As New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
    Private FontDir As New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
    Private FormatoT As StringFormat
    Private TamFuente As SizeF
    Private RecImp As RectangleF
    ''' <summary>
    ''' Set by Imprimir so that the last page reloads the lines after a preview render.
    ''' </summary>
    Private ImprimiendoVP As Boolean = False
    ''' <summary>
    ''' These offsets are in millimetres, because ImprimirPagina switches PageUnit. Adding them to
    ''' most coordinates moves the layout 4 mm left and 5 mm up.
    ''' </summary>
    Private Xini As Integer = -4
    Private Yini As Integer = -5

    Public Sub New()
        AddHandler Imp.PrintPage, AddressOf Me.ImprimirPagina
    End Sub


    ''' <summary>
    ''' Runs once per page. The step order matters: ImprimirDatosDocumento creates FormatoT, which
    ''' ImprimirLineas and ImprimirPIE then change and reuse.
    ''' </summary>
    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ImprimirDatosDocumento(e.Graphics, 1)
        If ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' The last page leaves LIN at EOF. Reloading it by the header's CodPedido lets a later
            ' rendering of the same document start again from the first line.
            If ImprimiendoVP Then
                LIN.BuscarPorCP(CAB.CodPedido)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the frame from x 56 to 166 mm and y 16 to 42 mm. It encloses the five address lines,
    ''' which start at x 58, y 17 and step 5 mm.
    ''' </summary>
    Private Sub ImprimirRayado(ByRef G As Graphics)
        G.DrawRectangle(Pens.Black, Xini + 60, Yini + 21, 110, 26)
    End Sub

    Private Sub ImprimirRayadoInferior(ByRef G As Graphics)
        G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
        G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
        G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)
        ' Draws the rule under the VAT headings at y 233 mm, from x 30 to 121 mm.
        G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)
        ' Draws the box from x 126 to 181 mm and y 253 to 271 mm. It holds the "TOTAL PEDIDO EUR"
        ' label and the total below it.
        G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)
    End Sub

    ''' <summary>
    ''' Needs FormatoT to exist already, so it must run after ImprimirDatosDocumento on the same
    ''' page.
    ''' </summary>
    Private Sub ImprimirPIE(ByRef G As Graphics)
        FormatoT.Alignment = StringAlignment.Near
        ' The height of one FontTOT line is used as the row step, so "Total I.V.A" sits one line
        ' below "Neto".
        TamFuente = G.MeasureString("H", FontTOT)
        ' When NoImprimirTotales is set, both the totals and the VAT breakdown are skipped. The
        ' remarks below are still printed.
        If Not (CAB.NoImprimirTotales) Then
            G.DrawString(FormsBase.IdiomaSistema.RetTextoTmp(Texto, "Neto"), FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.BaseImponible.ToString(FormsBase.Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Near
            G.DrawString(FormsBase.IdiomaSistema.RetTextoTmp(Texto, "Total I.V.A"), FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.CuotaIVA.ToString(FormsBase.Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            G.DrawString(FormsBase.IdiomaSistema.RetTextoTmp(Texto, "TOTAL PEDIDO EUR"), FontLin1, Brushes.Black, Xini + 131, Yini + 259)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.TOTAL.ToString(FormsBase.Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)
            Dim y As Integer = Yini + 238
            Dim BaseLinea As Decimal = 0
            FormatoT.Alignment = StringAlignment.Far
            TamFuente = G.MeasureString("H", FontLin1)
            ' A separate lines object keeps LIN's cursor, which ImprimirLineas is using, where it
            ' is.
            Dim LINIVA As New PedidosProveedores_Lin
            ' Draws one row for each record returned, reading Base, TipoIVA and CuotaIVA. Rows
            ' start at y 233 mm and step down by one FontLin1 height.
            If LINIVA.CalcularIVASBASES(CAB.CodPedido) Then
                While Not LINIVA.EOF
                    BaseLinea = CDec(LINIVA.CampoPorNombre("Base"))
                    G.DrawString(BaseLinea.ToString(FormsBase.Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, y, 37, TamFuente.Height), FormatoT)
                    BaseLinea = CDec(LINIVA.CampoPorNombre("TipoIVA"))
                    G.DrawString(BaseLinea.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, y, 13, TamFuente.Height), FormatoT)
                    BaseLinea = CDec(LINIVA.CampoPorNombre("CuotaIVA"))
                    G.DrawString(BaseLinea.ToString(FormsBase.Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, y, 38, TamFuente.Height), FormatoT)
                    ' y is an Integer, so each step rounds. If the height were 4.4 mm, rows would
                    ' fall at 233, 237 and 241, losing the fraction each time.
                    y = y + TamFuente.Height
                    LINIVA.MoverSiguiente()
                End While
            End If
        End If
        ' The font is created and disposed on each call. The remarks wrap inside a box 200 mm wide
        ' and 10 mm high at y 215, and text beyond that is clipped.
        Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 200, 10))
        End Using
    End Sub

    ''' <summary>
    ''' Draws the company logo from Empresas and the supplier's address block. It uses the supplier
    ''' loaded into CLI by Imprimir.
    ''' </summary>
    Private Sub ImprimirDatosCliente(ByRef G As Graphics)
        Dim EMP As New Empresas
        EMP.BuscarPorCP(CAB.Empresa)
        ' Placed at a fixed 1,1 mm and scaled to 50 by 50 mm. It is not shifted by Xini or Yini.
        G.DrawImage(EMP.Factura_Logo, 1, 1, 50, 50)
        Dim x As Integer = Xini + 62
        Dim y As Integer = Yini + 22
        ' Reads the town first, because its province code is what finds the province description.
        POBLACIONES.BuscarPorCP(CLI.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
        ' Direccion postal:
        G.DrawString(CLI.CIF, FontCliente, Brushes.Black, x, y)
        y += 5
        G.DrawString(CLI.RazonSocial, FontCliente, Brushes.Black, x, y)
        y += 5
        G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, x, y)
        y += 5
        G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, x, y)
        y += 5
        G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, x, y)
    End Sub

    ''' <summary>
    ''' Draws the title, order number and date. It also creates a new StringFormat for the page and
    ''' measures TamFuente, which later steps overwrite.
    ''' </summary>
    Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
        Using FontTitulo As New Font("MS SANS SERIF", 16, FontStyle.Italic, GraphicsUnit.Point)
            G.DrawString("Pedido a proveedor", FontTitulo, Brushes.Black, Xini + 60, Yini + 5)
        End Using
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("F", FontDatosDoc)
        Using FontNumero As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            ' The vertical position is a fixed 10 mm, without the Yini offset.
            G.DrawString("Pedido Nº " & CAB.Numero & "  " & "Fecha: " & CAB.Fecha.ToString(FormsBase.Formato.FechaCorta), FontNumero, Brushes.Black, Xini + 60, 10)
        End Using
    End Sub

    ''' <summary>
    ''' Prints lines from the cursor's current position. It returns True when the page filled and
    ''' more lines remain, and False once the footer has been drawn.
    ''' </summary>
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
        Dim AltoChar As Integer
        Dim Y As Integer
        Dim Texto As String = ""
        G.DrawString("REF.", FontLin1, Brushes.Black, Xini + 10, Yini + 90)
        G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 34, Yini + 90)
        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 90)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 90)
        G.DrawString("DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 90)
        G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 90)
        G.DrawString("IMPORTE", FontLin1, Brushes.Black, Xini + 181, Yini + 90)
        ' The first row sits at 91 mm, just below the column headings at 85 mm.
        Y = Yini + 96
        While Not LIN.EOF
            ' Lines whose Imprimir flag is off take no space but still advance the cursor further
            ' down.
            If LIN.Imprimir Then
                G.DrawString(LIN.CodProdServPro, FontLin2, Brushes.Black, Xini + 10, Y)
                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near
                ' The description wraps at 80 mm. A text measuring 200 mm wide and 4 mm high gives
                ' Ceiling(2.5) = 3 rows, so AltoChar is 12 mm.
                If TamFuente.Width <= 80 Then
                    AltoChar = CInt(TamFuente.Height)
                Else
                    AltoChar = CInt(TamFuente.Height * Math.Ceiling(TamFuente.Width / 80))
                End If
                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 34, Y, 80, AltoChar), FormatoT)
                FormatoT.Alignment = StringAlignment.Far
                ' A zero quantity leaves the cell blank.
                If LIN.Cantidad <> 0 Then
                    ' The numeric cells use the single-line height from the description
                    ' measurement, so they stay one row tall even when the description wraps.
                    G.DrawString(LIN.Cantidad.ToString(FormsBase.Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, Y, 15, TamFuente.Height), FormatoT)
                End If
                ' Lines with ImprimirPrecios off show no price, discount, VAT rate or amount.
                If LIN.ImprimirPrecios Then
                    G.DrawString(LIN.Precio.ToString(FormsBase.Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, Y, 19, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoDto.ToString(FormsBase.Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, Y, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoIVA.ToString(FormsBase.Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, Y, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.BaseImponible.ToString(FormsBase.Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, Y, 20, TamFuente.Height), FormatoT)
                End If
                Y = Y + AltoChar
                ' With Yini = -5 the page ends once Y reaches 215 mm (Yini + 220), the top of the
                ' remarks, above the VAT block further down.
                If Y >= Yini + 220 Then
                    ' Returning skips the MoverSiguiente at the end of the loop, so the cursor is
                    ' moved here. Otherwise the next page would repeat this line.
                    LIN.MoverSiguiente()
                    If Not LIN.EOF Then
                        Return True
                    Else
                        ' If the line that filled the page was the last one, the footer goes on
                        ' this same page.
                        ImprimirRayadoInferior(G)
                        ImprimirPIE(G)
                        Return False
                    End If
                End If
            End If
            LIN.MoverSiguiente()
        End While
        ' Reached when the lines end before the page fills, including when there are no lines at
        ' all.
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)
        Return False
    End Function

    ''' <summary>
    ''' An empty printer name keeps the document's current printer, and a copy count of zero or less
    ''' keeps the current copies.
    ''' </summary>
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
        If Impresora.Length > 0 Then
            Imp.PrinterSettings.PrinterName = Impresora
        End If
        ' CShort throws OverflowException for counts above 32767.
        If Copias > 0 Then Imp.PrinterSettings.Copies = CShort(Copias)
        ' The header must load first, because the supplier is looked up by its CodProveedor.
        CAB.BuscarPorCP(Identificador)
        LIN.BuscarPorCP(Identificador)
        CLI.BuscarPorCP(CAB.CodProveedor)
        If VP Then
            ' The preview dialog receives Imp and shows it modally. It is disposed when closed.
            ImprimiendoVP = True
            Using VistaPR As New FormsBase.TfrmVistaPrevia(Imp)
                VistaPR.ShowDialog()
            End Using
        Else
            ImprimiendoVP = False
            ' A direct print does not reload the lines at the end. A later call still starts
            ' fresh, because Imprimir reloads LIN itself.
            Imp.Print()
        End If
    End Sub

End Class
End Namespace
