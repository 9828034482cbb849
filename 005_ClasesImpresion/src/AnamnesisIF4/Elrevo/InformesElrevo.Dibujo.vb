Option Strict On
Option Explicit On
Namespace AnamnesisIF4.Elrevo
Partial Public Class Informes

    ''' <summary>
    ''' Bottom of the page body: a block that would end below it goes to the next page.
    ''' </summary>
    Private Const YFin As Integer = 280

    ''' <summary>
    ''' Top of every page: the template's logo and company block, the title, and the patient and
    ''' history of the report, ending above YIni.
    ''' </summary>
    Private Sub ImprimirCabecera(ByVal G As Graphics)
        ImprimirCabeceraPlantilla(G, Me.Plantilla, Me.EMP, Logotipo(Me.GRAFICOS, Me.ArchivoLogo, Me.Plantilla.FondoFactura))
        Linea(G, "INFORME DE ANAMNESIS", Me.FuenteTitulos, PosX1, YIni - 15, Ancho, StringAlignment.Near)
        Linea(G, Me.DIAG.Fecha.ToString(FormsBase.Formato.FechaCorta), Me.FuenteTitulos, PosX1, YIni - 15, Ancho, StringAlignment.Far)
        G.DrawString("Paciente: " & NombrePaciente(Me.PACI), Me.FuenteTextosN, Brushes.Black, PosX1, YIni - 9)
        G.DrawString("Historial: " & Me.DIAG.Descripcion, Me.FuenteTextos, Brushes.Black, PosX2, YIni - 8)
        G.DrawLine(LineaFina, PosX1, YIni - 3, PosX1 + Ancho, YIni - 3)
    End Sub

    Private Function ImprimirAnamnesis(ByVal G As Graphics) As Boolean
        Return Me.ImprimirApartado(G, "Motivo de la consulta", Me.DIAG.Anamnesis)
    End Function

    Private Function ImprimirAntecedentes(ByVal G As Graphics) As Boolean
        Return Me.ImprimirApartado(G, "Antecedentes", Me.DIAG.Antecedentes)
    End Function

    Private Function ImprimirMedicacion(ByVal G As Graphics) As Boolean
        Return Me.ImprimirApartado(G, "Medicación", Me.DIAG.Medicacion)
    End Function

    Private Function ImprimirAccidentes(ByVal G As Graphics) As Boolean
        Return Me.ImprimirApartado(G, "Accidentes", Me.DIAG.Accidentes)
    End Function

    Private Function ImprimirDeportes(ByVal G As Graphics) As Boolean
        Return Me.ImprimirApartado(G, "Deportes", Me.DIAG.Deportes)
    End Function

    Private Function ImprimirPruebasCompl(ByVal G As Graphics) As Boolean
        Return Me.ImprimirApartado(G, "Pruebas complementarias", Me.DIAG.PruebasComp)
    End Function

    Private Function ImprimirObservaciones(ByVal G As Graphics) As Boolean
        Return Me.ImprimirApartado(G, "Observaciones", Me.DIAG.Observaciones)
    End Function

    ''' <summary>
    ''' One section of the history: its title and its text wrapped across Ancho from PosY. An empty
    ''' text prints nothing unless ConfHIST asks for empty fields. Returns False, drawing nothing,
    ''' when the section does not fit above YFin on a page that already holds something; a section
    ''' taller than a whole page is drawn cut at YFin.
    ''' </summary>
    Private Function ImprimirApartado(ByVal G As Graphics, ByVal Titulo As String, ByVal Texto As String) As Boolean
        If Texto.Length = 0 AndAlso Not Me.ConfHIST.ImprimirCamposVacios Then Return True
        Dim AltoTitulo As Single = Me.FuenteTextosN.GetHeight(G)
        Dim AltoTexto As Single = Math.Max(Me.FuenteTextos.GetHeight(G), AltoParrafo(G, Texto, Me.FuenteTextos, Ancho))
        If Not Me.Cabe(AltoTitulo + AltoTexto) Then Return False
        Dim Y As Single = Linea(G, Titulo, Me.FuenteTextosN, PosX1, PosY, Ancho, StringAlignment.Near)
        Me.Avanzar(Y + Parrafo(G, Texto, Me.FuenteTextos, PosX1, Y, Ancho, YFin - Y))
        Return True
    End Function

    Private Function ImprimirInspExplo1_Vis(ByVal G As Graphics, ByVal Fecha As Date) As Boolean
        Return Me.ImprimirApartadoVisitas(G, "Inspección y exploración", Me.InspExploI, Fecha, Function() Me.VISI.Exploracion)
    End Function

    Private Function ImprimirTratamiento1_Vis(ByVal G As Graphics, ByVal Fecha As Date) As Boolean
        Return Me.ImprimirApartadoVisitas(G, "Tratamiento", Me.TratamientoI, Fecha, Function() Me.VISI.Tratamiento)
    End Function

    Private Function ImprimirObservaciones1_Vis(ByVal G As Graphics, ByVal Fecha As Date) As Boolean
        Return Me.ImprimirApartadoVisitas(G, "Observaciones de las visitas", Me.ObservacionesI, Fecha, Function() Me.VISI.Observaciones)
    End Function

    ''' <summary>
    ''' One section of the visits: the heading "Visitas" once for the report (CabeceraVisI), the
    ''' section title once (TituloImpreso), then for each visit of VISI dated on or after Fecha its
    ''' date and the text Texto gives. The VISI cursor stays on the visit that did not fit, so the
    ''' next page goes on from it (returning False); once all are drawn the cursor goes back to the
    ''' first visit for the next section and True is returned.
    ''' </summary>
    Private Function ImprimirApartadoVisitas(ByVal G As Graphics, ByVal Titulo As String, ByRef TituloImpreso As Boolean, ByVal Fecha As Date, ByVal Texto As Func(Of String)) As Boolean
        Dim AltoTitulo As Single = Me.FuenteTitulos.GetHeight(G)
        Dim AltoLinea As Single = Me.FuenteTextosN.GetHeight(G)
        If Not Me.CabeceraVisI Then
            If Not Me.Cabe(AltoTitulo + AltoLinea) Then Return False
            Me.Avanzar(Linea(G, "Visitas", Me.FuenteTitulos, PosX1, PosY, Ancho, StringAlignment.Near))
            Me.CabeceraVisI = True
        End If
        If Not TituloImpreso Then
            If Not Me.Cabe(AltoLinea * 2) Then Return False
            Me.Avanzar(Linea(G, Titulo, Me.FuenteTextosN, PosX1, PosY, Ancho, StringAlignment.Near))
            TituloImpreso = True
        End If
        While Not Me.VISI.EOF
            Dim Contenido As String = Texto()
            If Me.VISI.Fecha >= Fecha AndAlso (Contenido.Length > 0 OrElse Me.ConfHIST.ImprimirCamposVacios) Then
                Dim AltoTexto As Single = Math.Max(Me.FuenteTextos.GetHeight(G), AltoParrafo(G, Contenido, Me.FuenteTextos, Ancho - 25))
                If Not Me.Cabe(AltoTexto) Then Return False
                G.DrawString(Me.VISI.Fecha.ToString(FormsBase.Formato.FechaCorta), Me.FuenteTextos, Brushes.Black, PosX1, PosY)
                Me.Avanzar(PosY + Parrafo(G, Contenido, Me.FuenteTextos, PosX1 + 25, PosY, Ancho - 25, YFin - PosY))
            End If
            Me.VISI.MoverSiguiente()
        End While
        Me.VISI.MoverPrimero()
        Return True
    End Function

    ''' <summary>
    ''' Whether a block of the given height fits between PosY and YFin. At the top of a page
    ''' everything counts as fitting, so a block taller than a page is drawn cut, not moved on.
    ''' </summary>
    Private Function Cabe(ByVal Alto As Single) As Boolean
        Return PosY = YIni OrElse PosY + Alto <= YFin
    End Function

    ''' <summary>Moves PosY to just below Y, never past YFin.</summary>
    Private Sub Avanzar(ByVal Y As Single)
        PosY = Math.Min(YFin, CInt(Math.Ceiling(Y)) + 2)
    End Sub

End Class
End Namespace
