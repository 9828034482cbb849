' Prints a supplier delivery note received by the company, either straight to a printer or through
' a preview form, using a PrintDocument. Imprimir loads the header, line and supplier records and
' then starts the print job. Each PrintPage call draws the address frame, the supplier block and
' the heading. It then lets ImprimirLineas continue from the line cursor where the previous page
' stopped. On the last page the tax summary and totals are added. All positions are millimetres
' shifted by Xini and Yini.
Imports ElreVo.Varios
Imports ElreVo.BD
Imports FormsBase

Namespace Compras.ElreVo
    Public Class Albaranes


        ''' <summary>
        ''' The header, line and supplier records are shared by every drawing method through their
        ''' current row, so Imprimir must load them before the first page is drawn.
        ''' </summary>
        Private CAB As New TablasAPP.JR.Tablas.AlbaranesRecibidos_Cab
        Private LIN As New TablasAPP.JR.Tablas.AlbaranesRecibidos_Lin
        Private CLI As New TablasAPP.JR.Tablas.Proveedores
        Private PROVINCIAS As New TablasAPP.JR.Tablas.Provincias
        Private POBLACIONES As New TablasAPP.JR.Tablas.Poblaciones

        Private Vista As PrintPreviewDialog
        Private SelImp As PrintDialog
        Private PS As Printing.PrinterSettings
        ''' <summary>
        ''' The PrintPage event of this document drives all drawing; the handler is attached in the
        ''' constructor.
        ''' </summary>
        Private Imp As New Printing.PrintDocument
        Private Texto As String

        Private bNegra As Brush = Brushes.Black
        Private bGris As Brush = Brushes.LightGray
        Private bMarina As Brush = Brushes.Navy
        Private lNegro As New Pen(Color.Black, 0)
        Private lVioleta As New Pen(Color.DarkViolet, 0)

        Private FontCodigo As Font = New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
        Private FontDescripcion As Font = New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
        Private FontCliente As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
        Private FontDatosDoc As Font = New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
        Private FontLin1 As Font = New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
        Private FontLin2 As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
        Private FontTOT As Font = New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
        Private FontLogo As Font = New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
        Private FontDir As Font = New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
        ''' <summary>
        ''' The format is created anew in ImprimirDatosDocumento on each page, and ImprimirLineas
        ''' and ImprimirPIE rely on it already existing, so that call must come first.
        ''' </summary>
        Private FormatoT As StringFormat
        ''' <summary>
        ''' Scratch size that several methods overwrite before use; no value survives from one
        ''' method to the next.
        ''' </summary>
        Private TamFuente As SizeF
        Private RecImp As RectangleF
        Private ImprimiendoVP As Boolean = False
        ''' <summary>
        ''' Offsets in millimetres added to most coordinates to shift the layout; for example the
        ''' supplier frame starts at 60-4=56 mm across and 21-5=16 mm down.
        ''' </summary>
        Private Xini As Integer = -4
        Private Yini As Integer = -5

        Public Sub New()
            AddHandler Imp.PrintPage, AddressOf ImprimirPagina
        End Sub

        Private Sub ImprimirPagina( _
            ByVal sender As Object, _
            ByVal e As System.Drawing.Printing.PrintPageEventArgs)

            ' Every coordinate below is read as millimetres because of this unit.
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            ImprimirRayado(e.Graphics)
            ImprimirDatosCliente(e.Graphics)
            ImprimirDatosDocumento(e.Graphics, 1)

            ' True means the page filled up and lines remain, so the printing system raises
            ' PrintPage again for the next page.
            If ImprimirLineas(e.Graphics) Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                ' The preview consumes the line cursor while rendering, so the lines are queried
                ' again and a later print from the same preview starts at the first line.
                If ImprimiendoVP Then
                    LIN.BuscarPorCP(CAB.CodAlbaran)
                End If
            End If

        End Sub

        Private Sub ImprimirRayado(ByRef G As Graphics)
            ' Frame around the supplier block, whose text starts 2 mm inside it at 62+Xini,
            ' 22+Yini.
            G.DrawRectangle(Pens.DarkViolet, 60 + Xini, 21 + Yini, 110, 26)
        End Sub

        Private Sub ImprimirRayadoInferior(ByRef G As Graphics)

            G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, 40 + Xini, 231 + Yini)
            G.DrawString("%IVA", FontLin1, Brushes.Black, 75 + Xini, 231 + Yini)
            G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, 92 + Xini, 231 + Yini)
            ' Rule under the tax headings, from 30 to 121 mm across at 233 mm down.
            G.DrawLine(lNegro, 34 + Xini, 228 + 10 + Yini, 15 + Xini + 110, 228 + 10 + Yini)
            ' Box that holds the grand total label and amount drawn in ImprimirPIE.
            G.DrawRectangle(lNegro, 130 + Xini, 258 + Yini, 55, 18)

        End Sub

        Private Sub ImprimirPIE(ByRef G As Graphics)

            FormatoT.Alignment = StringAlignment.Near
            ' The height of one FontTOT row spaces the two total rows: Neto sits at 230 mm and
            ' Total I.V.A one row height below it.
            TamFuente = G.MeasureString("H", FontTOT)

            G.DrawString("Neto", FontTOT, Brushes.Black, _
               New RectangleF(130 + Xini, 235 + Yini, 30, TamFuente.Height), FormatoT)

            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.BaseImponible.ToString(Formato.Decimales), FontTOT, Brushes.Black, _
                New RectangleF(155 + Xini, 235 + Yini, 30, TamFuente.Height), FormatoT)

            FormatoT.Alignment = StringAlignment.Near
            G.DrawString("Total I.V.A", FontTOT, Brushes.Black, _
                New RectangleF(130 + Xini, 235 + Yini + TamFuente.Height, 30, TamFuente.Height), FormatoT)

            FormatoT.Alignment = StringAlignment.Far
            G.DrawString(CAB.CuotaIVA.ToString(Formato.Decimales), FontTOT, Brushes.Black, _
                New RectangleF(155 + Xini, 235 + Yini + TamFuente.Height, 30, TamFuente.Height), FormatoT)


            G.DrawString("TOTAL ALBARAN EUR", FontLin1, Brushes.Black, 131 + Xini, 259 + Yini)
            FormatoT.Alignment = StringAlignment.Far
            ' The total is right-aligned inside a 53 mm wide box that fits within the 55 mm total
            ' frame.
            G.DrawString(CAB.TOTAL.ToString(Formato.Decimales), FontTOT, Brushes.Black, _
                New RectangleF(131 + Xini, 261 + Yini + TamFuente.Height, 53, TamFuente.Height), FormatoT)


            'Bases Imponibles 

            Dim LINLOC As Integer = Yini + 238
            ' The same Decimal is reused for the base, the rate and the quota of each summary row.
            Dim BaseImp As Decimal = 0
            FormatoT.Alignment = StringAlignment.Far

            TamFuente = G.MeasureString("H", FontLin1)
            ' A local line table shadows the field, so the summary query leaves the field's line
            ' cursor untouched.
            Dim LIN As New TablasAPP.JR.Tablas.AlbaranesRecibidos_Lin
            ' Each returned row gives a base, a rate and a quota that are drawn on one row. If the
            ' call returns False, the summary stays empty.
            If LIN.CalcularIVASBASES(CAB.CodAlbaran) Then
                While Not LIN.EOF
                    BaseImp = LIN.CampoPorNombre("Base")
                    G.DrawString(BaseImp.ToString(Formato.Decimales), FontLin1, Brushes.Black, _
                        New RectangleF(34 + Xini, LINLOC, 37, TamFuente.Height), FormatoT)
                    ' The rate is shown with one decimal, so a rate of 21 appears as 21.0, or with
                    ' a comma under a Spanish culture.
                    BaseImp = LIN.CampoPorNombre("TipoIVA")
                    G.DrawString(BaseImp.ToString("#,0.0"), FontLin1, Brushes.Black, _
                        New RectangleF(72 + Xini, LINLOC, 13, TamFuente.Height), FormatoT)
                    BaseImp = LIN.CampoPorNombre("CuotaIVA")
                    G.DrawString(BaseImp.ToString(Formato.Decimales), FontLin1, Brushes.Black, _
                        New RectangleF(86 + Xini, LINLOC, 38, TamFuente.Height), FormatoT)
                    ' The row height is rounded to whole millimetres; a height of 4.6 advances the
                    ' next row by 5.
                    LINLOC = LINLOC + CInt(TamFuente.Height)
                    LIN.MoverSiguiente()
                End While
            End If
            ' The observations sit at 215 mm down, just above the tax summary area, in a box 10 mm
            ' high that clips longer text.
            Using FontObs As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
                G.DrawString("Observaciones: " & CAB.Observaciones, FontObs, Brushes.Black, _
                    New RectangleF(16 + Xini, 220 + Yini, 200, 10))
            End Using

        End Sub

        Private Sub ImprimirDatosCliente(ByRef G As Graphics)

            ' The company record is looked up from the header's company code. Its logo is drawn
            ' 50×50 mm at the page corner without the Xini/Yini offsets.
            Dim EMP As New TablasAPP.JR.Tablas.Empresas
            EMP.BuscarPorCP(CAB.Empresa)
            G.DrawImage(EMP.Factura_Logo, 1, 1, 50, 50)

            Dim Xloc As Integer = 62 + Xini
            Dim Yloc As Integer = 22 + Yini

            ' The town must be found first because the province is looked up by the town's
            ' province code.
            POBLACIONES.BuscarPorCP(CLI.Poblacion)
            PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)

            ' Supplier rows are placed 5 mm apart.
            G.DrawString(CLI.CIF, FontCliente, Brushes.Black, Xloc, Yloc)
            Yloc += 5
            G.DrawString(CLI.RazonSocial, FontCliente, Brushes.Black, Xloc, Yloc)
            Yloc += 5

            G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, Xloc, Yloc)
            Yloc += 5
            G.DrawString(CLI.CodigoPostal + " " + POBLACIONES.Poblacion, FontCliente, Brushes.Black, Xloc, Yloc)
            Yloc += 5
            G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, Xloc, Yloc)

        End Sub

        Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)

            Using FontTitulo As New Font("MS SANS SERIF", 16, FontStyle.Italic, GraphicsUnit.Point)
                G.DrawString("Albarán recibido", FontTitulo, Brushes.Black, 60 + Xini, 5 + Yini)
            End Using
            ' A new StringFormat per page; the later drawing on this page changes its alignment
            ' repeatedly.
            FormatoT = New StringFormat
            FormatoT.Alignment = StringAlignment.Far

            TamFuente = G.MeasureString("F", FontDatosDoc)
            Using FontNumero As New Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
                ' The vertical position is a fixed 10 mm, with no Yini offset, unlike the title
                ' above it.
                G.DrawString("Albarán Nº " & CAB.NumeroProveedor & "  Fecha: " & CAB.FechaProveedor.ToString(Formato.FechaCorta), _
                FontNumero, Brushes.Black, 60 + Xini, 10)
            End Using

        End Sub

        ''' <summary>
        ''' Draws column headings and then line rows from the current cursor position. It returns
        ''' True when the page fills and lines remain; otherwise it draws the footer and returns
        ''' False.
        ''' </summary>
        Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
            Dim AltoCampo As Integer
            Dim Yloc As Integer
            Dim cTexto As String = ""

            G.DrawString("REF.", FontLin1, Brushes.Black, 10 + Xini, 90 + Yini)
            G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, 34 + Xini, 90 + Yini)
            G.DrawString("CANT", FontLin1, Brushes.Black, 118 + Xini, 90 + Yini)
            G.DrawString("PRECIO", FontLin1, Brushes.Black, 133 + Xini, 90 + Yini)
            G.DrawString("DTO", FontLin1, Brushes.Black, 152 + Xini, 90 + Yini)
            G.DrawString("% IVA", FontLin1, Brushes.Black, 165 + Xini, 90 + Yini)
            G.DrawString("IMPORTE", FontLin1, Brushes.Black, 181 + Xini, 90 + Yini)
            ' The first row starts at 91 mm, below the headings at 85 mm.
            Yloc = 96 + Yini
            ' The cursor position persists between pages, so each page resumes at the first line
            ' not yet printed.
            While Not LIN.EOF

                ' Lines flagged not to print are skipped and take no vertical space.
                If LIN.Imprimir Then

                    G.DrawString(LIN.CodProdServPro, FontLin2, Brushes.Black, 10 + Xini, Yloc)
                    TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
                    FormatoT.Alignment = StringAlignment.Near
                    ' A description wider than 80 mm gets two rows of height. With a height of 3.5
                    ' mm, one row takes 4 mm and two rows take 7 mm; text beyond two rows is
                    ' clipped by the rectangle.
                    If TamFuente.Width <= 80 Then
                        AltoCampo = CInt(TamFuente.Height)
                    Else
                        AltoCampo = CInt(TamFuente.Height * 2)
                    End If
                    G.DrawString(LIN.Descripcion, _
                        FontLin2, Brushes.Black, _
                        New RectangleF(34 + Xini, Yloc, 80, AltoCampo), _
                        FormatoT)

                    FormatoT.Alignment = StringAlignment.Far
                    ' A zero quantity leaves the column blank.
                    If LIN.Cantidad <> 0 Then
                        G.DrawString(LIN.Cantidad.ToString(Formato.Enteros), FontLin2, Brushes.Black, _
                       New RectangleF(114 + Xini, Yloc, 15, TamFuente.Height), FormatoT)
                    End If

                    If LIN.ImprimirPrecios Then
                        G.DrawString(LIN.Precio.ToString(Formato.Decimales), FontLin2, Brushes.Black, _
                        New RectangleF(129 + Xini, Yloc, 19, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.TipoDto.ToString(Formato.Decimales), FontLin2, Brushes.Black, _
                        New RectangleF(150 + Xini, Yloc, 13, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.TipoIVA.ToString(Formato.Enteros), FontLin2, Brushes.Black, _
                        New RectangleF(163 + Xini, Yloc, 13, TamFuente.Height), FormatoT)
                        G.DrawString(LIN.BaseImponible.ToString(Formato.Decimales), FontLin2, Brushes.Black, _
                        New RectangleF(178 + Xini, Yloc, 20, TamFuente.Height), FormatoT)
                    End If

                    Yloc = Yloc + AltoCampo
                    ' Past 215 mm the page is full. The cursor is advanced before returning so the
                    ' next page starts with the following line. If no line follows, the footer is
                    ' drawn here, because returning False ends the job.
                    If Yloc >= 220 + Yini Then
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
            ' Reached when the lines run out before the page fills, including when there are no
            ' lines at all, so the footer always appears on the last page.
            ImprimirRayadoInferior(G)
            ImprimirPIE(G)
            Return False

        End Function

        Public Sub Imprimir( _
          ByVal Identificador As String, _
          ByVal Copias As Integer, _
          ByVal VP As Boolean, _
          ByVal Impresora As String)


            ' An empty name leaves the printer settings' default printer in place.
            If Impresora.Length > 0 Then
                Imp.PrinterSettings.PrinterName = Impresora
            End If
            ' A count of zero or less keeps the current number of copies.
            If Copias > 0 Then Imp.PrinterSettings.Copies = CShort(Copias)

            ' The header must be loaded before the supplier, whose key comes from the header's
            ' supplier code.
            CAB.BuscarPorCP(Identificador)
            LIN.BuscarPorCP(Identificador)
            CLI.BuscarPorCP(CAB.CodProveedor)

            If VP Then
                ImprimiendoVP = True
                ' The preview form receives the document and renders it, which raises PrintPage
                ' for every page.
                Using VPrev As New FormsBase.TfrmVistaPrevia(Imp)
                    VPrev.ShowDialog()
                End Using
            Else
                ImprimiendoVP = False
                Imp.Print()
            End If

        End Sub

    End Class
End Namespace
