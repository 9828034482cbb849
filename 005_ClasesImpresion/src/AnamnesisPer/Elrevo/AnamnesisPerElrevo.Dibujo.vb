Option Strict On
Option Explicit On
Namespace AnamnesisPer.Elrevo
Partial Public Class Anamnesis

    ''' <summary>
    ''' Bottom of the page body: a question that would end below it goes to the next page.
    ''' </summary>
    Private Const YFin As Integer = 280

    ''' <summary>
    ''' Top of every page: the template's logo and company block, the title, and the patient and
    ''' history the questions belong to, ending above YIni.
    ''' </summary>
    Private Sub ImprimirCabecera(ByVal G As Graphics)
        ImprimirCabeceraPlantilla(G, Me.Plantilla, Me.EMP, Logotipo(Me.GRAFICOS, Me.ArchivoLogo, Me.Plantilla.FondoFactura))
        Linea(G, "ANAMNESIS", Me.FuenteTitulos, PosX1, YIni - 15, Ancho, StringAlignment.Near)
        Linea(G, Me.DIAG.Fecha.ToString(FormsBase.Formato.FechaCorta), Me.FuenteTitulos, PosX1, YIni - 15, Ancho, StringAlignment.Far)
        G.DrawString("Paciente: " & NombrePaciente(Me.PACI), Me.FuenteTextosN, Brushes.Black, PosX1, YIni - 9)
        G.DrawString("Historial: " & Me.DIAG.Descripcion, Me.FuenteTextos, Brushes.Black, PosX2, YIni - 8)
        G.DrawLine(LineaFina, PosX1, YIni - 3, PosX1 + Ancho, YIni - 3)
    End Sub

    ''' <summary>
    ''' Draws the current question of HISTA at PosY with its one-letter answer at the right edge and
    ''' its notes wrapped across Ancho below, and moves PosY below them. A question that does not fit above YFin is not drawn
    ''' here: PosY is moved past YFin, so the page ends and the same question starts the next page.
    ''' One taller than a whole page is drawn cut at YFin.
    ''' </summary>
    Private Sub ImprimirPregunta(ByVal G As Graphics)
        Dim AltoPregunta As Single = Me.FuenteTextosN.GetHeight(G)
        Dim AltoNotas As Single = AltoParrafo(G, Me.HISTA.Anotaciones, Me.FuenteTextos, Ancho - 5)
        If PosY + AltoPregunta + AltoNotas > YFin AndAlso PosY > YIni Then
            PosY = YFin + 1
            Return
        End If
        Linea(G, Me.HISTA.Respuesta, Me.FuenteTextosN, PosX1, PosY, Ancho, StringAlignment.Far)
        Dim Y As Single = Linea(G, Me.HISTA.TextoPregunta, Me.FuenteTextosN, PosX1, PosY, Ancho, StringAlignment.Near)
        Y += Parrafo(G, Me.HISTA.Anotaciones, Me.FuenteTextos, PosX1 + 5, Y, Ancho - 5, YFin - Y)
        PosY = Math.Min(YFin, CInt(Math.Ceiling(Y)) + 2)
    End Sub

End Class
End Namespace
