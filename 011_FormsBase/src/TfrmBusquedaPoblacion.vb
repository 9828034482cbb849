Imports ElreVo.BD

Public Class TfrmBusquedaPoblacion

#Region "Variables Comunes a los Formularios NAVEGADORES"
    'Variables Comunes a los Formularios NAVEGADORES
    Private Datos As TablaBD_SQL   'Tabla principal o Padre
    Private Campos() As TCAMPO     'Campos que se seleccionarán para Mostrar

    Private Codigo As String
    Private MAXRegistros As Integer
#End Region

    ''' <summary>
    ''' The town list depends on the province selected here: a non-empty Provincia is looked up with
    ''' BuscarPorCP and its record becomes the selected item, otherwise index 1 (the second entry)
    ''' is chosen. Datos is then built from that province's CodProvincia, using NombreConex when
    ''' given and FuncionesBD.ConexionSQL otherwise.
    ''' </summary>
    Public Sub New(Optional ByVal NombreConex As SqlClient.SqlConnection = Nothing, Optional ByVal Provincia As String = "")
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        MAXRegistros = 0
        FuncionesCombos.RellenarCombos.Provincias(Me.comProvincia)
        If Provincia.Length > 0 Then
            Dim pRegistro As New TablasAPP.JR.Tablas.Provincias()
            pRegistro.BuscarPorCP(Provincia)
            comProvincia.SelectedItem = pRegistro.ObtenerRegistro()
        Else
            comProvincia.SelectedIndex = 1
        End If

        ' The cast needs a Provincia as the selected item.
        Datos = New TablaBD_SQL(If(NombreConex, FuncionesBD.ConexionSQL), TablasAPP.JR.Tablas.Poblaciones.SQL_ListadoBusqueda(CType(Me.comProvincia.SelectedItem, TablasAPP.JR.Registros.Provincia).CodProvincia))

    End Sub

    Private Sub TfrmBusquedaPoblacion_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Only Enter (character 13) is handled: it moves focus like Tab, except in multiline text
        ' boxes and in the two grid types, which keep Enter for their own handling, such as
        ' Rejilla_Keydown.
        If e.KeyChar <> Convert.ToChar(13) Then Exit Sub
        Dim pControl As Control = Me.ActiveControl
        If pControl.[GetType]() Is GetType(DevComponents.DotNetBar.Controls.TextBoxX) Then
            Dim txt As DevComponents.DotNetBar.Controls.TextBoxX = DirectCast(pControl, DevComponents.DotNetBar.Controls.TextBoxX)
            '-- Si es un multilinea no hacemos nada
            If txt.AcceptsReturn Then Exit Sub
            '-- Si el control activo es un textbox, se envía un tabulador
            SendKeys.Send("{TAB}")
            e.Handled = True
        ElseIf pControl.[GetType]() Is GetType(C1.Win.C1FlexGrid.C1FlexGrid) Then
        ElseIf pControl.[GetType]() Is GetType(DevComponents.DotNetBar.Controls.DataGridViewX) Then
        Else
            '-- Si el control activo es otro, se envía un tabulador
            SendKeys.Send("{TAB}")
            e.Handled = True
        End If
    End Sub

#Region "Eventos"
    ''' <summary>
    ''' RecuperaConfiguracion sets pFormCargado, so province changes made while the constructor
    ''' fills the combo never rebuild Datos.
    ''' </summary>
    Private Sub frmBusqueda1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-- Recuperamos Configuración Usuario de los Controles
        RecuperaConfiguracion()
    End Sub
    Private Sub TfrmBusqueda1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        GuardaConfiguracion()
    End Sub

    Private Sub TfrmBusqueda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F5 selects and Escape cancels, so the grid's double-click and Enter paths end up in
        ' bSeleccionar_Click too.
        Select Case e.KeyCode
            Case Keys.F5
                bSeleccionar_Click(sender, New EventArgs)
            Case Keys.Escape
                bCerrar_Click(sender, New EventArgs)
        End Select
    End Sub

    Private Sub bSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSeleccionar.Click
        '-- Controlar si hay datos
        If Me.Rejilla.Rows.Count > 0 Then
            ' The code is read from the first selected row; the OK result ends the modal dialog,
            ' and the caller then reads it through Identificador.
            Dim pIndice As Integer = Me.Rejilla.SelectedRows(0).Index
            Codigo = Me.Rejilla("CodPoblacion", pIndice).Value.ToString
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Dialogo.Aviso(Me.Text, "No hay ningún dato para seleccionar.")
        End If
    End Sub

    Private Sub bCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtTexto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPoblacion.TextChanged, txtCodigoPostal.TextChanged
        ' Each keystroke in either box rebuilds the filter, and the grid is refreshed only when
        ' CrearVista reports success; pSuspenderCrearVista skips this while the Shown handler
        ' clears the boxes.
        If Not pSuspenderCrearVista Then
            '-- Si se ha creado la vista
            If CrearVista() Then
                Refresco()
            End If
        End If
    End Sub

    Private Sub Rejilla_DoubleClick1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rejilla.DoubleClick
        ' The double-click is turned into an F5 key press, which the form's KeyDown handler maps
        ' to bSeleccionar_Click.
        SendKeys.Send("{F5}")
    End Sub

    Private Sub Rejilla_Keydown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Rejilla.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Handled keeps the grid from acting on Enter itself, so Enter selects the current
            ' town the same way a double-click does.
            e.Handled = True
            Rejilla_DoubleClick1(Rejilla, New System.EventArgs)
        End If
    End Sub
