''' <summary>
''' Town search dialog: a grid lists the rows of the town search query, and three text boxes filter
''' it by province, town and postal code. The constructor reads the field structure and binds the
''' grid through RecuperaConfiguracion and Refresco. After that, each text change rebuilds the
''' filter through CrearVista, unless pSuspenderCrearVista is set. Saving copies the CodPoblacion of
''' the current grid row into Codigo, which callers read through Identificador. Adding a town from
''' here rebuilds the table object and rebinds the grid.
''' </summary>
Public Class TfrmBusquedaPoblacion_ant
    Inherits TfrmGuardarCancelar

    Dim Datos As ElreVo.BD.TablaBD_SQL
    Dim Campos As ElreVo.BD.TCAMPO()
    Dim MAXRegistros As Integer

#Region " Parámetros "

    Dim ColsAjustadas As Boolean = False
    Dim MAXREG As Integer = 5000
    Dim pCampo As String = ""
    Dim pCampo2 As String = ""
    Dim pCampo3 As String = ""
    Dim pTexto As String = ""

    Dim pFormCargado As Boolean = False
    ''' <summary>
    ''' While True, text changes do not rebuild the filter, so several boxes can be cleared with a
    ''' single CrearVista call afterwards.
    ''' </summary>
    Dim pSuspenderCrearVista As Boolean = False

