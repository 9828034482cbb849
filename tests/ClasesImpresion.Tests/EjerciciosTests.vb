' L11: the exercise sheets, printed by the sheets' own Imprimir to the CUPS PDF printer (Imprimir.Ejercicios* always
' open them in the preview window, 011's TfrmVistaPrevia, whose own print button is 011's to test).
<Collection("BaseDatos")>
Public Class EjerciciosTests
    Implements IClassFixture(Of BaseDatos)

    ''' <summary>
    ''' Seeding is skipped when patient PAC0000001 already exists, because the constructor runs
    ''' before every test.
    ''' </summary>
    Public Sub New()
        If New Clientes().BuscarPorCP("PAC0000001") Then Return
        DatosComunes()
        Nueva(New Historiales(), "CodHistorial", "0000000001", "CodPaciente", "PAC0000001", "Descripcion", "Lumbalgia", "Fecha", #3/1/2026#)
        Nueva(New Visitas(), "CodVisita", 1, "CodHistorial", "0000000001", "Fecha", #3/2/2026#, "CodEmpresa", "01")
        Nueva(New EjerciciosRehab_Tablas(), "CodTabla", 1, "Descripcion", "Espalda", "Observaciones", "Tres veces al dia")
        ' Seven exercises, each with a 4 x 3 bitmap as its image, a recommendation line on visit 1
        ' and a line in table 1, all ordered 1 to 7.
        For i = 1 To 7
            Nueva(New Ejercicios_Rehab(), "CodEjercicio", i, "Descripcion", "Ejercicio " & i, "Explicacion", "Repetir diez veces")
            Dim imagen As New BDS_EXTRA.ImagenesER()
            imagen.NuevoRegistro() : imagen.CodEjercicio = i : imagen.Imagen = New Bitmap(4, 3) : imagen.AñadirRegistro() : imagen.GuardarNuevos()
            Nueva(New Visitas_Rec(), "CodVisita", 1, "Linea", i, "Descripcion", "Estiramiento " & i, "Ejercicio", i, "Orden", i)
            Nueva(New EjerciciosRehab_Tablas_Lin(), "CodTabla", 1, "Linea", i, "Descripcion", "Estiramiento " & i, "Ejercicio", i, "Orden", i)
        Next
    End Sub

    <Fact>
    Public Sub L11_RecommendedExercises_TwoPagesOfSixAndOne()
        Dim hojas = Paginas(Sub() Call New ClasesImpresion.Ejercicios.Elrevo.EjerciciosRecomendados("Español-ES", "01").Imprimir(1, Impresora))
        Assert.Equal(2, hojas.Length)
        Assert.All(hojas, Sub(h) Assert.Contains("Paciente: Ana Gil Soler", h))
        Assert.Contains("Estiramiento 6", hojas(0))
        Assert.Contains("Estiramiento 7", hojas(1))
    End Sub

    <Fact>
    Public Sub L11_ExerciseTable_NameRowsAndFooter()
        ' The table's description heads the first sheet, and its Observaciones label follows the
        ' last line on the second sheet.
        Dim hojas = Paginas(Sub() Call New ClasesImpresion.Ejercicios.Elrevo.EjerciciosTabla("Español-ES", "01").Imprimir(1, Impresora))
        Assert.Equal(2, hojas.Length)
        Assert.Contains("Tabla: Espalda", hojas(0))
        Assert.Contains("Estiramiento 7", hojas(1))
        Assert.Contains("Observaciones:", hojas(1))
    End Sub
End Class