#End Region

    Private ColsAjustadas As Boolean = False
    Private MAXREG As Integer = 5000
    Private pCampo As String = ""
    Private pCampo2 As String = ""
    Private pCampo3 As String = ""
    Private pTexto As String = ""
    ''' <summary>
    ''' pFormCargado stays False until the Load handler runs; while False,
    ''' comProvincia_SelectedIndexChanged does nothing.
    ''' </summary>
    Private pFormCargado As Boolean = False
    ''' <summary>
    ''' pSuspenderCrearVista is True only while the Shown handler clears the text boxes, so that
    ''' their TextChanged events start no search.
    ''' </summary>
    Private pSuspenderCrearVista As Boolean = False

#Region "RecuperaConfiguracion y GuardaConfiguracion"
    '-- Funciones que se utilizan para guardar/recuperar las propiedades del formulario, sus controles, etc.
    '-- Reescribir en el formulario que lo necesite
    Private Sub RecuperaConfiguracion()
        '-- Cursor en modo "WAIT"
        Me.Cursor = Cursors.WaitCursor

        ' The flag is set before the first bind, so later province changes reload the list.
        pFormCargado = True
        Refresco()

        '-- Campos a non mostrar
        Rejilla.Columns("CodPoblacion").Visible = False
        Rejilla.Columns("CodProvincia").Visible = False

        '-- Cursor en modo "Flecha"
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub GuardaConfiguracion()
    End Sub
#End Region

#Region "SUB CrearVista y Refresco "

    Private Function CrearVista() As Boolean
        Dim pFiltro As New Text.StringBuilder
        ' Single quotes are doubled so the typed text stays inside the SQL literal, e.g. O'Donnell
        ' gives Poblacion Like '%O''Donnell%'. An empty box gives '%%', so that condition does not
        ' narrow the list.
        pFiltro.Append("Poblacion  Like '%" & Me.txtPoblacion.Text.Replace("'", "''") & "%'")
        pFiltro.Append(" And ")
        pFiltro.Append("CodigoPostal  Like '%" & Me.txtCodigoPostal.Text.Replace("'", "''") & "%'")
        ' Rows are ordered by Provincia and then Poblacion; the Boolean result tells
        ' txtTexto_TextChanged whether to refresh.
        Return Datos.CreaVista(pFiltro.ToString, "Provincia,Poblacion ")
    End Function


    Private Sub Refresco()
        Me.Cursor = Cursors.WaitCursor

        ' The DataTable is bound only when the grid has no source; later calls only repaint.
        ' Rebinding regenerates the columns, so the two code columns are hidden again after each
        ' bind.
        If Rejilla.DataSource Is Nothing Then
            Rejilla.DataSource = Datos.ObtenerDataTable
            Rejilla.Columns("CodPoblacion").Visible = False
            Rejilla.Columns("CodProvincia").Visible = False
        End If

        Rejilla.Refresh()

        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Miembros"
    Public ReadOnly Property Identificador() As String
        Get
            ' Codigo stays unset until a row is chosen in bSeleccionar_Click, so a cancelled
            ' dialog leaves it that way.
            Return Codigo
        End Get
    End Property
    Public Property TituloVentana() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal Value As String)
            Me.Text = Value
        End Set
    End Property
#End Region

    Private Sub TfrmBusquedaPoblacion_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        ' The flag is raised so that clearing both boxes runs no search; one CrearVista with empty
        ' filters follows instead.
        pSuspenderCrearVista = True
        Me.txtPoblacion.Clear()
        Me.txtCodigoPostal.Clear()
        pSuspenderCrearVista = False

        comProvincia.Select()

        CrearVista()
    End Sub

    Private Sub bAñadirPoblacion_Click(sender As Object, e As System.EventArgs) Handles txtPoblacion.ButtonCustomClick
        Dim pResultado As DialogResult
        Dim pFRM As New TfrmPoblacion


        pResultado = pFRM.ShowDialog
        ' On OK the grid is unbound first, so Refresco binds the table of the new Datos, which
        ' lists the current province's towns again. CrearVista then reapplies the typed filters.
        If pResultado = DialogResult.OK Then
            Cursor.Current = Cursors.WaitCursor

            Me.Rejilla.DataSource = Nothing

            Datos = New TablaBD_SQL(FuncionesBD.ConexionSQL, TablasAPP.JR.Tablas.Poblaciones.SQL_ListadoBusqueda(CType(Me.comProvincia.SelectedItem, TablasAPP.JR.Registros.Provincia).CodProvincia))

            Refresco()
            CrearVista()
            Cursor.Current = Cursors.Default
        End If
        pFRM.Dispose()
    End Sub

    Private Sub comProvincia_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles comProvincia.SelectedIndexChanged
        ' The same reload as after adding a town: unbind, rebuild Datos for the new province's
        ' code, rebind, then refilter with the current text.
        If pFormCargado Then
            Cursor.Current = Cursors.WaitCursor
            Me.Rejilla.DataSource = Nothing

            Datos = New TablaBD_SQL(FuncionesBD.ConexionSQL, TablasAPP.JR.Tablas.Poblaciones.SQL_ListadoBusqueda(CType(Me.comProvincia.SelectedItem, TablasAPP.JR.Registros.Provincia).CodProvincia))

            Refresco()
            CrearVista()
            Cursor.Current = Cursors.Default
        End If
    End Sub
End Class
