' Renders a proforma invoice through System.Drawing printing, either into a preview form or
' straight to a printer. Imprimir loads the template, header, lines, client and company records
' into the class fields. The PrintPage handler then draws each page in a fixed order: background
' and company block, client block, number and date, and finally as many lines as fit.
' ImprimirLineas consumes the LIN cursor across pages and reports whether another page is needed;
' the VAT breakdown and totals appear on the last page only. The drawing methods share FormatoT,
' TamFuente and the POBLACIONES/PROVINCIAS lookups, so the call order inside ImprimirPagina
' matters.
Imports ElreVo.BD
Imports TablasAPP.JR.Tablas
Imports System.Drawing.Printing
Imports C1.Win.C1BarCode
Imports PrintDoc2Pdf
Imports FormsBase

Namespace Ventas.Elrevo2
    Public Class Proformas
        ''' <summary>
        ''' Data objects filled by Imprimir and read by the drawing methods during every PrintPage
        ''' event.
        ''' </summary>
        Dim PLANTILLA As PlantillasImpresionFacturas = New PlantillasImpresionFacturas
        Dim CAB As FacturasProforma_Cab = New FacturasProforma_Cab
        Dim LIN As FacturasProforma_Lin = New FacturasProforma_Lin
        Dim CLI As Clientes = New Clientes
        ''' <summary>
        ''' Shared by the company and client blocks: each block looks up its own town and province
        ''' just before drawing, overwriting the previous lookup.
        ''' </summary>
        Dim PROVINCIAS As Provincias = New Provincias
        Dim POBLACIONES As Poblaciones = New Poblaciones
        Dim EMP As Empresas = New Empresas
        ''' <summary>
        ''' Variables para la impresión por pantalla e impresora
        ''' </summary>
        Dim Vista As PrintPreviewDialog
        Dim SelImp As PrintDialog
        Dim PS As PrinterSettings
        ''' <summary>
        ''' Single print document reused by every call to Imprimir; its PrintPage handler is
        ''' attached once, in the constructor.
        ''' </summary>
        Dim Imp As PrintDocument = New PrintDocument
        Dim Texto As String
        ''Tipos de FUENTES Y FORMATOS DE IMPRESIÓN
        Dim bNegra As System.Drawing.Brush = System.Drawing.Brushes.Black
        Dim bGris As System.Drawing.Brush = System.Drawing.Brushes.LightGray
        Dim bMarina As System.Drawing.Brush = System.Drawing.Brushes.Navy
        Dim lNegro As Pen = New Pen(Color.Black, 0)
        Dim lVioleta As Pen = New Pen(Color.DarkViolet, 0)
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
        ''' Created in ImprimirRayado and ImprimirDatosDocumento, then reused by ImprimirLineas and
        ''' ImprimirPIE, which only change its Alignment, so those two must run after one of the
        ''' first two on the same page.
        ''' </summary>
        Dim FormatoT As StringFormat
        Dim TamFuente As SizeF
        Dim RecImp As RectangleF
        ''' <summary>
        ''' Set by Imprimir; when True the last page reloads the lines so the document can be
        ''' rendered again from the first line.
        ''' </summary>
        Dim ImprimiendoVP As Boolean = False
        ''' <summary>
        ''' Códigos de Barras
        ''' </summary>
        Dim CodigosB As C1BarCode = New C1BarCode
        ''' <summary>
        ''' Offsets in millimetres added to most fixed positions so the whole layout shifts
        ''' together; e.g. Xini + 90 places the number frame 86 mm from the left edge.
        ''' </summary>
        Dim Xini As Integer = -4
        Dim Yini As Integer = -5
        Dim ImprimirPDF As pdfPrinter

        Public Sub New()
            ' Each PrintPage event draws one page; the handler sets HasMorePages to keep the
            ' printing loop going.
            AddHandler Imp.PrintPage, AddressOf ImprimirPagina
        End Sub

        Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            ' Every coordinate and size below is in millimetres because of this unit.
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            Me.ImprimirRayado(e.Graphics)
            Me.ImprimirDatosCliente(e.Graphics)
            Me.ImprimirDatosDocumento(e.Graphics, 1)
            ' True means lines remain after this page; the cursor in LIN already points at the
            ' first unprinted line.
            If Me.ImprimirLineas(e.Graphics) Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                ' The preview has walked LIN to EOF; reloading it lets the same document be
                ' rendered again from the first line.
                If ImprimiendoVP Then LIN.BuscarPorCP(CAB.CodProforma)
            End If
        End Sub
        Private Sub ImprimirRayado(ByRef G As Graphics)
            ' Pre-drawn form background, placed 10 mm from the left and 45 mm from the top, sized
            ' 190 x 245 mm.
            G.DrawImage(My.Resources.Recursos_ElreVo.Proforma, 10, 45, 190, 245)
            ''LOGOTIPO
            If PLANTILLA.LogoTipo_Imprimir Then
                G.DrawImage(EMP.Factura_Logo, New RectangleF(PLANTILLA.LogoTipo_XY.X, PLANTILLA.LogoTipo_XY.Y, PLANTILLA.LogoTipo_AA.Width, PLANTILLA.LogoTipo_AA.Height))
            End If
            ''MARCO NUMERO , FECHA y CLIENTE
            G.DrawRectangle(Pens.DarkOrange, Xini + 90, Yini + 60, 110, 35)
            ' This local generator hides the field of the same name and is disposed after use;
            ' changing Text yields three Code 39 bars (proforma code, date, client) without
            ' printed text, stacked 13 mm apart.
            Using CodigosB As New C1BarCode
            CodigosB.CodeType = CodeTypeEnum.Ansi39x
            CodigosB.Text = CAB.CodProforma
            CodigosB.ShowText = False
            G.DrawImage(CodigosB.Image, Xini + 15, Yini + 60, 45, 8)
            CodigosB.Text = CAB.Fecha
            G.DrawImage(CodigosB.Image, Xini + 15, Yini + 73, 45, 8)
            CodigosB.Text = CAB.CodCliente
            G.DrawImage(CodigosB.Image, Xini + 15, Yini + 86, 45, 8)
            End Using


            ''DATOS DE LA EMPRESA
            FormatoT = New StringFormat
            FormatoT.Alignment = StringAlignment.Far

            Dim F1 As Font = PLANTILLA.DatosEmpresa_Fuente
            Dim F2 As Font = PLANTILLA.NombreComercial_Fuente
            ' The template alignment replaces the Far alignment set just above.
            FormatoT.Alignment = PLANTILLA.DatosEmpresa_Alineacion
            Dim Ancho As Integer = PLANTILLA.DatosEmpresa_AA.Width
            Dim X As Integer = (Xini + PLANTILLA.DatosEmpresa_XY.X)
            Dim Y As Integer = (Yini + PLANTILLA.DatosEmpresa_XY.Y)
            ' Company town and province; ImprimirDatosCliente later replaces these lookups with
            ' the client's.
            POBLACIONES.BuscarPorCP(EMP.Poblacion)
            PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

            ' Measuring a fixed word only yields the row height of the font; each row then
            ' advances Y by that height, rounded when added to the Integer Y.
            TamFuente = G.MeasureString("HOLA", F2)
            G.DrawString(EMP.NombreComercial, F2, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
            Y += TamFuente.Height

            TamFuente = G.MeasureString("HOLA", F1)
            G.DrawString(EMP.RazonSocial, F1, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
            Y += TamFuente.Height

            TamFuente = G.MeasureString("HOLA", F1)
            G.DrawString(EMP.CIF, F1, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
            Y += TamFuente.Height

            TamFuente = G.MeasureString("HOLA", F1)
            G.DrawString(EMP.Direccion, F1, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
            Y += TamFuente.Height

            TamFuente = G.MeasureString("HOLA", F1)
            G.DrawString(EMP.CodigoPostal & " " & POBLACIONES.Poblacion, F1, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
            Y += TamFuente.Height

            TamFuente = G.MeasureString("HOLA", F1)
            G.DrawString(PROVINCIAS.Descripcion, F1, Brushes.Black, New RectangleF(X, Y, Ancho, TamFuente.Height), FormatoT)
            Y += TamFuente.Height
        End Sub

        ''' <summary>
        ''' Draws the VAT breakdown headings, the rule beneath them and the frame around the total;
        ''' ImprimirLineas calls it only once the last line has been printed.
        ''' </summary>
        Private Sub ImprimirRayadoInferior(ByRef G As Graphics)
            ''LINEAS DEL FONDO DE LAS BASES DEL IVA + FORMAS DE PAGO
            G.DrawString("Bases de I.V.A", FontLin1, System.Drawing.Brushes.Black, (Xini + 40), (Yini + 231))
            G.DrawString("%IVA", FontLin1, System.Drawing.Brushes.Black, (Xini + 75), (Yini + 231))
            G.DrawString("Cuotas de I.V.A", FontLin1, System.Drawing.Brushes.Black, (Xini + 92), (Yini + 231))
            G.DrawLine(lNegro, (Xini + 15) + 19, (Yini + 228) + 10, (Xini + 15) + 110, (Yini + 228) + 10)
            G.DrawRectangle(lNegro, (Xini + 15) + 115, (Yini + 228) + 30, 55, 18)
        End Sub


        Private Sub ImprimirPIE(ByRef G As Graphics)
            ''IMPORTANTE: SIEMPRE ANTES DE PINTAR EL TEXTO EN CADA COLUMNA, CALCULAR EL FORMATO Y EMPEZAR POR LAS QUE SE ALINEAN A LA
            ''DERECHA.

            FormatoT.Alignment = StringAlignment.Near
            ''Para las cabeceras
            TamFuente = G.MeasureString("H", FontTOT)
            ' Label and amount share one row: the label is left-aligned in a 30 mm box at 126 mm,
            ' and the amount is right-aligned in a box starting at 151 mm.
            G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF((Xini + 130), (Yini + 235), 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF((Xini + 155), (Yini + 235), 30, TamFuente.Height), FormatoT)

            ''TOTAL IVA
            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF((Xini + 130), (Yini + 235) + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF((Xini + 155), (Yini + 235) + TamFuente.Height, 30, TamFuente.Height), FormatoT)

            ' The retention row appears only for a positive rate, 7 mm below the IVA row.
            If CAB.TipoRetencion > 0 Then
                ''RETENCION
                FormatoT.Alignment = StringAlignment.Near
                G.DrawString("-Ret " & CAB.TipoRetencion.ToString(Formato.Enteros) & "%", FontTOT, Brushes.Black, New RectangleF((Xini + 130), (Yini + 235) + 7 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
                FormatoT.Alignment = StringAlignment.Far
                G.DrawString(CAB.Retencion.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF((Xini + 155), (Yini + 235) + 7 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
            End If

            ''TOTAL
            G.DrawString("TOTAL PROFORMA EUR", FontLin1, Brushes.Black, (Xini + 15) + 116, (Yini + 228) + 31)

            FormatoT.Alignment = StringAlignment.Far
            ' Right-aligned inside the 53 mm frame drawn by ImprimirRayadoInferior, one font
            ' height below the label.
            G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, New RectangleF((Xini + 15) + 116, (Yini + 228) + 33 + TamFuente.Height, 53, TamFuente.Height), FormatoT)
            FormatoT.Alignment = StringAlignment.Near

            ''NOTA LOPD
            G.DrawString(EMP.TextoLOPD, FontLOPD, Brushes.Black, New RectangleF((Xini + 7) + 3, (Yini + 228) + 29, 131 - Xini - 20, 37), FormatoT)

            ' Breakdown rows start at Yini + 238, i.e. 233 mm, the same height as the rule drawn
            ' by ImprimirRayadoInferior.
            Dim Ya As Integer = (Yini + 228) + 10
            Dim TBase As Decimal = 0
            FormatoT.Alignment = StringAlignment.Far
            ''IDEM PARA EL CALCULO DEL IVA POR BASE IMPPONIBLE
            TamFuente = G.MeasureString("H", FontLin1)
            ' A separate object leaves LIN's cursor untouched; each row it returns supplies Base,
            ' TipoIVA and CuotaIVA, and nothing is drawn when CalcularIVASBASES returns False.
            Dim LIV As FacturasProforma_Lin = New FacturasProforma_Lin
            If LIV.CalcularIVASBASES(CAB.CodProforma) Then
                While Not LIV.EOF
                    TBase = Convert.ToDecimal(LIV.CampoPorNombre("Base"))
                    G.DrawString(TBase.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, Ya, 37, TamFuente.Height), FormatoT)
                    TBase = Convert.ToDecimal(LIV.CampoPorNombre("TipoIVA"))
                    ' The rate is shown with one decimal place, e.g. 21 prints as 21.0 in the
                    ' current culture's format.
                    G.DrawString(TBase.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, Ya, 13, TamFuente.Height), FormatoT)
                    TBase = Convert.ToDecimal(LIV.CampoPorNombre("CuotaIVA"))
                    G.DrawString(TBase.ToString(Formato.Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, Ya, 38, TamFuente.Height), FormatoT)
                    ' Each breakdown row moves down by one FontLin1 height, rounded to whole
                    ' millimetres.
                    Ya = Convert.ToInt32(Ya + TamFuente.Height)
                    LIV.MoverSiguiente()
                End While
            End If

            ''OBSERVACIONES
            Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
                ' Drawn at Yini + 220, the same height at which ImprimirLineas breaks the page, so
                ' the observations sit just below the line area.
                G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, New RectangleF((Xini + 16), (Yini + 220), 200, 10))
            End Using
        End Sub

        'DATOS CLIENTE
        Private Sub ImprimirDatosCliente(ByRef G As Graphics)
            Dim X, Y As Integer
            X = Xini + 91
            Y = Yini + 62
            ' Client town and province, replacing the company values that ImprimirRayado left in
            ' these shared objects.
            POBLACIONES.BuscarPorCP(CLI.Poblacion)
            PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
            G.DrawString(CLI.DNI, FontCliente, Brushes.Black, X, Y)
            Y += 5
            G.DrawString(CLI.RazonSocial & " " & CLI.Nombre & " " & CLI.Apellidos, FontCliente, Brushes.Black, X, Y)
            Y += 5
            G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, X, Y)
            Y += 5
            G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, X, Y)
            Y += 5
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, X, Y)
        End Sub
        'IMPRIMIR DATOS DOCUMENTO
        Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
            ' Recreated on every page; ImprimirLineas uses FormatoT without creating it.
            FormatoT = New StringFormat
            FormatoT.Alignment = StringAlignment.Far
            TamFuente = G.MeasureString("F", FontDatosDoc)
            Using FontNum As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
                ' The vertical position is a fixed 48 mm and is not shifted by Yini.
                G.DrawString("Proforma Nº " & CAB.NumeroFormateado(PLANTILLA.NumeroFactura_Formato) & "  Fecha: " & CAB.FechaFormateada(PLANTILLA.Fecha_Factura_Formato), FontNum, Brushes.Black, (Xini + 90), 48)
            End Using
        End Sub

        ''IMPRIMIR LINEAS
        Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
            Dim TamL1 As Integer
            Dim IVAsCAB As String = ""
            G.DrawString("DESCRIPCIÓN", FontLin1, System.Drawing.Brushes.Black, (Xini + 10), (Yini + 97))
            G.DrawString("CANT", FontLin1, System.Drawing.Brushes.Black, (Xini + 118), (Yini + 97))
            G.DrawString("PRECIO", FontLin1, System.Drawing.Brushes.Black, (Xini + 133), (Yini + 97))
            G.DrawString("%DTO", FontLin1, System.Drawing.Brushes.Black, (Xini + 152), (Yini + 97))
            G.DrawString("BASE IMP", FontLin1, System.Drawing.Brushes.Black, (Xini + 181), (Yini + 97))
            G.DrawString("% IVA", FontLin1, System.Drawing.Brushes.Black, (Xini + 165), (Yini + 97))
            ' Lines start 5 mm below the column headings, at 97 mm, on every page.
            Dim Ya As Integer = (Yini + 102)
            ' Resumes wherever the previous page stopped, since LIN keeps its position between
            ' PrintPage events.
            While Not LIN.EOF

                ' Lines not flagged for printing are skipped without using any vertical space.
                If LIN.Imprimir Then
                    TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                    FormatoT.Alignment = StringAlignment.Near

                    ' Descriptions wrap inside an 80 mm column, so the block height is the row
                    ' height times the number of 80 mm widths needed; e.g. width 170 mm and height
                    ' 4 mm gives Ceiling(2.125) = 3 rows, so 12 mm.
                    If TamFuente.Width <= 80 Then
                        TamL1 = Convert.ToInt32(TamFuente.Height)
                    Else
                        TamL1 = Convert.ToInt32(TamFuente.Height * Math.Ceiling(TamFuente.Width / 80))
                    End If

                    G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, New RectangleF((Xini + 10), Ya, 80, TamL1), FormatoT)

                    FormatoT.Alignment = StringAlignment.Far
                    ' A zero quantity leaves the column blank.
                    If Not LIN.Cantidad = 0 Then
                        G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF((Xini + 114), Ya, 15, TamFuente.Height), FormatoT)
                    End If

                    ' Without this flag only the description and quantity are shown for the line.
                    If LIN.ImprimirPrecios Then
                        G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF((Xini + 129), Ya, 19, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF((Xini + 150), Ya, 13, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, New RectangleF((Xini + 163), Ya, 13, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, New RectangleF((Xini + 178), Ya, 20, TamFuente.Height), FormatoT)
                    End If

                    ' Numeric columns use a single row height, while Ya advances by the full
                    ' wrapped description height.
                    Ya += TamL1

                    ' The serial number goes on its own row under the description, indented to 30
                    ' mm.
                    If LIN.NumeroSerie.Length > 0 Then
                        G.DrawString("Nº Serie: " & LIN.NumeroSerie, FontLin2, Brushes.Black, (Xini + 34), Ya)
                        Ya += TamFuente.Height
                    End If

                    ' Page break threshold is 215 mm; the line that crosses it is still printed in
                    ' full. If it was also the last line, the footer goes on this page; otherwise
                    ' the cursor is already advanced for the next page.
                    If Ya >= (Yini + 220) Then
                        LIN.MoverSiguiente()
                        If Not LIN.EOF Then
                            Return True
                        Else
                            Me.ImprimirRayadoInferior(G)
                            Me.ImprimirPIE(G)
                            Return False
                        End If
                    End If
                End If

                LIN.MoverSiguiente()
            End While

            ''IMPRIMIR EL RESTO
            Me.ImprimirRayadoInferior(G)
            Me.ImprimirPIE(G)
            Return False
        End Function

        Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
            ' An empty name keeps whatever printer PrinterSettings already holds.
            If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
            ' CShort raises OverflowException for more than 32767 copies.
            Imp.PrinterSettings.Copies = CShort(Copias)
            ''CARGAMOS LA PLANTILLA
            PLANTILLA.BuscarPorCP(Globales.PlantillaSel)
            ' The header must load first because the client and company keys come from it.
            CAB.BuscarPorCP(Identificador)
            LIN.BuscarPorCP(Identificador)
            CLI.BuscarPorCP(CAB.CodCliente)
            EMP.BuscarPorCP(CAB.Empresa)

            If VP Then      ' Visualizarlo antes de imprimir
                ImprimiendoVP = True
                ' The preview form receives the same PrintDocument, so its pages come from
                ' ImprimirPagina too.
                Using Vista As FormsBase.TfrmVistaPrevia = New FormsBase.TfrmVistaPrevia(Imp)
                    Vista.ShowDialog()
                End Using
            Else            ' Imprimir directamente sin visualizacion previa
                ImprimiendoVP = False
                Imp.Print()
            End If
        End Sub
    End Class
End Namespace
