' Fills DotNetBar ComboBoxEx controls, and in a few cases GallaLor.ComboBoxFoco2, with choices
' that are either fixed ComboItem lists or rows read from TablasAPP table classes. Table-backed
' fillers share one cursor pattern: run a selection, then add the current record or field and call
' MoverSiguiente until EOF. Only the four lists that take an Idiomas.Formularios translator clear
' the combo first; every other filler appends, so calling it twice duplicates entries. ComboItem
' Tags carry the code behind each visible text and are what Valores.TagSeleccionado and
' SeleccionaPorTag read back.
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.Editors
Namespace FuncionesCombos

Public Class RellenarCombos

    ''' <summary>
    ''' The record object itself is added, so the text shown depends on how the combo renders that
    ''' object.
    ''' </summary>
    Public Shared Sub ProductosServicios(ByRef Combo As ComboBoxEx)
        Dim Prod As New TablasAPP.JR.Tablas.Productos
        Prod.SeleccionCorta()

        ' The result of SeleccionCorta is not checked, so the loop relies only on EOF to decide
        ' whether there are rows.
        While Not Prod.EOF
            Combo.Items.Add(Prod.ObtenerRegistro)
            Prod.MoverSiguiente()
        End While
    End Sub

    ''' <summary>
    ''' Tags are the integers 0, 1, 2, 5, 6, 7, 8 and 9, with no 3 or 4, so from the fourth item on
    ''' the index no longer equals the code: index 3 carries Tag 5, and TagSeleccionado returns "5".
    ''' </summary>
    Public Shared Sub IdentificacionUsuarios(ByRef combo As ComboBoxEx, ByRef Traductor As Idiomas.Formularios)
        combo.Items.Clear()
        Dim item As New ComboItem
        item.Text = Traductor.ObtenerCadena("NombreYContraseña")
        item.Tag = 0
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("HuellaDactilar")
        item.Tag = 1
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("TarjetaChipSolo")
        item.Tag = 2
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("NombreYContraseñaOTarjetaChip")
        item.Tag = 5
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("NombreYContraseñaOTarjetaChipPedirPWD")
        item.Tag = 6
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("PulseraRFID")
        item.Tag = 7
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("TarjetaRFID")
        item.Tag = 8
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("LlaveroRFID")
        item.Tag = 9
        combo.Items.Add(item)
    End Sub

    ''' <summary>
    ''' Each Tag is a Boolean, the result of comparing the current StyleManager.Style with that
    ''' item's style, so the item matching the active style gets True and the rest get False. For
    ''' example, with Office2007Black active, only the third item is True. The Tag does not record
    ''' which style an item stands for, so mapping a selection back to a style has to go by index.
    ''' </summary>
    Public Shared Sub EstilosVisuales(ByRef combo As ComboBoxEx, ByRef Traductor As Idiomas.Formularios)
        combo.Items.Clear()
        Dim item As New ComboItem
        item.Text = Traductor.ObtenerCadena("Azul")
        item.Tag = (DevComponents.DotNetBar.StyleManager.Style = DevComponents.DotNetBar.eStyle.Office2007Blue)
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("Gris")
        item.Tag = (DevComponents.DotNetBar.StyleManager.Style = DevComponents.DotNetBar.eStyle.Office2007Silver)
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("Negro")
        item.Tag = (DevComponents.DotNetBar.StyleManager.Style = DevComponents.DotNetBar.eStyle.Office2007Black)
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("Glass")
        item.Tag = (DevComponents.DotNetBar.StyleManager.Style = DevComponents.DotNetBar.eStyle.Office2007VistaGlass)
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("Office2010Gris")
        item.Tag = (DevComponents.DotNetBar.StyleManager.Style = DevComponents.DotNetBar.eStyle.Office2010Silver)
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("Windows7Blue")
        item.Tag = (DevComponents.DotNetBar.StyleManager.Style = DevComponents.DotNetBar.eStyle.Windows7Blue)
        combo.Items.Add(item)
    End Sub

    ''' <summary>
    ''' The first item, Tag "SI-NO", is the combined choice covering both answers, followed by "SI",
    ''' "NO" and "PARTE". The list ends with index 0 selected, so the combo starts with a selection
    ''' rather than empty.
    ''' </summary>
    Public Shared Sub CobradoSINOPARTE(ByRef combo As ComboBoxEx, ByRef Traductor As Idiomas.Formularios)
        combo.Items.Clear()
        Dim item As New ComboItem
        item.Text = Traductor.ObtenerCadena("COBRADOSINO")
        item.Tag = "SI-NO"
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("COBRADOSI")
        item.Tag = "SI"
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("COBRADONO")
        item.Tag = "NO"
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("COBRADOPARTE")
        item.Tag = "PARTE"
        combo.Items.Add(item)
        combo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' This is the same list as CobradoSINOPARTE without the "PARTE" entry, again leaving index 0
    ''' ("SI-NO") selected.
    ''' </summary>
    Public Shared Sub CobradoSINO(ByRef combo As ComboBoxEx, ByRef Traductor As Idiomas.Formularios)
        combo.Items.Clear()
        Dim item As New ComboItem
        item.Text = Traductor.ObtenerCadena("COBRADOSINO")
        item.Tag = "SI-NO"
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("COBRADOSI")
        item.Tag = "SI"
        combo.Items.Add(item)
        item = New ComboItem
        item.Text = Traductor.ObtenerCadena("COBRADONO")
        item.Tag = "NO"
        combo.Items.Add(item)
        combo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rows are added only when SeleccionarTabla returns True; a False result leaves the combo as
    ''' it was.
    ''' </summary>
    Public Shared Sub GruposDeUsuarios(ByRef Combo As ComboBoxEx)
        Dim Grup As New TablasAPP.JR.Tablas.Usuarios_Grupos
        If Grup.SeleccionarTabla("") Then
            While Not Grup.EOF
                Combo.Items.Add(Grup.ObtenerRegistro)
                Grup.MoverSiguiente()
            End While
        End If
    End Sub

    ''' <summary>
    ''' The texts are fixed and not passed through the translator, and the Tags "H" and "M" are the
    ''' codes callers read back.
    ''' </summary>
    Public Shared Sub HombreMujer(ByRef Combo As ComboBoxEx)

            Dim itemHombre As New ComboItem
            itemHombre.Text = "HOMBRE"
            itemHombre.Tag = "H"
            Combo.Items.Add(itemHombre)
            Dim itemMujer As New ComboItem
            itemMujer.Text = "MUJER"
            itemMujer.Tag = "M"
            Combo.Items.Add(itemMujer)


    End Sub

    ''' <summary>
    ''' With PonerTodos the "_TODOS" entry goes first and its Tag equals its text, so
    ''' TagSeleccionado returns "_TODOS" for it. Without it, index 0 is PRIVADO.
    ''' </summary>
    Public Shared Sub PrivadoMutua(ByRef Combo As ComboBoxEx, Optional ByVal PonerTodos As Boolean = False)
        If PonerTodos = True Then
            Dim itemTodos As New ComboItem
            itemTodos.Text = "_TODOS"
            itemTodos.Tag = "_TODOS"
            Combo.Items.Add(itemTodos)
        End If
        Dim itemHombre As New ComboItem
        itemHombre.Text = "PRIVADO"
        itemHombre.Tag = "PRIVADO"
        Combo.Items.Add(itemHombre)
        Dim itemMujer As New ComboItem
        itemMujer.Text = "MUTUA"
        itemMujer.Tag = "MUTUA"
        Combo.Items.Add(itemMujer)


    End Sub

    ''' <summary>
    ''' The dashed entry with Tag "-" sits at index 0, so SeleccionaPorTag falls back to it when no
    ''' tag matches.
    ''' </summary>
    Public Shared Sub PrefHorario(ByRef Combo As ComboBoxEx)
        Dim Item1 As New ComboItem
        Item1.Text = "---------"
        Item1.Tag = "-"
        Combo.Items.Add(Item1)
        Dim ItemManana As New ComboItem
        ItemManana.Text = "MAÑANAS"
        ItemManana.Tag = "M"
        Combo.Items.Add(ItemManana)
        Dim ItemTarde As New ComboItem
        ItemTarde.Text = "TARDES"
        ItemTarde.Tag = "T"
        Combo.Items.Add(ItemTarde)
    End Sub

    ''' <summary>
    ''' Rows are loaded only when SeleccionarTabla("CodTipo") returns True.
    ''' </summary>
    Public Shared Sub TiposVisita(ByRef Combo As ComboBoxEx)
        Dim Tip As New TablasAPP.JR.Tablas.Visitas_Tipos
        If Tip.SeleccionarTabla("CodTipo") Then
            While Not Tip.EOF
                Combo.Items.Add(Tip.ObtenerRegistro)
                Tip.MoverSiguiente()
            End While
        End If
    End Sub

    Public Shared Sub Profesionales(ByRef Combo As ComboBoxEx)
        Dim Tip As New TablasAPP.JR.Tablas.Profesionales
        If Tip.SeleccionarTabla("") Then
            While Not Tip.EOF
                Combo.Items.Add(Tip.ObtenerRegistro)
                Tip.MoverSiguiente()
            End While
        End If
    End Sub

    ''' <summary>
    ''' Only the ComoNosConocio field of each row is added, so items are plain values rather than
    ''' records.
    ''' </summary>
    Public Shared Sub FormasDeConocernos(ByRef Combo As ComboBoxEx)
        Dim Cli As New TablasAPP.JR.Tablas.Clientes
        If Cli.DistintasFormasDeConocernos Then
            While Not Cli.EOF
                Combo.Items.Add(Cli.ComoNosConocio)
                Cli.MoverSiguiente()
            End While
        End If
    End Sub

    Public Shared Sub AnamnesisPersonalizadas(ByRef Combo As ComboBoxEx)
        Dim Tip As New TablasAPP.JR.Tablas.AnamnesisPersonalizadas
        Dim Form As New Idiomas.Formularios(IdiomaAPP)
        ' Index 0 is a translated string looked up through the global IdiomaAPP, while the entries
        ' after it are records, so code reading SelectedItem must handle both types.
        Combo.Items.Add(Form.ObtenerCadena("AnamnesisIntegrada"))
        If Tip.SeleccionarTabla("") Then
            While Not Tip.EOF
                Combo.Items.Add(Tip.ObtenerRegistro)
                Tip.MoverSiguiente()
            End While
        End If
    End Sub

    Public Shared Sub SeriesFE(ByVal Combo As ComboBoxEx, Optional ByVal Todos As Boolean = True, Optional ByVal TextoTodo As String = "")
        Dim Ser As New TablasAPP.JR.Tablas.FacturasEmitidas_Series
        If Todos Then
            If TextoTodo.Length = 0 Then
                Combo.Items.Add("(TODAS)")
            Else
                Combo.Items.Add(TextoTodo)
            End If

        End If
        If Ser.SeleccionarTabla("") Then
            While Not Ser.EOF
                Combo.Items.Add(Ser.Serie)
                Ser.MoverSiguiente()
            End While
        End If
    End Sub

    ''' <summary>
    ''' This matches SeriesFE but reads FacturasRecibidas_Series.
    ''' </summary>
    Public Shared Sub SeriesFR(ByVal Combo As ComboBoxEx, Optional ByVal Todos As Boolean = True, Optional ByVal TextoTodo As String = "")
        Dim Ser As New TablasAPP.JR.Tablas.FacturasRecibidas_Series
        If Todos Then
            If TextoTodo.Length = 0 Then
                Combo.Items.Add("(TODAS)")
            Else
                Combo.Items.Add(TextoTodo)
            End If

        End If
        If Ser.SeleccionarTabla("") Then
            While Not Ser.EOF
                Combo.Items.Add(Ser.Serie)
                Ser.MoverSiguiente()
            End While
        End If
    End Sub

    Public Shared Sub TiposCliente(ByVal Combo As ComboBoxEx, Optional ByVal Todos As Boolean = True, Optional ByVal TextoTodo As String = "")
        Dim Tip As New TablasAPP.JR.Tablas.Clientes_Tipos
        If Todos Then
            If TextoTodo.Length = 0 Then
                Combo.Items.Add("(TODOS)")
            Else
                Combo.Items.Add(TextoTodo)
            End If

        End If
        Tip.SeleccionarTabla("")
        While Not Tip.EOF
            Combo.Items.Add(Tip.ObtenerRegistro)
            Tip.MoverSiguiente()
        End While
    End Sub
    ''' <summary>
    ''' Only DescripcionEstado strings are added, with no "all" entry and no check of the selection
    ''' result.
    ''' </summary>
    Public Shared Sub EstadosPedido(ByVal Combo As ComboBoxEx)
        Dim Tip As New TablasAPP.JR.Tablas.Pedidos_Estados
        Tip.SeleccionarTabla("")
        While Not Tip.EOF
            Combo.Items.Add(Tip.DescripcionEstado)
            Tip.MoverSiguiente()
        End While
    End Sub

    ''' <summary>
    ''' Each item's ToString is compared with Texto, so this works for records and plain strings
    ''' alike, and the first match wins. With items "(TODAS)", "A" and "B", Texto "B" selects index
    ''' 2 and returns True, while "C" selects index 0 and returns False. An empty combo returns
    ''' False and its selection is left unchanged.
    ''' </summary>
    Public Shared Function SeleccionarIndicePorTexto(ByRef combo As ComboBoxEx, ByVal Texto As String) As Boolean
        If combo.Items.Count > 0 Then
            For A As Integer = 0 To combo.Items.Count - 1
                If combo.Items.Item(A).ToString = Texto Then
                    combo.SelectedIndex = A
                    Return True
                End If
            Next
            combo.SelectedIndex = 0
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only this company's accounts are added, and only when BuscarPorCP finds any.
    ''' </summary>
    Public Shared Sub CuentasEmpresa(ByVal Combo As ComboBoxEx, ByVal Empresa As String)
        Dim Tip As New TablasAPP.JR.Tablas.Empresas_CuentasBancarias
        If Tip.BuscarPorCP(Empresa) Then
            While Not Tip.EOF
                Combo.Items.Add(Tip.ObtenerRegistro)
                Tip.MoverSiguiente()
            End While
        End If
    End Sub

    ''' <summary>
    ''' Only this client's accounts are added, and only when BuscarPorCP finds any.
    ''' </summary>
    Public Shared Sub CuentasCliente(ByVal Combo As ComboBoxEx, ByVal Cliente As String)
        Dim Tip As New TablasAPP.JR.Tablas.Clientes_CuentasBancarias
        If Tip.BuscarPorCP(Cliente) Then
            While Not Tip.EOF
                Combo.Items.Add(Tip.ObtenerRegistro)
                Tip.MoverSiguiente()
            End While
        End If
    End Sub

    ''' <summary>
    ''' This overload and the ComboBoxEx one below have identical bodies and are chosen by control
    ''' type, so a change to how provinces load must be made in both.
    ''' </summary>
    Public Shared Sub Provincias(ByVal Combo As GallaLor.ComboBoxFoco2)
        Dim Prov As New TablasAPP.JR.Tablas.Provincias
        Prov.SeleccionarTabla("")
        While Not Prov.EOF
            Combo.Items.Add(Prov.ObtenerRegistro)
            Prov.MoverSiguiente()
        End While
    End Sub

    Public Shared Sub Provincias(ByVal Combo As ComboBoxEx)
        Dim Prov As New TablasAPP.JR.Tablas.Provincias
        Prov.SeleccionarTabla("")
        While Not Prov.EOF
            Combo.Items.Add(Prov.ObtenerRegistro)
            Prov.MoverSiguiente()
        End While
    End Sub

    Public Shared Sub Paises(ByVal Combo As GallaLor.ComboBoxFoco2)
        Dim Pais As New TablasAPP.JR.Tablas.Paises
        Pais.SeleccionarTabla("Nombre")
        While Not Pais.EOF
            Combo.Items.Add(Pais.ObtenerRegistro)
            Pais.MoverSiguiente()
        End While
    End Sub

    Public Shared Sub Documento(ByVal Combo As GallaLor.ComboBoxFoco2)
        Dim TipoDoc As New TablasAPP.JR.Tablas.TiposDeDocumento
        TipoDoc.SeleccionarTabla("Descripcion")
        While Not TipoDoc.EOF
            Combo.Items.Add(TipoDoc.ObtenerRegistro)
            TipoDoc.MoverSiguiente()
        End While
    End Sub

    Public Shared Sub TiposIVA(ByVal Combo As ComboBoxEx)
        Dim TipoIVA As New TablasAPP.JR.Tablas.TiposIVA
        TipoIVA.SeleccionarTabla("TipoIVA")
        While Not TipoIVA.EOF
            Combo.Items.Add(TipoIVA.ObtenerRegistro)
            TipoIVA.MoverSiguiente()
        End While
    End Sub

    ''' <summary>
    ''' The payment methods shown depend on the CP passed to SeleccionarFormasPago.
    ''' </summary>
    Public Shared Sub FormasPago(ByVal Combo As ComboBoxEx, ByVal CP As String)
        Dim FPago As New TablasAPP.JR.Tablas.FormasPago
        FPago.SeleccionarFormasPago(CP)
        While Not FPago.EOF
            Combo.Items.Add(FPago.ObtenerRegistro)
            FPago.MoverSiguiente()
        End While
    End Sub

    Public Shared Sub FormasPagoTipos(ByVal Combo As ComboBoxEx, ByVal Idioma As String)
        Dim FPago As New TablasAPP.JR.Tablas.FormasPago_Tipos
        Dim Form As New Idiomas.Formularios(Idioma)
        FPago.SeleccionarTiposPago()
        While Not FPago.EOF
            Dim ReTe As TablasAPP.JR.Registros.FormasPago_Tipo = FPago.ObtenerRegistro
            ' The description read from the table serves as the translation key, and the record
            ' added holds the translated text in its place.
            ReTe.DescripcionTipoPago = Form.ObtenerCadena(ReTe.DescripcionTipoPago)
            Combo.Items.Add(ReTe)
            FPago.MoverSiguiente()
        End While
    End Sub

    Public Shared Sub Almacenes(ByVal Combo As ComboBoxEx)
        Dim Alm As New TablasAPP.JR.Tablas.Almacenes
        Alm.SeleccionarTabla("")
        While Not Alm.EOF
            Combo.Items.Add(Alm.ObtenerRegistro)
            Alm.MoverSiguiente()
        End While
    End Sub

    ''' <summary>
    ''' Only inventories with Finalizado set are added.
    ''' </summary>
    Public Shared Sub AlmacenesInventarios(ByVal Combo As ComboBoxEx)
        Dim Inv As New TablasAPP.JR.Tablas.Almacenes_Inventarios
        Inv.SeleccionarTabla("")
        While Not Inv.EOF
            If Inv.Finalizado Then
                Combo.Items.Add(Inv.ObtenerRegistro)
            End If
            ' MoverSiguiente sits outside the If so that skipped rows still advance the cursor;
            ' moved inside, the loop would never leave the first unfinished inventory.
            Inv.MoverSiguiente()
        End While
    End Sub

    ''' <summary>
    ''' Families are filtered by Tipo through SeleccionarFamilias.
    ''' </summary>
    Public Shared Sub Familias(ByVal Combo As ComboBoxEx, ByVal Tipo As String)
        Dim Fam As New TablasAPP.JR.Tablas.Familias
        Fam.SeleccionarFamilias(Tipo)
        While Not Fam.EOF
            Combo.Items.Add(Fam.ObtenerRegistro)
            Fam.MoverSiguiente()
        End While
    End Sub

    Public Shared Sub EtiquetasBrother(ByRef Combo As ComboBoxEx)
        Dim Etiq As New TablasAPP.JR.Tablas.EtiquetasBrother
        Etiq.SeleccionarTabla("")
        While Not Etiq.EOF
            Combo.Items.Add(Etiq.ObtenerRegistro)
            Etiq.MoverSiguiente()
        End While
    End Sub

    ''' <summary>
    ''' With PonerPredeterminada, an untranslated "(Predeterminada del sistema)" entry takes index
    ''' 0, so callers must treat that index as the system default rather than a printer name.
    ''' Installed printer names follow as plain strings.
    ''' </summary>
    Public Shared Sub Impresoras(ByRef Combo As ComboBoxEx, ByVal PonerPredeterminada As Boolean)
        If PonerPredeterminada Then
            Combo.Items.Add("(Predeterminada del sistema)")
        End If
        For Each Nombre As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            Combo.Items.Add(Nombre)
        Next

    End Sub
End Class
End Namespace