#End Region


    Public Sub New(Optional ByVal NombreConex As SqlClient.SqlConnection = Nothing)
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        MAXRegistros = 0
        ' Uses the connection passed in, or the shared connection when none is given.
        Datos = New ElreVo.BD.TablaBD_SQL(If(NombreConex, ElreVo.BD.FuncionesBD.ConexionSQL), TablasAPP.JR.Tablas.Poblaciones.SQL_ListadoBusqueda(""))
        RecuperaConfiguracion()
    End Sub


    Private Sub TfrmBusquedaPoblacion_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        ' The grid needs more than one row before a code is read. Otherwise the user is warned and
        ' Cancelar keeps the form open.
        If Rejilla.Rows.Count > 1 Then
            ' Codigo is what Identificador later returns to the caller.
            Codigo = Rejilla(Rejilla.Row, "CodPoblacion").ToString()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Dialogo.Aviso(Me.Text, Traductor.ObtenerFrase("_NoRegistroSeleccionar"))
            Cancelar = True
        End If
    End Sub

    Private Sub frmBusqueda1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Private Sub TfrmBusqueda1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        GuardaConfiguracion()
    End Sub


    Private Sub comOrden_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If pFormCargado = True Then
            txtProvincia.Clear()
            CrearVista()
            Refresco()
        End If
    End Sub
    Private Sub comOrden2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If pFormCargado = True Then
            txtPoblacion.Clear()
            CrearVista()
            Refresco()
        End If
    End Sub
    Private Sub comOrden3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If pFormCargado = True Then
            txtCodigoPostal.Clear()
            CrearVista()
            Refresco()
        End If
    End Sub
    Private Sub txtTexto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCodigoPostal.TextChanged, txtPoblacion.TextChanged, txtProvincia.TextChanged
        If pSuspenderCrearVista = False Then Me.CrearVista()
    End Sub
    Private Sub Rejilla_DoubleClick1(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Sends an F5 keystroke to the active window, the same thing a grid double-click does.
        SendKeys.Send("{F5}")
    End Sub
    Private Sub Rejilla_Keydown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            ' Enter is marked handled so the grid does not act on it, and it is then treated like
            ' a double-click.
            Rejilla_DoubleClick1(Rejilla, New System.EventArgs())
        End If
    End Sub

    Private Sub RecuperaConfiguracion()
        Me.Cursor = Cursors.WaitCursor

        Me.AsignarIdioma = Globales.IdiomaAPP

        ' MAXRegistros is set to 0 in the constructor, so the structure is read without a row
        ' limit.
        If MAXRegistros = 0 Then
            Campos = Datos.ObtenerEstructura()
        Else
            Campos = Datos.ObtenerEstructura(MAXRegistros)
        End If
        ' Traducir
        Traductor.TraducirCamposBD(Campos)

        txtProvincia.Select()
        If pTexto.Length > 0 Then
            ' Setting the text raises TextChanged, which runs CrearVista because the suspend flag
            ' is False here.
            txtProvincia.Text = pTexto
        End If

        ' Must be set before Refresco, since the order-change handlers only act once this is True.
        pFormCargado = True

        Me.Refresco()


        ' The key columns can only be found by name after Refresco has bound the data source, so
        ' they are hidden afterwards.
        Rejilla.Cols("CodPoblacion").Visible = False
        Rejilla.Cols("CodProvincia").Visible = False

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub GuardaConfiguracion()

    End Sub

    ' Función que construye una vista con  los campos seleccionados 
    Private Function CrearVista() As Boolean
        Dim WhereX As New System.Text.StringBuilder
        ' Each box becomes a contains-match with single quotes doubled. For example, L'Hospitalet
        ' gives Provincia Like '%L''Hospitalet%', and an empty box gives '%%', which matches any
        ' non-null value.
        WhereX = WhereX.Append("Provincia  Like " & "'%" & txtProvincia.Text.Replace("'", "''") & "%'")
        WhereX.Append(" And ")
        WhereX.Append("Poblacion  Like " & "'%" & txtPoblacion.Text.Replace("'", "''") & "%'")
        WhereX.Append(" And ")
        WhereX.Append("CodigoPostal  Like " & "'%" & txtCodigoPostal.Text.Replace("'", "''") & "%'")

        ' The three conditions are joined with And and sorted by province and then town.
        Return Datos.CreaVista(WhereX.ToString(), "Provincia,Poblacion ")
    End Function

    Private Sub Refresco()
        Me.Cursor = Cursors.WaitCursor

        ' The grid is bound only while it has no data source, so later calls just repaint it.
        ' bAñadirPoblacion_Click clears DataSource to force a rebind.
        If Rejilla.DataSource Is Nothing Then
            Rejilla.DataSource = Datos.ObtenerDataTable()
            Traductor.TraducirRejilla(Rejilla)
        End If

        Rejilla.Refresh()

        Me.Cursor = Cursors.Default
    End Sub


#Region "Properties"

    ReadOnly Property Identificador() As String
        Get
            Identificador = Codigo
        End Get
    End Property

    Property TituloVentana() As String
        Get
            TituloVentana = Me.Text
        End Get
        Set(ByVal Value As String)
            Me.Text = Value
        End Set
    End Property

    Property TextoProvincia() As String
        Get
            TextoProvincia = pTexto
        End Get
        Set(ByVal Value As String)
            pTexto = Value
            ' Also writes the search box, which refilters through TextChanged.
            txtProvincia.Text = pTexto
        End Set
    End Property

#End Region

    Private Sub TfrmBusquedaPoblacion_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Clears the other two boxes without triggering a filter rebuild for each one, then
        ' filters once at the end.
        pSuspenderCrearVista = True

        txtPoblacion.Clear()
        txtCodigoPostal.Clear()

        pSuspenderCrearVista = False
        ' When a province was preset, focus moves on to the town box.
        If txtProvincia.Text.Length > 0 Then txtPoblacion.Select()
        Me.CrearVista()
    End Sub

    ' Añadir la posibilidad de añadir poblaciones desde esta pantalla
    Private Sub bAñadirPoblacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAñadirPoblacion.Click
        Dim frm As New TfrmPoblacion()

        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Cursor.Current = Cursors.WaitCursor
            ' The data source is cleared so that Refresco binds the newly built table object.
            Rejilla.DataSource = Nothing
            Datos = New ElreVo.BD.TablaBD_SQL(ElreVo.BD.FuncionesBD.ConexionSQL, TablasAPP.JR.Tablas.Poblaciones.SQL_ListadoBusqueda(""))
            Me.Refresco()
            'Buscamos el registro recien creado
            Me.CrearVista()
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub Rejilla_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rejilla.DoubleClick
        SendKeys.Send("{F5}")
    End Sub

End Class
