Option Strict On
Option Explicit On
Imports TablasAPP.JR.Tablas
Imports TablasAPP.JR.Tablas.BDS_EXTRA

''' <summary>
''' Drawing shared by the clinic's documents and receipts (tickets, receipts, patient sheet,
''' anamnesis reports, exercise sheets). Positions are millimetres on a page whose PageUnit is
''' Millimeter. Single lines are drawn at a point, so they are never clipped; line steps come from
''' Font.GetHeight, which follows the page unit.
''' </summary>
Friend Module ImpresionClinica

    ''' <summary>A pen width of 0 draws the thinnest line the device can produce.</summary>
    Friend ReadOnly LineaFina As New Pen(Color.Black, 0)

    ''' <summary>
    ''' The clinic's own logo, stored in ArchivosGraficos under Archivo, or Predeterminada when no
    ''' such picture is stored.
    ''' </summary>
    Friend Function Logotipo(GRAFICOS As ArchivosGraficos, Archivo As String, Predeterminada As Image) As Image
        If GRAFICOS.BuscarPorCP(Archivo) Then
            Dim Imagen As Image = GRAFICOS.Imagen
            If Imagen IsNot Nothing Then Return Imagen
        End If
        Return Predeterminada
    End Function

    ''' <summary>Draws Imagen scaled into the box; Nothing leaves the box empty.</summary>
    Friend Sub ImprimirImagen(G As Graphics, Imagen As Image, X As Single, Y As Single, Ancho As Single, Alto As Single)
        If Imagen IsNot Nothing Then G.DrawImage(Imagen, X, Y, Ancho, Alto)
    End Sub

    ''' <summary>
    ''' Draws one line of text at Y, placed within X to X + Ancho by Alineacion, and returns the Y
    ''' of the next line.
    ''' </summary>
    Friend Function Linea(G As Graphics, Texto As String, Fuente As Font, X As Single, Y As Single, Ancho As Single, Alineacion As StringAlignment) As Single
        Dim Formato As New StringFormat
        Formato.Alignment = Alineacion
        Dim XTexto As Single = X
        If Alineacion = StringAlignment.Center Then XTexto = X + Ancho / 2
        If Alineacion = StringAlignment.Far Then XTexto = X + Ancho
        G.DrawString(Texto, Fuente, Brushes.Black, XTexto, Y, Formato)
        Return Y + Fuente.GetHeight(G)
    End Function

    ''' <summary>Height that Texto takes wrapped within Ancho; 0 for no text.</summary>
    Friend Function AltoParrafo(G As Graphics, Texto As String, Fuente As Font, Ancho As Single) As Single
        If String.IsNullOrEmpty(Texto) Then Return 0
        Return G.MeasureString(Texto, Fuente, New SizeF(Ancho, 10000)).Height
    End Function

    ''' <summary>
    ''' Draws Texto wrapped within Ancho from (X, Y), cut at AltoMaximo, and returns the height
    ''' used.
    ''' </summary>
    Friend Function Parrafo(G As Graphics, Texto As String, Fuente As Font, X As Single, Y As Single, Ancho As Single, AltoMaximo As Single) As Single
        Dim Alto As Single = Math.Min(AltoParrafo(G, Texto, Fuente, Ancho), AltoMaximo)
        If Alto > 0 Then G.DrawString(Texto, Fuente, Brushes.Black, New RectangleF(X, Y, Ancho, Alto))
        Return Alto
    End Function

    ''' <summary>
    ''' The company block: trade name in FuenteNombre, then company name, tax id, address, postcode
    ''' and telephone in Fuente, one line each from Y and aligned within X to X + Ancho. Empty
    ''' fields take no line. Returns the Y below the block.
    ''' </summary>
    Friend Function ImprimirEmpresa(G As Graphics, EMP As Empresas, FuenteNombre As Font, Fuente As Font, X As Single, Y As Single, Ancho As Single, Alineacion As StringAlignment) As Single
        Y = Linea(G, EMP.NombreComercial, FuenteNombre, X, Y, Ancho, Alineacion)
        For Each Texto As String In New String() {EMP.RazonSocial, EMP.CIF, EMP.Direccion, EMP.CodigoPostal, EMP.Telefono1}
            If Texto.Length > 0 Then Y = Linea(G, Texto, Fuente, X, Y, Ancho, Alineacion)
        Next
        Return Y
    End Function

    ''' <summary>
    ''' Top of a clinic A4 document, laid out by its PlantillasImpresion row: the logo in the
    ''' template's logo box when LogoTipo_Imprimir is on, and the company block in the template's
    ''' box, fonts and alignment, shifted by its margins.
    ''' </summary>
    Friend Sub ImprimirCabeceraPlantilla(G As Graphics, Plantilla As PlantillasImpresion, EMP As Empresas, Logo As Image)
        If Plantilla.LogoTipo_Imprimir Then
            ImprimirImagen(G, Logo, Plantilla.LogoTipo_XY.X, Plantilla.LogoTipo_XY.Y, Plantilla.LogoTipo_AA.Width, Plantilla.LogoTipo_AA.Height)
        End If
        ImprimirEmpresa(G, EMP, Plantilla.NombreComercial_Fuente, Plantilla.DatosEmpresa_Fuente,
                        Plantilla.MargenX + Plantilla.DatosEmpresa_XY.X, Plantilla.MargenY + Plantilla.DatosEmpresa_XY.Y,
                        Plantilla.DatosEmpresa_AA.Width, Plantilla.DatosEmpresa_Alineacion)
    End Sub

    ''' <summary>
    ''' Top of an exercise sheet, above 60 mm: the clinic's logo on the left, the company block on
    ''' the right, the title centred at 42 mm and a rule at 57 mm.
    ''' </summary>
    Friend Sub ImprimirCabeceraEjercicios(G As Graphics, Logo As Image, EMP As Empresas, Titulo As String, FuenteTitulo As Font, Fuente As Font)
        ImprimirImagen(G, Logo, 5, 5, 95, 35)
        ImprimirEmpresa(G, EMP, FuenteTitulo, Fuente, 105, 5, 95, StringAlignment.Far)
        Linea(G, Titulo, FuenteTitulo, 5, 42, 200, StringAlignment.Center)
        G.DrawLine(LineaFina, 5, 57, 205, 57)
    End Sub

    ''' <summary>
    ''' One exercise in its 95 x 74 mm frame at (X, Y): the line's description on top, the
    ''' exercise's picture (ImagenesER, by exercise code) on the left and its explanation
    ''' (Ejercicios_Rehab) wrapped on the right.
    ''' </summary>
    Friend Sub ImprimirEjercicio(G As Graphics, EJER As Ejercicios_Rehab, IMAGENES As ImagenesER, CodEjercicio As Integer, Descripcion As String, X As Single, Y As Single, FuenteTitulo As Font, Fuente As Font)
        G.DrawRectangle(LineaFina, X, Y, 95, 74)
        Linea(G, Descripcion, FuenteTitulo, X + 2, Y + 1, 91, StringAlignment.Near)
        If IMAGENES.BuscarPorCP(CodEjercicio) Then ImprimirImagen(G, IMAGENES.Imagen, X + 2, Y + 7, 45, 45)
        If EJER.BuscarPorCP(CodEjercicio) Then Parrafo(G, EJER.Explicacion, Fuente, X + 49, Y + 7, 44, 66)
    End Sub

    ''' <summary>The company's name, address and telephone centred under a rule at the foot of the page.</summary>
    Friend Sub ImprimirPieEmpresa(G As Graphics, EMP As Empresas, Fuente As Font)
        G.DrawLine(LineaFina, 5, 283, 205, 283)
        Linea(G, EMP.NombreComercial & "  " & EMP.Direccion & "  " & EMP.Telefono1, Fuente, 5, 284, 200, StringAlignment.Center)
    End Sub

    ''' <summary>The patient's first name and surnames, or the company name when both are empty.</summary>
    Friend Function NombrePaciente(PACI As Clientes) As String
        Dim Nombre As String = (PACI.Nombre & " " & PACI.Apellidos).Trim
        If Nombre.Length = 0 Then Nombre = PACI.RazonSocial
        Return Nombre
    End Function

End Module
