Imports System.Windows.Forms
Imports FormsBase
Imports TablasAPP.JR.Tablas

' L19: the master-data forms add a record and modify it; an empty required field is refused.
<Collection("BaseDatos")>
Public Class FichasTests
    Inherits ConIdioma
    Implements IClassFixture(Of BaseDatos)

    ' Fills the boxes (name, text), pressing Guardar first with them empty; notes whether that was refused.
    Private Shared Function Rellenar(rechazos As List(Of Boolean), ParamArray campos() As String) As Action(Of Form)
        ' Entries in campos alternate between a box name and its value, hence the step of 2 and
        ' the campos(i + 1) read.
        Return Sub(f)
                   For i As Integer = 0 To campos.Length - 1 Step 2
                       ' Only the boxes named here are emptied. A form opened on an existing code
                       ' keeps its other loaded fields, so the first Guardar fails on these fields
                       ' alone.
                       Ctl(Of TextBox)(f, campos(i)).Text = ""
                   Next
                   Pulsar(f, "bGuardar")
                   ' If the form is still visible after Guardar, it refused to close. Each call of
                   ' this action adds exactly one entry to the list.
                   rechazos.Add(f.Visible)
                   For i As Integer = 0 To campos.Length - 1 Step 2
                       Ctl(Of TextBox)(f, campos(i)).Text = campos(i + 1)
                   Next
                   ' The second press, with the values filled in, is expected to close the form
                   ' with OK.
                   Pulsar(f, "bGuardar")
               End Sub
    End Function

    <Fact>
    Public Sub L19_MasterForms_AddAndModify_RefuseEmptyRequiredField()
        Dim rechazos As New List(Of Boolean)
        ' One list collects the refusals of every form. Adding and modifying each of the three
        ' masters gives six entries and the town gives one, for the seven checked at the end.
        AlAbrir(Rellenar(rechazos, "txtDescripcion", "Valencia", "txtLetras", "V"))
        Dim prov As New TfrmProvincia
        Assert.Equal(DialogResult.OK, prov.ShowDialog())
        ' Only the description is cleared and retyped, so Letras keeps the value typed at
        ' creation, as the assert below shows.
        AlAbrir(Rellenar(rechazos, "txtDescripcion", "València"))
        Assert.Equal(DialogResult.OK, New TfrmProvincia(prov.Codigo).ShowDialog())
        Dim provincias As New Provincias
        Assert.True(provincias.BuscarPorCP(prov.Codigo))
        Assert.Equal({"València", "V"}, {provincias.Descripcion, provincias.Letras})

        AlAbrir(Rellenar(rechazos, "txtDescripcion", "Portugal", "txtLetras", "PT", "txtPrefijo", "351"))
        Dim pais As New TfrmPais
        Assert.Equal(DialogResult.OK, pais.ShowDialog())
        ' Only the prefix is cleared here, so the name typed at creation survives the
        ' modification.
        AlAbrir(Rellenar(rechazos, "txtPrefijo", "00351"))
        Assert.Equal(DialogResult.OK, New TfrmPais(pais.Codigo).ShowDialog())
        Dim paises As New Paises
        Assert.True(paises.BuscarPorCP(pais.Codigo))
        Assert.Equal({"Portugal", "00351"}, {paises.Nombre, paises.PrefijoTelefonico})

        AlAbrir(Rellenar(rechazos, "txtDescripcion", "Fisioterapia"))
        Dim fam As New TfrmFamilia("SERVICIO")
        Assert.Equal(DialogResult.OK, fam.ShowDialog())
        AlAbrir(Rellenar(rechazos, "txtDescripcion", "Rehabilitación"))
        ' The family is reopened by code with an empty type, and its Tipo is still expected to be
        ' the one given when it was created.
        Assert.Equal(DialogResult.OK, New TfrmFamilia(fam.Codigo, "").ShowDialog())
        Dim familias As New Familias
        Assert.True(familias.BuscarPorCP(fam.Codigo))
        Assert.Equal({"Rehabilitación", "SERVICIO"}, {familias.Descripcion, familias.Tipo})

        ' The town takes its province through the province search (F1 on the box).
        AlAbrir(Sub(f)
                    Ctl(Of TextBox)(f, "txtNombre").Text = "Gandia"
                    Ctl(Of TextBox)(f, "txtCodigoPostal").Text = "46700"
                    Pulsar(f, "bGuardar")
                    rechazos.Add(f.Visible)
                    ' FindForm returns the town form itself, where the F1 button opens the
                    ' province search. That search window is answered by the second action,
                    ' because Modal starts the next timer before running this action.
                    Pulsar(Ctl(Of Control)(f, "txtProvincia").FindForm(), "F1")
                    Pulsar(f, "bGuardar")
                End Sub,
                Sub(f)
                    ' The text typed is the start of the province description saved earlier, and
                    ' the town is expected to end up with that province's code.
                    Ctl(Of TextBox)(f, "txtDescripcion").Text = "Val"
                    Pulsar(f, "bGuardar")
                End Sub)
        Dim pob As New TfrmPoblacion
        Assert.Equal(DialogResult.OK, pob.ShowDialog())
        Dim poblaciones As New Poblaciones
        Assert.True(poblaciones.BuscarPorCP(pob.Codigo))
        Assert.Equal({"Gandia", "46700", prov.Codigo}, {poblaciones.Poblacion, poblaciones.CodigoPostal, poblaciones.CodProvincia})

        ' Each form refused its first Guardar, with its required field empty.
        Assert.Equal(Enumerable.Repeat(True, 7), rechazos)
    End Sub
End Class
