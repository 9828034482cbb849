' Drives the listing-layout editor on a listing seeded with a header and two field lines, then
' reads the saved rows back from the tables. It also fills combos and a grid from the Provincias
' and Familias tables. The editor's window is answered through AlAbrir. That action reads the grid
' and edits titles, visibility, sums, orientation, title and colour. It then saves, which lets
' ShowDialog return OK.
Imports System.Drawing
Imports System.Windows.Forms
Imports DevComponents.DotNetBar.Controls
Imports ElreVo.BD
Imports FormsBase
Imports TablasAPP.JR.Tablas

' L20 the listing-layout editor, L26 the grid and combo fillers, over the tables.
<Collection("BaseDatos")>
Public Class ListadosTests
    Inherits ConIdioma
    Implements IClassFixture(Of BaseDatos)

    <Fact>
    Public Sub L20_ListingEditor_SavesTitlesVisibilitySumsAndColours_ReadsThemBack()
        ' The header is seeded portrait and titled Ventas, so reading back True and the new title
        ' shows the editor wrote both.
        Nueva(New ConfigListados_CAB(), "IdListado", "VENTAS", "CodUsuario", "", "Apaisado", False, "Titulo", "Ventas")
        Nueva(New ConfigListados_Lin(), "IdListado", "VENTAS", "Campo", "Cliente", "Titulo", "Cliente", "Mostrar", True, "Sumar", False)
        Nueva(New ConfigListados_Lin(), "IdListado", "VENTAS", "Campo", "Total", "Titulo", "Total", "Mostrar", True, "Sumar", False)
        Dim leidas As New List(Of String)
        AlAbrir(Sub(f)
                    Dim lista = Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(f, "Lista")
                    ' Rows 1 and 2 hold the seeded lines in order, read here as Cliente,Total.
                    leidas.Add(lista(1, "NombreCampo") & "," & lista(2, "NombreCampo"))
                    lista(2, "TituloCampo") = "Importe"
                    lista(2, "Sumar") = True
                    lista(1, "Mostrar") = False
                    Ctl(Of RadioButton)(f, "rbHorizontal").Checked = True
                    Ctl(Of TextBox)(f, "txtTitulo").Text = "Ventas del mes"
                    ' RejlImp is reached as a member, not by name among the controls; its back
                    ' colour is saved as ColorFilaNormal and compared as ARGB.
                    Miembro(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(f, "RejlImp").BackColor = Color.Ivory
                    Pulsar(f, "bGuardar")
                End Sub)
        Assert.Equal(DialogResult.OK, New TfrmConfigurarListado("VENTAS").ShowDialog())
        Assert.Equal({"Cliente,Total"}, leidas)

        Dim cab As New ConfigListados_CAB
        Assert.True(cab.BuscarPorCP("VENTAS"))
        Assert.Equal({"Ventas del mes", "True", Color.Ivory.ToArgb.ToString}, {cab.Titulo, cab.Apaisado.ToString, cab.ColorFilaNormal.ToArgb.ToString})
        Dim lin As New ConfigListados_Lin
        lin.BuscarPorCP("VENTAS")
        Dim lineas As New List(Of String)
        ' BuscarPorCP places the cursor on the listing's first line; each pass adds
        ' name|title|show|sum and moves on until EOF.
        While Not lin.EOF
            lineas.Add(String.Join("|", lin.NombreCampo, lin.Titulo, lin.Mostrar, lin.Sumar))
            lin.MoverSiguiente()
        End While
        ' Cliente keeps its title but is hidden; Total is renamed Importe and summed.
        Assert.Equal({"Cliente|Cliente|False|False", "Total|Importe|True|True"}, lineas)
    End Sub

    <Fact>
    Public Sub L26_GridAndComboFillers_FromTheTables()
        Nueva(New Provincias(), "CodProvincia", "28", "Descripcion", "Madrid", "Letras", "M")
        Nueva(New Provincias(), "CodProvincia", "08", "Descripcion", "Barcelona", "Letras", "B")
        Nueva(New Familias(), "CodFamilia", "00001", "Descripcion", "Electroterapia", "Tipo", "SERVICIO")
        Nueva(New Familias(), "CodFamilia", "00002", "Descripcion", "Vendajes", "Tipo", "PRODUCTO")
        Using combo As New ComboBoxEx, fam As New ComboBoxEx
            FuncionesCombos.RellenarCombos.Provincias(combo)
            Assert.Equal(2, combo.Items.Count)
            FuncionesCombos.RellenarCombos.Familias(fam, "SERVICIO")
            Assert.Equal(1, fam.Items.Count)
            Assert.Contains("Electroterapia", fam.Items(0).ToString)
        End Using

        Dim campos() As TCAMPO = New TablaBD_SQL("Provincias", FuncionesBD.ConexionSQL).ObtenerEstructura()
        Using rejilla As New C1.Win.C1FlexGrid.C1FlexGrid
            Funciones.PonerColumnasRejilla(campos, rejilla)
            ' There is one more column than fields: column 0 belongs to the grid itself, so the
            ' first field, CodProvincia, lands at 1.
            Assert.Equal(campos.Length + 1, rejilla.Cols.Count)
            Assert.Equal("CodProvincia", rejilla.Cols(1).Name)
        End Using
    End Sub
End Class
