Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports DevComponents.DotNetBar
Imports Idiomas

' Windows Forms controls are driven from one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' L4: words, bracketed words and phrases in each language the suite offers.
Public Class IdiomasTests

    ''' <summary>
    ''' Each row gives a language, the expected word, the bracketed label and the phrase. The words
    ''' before the brackets are translated, while "[dd/mm]" is kept as it is.
    ''' </summary>
    <Theory>
    <InlineData(NombresIdiomas.ESPAÑOL_ES, "Ver", "Fecha alta [dd/mm]", "Si continúa, las modificaciones se perderán.")>
    <InlineData(NombresIdiomas.CATALAN, "Veure", "Data alta [dd/mm]", "Si continueu, es perdran les modificacions.")>
    <InlineData(NombresIdiomas.VALENCIANO, "Vore", "Data alta [dd/mm]", "Si continua, es perdran les modificacions.")>
    Public Sub L4_TraduceWordBracketedWordAndPhrase(idioma As String, palabra As String, conCorchetes As String, frase As String)
        Dim t As New Formularios(idioma)
        Assert.Equal(palabra, t.ObtenerCadena("Ver"))
        Assert.Equal(conCorchetes, t.ObtenerCadena("Fecha alta [dd/mm]"))
        ' Phrases are looked up by their key, not by their Spanish text.
        Assert.Equal(frase, t.ObtenerFrase("_SiContinuaLasModificacionesSePerderan"))
    End Sub

    <Fact>
    Public Sub L4_UnknownWordComesBackAsGiven_UnknownPhraseAsNothing()
        Dim t As New Formularios(NombresIdiomas.CATALAN)
        ' An unknown word comes back unchanged, an empty string comes back empty, and a bracket on
        ' its own is kept. An unknown phrase gives Nothing.
        Assert.Equal("Palabra sin traducir", t.ObtenerCadena("Palabra sin traducir"))
        Assert.Equal("", t.ObtenerCadena(""))
        Assert.Null(t.ObtenerFrase("_FraseQueNoExiste"))
        Assert.Equal("[dd/mm]", t.ObtenerCadena("[dd/mm]"))
        Dim ingles As New Formularios(NombresIdiomas.INGLES)
        ' For INGLES, words come back untranslated and phrases give Nothing.
        Assert.Equal("Ver", ingles.ObtenerCadena("Ver"))
        Assert.Null(ingles.ObtenerFrase("_SiContinuaLasModificacionesSePerderan"))
    End Sub

    ' Every key a designer names has its text, in every language (a missing one would show the key
    ' or an empty message box).
    <Fact>
    Public Sub L4_EveryDesignerKeyHasItsText()
        Dim asm = GetType(Formularios).Assembly
        For Each clase In {"Español_ES", "Español_ES_Frases", "Catala", "Catala_Frases", "Valencia", "Valencia_Frases"}
            ' Each resource class of the Idiomas assembly exposes its texts as non-public static
            ' String properties, which is what the reflection below collects.
            Dim tipo = asm.GetType("Idiomas.My.Resources." & clase, True)
            Dim claves = tipo.GetProperties(Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).Where(Function(p) p.PropertyType Is GetType(String)).ToArray()
            ' Requiring more than 200 keys catches a class that was loaded by mistake or is nearly
            ' empty.
            Assert.True(claves.Length > 200, clase)
            For Each p In claves
                Dim texto = CStr(p.GetValue(Nothing))
                ' An empty text is allowed only for keys whose names start with "String".
                Assert.True(texto IsNot Nothing AndAlso (texto.Length > 0 OrElse p.Name.StartsWith("String")), clase & "." & p.Name)
            Next
        Next
    End Sub
End Class

' L4: whole controls translated by the Traducir* calls, built as the designers build them.
Public Class TraducirControlesTests
    ''' <summary>
    ''' One Catalan translator is shared by every test in this class.
    ''' </summary>
    Private ReadOnly t As New Formularios(NombresIdiomas.CATALAN)

    <Fact>
    Public Sub L4_TraducirFichas_TabsAndTheirPanelsDirectChildren()
        Dim fichas As New DevComponents.DotNetBar.TabControl()
        Dim panel As New TabControlPanel()
        ' The tab is linked to its panel through AttachedControl, in the same way the designer
        ' wires it.
        Dim ficha As New TabItem(New System.ComponentModel.Container()) With {.Text = "DatosGenerales", .AttachedControl = panel}
        Dim etiqueta As New Label With {.Text = "Poblacion"}
        Dim grupo As New Panel()
        Dim interior As New Label With {.Text = "Provincia"}
        grupo.Controls.Add(interior)
        panel.Controls.AddRange({etiqueta, grupo})
        fichas.Controls.Add(panel)
        fichas.Tabs.Add(ficha)

        ' Without the second argument only the tab titles are translated. With True, the panel's
        ' direct children are translated too, while the label nested inside grupo keeps its text.
        t.TraducirFichas(fichas)
        Assert.Equal("Dades generals", ficha.Text)
        Assert.Equal("Poblacion", etiqueta.Text)

        t.TraducirFichas(fichas, True)
        Assert.Equal("Població", etiqueta.Text)
        Assert.Equal("Provincia", interior.Text)
    End Sub

    <Fact>
    Public Sub L4_TraducirRejilla_AllCaptionsButColumnZero()
        Dim rejilla As New C1FlexGrid()
        rejilla.Cols.Count = 3
        rejilla.Cols(0).Caption = "Fecha"
        rejilla.Cols(1).Caption = "Fecha"
        rejilla.Cols(2).Caption = "Paciente"
        t.TraducirRejilla(rejilla)
        ' Column 0 keeps its caption although the same word in column 1 is translated.
        Assert.Equal({"Fecha", "Data", "Pacient"}, {rejilla.Cols(0).Caption, rejilla.Cols(1).Caption, rejilla.Cols(2).Caption})
    End Sub

    <Fact>
    Public Sub L4_TraducirMenuContextual_EveryItem()
        Dim menu As New ContextMenuStrip()
        menu.Items.Add("Pegar")
        menu.Items.Add(New ToolStripSeparator())
        menu.Items.Add("Borrar")
        t.TraducirMenuContextual(menu)
        Assert.Equal("Enganxar", menu.Items(0).Text)
        ' The separator at index 1 has no text, and the items on either side of it are translated.
        Assert.Equal("Esborrar", menu.Items(2).Text)
    End Sub
End Class
