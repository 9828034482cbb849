' Prints a delivery note, either straight to a printer or through a preview window, with all
' coordinates in millimetres. Imprimir loads the header, the lines and the customer into CAB, LIN
' and CLI, and the PrintDocument then raises ImprimirPagina once per page. Each page gets the
' address box, the customer block and the title, and then ImprimirLineas continues from wherever
' the LIN cursor stopped. That cursor is the state carried from one page to the next. The VAT
' breakdown, the totals and the work description are drawn only after the last line, so they
' appear on the final page alone.
Imports System.Drawing                  'Graphics y cosas así
Imports System.Drawing.Printing         'PrintDocument, PrinterSettings...
Imports System.Windows.Forms
Imports System.math
Imports FormsBase


Namespace Ventas.Elrevo
Public Class AlbaranesEmi
    Private CAB As New TablasAPP.JR.Tablas.Albaranes_Cab
    ''' <summary>
    ''' Cursor over the note's lines. Its position survives between PrintPage calls, and that is how
    ''' drawing resumes on the next page.
    ''' </summary>
    Private LIN As New TablasAPP.JR.Tablas.Albaranes_Lin
    ''' <summary>
    ''' Customer record, loaded in Imprimir from the header's CodCliente.
    ''' </summary>
    Private CLI As New TablasAPP.JR.Tablas.Clientes
    Private PROVINCIAS As New TablasAPP.JR.Tablas.Provincias
    ''' <summary>
    ''' Looked up on every page from the customer's Poblacion. PROVINCIAS is then looked up from
    ''' this record's CodProvincia.
    ''' </summary>
    Private POBLACIONES As New TablasAPP.JR.Tablas.Poblaciones

    'Listado con Vista Previa
    Private Vista As PrintPreviewDialog
    'Para seleccionar impresora
    Private SelImp As PrintDialog
    Private PS As PrinterSettings
    Private Imp As New PrintDocument

    'Variables para Imprimir
    Private Texto As String

    'Definiciones varias
    Private bNegra As Brush = Brushes.Black
    Private bGris As Brush = Brushes.LightGray
    Private bMarina As Brush = Brushes.Navy
    ''' <summary>
    ''' A width of 0 makes GDI+ draw the thinnest line the device allows, whatever the page unit.
    ''' </summary>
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
    ''' Shared by all drawing methods and created anew in ImprimirDatosDocumento on each page.
    ''' Alignment carries over from the last user, so each method sets it before drawing into a
    ''' rectangle.
    ''' </summary>
    Private FormatoT As StringFormat
    ''' <summary>
    ''' Scratch measurement that several methods overwrite. Its Height is in millimetres and serves
    ''' as the row pitch.
    ''' </summary>
    Private TamFuente As SizeF
    Private RecImp As RectangleF
    ''' <summary>
    ''' Set by Imprimir. When True, the line cursor is re-queried after the last page.
    ''' </summary>
    Private ImprimiendoVP As Boolean = False

    ''' <summary>
    ''' Millimetre offsets added to most coordinates to shift the whole layout, e.g. Yini + 5 puts
    ''' the title at 0 mm. The logo and the number line do not use them.
    ''' </summary>
    Private Xini As Integer = -4
    Private Yini As Integer = -5


    Public Sub New()
        ' Wired once here, so every Print or preview raises this handler once per page.
        AddHandler Imp.PrintPage, AddressOf ImprimirPagina
    End Sub
    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Everything drawn after this line uses millimetres, including the Single heights returned
        ' by MeasureString.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ImprimirDatosDocumento(e.Graphics, 1)
        ' True means the cursor stopped partway through the lines and the rest go on the next
        ' page.
        If ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            If ImprimiendoVP Then
                ' Re-running the query puts the cursor back on the first line, so another pass
                ' over the same document starts from the top again.
                LIN.BuscarPorCP(CAB.CodAlbaran)
            End If
            'repor el cursor de Productos al Primer Registro.
        End If
    End Sub
    Private Sub ImprimirRayado(ByRef G As Graphics)
        G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 21, 110, 26)
    End Sub
    Private Sub ImprimirRayadoInferior(ByRef G As Graphics)
        ' Heading row of the VAT breakdown at 226 mm. The values start below it at Yini + 238 in
        ' ImprimirPIE.
        G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
        G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
        G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)

        ' Rule under the VAT headings at Yini + 238, running from 30 to 121 mm across.
        G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)
        ' Box around the "TOTAL ALBARÁN EUR" label and the amount that ImprimirPIE writes into it.
        G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)
    End Sub
    Private Sub ImprimirPIE(ByRef G As Graphics)
        FormatoT.Alignment = StringAlignment.Near
        ' The height of FontTOT sets the pitch of the Neto and Total I.V.A rows, so the second row
        ' sits at Yini + 235 + Height.
        TamFuente = G.MeasureString("H", FontTOT)
        G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Near
        G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)

        G.DrawString("TOTAL ALBARÁN EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)
        'Total del albarán
        FormatoT.Alignment = StringAlignment.Far
        ' Placed one FontTOT row below the label, right-aligned within the 53 mm width of the
        ' total box.
        G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)

        'Imprimir los totales de IVA
        Dim Y As Integer = Yini + 238
        Dim Valor As Decimal = 0
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("H", FontLin1)
        Dim LINIVA As New TablasAPP.JR.Tablas.Albaranes_Lin
        ' Returns one row per VAT group. Rows with a zero base are skipped, so they leave no blank
        ' slot in the table.
        If LINIVA.CalcularIVASBASES(CAB.CodAlbaran) Then
            While Not LINIVA.EOF
                Valor = LINIVA.CampoPorNombre("Base")
                If Valor <> 0 Then
                    G.DrawString(Valor.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, Y, 37, TamFuente.Height), FormatoT)
                    Valor = LINIVA.CampoPorNombre("TipoIVA")
                    G.DrawString(Valor.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, Y, 13, TamFuente.Height), FormatoT)
                    Valor = LINIVA.CampoPorNombre("CuotaIVA")
                    G.DrawString(Valor.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, Y, 38, TamFuente.Height), FormatoT)
                    ' Y is an Integer, so each advance is rounded to whole millimetres.
                    Y += TamFuente.Height
                End If
                LINIVA.MoverSiguiente()
            End While
        End If
        Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            ' The fixed 10 mm tall rectangle wraps the observations and clips any text that does
            ' not fit.
            G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 200, 10))
        End Using
        FormatoT.Alignment = StringAlignment.Near
        ' Drawn as part of the footer, so the work description appears only on the last page.
        G.DrawString("Descripción del trabajo realizado: " & ControlChars.NewLine & CAB.TrabajosRealizados, FontCliente, Brushes.Black, New RectangleF(Xini + 10, Yini + 50, 200, 43), FormatoT)
    End Sub
    Private Sub ImprimirDatosCliente(ByRef G As Graphics)
        Dim EMPRESAS As New TablasAPP.JR.Tablas.Empresas
        EMPRESAS.BuscarPorCP(CAB.Empresa)
        ' Drawn at an absolute 1,1 mm, scaled to 86 × 45 mm and not shifted by Xini/Yini.
        G.DrawImage(EMPRESAS.Factura_Logo, 1, 1, 86, 45)

        Dim X0 As Integer = Xini + 92, Y0 As Integer = Yini + 22
        ' The population must be found first, because the province lookup uses its CodProvincia.
        POBLACIONES.BuscarPorCP(CLI.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
        'Imprimir Datos del Cliente
        G.DrawString(CLI.DNI, FontCliente, Brushes.Black, X0, Y0)
        ' Fixed 5 mm pitch between customer lines.
        Y0 += 5
        G.DrawString(CLI.RazonSocial, FontCliente, Brushes.Black, X0, Y0)
        Y0 += 5
        G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, X0, Y0)
        Y0 += 5
        G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, X0, Y0)
        Y0 += 5
        G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, X0, Y0)
    End Sub
    Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
        Using FontTitulo As New Font("MS SANS SERIF", 16, FontStyle.Italic, GraphicsUnit.Point)
            G.DrawString("Albarán", FontTitulo, Brushes.Black, Xini + 90, Yini + 5)
        End Using
        ' Must run before ImprimirLineas and ImprimirPIE on each page, because both set Alignment
        ' on this object.
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("F", FontDatosDoc)
        Using FontNumero As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
            ' Uses an absolute Y of 10 mm rather than an offset from Yini.
            G.DrawString("Albarán Nº " & CAB.Numero & "  Fecha: " & CAB.Fecha.ToString(Formato.FechaCorta), FontNumero, Brushes.Black, Xini + 90, 10)
        End Using
    End Sub
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
        Dim Tam, Y As Integer
        Dim ClaveAnt As String = ""
        G.DrawString("REF.", FontLin1, Brushes.Black, Xini + 10, Yini + 90)
        G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 34, Yini + 90)

        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + 90)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + 90)
        G.DrawString("DTO", FontLin1, Brushes.Black, Xini + 152, Yini + 90)
        G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + 90)
        G.DrawString("IMPORTE", FontLin1, Brushes.Black, Xini + 181, Yini + 90)
        ' The first line row starts at 91 mm, just under the column headings at 85 mm.
        Y = Yini + 96

        While Not LIN.EOF
            ' Lines flagged not to print take no space but still move the cursor on.
            If LIN.Imprimir Then
                G.DrawString(LIN.CodProdServ, FontLin2, Brushes.Black, Xini + 10, Y)

                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near
                ' Estimates how many wrapped rows the 80 mm column needs. For example, a width of
                ' 170 mm gives Ceiling(2.125) = 3 rows, and Tam is three heights rounded to an
                ' Integer.
                If TamFuente.Width <= 80 Then
                    Tam = TamFuente.Height
                Else
                    Tam = TamFuente.Height * Math.Ceiling(TamFuente.Width / 80)
                End If
                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 34, Y, 80, Tam), FormatoT)

                FormatoT.Alignment = StringAlignment.Far
                ' A zero quantity leaves the quantity column blank.
                If LIN.Cantidad <> 0 Then G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, Y, 15, TamFuente.Height), FormatoT)
                ' When the flag is off, all four price columns stay empty, but the row still takes
                ' its Tam height.
                If LIN.ImprimirPrecios Then
                    G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, Y, 19, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, Y, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, Y, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, Y, 20, TamFuente.Height), FormatoT)
                End If
                Y += Tam

                ' A serial number adds one extra row under the description.
                If LIN.NumeroSerie.Length > 0 Then
                    G.DrawString("Nº Serie: " & LIN.NumeroSerie, FontLin2, Brushes.Black, Xini + 34, Y)
                    Y += TamFuente.Height
                End If

                ' Stops the page once Y reaches 215 mm (Yini + 220). The cursor is advanced before
                ' returning so the line just drawn is not repeated on the next page. If nothing is
                ' left, the footer goes on this page and no extra page is requested.
                If Y >= Yini + 220 Then 'Hay mas líneas

                    LIN.MoverSiguiente()
                    If Not LIN.EOF Then Return True
                    ImprimirRayadoInferior(G)
                    ImprimirPIE(G)
                    Return False
                End If
            End If
            LIN.MoverSiguiente()
        End While
        'Si hay hueco en la pagina los totales se ponne debajo de las lineas
        'sino aparecen en una nueva hoja con el rayado
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)
        Return False
    End Function

    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
        ' An empty name keeps whatever printer PrinterSettings already holds.
        If Impresora.Length > 0 Then
            Imp.PrinterSettings.PrinterName = Impresora
        End If
        ' Zero or a negative value keeps the current copy count. CShort throws OverflowException
        ' for values above 32767.
        If Copias > 0 Then Imp.PrinterSettings.Copies = CShort(Copias)
        CAB.BuscarPorCP(Identificador)
        LIN.BuscarPorCP(Identificador)
        ' Must follow CAB.BuscarPorCP, because the customer code comes from the loaded header.
        CLI.BuscarPorCP(CAB.CodCliente)
        If VP Then
            ' Set before the preview opens, so the handler resets the cursor after each full pass.
            ImprimiendoVP = True
            Using V As New FormsBase.TfrmVistaPrevia(Imp)
                V.ShowDialog()
            End Using
        Else
            ImprimiendoVP = False
            Imp.Print()
        End If
    End Sub

End Class
End Namespace
