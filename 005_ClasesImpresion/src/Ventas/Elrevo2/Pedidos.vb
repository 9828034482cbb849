' Renders a sales order onto printed pages or into a preview through one PrintDocument whose
' PrintPage handler draws every page. Imprimir loads the order header, its lines and its customer
' into shared table fields, then either prints or opens a preview on that same document. Each page
' redraws the logo, background form, customer block and title, then takes lines from the shared
' line cursor. The cursor's position is what carries the job from one page to the next. The VAT
' breakdown and totals are drawn only on the page where the lines run out.
Imports System.Drawing.Imaging.ImageAttributes
Imports System.Drawing
Imports System.Drawing.Printing
Imports TablasAPP.JR.Tablas
Imports FormsBase
Imports System.Windows.Forms

Namespace Ventas.Elrevo2
Public Class Pedidos
    Dim CAB As New TablasAPP.JR.Tablas.Pedidos_Cab
    ''' <summary>
    ''' Line cursor shared across pages. When a page fills, ImprimirLineas leaves it on the first
    ''' unprinted record, so the next PrintPage call continues from there.
    ''' </summary>
    Dim LIN As New TablasAPP.JR.Tablas.Pedidos_Lin
    Dim CLI As New TablasAPP.JR.Tablas.Clientes
    Dim PROVINCIAS As New TablasAPP.JR.Tablas.Provincias
    Dim POBLACIONES As New TablasAPP.JR.Tablas.Poblaciones
    Dim Vista As PrintPreviewDialog
    Dim SelImp As PrintDialog
    Dim PS As PrinterSettings 'para las propiedades de la impresora
    Dim Imp As New PrintDocument
    Dim Texto As String 'texto a imprimir 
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
    Dim FormatoT As StringFormat
    Dim TamFuente As SizeF
    Dim RecImp As RectangleF
    Dim ImprimiendoVP As Boolean = False 'me indica si estoy imprimiendo en Vista Previa
    ''' <summary>
    ''' Offsets in millimetres added to most coordinates, shifting the layout 4 mm left and 5 mm up;
    ''' for example, the column headings at Yini + 90 land at 85 mm.
    ''' </summary>
    Dim Xini As Integer = -4
    Dim Yini As Integer = -5
    Public Sub New()
        MyBase.New()
        ' Every page requested by printing or by the preview raises PrintPage, so all drawing goes
        ' through ImprimirPagina.
        AddHandler Imp.PrintPage, AddressOf ImprimirPagina
    End Sub
    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' From here on, all coordinates and sizes are in millimetres, including the MeasureString
        ' results used for line heights.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ' This call must come before ImprimirLineas because it creates FormatoT, which the lines
        ' and footer only realign.
        ImprimirDatosDocumento(e.Graphics, 1)
        If ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' Reloads the lines by CAB.CodPedido so the cursor is back on the first line for any
            ' later rendering of Imp. Direct printing skips this, since Imprimir reloads the lines
            ' on each call.
            If ImprimiendoVP Then LIN.BuscarPorCP(CAB.CodPedido) 'reestablezco los documentos
        End If
    End Sub
    Private Sub ImprimirRayado(ByRef G As Graphics)
        ' Frame around the customer block, which ImprimirDatosCliente writes 1 mm inside its
        ' top-left corner.
        G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 21, 110, 26)
        'Logotipo de la empresa
        Dim E As New TablasAPP.JR.Tablas.Empresas
        ' The company record is fetched again on each page, keyed by the order's Empresa, to get
        ' its invoice logo scaled to 87 x 45 mm.
        E.BuscarPorCP(CAB.Empresa)
        G.DrawImage(E.Factura_Logo, 0, 1, 87, 45)
        G.DrawImage(My.Resources.Recursos_ElreVo.Pedido, 10, 45, 190, 245)
    End Sub
    ''' <summary>
    ''' Called only on the last page, just before ImprimirPIE, to label the VAT columns and box the
    ''' order total.
    ''' </summary>
    Private Sub ImprimirRayadoInferior(ByRef G As Graphics)
        'texto
        G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
        G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
        G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)
        G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10) 'TIPOS / BASE / CUOTA 
        G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)
    End Sub
    Private Sub ImprimirPIE(ByRef G As Graphics)
        Dim i As Integer
        Dim Base As Decimal
        ' Labels are near-aligned and amounts far-aligned, so figures right-justify inside their
        ' 30 mm boxes.
        FormatoT.Alignment = StringAlignment.Near
        TamFuente = G.MeasureString("H", FontTOT)
        G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Near
        G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + (1 * TamFuente.Height), 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + (1 * TamFuente.Height), 30, TamFuente.Height), FormatoT)

        G.DrawString("TOTAL PEDIDO EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + (1 * TamFuente.Height), 53, TamFuente.Height), FormatoT)

        ' i is the Y of each VAT row, starting at 233 mm. Because it is an Integer, each step
        ' rounds the sum; for example, 233 + 4.4 stores 237.
        i = Yini + 238
        Base = 0
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("H", FontLin1)
        Dim D As New TablasAPP.JR.Tablas.Pedidos_Lin
        ' Each row returned gives one VAT rate with its base and quota; if the call returns False,
        ' no rows are drawn. Base is reused as a scratch Decimal for all three fields.
        If D.CalcularIVASBASES(CAB.CodPedido) Then
            Do While Not D.EOF
                Base = D.CampoPorNombre("Base")
                G.DrawString(Base.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, i, 37, TamFuente.Height), FormatoT)
                Base = D.CampoPorNombre("TipoIVA")
                ' The rate shows one decimal, so 21 prints as 21.0 using the current culture's
                ' separator.
                G.DrawString(Base.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, i, 13, TamFuente.Height), FormatoT)
                Base = D.CampoPorNombre("CuotaIVA")
                G.DrawString(Base.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, i, 38, TamFuente.Height), FormatoT)
                i += TamFuente.Height
                D.MoverSiguiente()
            Loop
        End If
        Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 200, 10))
        End Using
        FormatoT.Alignment = StringAlignment.Near
        ' The job description is wrapped inside a 43 mm high box under the logo; text beyond that
        ' height falls outside the layout rectangle and is clipped.
        G.DrawString("Descripción del trabajo a realizar: " & vbCrLf & CAB.TrabajosRealizados, FontCliente, Brushes.Black, New RectangleF(Xini + 10, Yini + 50, 200, 43), FormatoT)
    End Sub
    Private Sub ImprimirDatosCliente(ByRef G As Graphics)
        Dim X, Y As Integer
        X = Xini + 91
        Y = Yini + 22
        ' The town must be loaded before the province, since the province key comes from the town
        ' record.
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
        ' A new StringFormat is created on every page. ImprimirLineas and ImprimirPIE change only
        ' its Alignment, so they depend on this object existing.
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("F", FontDatosDoc)
        Using FontNumero As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            G.DrawString("Pedido Nº " & CAB.Numero & "  Fecha: " & CAB.Fecha.ToString(Formato.FechaCorta), FontNumero, Brushes.Black, Xini + 90, 10)
        End Using
    End Sub
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
        Dim TamaLin As Integer
        Dim Observ As String = ""
        Dim Alto As Integer
        G.DrawString("REF.", FontLin1, Brushes.Black, Xini + 10, Yini + 90)
        G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 34, Yini + 90)
        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 90)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 90)
        G.DrawString("DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 90)
        G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 90)
        G.DrawString("IMPORTE", FontLin1, Brushes.Black, Xini + 181, Yini + 90)
        ' Alto is the Y of the current line in millimetres, starting at 91 mm under the headings.
        Alto = Yini + 96
        Do While Not LIN.EOF
            ' Lines with Imprimir False are not drawn but are still consumed by the MoverSiguiente
            ' at the end of the loop.
            If LIN.Imprimir Then
                G.DrawString(LIN.CodProdServ, FontLin2, Brushes.Black, Xini + 10, Alto) 'codigo
                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near
                ' Descriptions wrap in an 80 mm column. The height is one text line times the
                ' number of 80 mm widths needed; for example, width 170 and height 3.6 give 3.6 *
                ' 3 = 10.8, stored as 11 in the Integer TamaLin.
                If TamFuente.Width <= 80 Then
                    TamaLin = TamFuente.Height
                Else
                    TamaLin = TamFuente.Height * Math.Ceiling(TamFuente.Width / 80)
                End If
                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 34, Alto, 80, TamaLin), FormatoT) 'descripcion
                FormatoT.Alignment = StringAlignment.Far
                ' Zero quantities are left blank, and the price columns appear only when the line
                ' allows prices.
                If LIN.Cantidad <> 0 Then G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, Alto, 15, TamFuente.Height), FormatoT) 'cantidad
                If LIN.ImprimirPrecios Then
                    G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, Alto, 19, TamFuente.Height), FormatoT) 'precio
                    G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, Alto, 13, TamFuente.Height), FormatoT) 'descuento
                    G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, Alto, 13, TamFuente.Height), FormatoT) 'iva
                    G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, Alto, 20, TamFuente.Height), FormatoT) 'importe
                End If
                Alto += TamaLin
                ' The page closes once the next line would start at or below 215 mm (Yini + 220).
                If Alto >= Yini + 220 Then
                    ' Moves past the line just drawn so the next page starts on the following
                    ' record. If none remains, the footer goes on this page rather than on a page
                    ' holding only totals.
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
        ' Reached when the lines end before the page fills, including an order with no lines,
        ' which prints headings and totals only.
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)
        Return False
    End Function
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
        ' An empty printer name keeps the document's current printer, and Copias of zero or less
        ' keeps the current copy count. Values above the Short range make CShort throw.
        If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
        If Copias > 0 Then Imp.PrinterSettings.Copies = CShort(Copias)
        ' The header is loaded first because the customer key comes from it. Loading the lines
        ' also places their cursor on the first record for page one.
        CAB.BuscarPorCP(Identificador)
        LIN.BuscarPorCP(Identificador)
        CLI.BuscarPorCP(CAB.CodCliente)

        ' ImprimiendoVP tells ImprimirPagina whether to reload the lines after the last page.
        If VP Then
            ImprimiendoVP = True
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
