' Prints a delivery note, titled "Albarán", through a PrintDocument, either straight to a printer
' or through a preview window. Imprimir loads the header, detail lines and client records for one
' identifier. On each page the PrintPage handler then draws the frame, client block, title and as
' many detail lines as fit. The footer with VAT breakdown and totals is drawn only on the page
' where the line cursor runs out. The LIN cursor is state shared across PrintPage calls, so each
' page resumes at the row where the previous one stopped.
Imports TablasAPP.JR.Tablas
Imports ElreVo.BD
Imports System.Drawing.Printing
Imports FormsBase

Namespace Ventas.Elrevo2
Public Class AlbaranesEmi
    ''' <summary>
    ''' Record objects filled by Imprimir; LIN is also walked row by row as a cursor during
    ''' printing.
    ''' </summary>
    Private CAB As New Albaranes_Cab
    Private LIN As New Albaranes_Lin
    Private CLI As New Clientes
    Private PROVINCIAS As New Provincias
    Private POBLACIONES As New Poblaciones

    Private Vista As PrintPreviewDialog
    Private SelImp As PrintDialog

    Private PS As PrinterSettings
    Private Imp As New PrintDocument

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
    ''' Created anew in ImprimirDatosDocumento, which runs before ImprimirLineas and ImprimirPIE on
    ''' every page; both rely on it already existing.
    ''' </summary>
    Private FormatoT As StringFormat
    ''' <summary>
    ''' Scratch measurement reused by several methods; each one remeasures before relying on its
    ''' height.
    ''' </summary>
    Private TamFuente As SizeF
    Private RecImp As RectangleF

    ''' <summary>
    ''' Set by Imprimir and read at the end of the document to decide whether the detail lines must
    ''' be reloaded.
    ''' </summary>
    Private ImprimiendoVP As Boolean = False

    ''' <summary>
    ''' Offsets in millimetres added to most coordinates, shifting the layout 4 mm left and 5 mm up;
    ''' the logo and the document number line ignore them.
    ''' </summary>
    Private Xini As Integer = -4
    Private Yini As Integer = -5

    Public Sub New()
        MyBase.New()
        ' Wired once here, so every Print or preview pass of Imp goes through ImprimirPagina.
        AddHandler Me.Imp.PrintPage, AddressOf ImprimirPagina
    End Sub
    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' All numeric positions and sizes below are therefore millimetres.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ImprimirDatosDocumento(e.Graphics, 1)
        ' True means the page filled up and rows remain, so the print system calls this handler
        ' again for another page.
        If ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' After a preview the cursor sits at EOF; reloading the lines lets a later pass over
            ' the same document start from the first row again.
            If Me.ImprimiendoVP Then Me.LIN.BuscarPorCP(Me.CAB.CodAlbaran)
        End If
    End Sub
    Private Sub ImprimirRayado(ByRef G As Graphics)
        ' Frame around the client block that ImprimirDatosCliente writes starting at x 92, y 22.
        G.DrawRectangle(Pens.DarkOrange, 90 + Xini, 21 + Yini, 110, 26)
    End Sub
    Private Sub ImprimirRayadoInferior(ByRef G As Graphics)
        G.DrawString("Bases de I.V.A", Me.FontLin1, Brushes.Black, 40 + Xini, 231 + Yini)
        G.DrawString("%IVA", Me.FontLin1, Brushes.Black, 75 + Xini, 231 + Yini)
        G.DrawString("Cuotas de I.V.A", Me.FontLin1, Brushes.Black, 92 + Xini, 231 + Yini)
        ' Rule under the VAT headings, running from x 30 to x 121 once the offsets are applied.
        G.DrawLine(Me.lNegro, 34 + Xini, 228 + Yini + 10, 15 + Xini + 110, 228 + Yini + 10)
        G.DrawRectangle(Me.lNegro, 130 + Xini, 258 + Yini, 55, 18)
    End Sub
    Private Sub ImprimirPIE(ByRef G As Graphics)
        Me.FormatoT.Alignment = StringAlignment.Near
        ' The FontTOT height is used as the row height, so "Total I.V.A" sits exactly one row
        ' below "Neto".
        Me.TamFuente = G.MeasureString("H", Me.FontTOT)
        G.DrawString("Neto", Me.FontTOT, Brushes.Black, New RectangleF(Me.Xini + 130, Me.Yini + 235, 30, Me.TamFuente.Height), Me.FormatoT)
        Me.FormatoT.Alignment = StringAlignment.Far
        G.DrawString(Me.CAB.BaseImponible.ToString(Formato.Decimales), Me.FontTOT, Brushes.Black, New RectangleF(Me.Xini + 155, Me.Yini + 235, 30, Me.TamFuente.Height), Me.FormatoT)
        Me.FormatoT.Alignment = StringAlignment.Near
        G.DrawString("Total I.V.A", Me.FontTOT, Brushes.Black, New RectangleF(Me.Xini + 130, Me.Yini + 235 + Me.TamFuente.Height, 30, Me.TamFuente.Height), Me.FormatoT)
        Me.FormatoT.Alignment = StringAlignment.Far
        G.DrawString(Me.CAB.CuotaIVA.ToString(Formato.Decimales), Me.FontTOT, Brushes.Black, New RectangleF(Me.Xini + 155, Me.Yini + 235 + Me.TamFuente.Height, 30, Me.TamFuente.Height), Me.FormatoT)
        G.DrawString("TOTAL ALBARÁN EUR", Me.FontLin1, Brushes.Black, 131 + Me.Xini, 259 + Me.Yini)
        Me.FormatoT.Alignment = StringAlignment.Far
        ' The total goes inside the box drawn by ImprimirRayadoInferior at y 258, below its label.
        G.DrawString(Me.CAB.TOTAL.ToString(Formato.Decimales), Me.FontTOT, Brushes.Black, New RectangleF(131 + Me.Xini, 261 + Me.Yini + Me.TamFuente.Height, 53, Me.TamFuente.Height), Me.FormatoT)

        'Lineas de detalle de las bases del IVA
        Dim Yt As Integer = Me.Yini + 238
        Dim NumB As Decimal = 0
        Me.FormatoT.Alignment = StringAlignment.Far
        Me.TamFuente = G.MeasureString("H", Me.FontLin1)
        Dim B As New Albaranes_Lin
        ' B holds one row per VAT group. Rows with a zero base are skipped and take no vertical
        ' space. Adding the Single height to the Integer Yt rounds each step to whole millimetres.
        If B.CalcularIVASBASES(Me.CAB.CodAlbaran) Then
            Do While Not B.EOF
                NumB = CDec(B.CampoPorNombre("Base"))
                If NumB <> 0 Then
                    G.DrawString(NumB.ToString(Formato.Decimales), Me.FontLin1, Brushes.Black, New RectangleF(34 + Me.Xini, Yt, 37, Me.TamFuente.Height), Me.FormatoT)
                    NumB = CDec(B.CampoPorNombre("TipoIVA"))
                    G.DrawString(NumB.ToString("#,0.0"), Me.FontLin1, Brushes.Black, New RectangleF(72 + Me.Xini, Yt, 13, Me.TamFuente.Height), Me.FormatoT)
                    NumB = CDec(B.CampoPorNombre("CuotaIVA"))
                    G.DrawString(NumB.ToString(Formato.Decimales), Me.FontLin1, Brushes.Black, New RectangleF(86 + Me.Xini, Yt, 38, Me.TamFuente.Height), Me.FormatoT)
                    Yt += Me.TamFuente.Height
                End If
                B.MoverSiguiente()
            Loop
        End If

        ' The text is clipped to a 200 x 10 mm box, so long observations are cut off.
        Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            G.DrawString("Observaciones: " & Me.CAB.Observaciones, FontObs, Brushes.Black, New RectangleF(16 + Me.Xini, 220 + Me.Yini, 200, 10))
        End Using

        Me.FormatoT.Alignment = StringAlignment.Near
        ' The work description fills the band between the header and the column headings, wrapping
        ' inside a 200 x 43 mm box.
        G.DrawString("Descripción del trabajo realizado: " & vbCrLf & Me.CAB.TrabajosRealizados, Me.FontCliente, Brushes.Black, New RectangleF(10 + Me.Xini, 50 + Me.Yini, 200, 43), Me.FormatoT)
    End Sub
    Private Sub ImprimirDatosCliente(ByRef G As Graphics)
        ' The company record is looked up again on every page; its logo is drawn at the page
        ' corner without the offsets.
        Dim E As New Empresas
        E.BuscarPorCP(Me.CAB.Empresa)
        G.DrawImage(E.Factura_Logo, 1, 1, 86, 45)
        Dim XP As Integer = Me.Xini + 92
        Dim YP As Integer = Me.Yini + 22
        ' The province lookup depends on the population record loaded by this call, so the order
        ' matters.
        Me.POBLACIONES.BuscarPorCP(Me.CLI.Poblacion)
        Me.PROVINCIAS.BuscarPorCP(Me.POBLACIONES.CodProvincia)
        G.DrawString(Me.CLI.DNI, Me.FontCliente, Brushes.Black, XP, YP)
        ' Fixed 5 mm line spacing for the client block.
        YP += 5
        G.DrawString(Me.CLI.RazonSocial, Me.FontCliente, Brushes.Black, XP, YP)
        YP += 5
        G.DrawString(Me.CLI.Direccion, Me.FontCliente, Brushes.Black, XP, YP)
        YP += 5
        G.DrawString(Me.CLI.CodigoPostal & " " & Me.POBLACIONES.Poblacion, Me.FontCliente, Brushes.Black, XP, YP)
        YP += 5
        G.DrawString(Me.PROVINCIAS.Descripcion, Me.FontCliente, Brushes.Black, XP, YP)

    End Sub
    Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
        Using FontTitulo As New Font("MS SANS SERIF", 16, FontStyle.Italic, GraphicsUnit.Point)
            G.DrawString("Albarán", FontTitulo, Brushes.Black, 90 + Me.Xini, Me.Yini + 5)
        End Using

        Me.FormatoT = New StringFormat
        Me.FormatoT.Alignment = StringAlignment.Far
        Me.TamFuente = G.MeasureString("F", Me.FontDatosDoc)
        Using FontNumero As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            ' Drawn at an absolute y of 10, not offset by Yini.
            G.DrawString("Albarán Nº " & Me.CAB.Numero & "  Fecha: " & Me.CAB.Fecha.ToString(Formato.FechaCorta), FontNumero, Brushes.Black, 90 + Me.Xini, 10)
        End Using

    End Sub
    ''' <summary>
    ''' Draws the column headings, then rows from the current LIN position. It returns True only
    ''' when the page limit is reached and rows remain; otherwise it draws the footer and returns
    ''' False.
    ''' </summary>
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
        Dim Plus As Integer, Y As Integer, Ini As String = ""

        G.DrawString("REF.", Me.FontLin1, Brushes.Black, Me.Xini + 10, 90 + Me.Yini)
        G.DrawString("DESCRIPCIÓN", Me.FontLin1, Brushes.Black, Me.Xini + 34, 90 + Me.Yini)
        G.DrawString("CANT", Me.FontLin1, Brushes.Black, Me.Xini + 118, 90 + Me.Yini)
        G.DrawString("PRECIO", Me.FontLin1, Brushes.Black, Me.Xini + 133, 90 + Me.Yini)
        G.DrawString("DTO", Me.FontLin1, Brushes.Black, Me.Xini + 152, 90 + Me.Yini)
        G.DrawString("% IVA", Me.FontLin1, Brushes.Black, Me.Xini + 165, 90 + Me.Yini)
        G.DrawString("IMPORTE", Me.FontLin1, Brushes.Black, Me.Xini + 181, 90 + Me.Yini)

        Y = 96 + Me.Yini
        Do While Not Me.LIN.EOF
            ' Rows flagged as not printable are skipped and use no space.
            If Me.LIN.Imprimir Then
                G.DrawString(Me.LIN.CodProdServ, Me.FontLin2, Brushes.Black, Me.Xini + 10, Y)
                Me.TamFuente = G.MeasureString(Me.LIN.Descripcion, Me.FontLin2)
                Me.FormatoT.Alignment = StringAlignment.Near
                ' The width is measured unwrapped. Over 80 mm, the height is multiplied by the
                ' number of 80 mm lines needed. For example, a width of 170 gives Ceiling(2.125) =
                ' 3 line heights. The result is rounded to whole millimetres.
                If Me.TamFuente.Width <= 80 Then
                    Plus = Me.TamFuente.Height
                Else
                    Plus = Me.TamFuente.Height * Math.Ceiling(Me.TamFuente.Width / 80)
                End If
                G.DrawString(Me.LIN.Descripcion, Me.FontLin2, Brushes.Black, New RectangleF(34 + Me.Xini, Y, 80, Plus), Me.FormatoT)
                Me.FormatoT.Alignment = StringAlignment.Far
                ' A zero quantity leaves the cell blank.
                If Me.LIN.Cantidad <> 0 Then G.DrawString(Me.LIN.Cantidad.ToString(Formato.Enteros), Me.FontLin2, Brushes.Black, New RectangleF(114 + Me.Xini, Y, 15, Me.TamFuente.Height), Me.FormatoT)
                ' With prices hidden, the price, discount, VAT rate and amount columns stay empty
                ' for this row.
                If Me.LIN.ImprimirPrecios Then
                    G.DrawString(Me.LIN.Precio.ToString(Formato.Decimales), Me.FontLin2, Brushes.Black, New RectangleF(129 + Me.Xini, Y, 19, Me.TamFuente.Height), Me.FormatoT)
                    G.DrawString(Me.LIN.TipoDto.ToString(Formato.Decimales), Me.FontLin2, Brushes.Black, New RectangleF(150 + Me.Xini, Y, 13, Me.TamFuente.Height), Me.FormatoT)
                    G.DrawString(Me.LIN.TipoIVA.ToString(Formato.Enteros), Me.FontLin2, Brushes.Black, New RectangleF(163 + Me.Xini, Y, 13, Me.TamFuente.Height), Me.FormatoT)
                    G.DrawString(Me.LIN.BaseImponible.ToString(Formato.Decimales), Me.FontLin2, Brushes.Black, New RectangleF(178 + Me.Xini, Y, 20, Me.TamFuente.Height), Me.FormatoT)
                End If
                Y += Plus
                If Me.LIN.NumeroSerie.Length > 0 Then
                    G.DrawString("Nº Serie: " & Me.LIN.NumeroSerie, Me.FontLin2, Brushes.Black, 34 + Me.Xini, Y)
                    ' TamFuente still holds the description's single-line measurement, so the
                    ' serial number takes one line height.
                    Y += Me.TamFuente.Height
                End If
                ' The check runs after the row is drawn, so a row may cross the 215 mm mark. The
                ' cursor is advanced here because the function returns before the advance at the
                ' bottom of the loop. If that was the last row, the footer goes on this page.
                If Y >= 220 + Me.Yini Then
                    Me.LIN.MoverSiguiente()
                    If Not Me.LIN.EOF Then
                        Return True
                    Else
                        ImprimirRayadoInferior(G)
                        ImprimirPIE(G)
                        Return False
                    End If
                End If
            End If
            Me.LIN.MoverSiguiente()
        Loop
        ' The rows ran out before the page limit, so this page is the last one.
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)
        Return False
    End Function
    ''' <summary>
    ''' Copias is converted to Short, so values above 32767 raise an overflow. An empty Impresora
    ''' keeps the current printer.
    ''' </summary>
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
        If Impresora.Length > 0 Then Me.Imp.PrinterSettings.PrinterName = Impresora
        Me.Imp.PrinterSettings.Copies = CShort(Copias)

        ' The header must load first, because the client lookup uses its CodCliente.
        Me.CAB.BuscarPorCP(Identificador)
        Me.LIN.BuscarPorCP(Identificador)
        Me.CLI.BuscarPorCP(Me.CAB.CodCliente)

        If VP Then
            Me.ImprimiendoVP = True
            ' The preview dialog receives the same PrintDocument, so its rendering runs through
            ' ImprimirPagina and leaves the cursor reloaded at the end.
            Using W As New TfrmVistaPrevia(Me.Imp)
                W.ShowDialog()
            End Using
        Else
            Me.ImprimiendoVP = False
            Me.Imp.Print()
        End If
    End Sub
End Class
End Namespace
