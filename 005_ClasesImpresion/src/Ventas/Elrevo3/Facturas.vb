' Prints one issued invoice to a printer or a preview window, drawing in millimetres from the
' template margins Xini and Yini. Imprimir loads the template, header, lines, customer and company
' records into the shared table objects, then previews or prints. Each PrintPage event runs
' ImprimirPagina, which redraws the header blocks and lets ImprimirLineas advance the shared LIN
' cursor until the page fills. Only the page where the lines run out gets the VAT summary, totals
' and footer texts. FormatoT and TamFuente are scratch state that the drawing methods overwrite in
' turn.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.StringAlignment
Imports System.Drawing.Printing
Imports FormsBase.Formato
Imports ClasesImpresion.ListasImpresion
Imports clsTablasBD.TiposDeDatos
Imports ClasesImpresion.Globales
Namespace Ventas.Elrevo3
Partial Public Class Facturas
	''' <summary>
	''' Template record that supplies positions, sizes, fonts, alignment and the print flags for the
	''' logo, payment method and pending amount; it is loaded first in Imprimir.
	''' </summary>
	Dim PLANTILLA As New TablasAPP.JR.Tablas.PlantillasImpresionFacturas
	Dim CAB As New TablasAPP.JR.Tablas.FacturasEmitidas_Cab
	''' <summary>
	''' Line cursor shared across pages: each page resumes from wherever the previous page left it.
	''' </summary>
	Dim LIN As New TablasAPP.JR.Tablas.FacturasEmitidas_Lin
	Dim COBROS As New TablasAPP.JR.Tablas.FacturasEmitidas_Cobros
	Dim EMP As New TablasAPP.JR.Tablas.Empresas
	Dim CLI As New TablasAPP.JR.Tablas.Clientes
	''' <summary>
	''' POBLACIONES and PROVINCIAS serve both the company and the customer lookups, so each lookup
	''' replaces the current record and must be read right after it is made.
	''' </summary>
	Dim PROVINCIAS As New TablasAPP.JR.Tablas.Provincias
	Dim POBLACIONES As New TablasAPP.JR.Tablas.Poblaciones
	Dim FP As New TablasAPP.JR.Tablas.FormasPago
	Dim Vista As PrintPreviewDialog
	Dim SelImp As PrintDialog
	Dim PS As PrinterSettings
	Dim Imp As New PrintDocument
	Dim Texto As String
	Dim bNegra As Brush = Brushes.Black
	Dim bGris As Brush = Brushes.LightGray
	Dim bMarina As Brush = Brushes.Navy
	''' <summary>
	''' Width 0 makes GDI+ draw the thinnest line the device can show, whatever the page unit.
	''' </summary>
	Dim lNegro As Pen = New Pen(Color.Black, 0)
	Dim lVioleta As Pen = New Pen(Color.DarkViolet, 0)
	Dim FontCodigo As New System.Drawing.Font("MS SANS SERIF", 5, FontStyle.Bold, GraphicsUnit.Point)
	Dim FontDescripcion As New System.Drawing.Font("Courier", 4, FontStyle.Regular, GraphicsUnit.Point)
	Dim FontCliente As New System.Drawing.Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
	Dim FontDatosDoc As New System.Drawing.Font("MS SANS SERIF", 10, FontStyle.Regular, GraphicsUnit.Point)
	Dim FontLin1 As New System.Drawing.Font("MS SANS SERIF", 11, FontStyle.Regular, GraphicsUnit.Point)
	Dim FontLin2 As New System.Drawing.Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
	Dim FontTOT As New System.Drawing.Font("MS SANS SERIF", 15, FontStyle.Bold, GraphicsUnit.Point)
	Dim FontLogo As New System.Drawing.Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
	Dim FontDir As New System.Drawing.Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
	Dim FontLOPD As New System.Drawing.Font("MS SANS SERIF", 7, FontStyle.Regular, GraphicsUnit.Point)
	Dim FontDRM As New System.Drawing.Font("MS SANS SERIF", 6, FontStyle.Regular, GraphicsUnit.Point)
	Dim FuenteSerif As Font = New Font("MS Sans Serif", 10)
	Dim sFormato As StringFormat
	''' <summary>
	''' Created anew in ImprimirRayado and ImprimirDatosDocumento, then its Alignment is switched
	''' repeatedly by the later drawing methods, which depend on those earlier calls.
	''' </summary>
	Dim FormatoT As StringFormat
	''' <summary>
	''' Scratch size reused as the current line height; every method overwrites it before reading
	''' it.
	''' </summary>
	Dim TamFuente As SizeF
	Dim RecImp As RectangleF
	''' <summary>
	''' Set in Imprimir and read after the last page, to decide whether the line cursor must be
	''' reloaded.
	''' </summary>
	Dim ImprimiendoVP As Boolean = False
    ''' <summary>
    ''' Defaults only: Imprimir replaces both with the template margins before any page is drawn.
    ''' </summary>
    Dim Xini As Integer = -4
    Dim Yini As Integer = -5
    Dim pImprimirLogo As Boolean = False
	Dim RecTexto As RectangleF
	''' <summary>
	''' The handler is attached once, so the same instance can print several invoices, one after
	''' another.
	''' </summary>
	Sub New()
		'Añadimos los métodos de eventos al objeto Imp
		AddHandler Imp.PrintPage, AddressOf ImprimirPagina
	End Sub
	''' <summary>
	''' Draws the header blocks in a fixed order on every page. HasMorePages follows ImprimirLineas,
	''' so a new page is requested only while lines remain.
	''' </summary>
	Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		' Every coordinate and size in the other methods is therefore read as millimetres.
		e.Graphics.PageUnit = GraphicsUnit.Millimeter
		ImprimirRayado(e.Graphics)
		ImprimirDatosCliente(e.Graphics)
		ImprimirDatosDocumento(e.Graphics, 1)
		ImprimirPacienteHistorial(e.Graphics)
		If ImprimirLineas(e.Graphics) Then
			e.HasMorePages = True
		Else
			e.HasMorePages = False
			' Reloads the lines once the preview has reached the end, so a later pass over the
			' same document starts at the first line again instead of at end of file.
			If ImprimiendoVP Then LIN.BuscarPorCP(CAB.CodFactura)
		End If
	End Sub
	Private Sub ImprimirRayado(ByRef G As Graphics)
		'Dibujamos el rayado necesario en el documento
		Dim Ancho As Integer
		If PLANTILLA.LogoTipo_Imprimir OrElse pImprimirLogo Then
			' Any failure while drawing the logo is swallowed so the rest of the page still
			' prints.
			Try
				G.DrawImage(EMP.SVF_Logo, New RectangleF(PLANTILLA.LogoTipo_XY.X, PLANTILLA.LogoTipo_XY.Y, PLANTILLA.LogoTipo_AA.Width, PLANTILLA.LogoTipo_AA.Height))
			Catch ex As Exception
			End Try
		End If
		Dim LPlica As New Pen(Color.Orange, 0.7)
		LPlica.DashStyle = Drawing2D.DashStyle.Solid
		' Frames the customer block, which ImprimirDatosCliente starts at Xini + 91, Yini + 62,
		' one millimetre inside this box.
		G.DrawRectangle(LPlica, Xini + 90, Yini + 60, 110, 35)
		LPlica.Dispose()
		'Datos de la empresa
		Dim Fuente As Font
		Dim FuenteNC As Font
		Dim YActual As Integer
		Dim XInicial As Integer
		FormatoT = New StringFormat
		FormatoT.Alignment = StringAlignment.Far
		Fuente = PLANTILLA.DatosEmpresa_Fuente
		FuenteNC = PLANTILLA.NombreComercial_Fuente
		FormatoT.Alignment = PLANTILLA.DatosEmpresa_Alineacion
		Ancho = PLANTILLA.DatosEmpresa_AA.Width
		XInicial = Xini + PLANTILLA.DatosEmpresa_XY.X
		YActual = Yini + PLANTILLA.DatosEmpresa_XY.Y
		' The city is looked up first because the province code comes from the city record.
		POBLACIONES.BuscarPorCP(EMP.Poblacion)
		PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
		' Measures a sample word only to get one row height for the font. Each DrawString then
		' gets a rectangle of exactly that height, so the template alignment applies within one
		' line.
		TamFuente = G.MeasureString("HOLA", FuenteNC)
		G.DrawString(EMP.NombreComercial, FuenteNC, Brushes.Black, New RectangleF(XInicial, YActual, Ancho, TamFuente.Height), FormatoT)
		' YActual is an Integer, so each height is rounded to whole millimetres. For example, 4.2
		' gives 4.
		YActual = YActual + TamFuente.Height
		TamFuente = G.MeasureString("HOLA", Fuente)
		G.DrawString(EMP.RazonSocial, Fuente, Brushes.Black, New RectangleF(XInicial, YActual, Ancho, TamFuente.Height), FormatoT)
		YActual = YActual + TamFuente.Height
		TamFuente = G.MeasureString("HOLA", Fuente)
		G.DrawString(EMP.CIF, Fuente, Brushes.Black, New RectangleF(XInicial, YActual, Ancho, TamFuente.Height), FormatoT)
		YActual = YActual + TamFuente.Height
		TamFuente = G.MeasureString("HOLA", Fuente)
		G.DrawString(EMP.Direccion, Fuente, Brushes.Black, New RectangleF(XInicial, YActual, Ancho, TamFuente.Height), FormatoT)
		YActual = YActual + TamFuente.Height
		TamFuente = G.MeasureString("HOLA", Fuente)
		G.DrawString(EMP.CodigoPostal & " " & POBLACIONES.Poblacion, Fuente, Brushes.Black, New RectangleF(XInicial, YActual, Ancho, TamFuente.Height), FormatoT)
		YActual = YActual + TamFuente.Height
		TamFuente = G.MeasureString("HOLA", Fuente)
		G.DrawString(PROVINCIAS.Descripcion, Fuente, Brushes.Black, New RectangleF(XInicial, YActual, Ancho, TamFuente.Height), FormatoT)
		YActual = YActual + TamFuente.Height
	End Sub
	''' <summary>
	''' Column headings for the VAT summary, with a rule at Yini + 238 where the summary rows start.
	''' The box at Yini + 258 encloses the grand total that ImprimirPIE writes there.
	''' </summary>
	Private Sub ImprimirRayadoInferior(ByRef G As Graphics)
		'Bases de IVA
		G.DrawString("Bases de I.V.A", FontLin1, Brushes.Black, Xini + 40, Yini + 231)
		G.DrawString("%IVA", FontLin1, Brushes.Black, Xini + 75, Yini + 231)
		G.DrawString("Cuotas de I.V.A", FontLin1, Brushes.Black, Xini + 92, Yini + 231)
		G.DrawLine(lNegro, Xini + 34, Yini + 228 + 10, Xini + 15 + 110, Yini + 228 + 10)
		G.DrawRectangle(lNegro, Xini + 130, Yini + 258, 55, 18)
	End Sub
	''' <summary>
	''' Called only on the page where the lines run out. It draws the totals, the legal texts, one
	''' row per VAT group, the observations and the optional payment lines.
	''' </summary>
	Private Sub ImprimirPIE(ByRef G As Graphics)
		'Ponemos la forma de pago y el pendiente impreso
		'Ponemos los totales de factura
		'Imprimimos los totales
		FormatoT.Alignment = StringAlignment.Near
		TamFuente = G.MeasureString("H", FontTOT)
		G.DrawString("Neto", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235, 30, TamFuente.Height), FormatoT)
		FormatoT.Alignment = StringAlignment.Far
		G.DrawString(CAB.BaseImponible.ToString(Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235, 30, TamFuente.Height), FormatoT)
		FormatoT.Alignment = StringAlignment.Near
		G.DrawString("Total I.V.A", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
		FormatoT.Alignment = StringAlignment.Far
		G.DrawString(CAB.CuotaIVA.ToString(Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 235 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
		' The retention row appears only for a positive retention rate.
		If CAB.TipoRetencion > 0 Then
			FormatoT.Alignment = StringAlignment.Near
			G.DrawString("-Ret " & CAB.TipoRetencion.ToString(Enteros) & "%", FontTOT, Brushes.Black, New RectangleF(Xini + 130, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
			FormatoT.Alignment = StringAlignment.Far
			G.DrawString(CAB.Retencion.ToString(Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 155, Yini + 242 + TamFuente.Height, 30, TamFuente.Height), FormatoT)
		End If
		G.DrawString("TOTAL FACTURA EUR", FontLin1, Brushes.Black, Xini + 131, Yini + 259)
		FormatoT.Alignment = StringAlignment.Far
		G.DrawString(CAB.TOTAL.ToString(Decimales), FontTOT, Brushes.Black, New RectangleF(Xini + 131, Yini + 261 + TamFuente.Height, 53, TamFuente.Height), FormatoT)
		'Imprimimos el texto de la LOPD
		FormatoT.Alignment = StringAlignment.Near
		' The left edge and the width both include Xini, so the right edge stays at 121 mm. With
		' Xini = -4 the text starts at 6 and is 115 wide, which keeps it left of the total box at
		' Xini + 130.
		G.DrawString(EMP.TextoLOPD, FontLOPD, Brushes.Black, New RectangleF(Xini + 10, 257, 131 - Xini - 20, 37), FormatoT)
		FormatoT.Alignment = StringAlignment.Near
		' In the same way, the right edge here is always at 210 mm, whatever Xini is.
		G.DrawString(EMP.DatosRegistroMercantil, FontDRM, Brushes.Black, New RectangleF(Xini + 10, 280, 210 - Xini - 10, 6), FormatoT)
		Dim YBases As Integer = Yini + 238
		Dim Valor As Decimal = 0
		FormatoT.Alignment = StringAlignment.Far
		TamFuente = G.MeasureString("H", FontLin1)
		' A separate lines object runs the grouping query, so the main LIN cursor used for paging
		' is left where it is.
		Dim LinBases As New TablasAPP.JR.Tablas.FacturasEmitidas_Lin
		' Each returned row holds Base, TipoIVA and CuotaIVA; rows are printed one line apart,
		' starting just under the rule drawn at Yini + 238.
		If LinBases.CalcularIVASBASES(CAB.CodFactura) Then
			Do While Not LinBases.EOF
				Valor = CType(LinBases.CampoPorNombre("Base"), Decimal)
				G.DrawString(Valor.ToString(Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 34, YBases, 37, TamFuente.Height), FormatoT)
				Valor = CType(LinBases.CampoPorNombre("TipoIVA"), Decimal)
				G.DrawString(Valor.ToString("#,0.0"), FontLin1, Brushes.Black, New RectangleF(Xini + 72, YBases, 13, TamFuente.Height), FormatoT)
				Valor = CType(LinBases.CampoPorNombre("CuotaIVA"), Decimal)
				G.DrawString(Valor.ToString(Decimales), FontLin1, Brushes.Black, New RectangleF(Xini + 86, YBases, 38, TamFuente.Height), FormatoT)
				YBases += TamFuente.Height
				LinBases.MoverSiguiente()
			Loop
		End If
		Using FuenteObs As New System.Drawing.Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
			G.DrawString("Observaciones: " & CAB.Observaciones, FuenteObs, Brushes.Black, New RectangleF(Xini + 16, Yini + 220, 190, 10))
		End Using
		' AndAlso makes the payment method lookup happen only when the template asks for it.
		If PLANTILLA.FormaPago_Imprimir AndAlso FP.BuscarPorCP(CAB.FormaDePago) Then G.DrawString("Forma de pago: " & FP.Descripcion, FontCliente, Brushes.Black, Xini + 5, Yini + 250)
		' The pending amount is TOTAL minus Pagado, dated with today's date and not the invoice
		' date. For example, 121.00 - 50.00 prints 71.00.
		If PLANTILLA.PendientePago_Imprimir Then G.DrawString("Pendiente de pago a fecha " & Today.ToString(FechaCorta) & ": " & (CAB.TOTAL - CAB.Pagado).ToString(Decimales), FontCliente, Brushes.Black, Xini + 5, Yini + 255)
	End Sub
	Private Sub ImprimirDatosCliente(ByRef G As Graphics)
		Dim Xfinal As Integer
		Dim Yfinal As Integer
		Xfinal = Xini + 91
		Yfinal = Yini + 62
        G.DrawString(CLI.DNI, FontCliente, Brushes.Black, Xfinal, Yfinal)
		Yfinal += 5
		G.DrawString(CLI.RazonSocial & " " & CLI.Nombre & " " & CLI.Apellidos, FontCliente, Brushes.Black, Xfinal, Yfinal)
		Yfinal += 5
		G.DrawString(CLI.Direccion, FontCliente, Brushes.Black, Xfinal, Yfinal)
		Yfinal += 5
		If POBLACIONES.BuscarPorCP(CLI.Poblacion) Then
			PROVINCIAS.BuscarPorCP(POBLACIONES.CodProvincia)
			G.DrawString(CLI.CodigoPostal & " " & POBLACIONES.Poblacion, FontCliente, Brushes.Black, Xfinal, Yfinal)
			Yfinal += 5
			G.DrawString(PROVINCIAS.Descripcion, FontCliente, Brushes.Black, Xfinal, Yfinal)
		End If
	End Sub
	''' <summary>
	''' Recreates FormatoT, so each page starts from a fresh format. The invoice number and date are
	''' placed at absolute Y 48, which does not move with Yini.
	''' </summary>
	Private Sub ImprimirDatosDocumento(ByRef G As Graphics, ByVal NumPagina As Integer)
		'Ponemos el número de la factura y la fecha
		FormatoT = New StringFormat
		FormatoT.Alignment = StringAlignment.Far
		TamFuente = G.MeasureString("F", FontDatosDoc)
		Using FuenteDoc As New System.Drawing.Font("MS SANS SERIF", 12, FontStyle.Bold, GraphicsUnit.Point)
			G.DrawString("Factura Nº " & CAB.NumeroFormateado(PLANTILLA.NumeroFactura_Formato) & "  Fecha: " & CAB.FechaFormateada(PLANTILLA.Fecha_Factura_Formato), FuenteDoc, Brushes.Black, Xini + 90, 48)
		End Using
	End Sub
	''' <summary>
	''' Prints column headings at Yini + 145 and then rows from Yini + 150. It returns True when the
	''' page is full and lines remain; otherwise it draws the footer on this page and returns False.
	''' </summary>
	Private Function ImprimirLineas(ByRef G As Graphics) As Boolean
		'Devolvemos True si quedan en el Query lineas por imprimir (o se ha llegado al maximo de lineas imprimiendo las que hay)
		'Exploramos hasta encontrar la última línea
		'El Alto de la linea, realmente lo que obtiene el bucle de datos FontLin2.GettHeight y puede varias en función de que concatenemos o no en la misma
		'Para las líneas obtenemos la fuente y su tamaño
		Dim Cod As String = ""
		Dim AltoLin As Integer
		Dim AltoLin2 As Integer
		Dim PosY_Lin As Integer
		AltoLin2 = 145
		G.DrawString("DESCRIPCIÓN", FontLin1, Brushes.Black, Xini, Yini + AltoLin2)
		G.DrawString("CANT", FontLin1, Brushes.Black, Xini + 118, Yini + AltoLin2)
		G.DrawString("PRECIO", FontLin1, Brushes.Black, Xini + 133, Yini + AltoLin2)
		G.DrawString("%DTO", FontLin1, Brushes.Black, Xini + 152, Yini + AltoLin2)
		G.DrawString("BASE IMP", FontLin1, Brushes.Black, Xini + 181, Yini + AltoLin2)
		G.DrawString("% IVA", FontLin1, Brushes.Black, Xini + 165, Yini + AltoLin2)
		Dim RecTXT As RectangleF
		PosY_Lin = Yini + 150
		Do Until LIN.EOF
			If LIN.Imprimir Then
				TamFuente = G.MeasureString(LIN.Descripcion, FontLin2)
				FormatoT.Alignment = StringAlignment.Near
				' Descriptions wider than 80 mm are taken to wrap once per started 80 mm. For
				' example, width 170 and height 3.5 give Ceiling(2.125) = 3, so 10.5, which CType
				' rounds to 10.
				If TamFuente.Width <= 80 Then
					AltoLin = CType(TamFuente.Height, Integer)
				Else
					AltoLin = CType(TamFuente.Height * Math.Ceiling((TamFuente.Width / 80)), Integer)
				End If
				RecTXT = New RectangleF(Xini, PosY_Lin, 114, AltoLin)
				G.DrawString(LIN.Descripcion, FontLin2, Brushes.Black, RecTXT, FormatoT)
				FormatoT.Alignment = StringAlignment.Far
				' A zero quantity converts to False, so its cell is left blank.
				If LIN.Cantidad Then G.DrawString(LIN.Cantidad.ToString(Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 114, PosY_Lin, 15, TamFuente.Height), FormatoT)
				If LIN.ImprimirPrecios Then
					G.DrawString(LIN.Precio.ToString(Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 129, PosY_Lin, 19, TamFuente.Height), FormatoT)
					G.DrawString(LIN.TipoDto.ToString(Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 150, PosY_Lin, 13, TamFuente.Height), FormatoT)
					G.DrawString(LIN.TipoIVA.ToString(Enteros), FontLin2, Brushes.Black, New RectangleF(Xini + 163, PosY_Lin, 13, TamFuente.Height), FormatoT)
					G.DrawString(LIN.BaseImponible.ToString(Decimales), FontLin2, Brushes.Black, New RectangleF(Xini + 178, PosY_Lin, 20, TamFuente.Height), FormatoT)
				End If
				PosY_Lin += AltoLin
				' A serial number adds one more row below the description, offset under the text.
				If LIN.NumeroSerie.Length > 0 Then
					G.DrawString("Nº Serie: " & LIN.NumeroSerie, FontLin2, Brushes.Black, Xini + 34, PosY_Lin)
					PosY_Lin = CType(PosY_Lin + TamFuente.Height, Integer)
				End If
				' Yini + 220 is where the observations start, so reaching it ends the page. The
				' cursor is advanced first so the next page resumes at the following line. If that
				' was the last line, the footer goes on this page instead.
				If PosY_Lin >= Yini + 220 Then
					LIN.MoverSiguiente()
					If Not LIN.EOF Then Return True
					ImprimirRayadoInferior(G)
					ImprimirPIE(G)
					Return False
				End If
			End If
			' Lines marked not to print are skipped, but they still advance the cursor.
			LIN.MoverSiguiente()
		Loop
		' Reached when every remaining line fitted, so the footer is drawn below them.
		ImprimirRayadoInferior(G)
		ImprimirPIE(G)
		Return False
	End Function
    ''' <summary>
    ''' The template is found through PlantillaSel and its margins override the defaults. An empty
    ''' printer name keeps the document's current printer. The header is loaded before the customer
    ''' and company, because their keys come from it.
    ''' </summary>
    Public Sub Imprimir(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, Optional ImprimirLogo As Boolean = False)
		PLANTILLA.BuscarPorCP(PlantillaSel)
		Xini = PLANTILLA.MargenX
		Yini = PLANTILLA.MargenY
        pImprimirLogo = ImprimirLogo
        If Impresora.Length > 0 Then Imp.PrinterSettings.PrinterName = Impresora
        ' CShort throws if Copias is outside the Short range.
        Imp.PrinterSettings.Copies = CShort(Copias)
        CAB.BuscarPorCP(Identificador)
        'Buscamos las lineas de la factura
        LIN.BuscarPorCP(Identificador)
        CLI.BuscarPorCP(CAB.CodCliente)
        EMP.BuscarPorCP(CAB.Empresa)
		If VP Then
			ImprimiendoVP = True
			' The preview is given the same PrintDocument, so its pages come from ImprimirPagina.
			Using VI As New FormsBase.TfrmVistaPrevia(Imp)
				VI.ShowDialog()
			End Using
		Else
			ImprimiendoVP = False
			Imp.Print()
		End If
	End Sub
End Class
End Namespace
