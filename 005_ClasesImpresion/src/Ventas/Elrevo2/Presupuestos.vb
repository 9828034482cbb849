' Prints a quote (presupuesto) page by page through a PrintDocument, or opens it in a preview
' form. Imprimir fetches the template, header, lines, client and company records, then starts
' printing. Each PrintPage event runs ImprimirPagina, which draws the background, company block,
' barcodes, client block and title, then hands off to ImprimirLineas. ImprimirLineas consumes the
' shared LIN cursor until a page is full or the lines run out, and it draws the tax summary and
' totals only after the last line. The drawing methods share FormatoT, TamFuente and the lookup
' objects, so the call order inside ImprimirPagina matters.
Imports ClasesImpresion.Elrevo
Imports TablasAPP.JR.Tablas
Imports C1.Win.C1BarCode
Imports PrintDoc2Pdf
Imports ElreVo
Imports FormsBase
Namespace Ventas.Elrevo2
Public Class Presupuestos
    Dim PLANTILLA As New PlantillasImpresionFacturas
    Dim CAB As New Presupuestos_Cab
    Dim LIN As New Presupuestos_Lin
    Dim CLI As New Clientes
    Dim PROVINCIAS As New Provincias
    Dim POBLACIONES As New Poblaciones
    Dim EMP As New Empresas
    Dim Vista As PrintPreviewDialog
    Dim SelImp As PrintDialog
    Dim PS As System.Drawing.Printing.PrinterSettings
    Dim Imp As New System.Drawing.Printing.PrintDocument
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
    Dim FontLOPD As New Font("MS SANS SERIF", 7, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontObservaciones As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
    Dim FontTituloDoc As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)


    Dim FormatoT As StringFormat
    Dim TamFuente As SizeF
    Dim RecImp As RectangleF

    Dim ImprimiendoVP As Boolean = False
    Dim CodigosB As New C1BarCode

    ''' <summary>
    ''' Offsets added to most coordinates so the whole layout can be shifted at once; with PageUnit
    ''' set to millimetres they move everything by 4 mm left and 5 mm up.
    ''' </summary>
    Dim Xini As Integer = -4
    Dim Yini As Integer = -5
    Dim ImprimirPDF As pdfPrinter

    ''' <summary>
    ''' Connecting the handler here means each Print or preview render of Imp calls ImprimirPagina
    ''' once per page, until HasMorePages is False.
    ''' </summary>
    Sub New()
        AddHandler Imp.PrintPage, AddressOf ImprimirPagina
    End Sub

    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Every hard-coded coordinate and size in this class is read as millimetres because of
        ' this unit.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter

        ImprimirRayado(e.Graphics)
        ImprimirDatosCliente(e.Graphics)
        ImprimirDatosDocumento(e.Graphics, 1)

        ' ImprimirLineas resumes from wherever LIN was left by the previous page, so pages
        ' continue the line list without repeating it.
        If ImprimirLineas(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            If ImprimiendoVP Then
                ' At the end of a preview render LIN sits at EOF; fetching the lines again rewinds
                ' it, so a later render from the preview starts again from the first line.
                LIN.BuscarPorCP(CAB.CodPresupuesto)
            End If

        End If

    End Sub
    Private Sub ImprimirRayado(ByRef G As Graphics)
        ' The background image and its fixed position do not use Xini/Yini.
        G.DrawImage(My.Resources.Recursos_ElreVo.Presupuesto, 10, 45, 190, 245)

        If PLANTILLA.LogoTipo_Imprimir Then G.DrawImage(EMP.Factura_Logo, New RectangleF(PLANTILLA.LogoTipo_XY.X, PLANTILLA.LogoTipo_XY.Y, PLANTILLA.LogoTipo_AA.Width, PLANTILLA.LogoTipo_AA.Height))


        G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 60, 110, 35)

        ' One barcode control is reused: each Image is read straight after Text is set, so the
        ' three codes (quote number, date, client code) must be drawn in this order.
        Dim CodigoBarras As C1BarCode = CodigosB
        CodigoBarras.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Code128
        CodigoBarras.Text = CAB.CodPresupuesto
        CodigoBarras.ShowText = False
        G.DrawImage(CodigoBarras.Image, Xini + 15, Yini + 60, 45, 8)
        CodigoBarras.Text = CAB.Fecha
        G.DrawImage(CodigoBarras.Image, Xini + 15, Yini + 73, 45, 8)
        CodigoBarras.Text = CAB.CodCliente
        G.DrawImage(CodigoBarras.Image, Xini + 15, Yini + 86, 45, 8)


        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far


        ' Swapping the template fonts here means the commercial name is drawn with
        ' NombreComercial_Fuente and every other company line with DatosEmpresa_Fuente.
        Dim FontNombreComercial As Font = PLANTILLA.DatosEmpresa_Fuente
        Dim FontRazonSocial As Font = PLANTILLA.NombreComercial_Fuente


        FormatoT.Alignment = PLANTILLA.DatosEmpresa_Alineacion
        Dim Ancho As Integer = PLANTILLA.DatosEmpresa_AA.Width
        Dim X1 As Integer = Xini + PLANTILLA.DatosEmpresa_XY.X
        Dim Y1 As Integer = Yini + PLANTILLA.DatosEmpresa_XY.Y
        ' POBLACIONES and PROVINCIAS are also used by ImprimirDatosCliente with the client's town.
        ' Each block therefore looks them up again right before drawing.
        POBLACIONES.BuscarPorCP(EMP.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
        ' A fixed sample string is measured only to get the line height of the font; each line
        ' then moves Y1 down by that height.
        TamFuente = G.MeasureString("HOLA", FontRazonSocial)
        G.DrawString(EMP.NombreComercial, FontRazonSocial, Brushes.Black, New RectangleF(X1, Y1, Ancho, TamFuente.Height), FormatoT)
        Y1 = Y1 + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", FontNombreComercial)
        G.DrawString(EMP.RazonSocial, FontNombreComercial, Brushes.Black, New RectangleF(X1, Y1, Ancho, TamFuente.Height), FormatoT)
        Y1 = Y1 + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", FontNombreComercial)
        G.DrawString(EMP.CIF, FontNombreComercial, Brushes.Black, New RectangleF(X1, Y1, Ancho, TamFuente.Height), FormatoT)
        Y1 = Y1 + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", FontNombreComercial)
        G.DrawString(EMP.Direccion, FontNombreComercial, Brushes.Black, New RectangleF(X1, Y1, Ancho, TamFuente.Height), FormatoT)
        Y1 = Y1 + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", FontNombreComercial)
        G.DrawString(EMP.CodigoPostal & " " & POBLACIONES.Poblacion, FontNombreComercial, Brushes.Black, New RectangleF(X1, Y1, Ancho, TamFuente.Height), FormatoT)
        Y1 = Y1 + TamFuente.Height
        TamFuente = G.MeasureString("HOLA", FontNombreComercial)
        G.DrawString(PROVINCIAS.Descripcion, FontNombreComercial, Brushes.Black, New RectangleF(X1, Y1, Ancho, TamFuente.Height), FormatoT)
        Y1 = Y1 + TamFuente.Height

    End Sub
    ''' <summary>
    ''' Draws only the captions and rule of the tax summary and the total box; the figures come from
    ''' ImprimirPIE.
    ''' </summary>
    Private Sub ImprimirRayadoInferior(ByRef G As Graphics)

        G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
        G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
        G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)

        G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)


        G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18) 'cuota iva

    End Sub

    Private Sub ImprimirPIE(ByRef G As Graphics)

        ' FormatoT was created earlier on this page by ImprimirRayado and ImprimirDatosDocumento,
        ' so it must not be Nothing by the time the footer runs.
        FormatoT.Alignment = StringAlignment.Near
        TamFuente = G.MeasureString("H", FontTOT)

        G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)

        FormatoT.Alignment = StringAlignment.Near
        G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        ' The withholding row is drawn only for a positive withholding rate, so quotes without
        ' withholding show just net and VAT.
        If CAB.TipoRetencion > 0 Then
            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("-Ret " & CAB.TipoRetencion.ToString(Formato.Enteros) & "%", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.Retencion.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
        End If


        G.DrawString("TOTAL PRESUPUESTO EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)

        FormatoT.Alignment = StringAlignment.Far
        G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)
        FormatoT.Alignment = StringAlignment.Near
        ' The legal text box is 131 - (-4) - 20 = 115 mm wide and 37 mm high, so it ends to the
        ' left of the total box at Xini + 130.
        G.DrawString(EMP.TextoLOPD, FontLOPD, Brushes.Black, New RectangleF(Xini + 10, Yini + 257, 131 - Xini - 20, 37), FormatoT)


        Dim IncY As Integer
        Dim Valor As Decimal

        ' Tax rows start at Yini + 238 = 233 mm, and each row adds one FontLin1 height.
        IncY = Yini + 238
        Valor = Nothing

        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("H", FontLin1)
        ' A separate Presupuestos_Lin instance is used so the per-rate totals query does not move
        ' the LIN cursor that ImprimirLineas is walking.
        Dim CalculoBASES As New Presupuestos_Lin
        ' When CalcularIVASBASES returns False, no tax rows are drawn, but the observations below
        ' are still printed.
        If CalculoBASES.CalcularIVASBASES(CAB.CodPresupuesto) Then
            While CalculoBASES.EOF = False
                Valor = CalculoBASES.CampoPorNombre("Base")
                G.DrawString(Valor.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, IncY, 37, TamFuente.Height), FormatoT)
                Valor = CalculoBASES.CampoPorNombre("TipoIVA")
                G.DrawString(Valor.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, IncY, 13, TamFuente.Height), FormatoT)
                Valor = CalculoBASES.CampoPorNombre("CuotaIVA")
                G.DrawString(Valor.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, IncY, 38, TamFuente.Height), FormatoT)

                IncY = IncY + TamFuente.Height
                CalculoBASES.MoverSiguiente()
            End While

        End If
        G.DrawString("Observaciones: " & CAB.Observaciones, FontObservaciones, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 200, 10))

    End Sub

    ''' <summary>
    ''' The client block starts inside the orange box drawn in ImprimirRayado and moves down a fixed
    ''' 5 mm per line.
    ''' </summary>
    Private Sub ImprimirDatosCliente(ByRef G As Graphics)

        Dim X As Integer = Xini + 91
        Dim Y As Integer = Yini + 62

        POBLACIONES.BuscarPorCP(CLI.Poblacion)
        PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

        G.DrawString(CLI.DNI, FontCliente, Brushes.Black, X, Y) : Y = Y + 5
        G.DrawString(CLI.RazonSocial & " " & CLI.Nombre & " " & CLI.Apellidos, FontCliente, Brushes.Black, X, Y) : Y = Y + 5
        G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, X, Y) : Y = Y + 5
        G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, X, Y) : Y = Y + 5
        G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, X, Y)

    End Sub
    Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
        ' A fresh StringFormat is made here on each page, and ImprimirLineas and ImprimirPIE then
        ' reuse it.
        FormatoT = New StringFormat
        FormatoT.Alignment = StringAlignment.Far
        TamFuente = G.MeasureString("F", FontDatosDoc)
        ' The title uses an absolute Y of 48 mm, not an offset from Yini.
        G.DrawString("Presupuesto Nº " & CAB.NumeroFormateado(PLANTILLA.NumeroFactura_Formato) & "  Fecha: " & CAB.FechaFormateada(PLANTILLA.Fecha_Factura_Formato), FontTituloDoc, Brushes.Black, Xini + 90, 48)


    End Sub
    ''' <summary>
    ''' Returns True when the page filled up and more lines remain, which becomes HasMorePages; it
    ''' returns False after drawing the footer on the last page.
    ''' </summary>
    Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
        Dim Altura As Integer

        G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini + 10, Yini + 97)

        G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 30 + 88, Yini + 97)
        G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 30 + 103, Yini + 97)
        G.DrawString("%DTO", FontLin1, Brushes.Black, Xini + 30 + 122, Yini + 97)
        G.DrawString("BASE IMP", FontLin1, Brushes.Black, Xini + 30 + 151, Yini + 97)
        G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 30 + 135, Yini + 97)

        Dim IncY As Integer = Yini + 102

        ' Lines whose Imprimir flag is False are skipped and take up no height.
        While LIN.EOF = False
            If LIN.Imprimir Then
                TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                FormatoT.Alignment = StringAlignment.Near
                ' The description box is 80 mm wide and its height grows with the measured width:
                ' for example, 170 mm of text gives Ceiling(170 / 80) = 3 rows of height.
                If TamFuente.Width <= 80 Then
                    ' Assigning to the Integer Altura rounds the measured height to whole
                    ' millimetres, and IncY grows in whole millimetres too.
                    Altura = TamFuente.Height
                Else
                    Altura = TamFuente.Height * Math.Ceiling((TamFuente.Width / 80))
                End If
                G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF(Xini + 10, IncY, 80, Altura), FormatoT)
                FormatoT.Alignment = StringAlignment.Far

                ' A zero quantity leaves the quantity column blank, not showing 0.
                If LIN.Cantidad <> 0 Then
                    G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, IncY, 15, TamFuente.Height), FormatoT)
                End If

                ' When ImprimirPrecios is False only the description and quantity appear on that
                ' line.
                If LIN.ImprimirPrecios Then
                    G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, IncY, 19, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, IncY, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, IncY, 13, TamFuente.Height), FormatoT)
                    G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, IncY, 20, TamFuente.Height), FormatoT)
                End If
                IncY = IncY + Altura

                ' A serial number adds one more row under the line, indented to Xini + 34, and
                ' takes the description font's height.
                If LIN.NumeroSerie.Length > 0 Then
                    G.DrawString("Nº Serie: " & LIN.NumeroSerie, FontLin2, Brushes.Black, Xini + 34, IncY)
                    IncY = IncY + TamFuente.Height
                End If

                ' The page is full once IncY reaches Yini + 220 = 215 mm. The cursor moves past
                ' the line just drawn, so the next page starts on the following line.
                If IncY >= Yini + 220 Then
                    LIN.MoverSiguiente()
                    If LIN.EOF = False Then
                        Return True
                    Else
                        ' When the line that filled the page was also the last, the footer goes on
                        ' this page and no blank extra page is printed.
                        ImprimirRayadoInferior(G)
                        ImprimirPIE(G)
                        Return False
                    End If
                End If
            End If
            LIN.MoverSiguiente()
        End While

        ' Reached when the lines end before the page fills, including a quote with no printable
        ' lines at all.
        ImprimirRayadoInferior(G)
        ImprimirPIE(G)

        Return False

    End Function
    ''' <summary>
    ''' Identificador is the quote key, VP chooses preview or direct print, and an empty Impresora
    ''' keeps the document's current printer.
    ''' </summary>
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)

        If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
        ' CShort throws an OverflowException for a copy count above 32767.
        Imp.PrinterSettings.Copies = CShort(Copias)

        ' These lookups must come before printing, because every drawing method reads PLANTILLA,
        ' CAB, LIN, CLI and EMP, and CLI and EMP are keyed from CAB fields.
        PLANTILLA.BuscarPorCP(Globales.PlantillaSel)
        CAB.BuscarPorCP(Identificador)
        LIN.BuscarPorCP(Identificador)
        CLI.BuscarPorCP(CAB.CodCliente)
        EMP.BuscarPorCP(CAB.Empresa)
        If VP = True Then
            ' The flag is set before the preview opens, so the page handler knows to rewind LIN
            ' after each full render.
            ImprimiendoVP = True
            Using FV As New FormsBase.TfrmVistaPrevia(Imp)
                FV.ShowDialog()
            End Using
        Else
            ImprimiendoVP = False
            Imp.Print()
        End If
    End Sub


End Class

End Namespace
