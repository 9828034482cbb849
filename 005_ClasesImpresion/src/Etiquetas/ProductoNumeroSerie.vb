' Prints a single product label on a label-tape printer, with a Code 39 extended barcode of a
' serial number and the product description below it. Imprimir must run first: it stores the label
' format, serial number and requested font size in fields, loads the product, and builds printer
' settings whose paper size comes from the label. It then either opens a preview dialog or prints
' directly. Either way the PrintPage handler hooked in the constructor reads those fields, picks a
' drawing routine from the label's size code and always ends after one page.
Imports TablasAPP.JR.Registros
Imports TablasAPP.JR.Tablas
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports C1.Win.C1BarCode
Imports FormsBase
Imports Idiomas


Namespace Etiquetas

    Namespace ElreVo

        Public Class ProductoNumeroSerie
            ''' <summary>
            ''' Product record loaded by Imprimir through BuscarPorCP; the drawing routine reads its
            ''' description.
            ''' </summary>
            Dim DATOS As New Productos
            Dim IVAS As New TiposIVA
            Dim Vista As PrintPreviewDialog
            Dim SelImp As PrintDialog
            Dim PS As PrinterSettings
            ''' <summary>
            ''' The single print document; preview and direct printing both raise its PrintPage
            ''' event.
            ''' </summary>
            Dim Imp As New PrintDocument
            Dim Texto As String
            'colores
            Dim bNegra As Brush = Brushes.Black
            Dim bGris As Brush = Brushes.LightGray
            Dim bMarina As Brush = Brushes.Navy
            Dim lNegro As New Pen(Color.Black, 0)
            Dim lVioleta As New Pen(Color.DarkViolet, 0)
            'Fuentes
            Dim FontCodigo As New Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
            Dim FontDescripcion As New Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
            Dim FontCliente As New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
            Dim FontDatosDoc As New Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
            Dim FontLin1 As New Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
            Dim FontLin2 As New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
            Dim FontTOT As New Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
            Dim FontLogo As New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
            Dim FontDir As New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
            Dim FontPrecio1 As New Font("MS SANS SERIF", 20, FontStyle.Regular, GraphicsUnit.Point)
            'variables de impresión DE FICHAS POR ETIQUETADORA DE NUMERACIÓN
            Dim pNumeroSerie As String = ""
            Dim FormatoT As StringFormat
            Dim TamFuente As SizeF
            Dim RecImp As RectangleF
            Dim ImprimiendoVP As Boolean = False
            Dim Xini As Integer = 0
            Dim Yini As Integer = 0
            'variables de imoresión en CINTA DE ETIQUETADORA
            Dim pEtiqueta As EtiquetaBrother

            Sub New()
                ' Hooks the page renderer once per instance, so each Imprimir call on the same
                ' object reuses this handler.
                AddHandler Imp.PrintPage, AddressOf ImprimirPagina
            End Sub

            ''' <summary>
            ''' Switching to millimetres makes every coordinate in the drawing routine a physical
            ''' size on the label.
            ''' </summary>
            Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
                e.Graphics.PageUnit = GraphicsUnit.Millimeter
                ' Only size code 6 draws anything; codes 1 to 5 and any other value yield a blank
                ' page.
                Select Case pEtiqueta.CodTamaño
                    Case 1 '3.5 x 1.2
                    Case 2 '6 x 1.2
                    Case 3 '6 x 3.5
                    Case 4 '6 x 4.7
                    Case 5
                    Case 6
                        ImprimirEtiqueta62x29(e.Graphics, 1)
                End Select
                ' A label is always one page.
                e.HasMorePages = False
            End Sub

            ''' <summary>
            ''' Draws the barcode as an image stretched to 60 x 15 mm at the top-left corner, then
            ''' the description centred in a 60 x 10 mm box starting 1 mm below it, at y = 16.
            ''' </summary>
            Private Sub ImprimirEtiqueta62x29(ByRef G As Graphics, ByVal NumPagina As Integer)
                Dim Barras As C1BarCode
                Dim PosYAux As Integer = 0
                Dim PosY As Integer = 0
                Dim PosYFicha As Integer = 0
                Dim PosXFicha As Integer = 0

                FormatoT = New StringFormat
                FormatoT.Alignment = StringAlignment.Center
                ' Measures one character in the customer font, which Imprimir has already rebuilt
                ' at the requested size.
                TamFuente = G.MeasureString("F", FontCliente)

                Barras = New C1BarCode
                Barras.CodeType = CodeTypeEnum.Ansi39x
                Barras.Text = pNumeroSerie
                Barras.ShowText = True
                Dim pXini As Integer = Xini + 0
                Dim pYini As Integer = Yini + 0
                ' The barcode image is drawn and then disposed, together with its generator,
                ' before the description is drawn.
                Dim ImgBarras As Image = Barras.Image
                G.DrawImage(ImgBarras, 0, 0, 60, 15)
                ImgBarras.Dispose()
                Barras.Dispose()
                G.DrawString(DATOS.DescripcionProducto, FontCliente, Brushes.Black, New RectangleF(0, 16, 60, 10), FormatoT)

            End Sub

            ''' <summary>
            ''' TamFuente here is the point size for the description font and hides the field of the
            ''' same name inside this method.
            ''' </summary>
            Public Sub Imprimir(Identificador As String, Copias As Integer, VP As Boolean,
                                Impresora As String, Etiqueta As EtiquetaBrother,
                                TamFuente As Integer, NumeroSerie As String)
                Dim pt As PaperSize
                pEtiqueta = Etiqueta
                Dim PS As PrinterSettings = New PrinterSettings
                ' PaperSize dimensions are in hundredths of an inch, so Width and Heigh of the
                ' label must already be in that unit.
                pt = New PaperSize("mio" & Etiqueta.Descripcion, Etiqueta.Width, Etiqueta.Heigh)
                PS.DefaultPageSettings.PaperSize = pt
                ' With an empty name, the printer in the new settings is left unchanged.
                If Impresora.Length > 0 Then
                    PS.PrinterName = Impresora
                End If
                PS.Copies = Copias
                pNumeroSerie = NumeroSerie

                Imp.PrinterSettings = PS
                ' The paper size is set again on the document's default page settings, because
                ' those, not the printer defaults, drive page layout.
                Imp.DefaultPageSettings.PaperSize = pt
                Imp.DefaultPageSettings.Landscape = Etiqueta.ImprimirApaisado
                DATOS.BuscarPorCP(Identificador)
                ' Rebuilt on every call so that the next render uses the caller's size.
                FontCliente = New Font("MS SANS SERIF", TamFuente, FontStyle.Regular, GraphicsUnit.Point)
                If VP Then
                    ImprimiendoVP = True
                    Dim VistaPrevia As New TfrmVistaPrevia(Imp)
                    VistaPrevia.ShowDialog()
                    VistaPrevia.Dispose()
                Else
                    ImprimiendoVP = False
                    Imp.Print()
                End If
            End Sub

        End Class

    End Namespace
End Namespace
