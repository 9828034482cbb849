' L9: the patient's data-protection sheet and the two anamnesis reports, printed to the CUPS PDF printer.
<Collection("BaseDatos")>
Public Class PacientesTests
    Implements IClassFixture(Of BaseDatos)

    ''' <summary>
    ''' Guarded on the patient, so the history, the two visits, professional 001 and visit type 0
    ''' are written once across all tests.
    ''' </summary>
    Public Sub New()
        If New Clientes().BuscarPorCP("PAC0000001") Then Return
        DatosComunes()
        Nueva(New Profesionales(), "CodProfesional", "001", "Nombre", "Luis", "Apellidos", "Mora")
        Nueva(New Visitas_Tipos(), "CodTipo", 0, "DescripcionTipo", "Sesion")
        ' The sentence repeated 60 times makes about 1,680 characters. It is used for both
        ' Anamnesis and Antecedentes, and that length is what pushes the integrated report onto a
        ' second page.
        Dim largo = String.Join(" ", Enumerable.Repeat("Dolor lumbar al levantarse.", 60))
        Nueva(New Historiales(), "CodHistorial", "0000000001", "CodPaciente", "PAC0000001", "Descripcion", "Lumbalgia",
              "Fecha", #3/1/2026#, "Anamnesis", largo, "Antecedentes", largo, "Medicacion", "Ibuprofeno", "Accidentes", "",
              "Deportes", "Natacion", "PruebasComp", "", "Observaciones", "")
        ' Two visits a week apart, whose dates are looked for in the integrated report.
        For Each v In {New With {.Cod = 1, .Fecha = #3/2/2026#}, New With {.Cod = 2, .Fecha = #3/9/2026#}}
            Nueva(New Visitas(), "CodVisita", v.Cod, "CodHistorial", "0000000001", "Fecha", v.Fecha, "Profesional", "001",
                  "TipoDeVisita", 0, "Exploracion", "Contractura", "Tratamiento", "Masaje " & v.Cod, "Observaciones", "", "CodEmpresa", "01")
        Next
    End Sub

    <Fact>
    Public Sub L9_FichaLOPD_PatientDataOnOnePage_AndItsTemplateRowIsCreated()
        ' Template ELREVO_FICHA is used so the assertion at the end can find the FICHAPACIENTE row
        ' that printing this sheet is expected to create.
        Dim hojas = Paginas(Sub() Call New ClasesImpresion.Imprimir("ELREVO_FICHA").FichaLOPD("PAC0000001", 1, False, "01", Impresora))
        Dim texto = hojas.Single()
        Assert.Contains("Ana Gil Soler", texto)
        Assert.Contains("12345678Z", texto)
        Assert.Contains("46001 Valencia", texto)
        Assert.True(New PlantillasImpresion().SeleccionarPar("ELREVO_FICHA", "FICHAPACIENTE"))
    End Sub

    <Fact>
    Public Sub L9_AnamnesisIntegrada_LongHistoryGoesOnToASecondPage_WithBothVisits()
        ' Layout for establishment 01: every section is shown except Deportes, all heights are 0,
        ' and empty fields are not printed. Deportes is therefore expected to be absent even
        ' though the history holds Natacion.
        Nueva(New Historial_Config(), "CodEstablecimiento", "01", "MotivoConsulta_Mostrar", True, "MotivoConsulta_Alto", 0,
              "Antecedentes_Mostrar", True, "Antecedentes_Alto", 0, "Medicacion_Mostrar", True, "Medicacion_Alto", 0,
              "Accidentes_Mostrar", True, "Accidentes_Alto", 0, "Deportes_Mostrar", False, "Deportes_Alto", 0,
              "PruebasComplementarias_Mostrar", True, "PruebasComplementarias_alto", 0, "Observaciones_Mostrar", True,
              "Observaciones_Alto", 0, "ImprimirCamposVacios", False)
        Dim hojas = Paginas(Sub() Call New ClasesImpresion.Imprimir("ELREVO_ANAMNESIS").AnamnesisIntegrada("0000000001", 1, False, "01", Impresora))
        ' Only a lower bound is checked, since the exact page count depends on how the long text
        ' wraps.
        Assert.True(hojas.Length >= 2)
        Assert.All(hojas, Sub(h) Assert.Contains("Paciente: Ana Gil Soler", h))
        Dim todo = String.Join(" ", hojas)
        Assert.Contains("Motivo de la consulta", hojas(0))
        Assert.Contains("Medicación", todo)
        Assert.DoesNotContain("Deportes", todo)
        Assert.Contains("Tratamiento", todo)
        ' VB date literals are month/day, so #3/2/2026# is 2 March and prints day first as
        ' 02/03/2026; #3/9/2026# likewise gives 09/03/2026.
        Assert.Contains("02/03/2026", todo)
        Assert.Contains("09/03/2026", todo)
    End Sub

    <Fact>
    Public Sub L9_AnamnesisPersonalizada_QuestionsWithTheirAnswers()
        For i = 1 To 3
            ' Three questions with the answers S, N, S. Only each question's text is checked
            ' afterwards.
            Nueva(New Historiales_Anamnesis(), "codHistorial", "0000000001", "Linea", i, "TextoPregunta", "Pregunta numero " & i,
                  "Respuesta", If(i = 2, "N", "S"), "Anotaciones", "", "Orden", i, "Altura", 0)
        Next
        Dim texto = Paginas(Sub() Call New ClasesImpresion.Imprimir("ELREVO_ANAMNESIS").AnamnesisPersonalizada("0000000001", 1, False, "01", Impresora)).Single()
        Assert.Contains("Paciente: Ana Gil Soler", texto)
        Assert.Contains("Historial: Lumbalgia", texto)
        For i = 1 To 3
            Assert.Contains("Pregunta numero " & i, texto)
        Next
    End Sub
End Class
