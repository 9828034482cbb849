Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports ElreVo.BD
Imports FormsBase
Imports TablasAPP.JR.Tablas

' L18: each search dialog lists its table, filters as the user types and returns the chosen row's code.
<Collection("BaseDatos")>
Public Class BusquedasTests
    Inherits ConIdioma
    Implements IClassFixture(Of BaseDatos)

    Public Sub New()
        If New Provincias().BuscarPorCP("46") Then Return
        For Each p In {({"46", "Valencia"}), ({"03", "Alicante"}), ({"12", "Castellón"})}
            Nueva(New Provincias(), "CodProvincia", p(0), "Descripcion", p(1), "Letras", p(1).Substring(0, 1))
        Next
        Nueva(New Paises(), "CodPais", "00001", "Nombre", "España", "Letras", "ES")
        Nueva(New Paises(), "CodPais", "00002", "Nombre", "Portugal", "Letras", "PT")
        For Each p In {({"0000001", "Gandia", "46", "46700"}), ({"0000002", "Valencia", "46", "46001"}), ({"0000003", "Alicante", "03", "03001"})}
            Nueva(New Poblaciones(), "CodPoblacion", p(0), "Poblacion", p(1), "CodProvincia", p(2), "CodigoPostal", p(3))
        Next
    End Sub

    ' Raises a key on the window as the keyboard would (KeyPreview hands it to the form first); gives the event's
    ' arguments, to see whether it was handled.
    Private Shared Function Tecla(f As Control, k As Keys) As KeyEventArgs
        Dim e As New KeyEventArgs(k)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {e})
        Return e
    End Function

    ' Types filtro into the box, notes the rows listed, moves to row fila and accepts with F5. (Enter and
    ' double-click in the grid send F5 through SendKeys, which reaches only the active window: under Xvfb with
    ' no window manager there is none, so those two paths are not driven here.)
    Private Shared Function Elegir(caja As String, filtro As String, fila As Integer, filas As List(Of Integer)) As Action(Of Form)
        Return Sub(f)
                   Ctl(Of TextBox)(f, caja).Text = filtro
                   Dim rejilla = Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "Rejilla")
                   filas.Add(rejilla.Rows.Count - 1)
                   If rejilla.Rows.Count > fila Then rejilla.Row = fila
                   Tecla(f, Keys.F5)
               End Sub
    End Function

    <Fact>
    Public Sub L18_SearchDialogs_ListFilterAndReturnTheChosenCode()
        Dim filas As New List(Of Integer)
        AlAbrir(Elegir("txtDescripcion", "", 1, filas), Elegir("txtDescripcion", "al", 2, filas))
        Dim prov As New TfrmBusquedaProvincia
        Assert.Equal(DialogResult.OK, prov.ShowDialog())
        Dim elegido As String = prov.Codigo
        ' The connection given is the one used.
        Dim otra As New TfrmBusquedaProvincia(New SqlConnection(FuncionesBD.ConexionSQL.ConnectionString))
        Assert.Equal(DialogResult.OK, otra.ShowDialog())
        Assert.Equal({3, 2}, filas)
        Assert.Contains(elegido, {"46", "03", "12"})
        Assert.Equal("46", otra.Codigo)

        filas.Clear()
        Dim avisos As New List(Of String)
        ' An empty result is refused with a notice; the dialog stays open for another filter.
        AlAbrir(Sub(f)
                    Elegir("txtDescripcion", "zz", 1, filas)(f)
                    Elegir("txtDescripcion", "Port", 1, filas)(f)
                End Sub, Boton("bAceptar", avisos))
        Dim pais As New TfrmBusquedaPais
        Assert.Equal(DialogResult.OK, pais.ShowDialog())
        Assert.Equal({0, 1}, filas)
        Assert.Single(avisos)
        Assert.Equal("00002", pais.Codigo)

        filas.Clear()
        AlAbrir(Elegir("txtTexto", "0", 1, filas))
        Dim cualquiera As New TfrmBusqueda3("Provincias")
        Assert.Equal(DialogResult.OK, cualquiera.ShowDialog())
        Assert.Equal({1}, filas)
        Assert.Equal("03", cualquiera.Codigo)

        ' Towns of the province given; filtered by postcode.
        filas.Clear()
        AlAbrir(Sub(f)
                    Dim rejilla = Ctl(Of DataGridView)(f, "Rejilla")
                    filas.Add(rejilla.Rows.Count)
                    Ctl(Of TextBox)(f, "txtCodigoPostal").Text = "467"
                    filas.Add(rejilla.Rows.Count)
                    rejilla.Rows(0).Selected = True
                    Tecla(f, Keys.F5)
                End Sub)
        Dim pob As New TfrmBusquedaPoblacion(Nothing, "46")
        Assert.Equal(DialogResult.OK, pob.ShowDialog())
        Assert.Equal({2, 1}, filas)
        Assert.Equal("0000001", pob.Identificador)
    End Sub

    ' Chooses the field named campo in the first field box.
    Private Shared Sub Campo(f As Form, campo As String)
        Dim orden = Ctl(Of ComboBox)(f, "comOrden")
        orden.SelectedItem = orden.Items.Cast(Of TCAMPO)().First(Function(c) c.Nombre = campo)
    End Sub

    <Fact>
    Public Sub L18_SearchDialogs_WithAFieldCountAndOwnConnection_FilterByNumberAndTime_EnterIsKept()
        ' Its first four fields and a connection of its own: a number field filters by its value (no province has
        ' CA 10); back on the code, all are listed.
        For Each busqueda As Form In {New TfrmBusqueda3("Provincias", 4, "", New SqlConnection(FuncionesBD.ConexionSQL.ConnectionString)),
                                      New TfrmBusquedaProd("Provincias", 4, "", New SqlConnection(FuncionesBD.ConexionSQL.ConnectionString))}
            Dim filas As New List(Of Integer)
            AlAbrir(Sub(f)
                        Campo(f, "CA")
                        Ctl(Of TextBox)(f, "txtTexto").Text = "10"
                        filas.Add(Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "Rejilla").Rows.Count - 1)
                        Campo(f, "CodProvincia")
                        Elegir("txtTexto", "", 1, filas)(f)
                    End Sub)
            Assert.Equal(DialogResult.OK, busqueda.ShowDialog())
            Assert.Equal({0, 3}, filas)
        Next

        ' A time field with its box still empty filters nothing.
        Nueva(New Citas(), "CodCita", 900, "Fecha", New Date(2024, 3, 4), "HoraInicio", New Date(2024, 3, 4, 10, 0, 0))
        Dim citas As New List(Of Integer)
        AlAbrir(Sub(f)
                    Campo(f, "HoraInicio")
                    Elegir("txtTexto", "", 1, citas)(f)
                End Sub)
        Dim cita As New TfrmBusqueda3("Citas")
        Assert.Equal(DialogResult.OK, cita.ShowDialog())
        Assert.NotEqual(0, citas(0))

        ' Enter in the country grid is taken by the dialog, so the grid does not move on to the next cell.
        Dim enter As KeyEventArgs = Nothing
        AlAbrir(Sub(f)
                    enter = Tecla(Ctl(Of Control)(f, "Rejilla"), Keys.Enter)
                    Tecla(f, Keys.F5)
                End Sub)
        Dim pais As New TfrmBusquedaPais
        Assert.Equal(DialogResult.OK, pais.ShowDialog())
        Assert.True(enter.Handled)
    End Sub
End Class
