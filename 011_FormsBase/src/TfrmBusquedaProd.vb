' Implements a modal search dialog over one database table or SQL query. The user picks up to
' three fields in combo boxes and types a value for each, and the form turns these into a filter
' and sort order for the grid. The table's structure fills the combos on load. Window bounds and
' chosen fields are saved per table on close and restored on the next load. A second tab shows a
' product reference listing filtered by three text boxes. Confirming returns the first field's
' value from the selected row.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Text
Imports GallaLor.JR

Imports ElreVo.BD
Imports System.Data.SqlClient
Imports FormsBase.JR.Config
Imports GallaLor
Imports C1.Win.C1FlexGrid

Public Class TfrmBusquedaProd
    Inherits FormsBase.TfrmGuardarCancelar

    ''' <summary>
    ''' Main data source behind the first tab's grid; every constructor creates it, and CrearVista
    ''' and Refresco read from it.
    ''' </summary>
    Private Datos As TablaBD_SQL
    ''' <summary>
    ''' Data source for the second tab; it is created again each time that tab is selected.
    ''' </summary>
    Private Datos2 As TablaBD_SQL

    ''' <summary>
    ''' Table structure loaded in RecuperaConfiguracion; element 0 is the column read back as the
    ''' selected code.
    ''' </summary>
    Private Campos As TCAMPO()
    Private CONFIG As Formularios
    ''' <summary>
    ''' Row limit passed to ObtenerEstructura; 0 means the overload without a limit is used.
    ''' </summary>
    Private MAXRegistros As Integer
    Private ColsAjustadas As Boolean = False
    Private MaxRegDefecto As Integer = 5000

    ''' <summary>
    ''' Field name to preselect in the first combo; when empty, the field saved in CONFIG is used.
    ''' </summary>
    Private pCampo As String = ""
    Private pCampo2 As String = ""
    Private pCampo3 As String = ""
    Private pTexto As String = ""

    ''' <summary>
    ''' Stays False until RecuperaConfiguracion has filled and preselected the combos, so the
    ''' combos' change handlers do not rebuild the view during setup.
    ''' </summary>
    Private pFormCargado As Boolean = False
    Private pSQLINI As String
    ''' <summary>
    ''' Busqueda de datos normal
    ''' </summary>
    ''' <param name="NombreTabla">Nombre de la tabla sobre la que se hace la busqueda</param>
    ''' <param name="NombreConex">Conexión a utilizar. Si no se indica se usa la conexión general.</param>
    Public Sub New(ByVal NombreTabla As String, Optional ByRef NombreConex As SqlConnection = Nothing, Optional ByVal Campo As String = "", Optional ByVal Texto As String = "")

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        Me.Cursor = Cursors.WaitCursor
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        MAXRegistros = 0
        Me.Text = "Busqueda de " & NombreTabla

        ' The settings path includes the table name, so each table keeps its own window bounds and
        ' default fields.
        CONFIG = New Formularios(Application.LocalUserAppDataPath & "\Busqueda" & NombreTabla)
        If NombreConex Is Nothing Then
            Datos = New TablaBD_SQL(NombreTabla, ConexionSQL)
        Else
            Datos = New TablaBD_SQL(NombreTabla, NombreConex)
        End If
        ' Runs after Datos is created and before the optional field and text are stored; Load
        ' later reads the structure from this object.
        Datos.SeleccionarTabla()
        pCampo = Campo
        pTexto = Texto
    End Sub
    ''' <summary>
    ''' Busqueda de datos limitando los registros obtenidos
    ''' </summary>
    ''' <param name="NombreTabla">Nombre de la tabla sobre la que se hara la busqueda</param>
    ''' <param name="MaxReg">Numero máximo de registros a obtener</param>
    ''' <param name="Titulo">Titulo opcional que se mostrara en la barra de titulo de la ventana, si no se inicializa se adoptara el NombreTabla.</param>
    ''' <param name="NombreConex">Conexión a utilizar. Si no se indica se usa la conexión general.</param>
    Public Sub New(ByVal NombreTabla As String, ByVal MaxReg As Integer, Optional ByVal Titulo As String = "", Optional ByRef NombreConex As SqlConnection = Nothing, Optional ByVal Campo As String = "", Optional ByVal Texto As String = "")

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        Me.Cursor = Cursors.WaitCursor
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        MAXRegistros = MaxReg
        ' An empty title falls back to the table name, as in the first constructor.
        If Titulo.Length = 0 Then
            Me.Text = "Busqueda de " & NombreTabla
        Else
            Me.Text = "Busqueda de " & Titulo
        End If
        CONFIG = New Formularios(Application.LocalUserAppDataPath & "\Busqueda" & NombreTabla)
        If NombreConex Is Nothing Then
            Datos = New TablaBD_SQL(NombreTabla, ConexionSQL)
        Else
            Datos = New TablaBD_SQL(NombreTabla, NombreConex)
        End If
        pCampo = Campo
        pTexto = Texto
        Datos.SeleccionarTabla()


    End Sub


    ''' <summary>
    ''' Abre la consulta de busqueda con un SQL personalizado
    ''' </summary>
    ''' <param name="NombreTabla">Nombre de la tabla sobre la que se hara la busqueda</param>
    ''' <param name="SQL">Instruccíon Query con la que leer los datos</param>
    ''' <param name="NombreConex">Conexión a utilizar. Si no se indica se usa la conexión general.</param>
    Public Sub New(ByVal NombreTabla As String, ByVal SQL As String, Optional ByRef NombreConex As SqlConnection = Nothing, Optional ByVal Campo As String = "", Optional ByVal Texto As String = "")

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        MAXRegistros = 0
        Me.Text = "Busqueda de " & NombreTabla
        CONFIG = New Formularios(Application.LocalUserAppDataPath & "\Busqueda" & NombreTabla)
        pSQLINI = SQL
        ' Uses the given connection if there is one, otherwise the general connection, and reads
        ' rows through the custom SQL rather than a table name.
        Datos = New TablaBD_SQL(If(NombreConex, ConexionSQL), SQL)
        pCampo = Campo
        pTexto = Texto

    End Sub
    ''' <summary>
    ''' Rows.Count counts the grid's header row, so at least one data row exists only when the count
    ''' is above 1. Setting Cancelar keeps the dialog open when there is nothing to pick.
    ''' </summary>
    Private Sub TfrmBusquedaProd_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        If Rejilla.Rows.Count > 1 Then
            Dim Fila As Integer = Rejilla.Row
            ' Reads the cell in the column named after the first structure field on the current
            ' row; Identificador exposes this value.
            Codigo = Rejilla(Fila, Campos(0).Nombre).ToString()

            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Dialogo.Aviso(Me.Text, "No hay ningún registro para seleccionar")
            Cancelar = True
        End If
    End Sub

    Private Sub frmBusqueda1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        RecuperaConfiguracion()
    End Sub

    Private Sub TfrmBusqueda1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        GuardaConfiguracion()
    End Sub


    ''' <summary>
    ''' F5 and Escape are mapped to the select and close actions here.
    ''' </summary>
    Private Sub TfrmBusqueda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case (e.KeyCode)
            Case Keys.F5
                bSeleccionar_Click(sender, New System.EventArgs())
            Case Keys.Escape
                bCerrar_Click(sender, New System.EventArgs())
        End Select
    End Sub

    Private Sub bSeleccionar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub bCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Setting DialogResult on a modal form closes it with Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Changing the search field clears that field's text first, so a value typed for the old field
    ''' is not applied to the new one.
    ''' </summary>
    Private Sub comOrden_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comOrden.SelectedIndexChanged
        If pFormCargado Then
            txtTexto.Clear()
            CrearVista()
            Refresco()
        End If
    End Sub

    Private Sub comOrden2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comOrden2.SelectedIndexChanged
        If pFormCargado Then
            txtTexto2.Clear()
            CrearVista()
            Refresco()
        End If
    End Sub

    Private Sub comOrden3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comOrden3.SelectedIndexChanged
        If pFormCargado Then
            txtTexto3.Clear()
            CrearVista()
            Refresco()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all three text boxes; the grid is refreshed only when CreaVista reports
    ''' success.
    ''' </summary>
    Private Sub txtTexto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTexto.TextChanged, txtTexto2.TextChanged, txtTexto3.TextChanged
        If CrearVista() Then
            Refresco()
        End If
    End Sub

    Private Sub Rejilla_DoubleClick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rejilla.DoubleClick
        ' Raises F5 as a keystroke instead of calling a handler, so double-click and Enter go
        ' through the same key path as the keyboard shortcut.
        SendKeys.Send("{F5}")
    End Sub

    Private Sub Rejilla_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Rejilla.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marks Enter as handled so the grid does not also move to the next row.
            e.Handled = True

            Rejilla_DoubleClick1(Rejilla, New System.EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' The three combos are filled before any SelectedIndex is set, and every fallback uses index
    ''' 0, so the structure must have at least one field.
    ''' </summary>
    Private Sub RecuperaConfiguracion()
        Me.Cursor = Cursors.WaitCursor
        comOrden.Items.Clear()
        comOrden2.Items.Clear()
        comOrden3.Items.Clear()

        If MAXRegistros = 0 Then
            Campos = Datos.ObtenerEstructura
        Else
            Campos = Datos.ObtenerEstructura(MAXRegistros)
        End If

        For Each Fila As TCAMPO In Campos

            ' This Select has only an empty Decimal case, so every field is added to all three
            ' combos whatever its type.
            Select Case Fila.Tipo.ToString
                Case GetType(Decimal).ToString

            End Select

            comOrden.Items.Add(Fila)
            comOrden2.Items.Add(Fila)
            comOrden3.Items.Add(Fila)


        Next

        ' The saved position and size are applied before maximizing, so restoring the window later
        ' returns to the saved bounds.
        Me.Location = CONFIG.Posicion
        Me.Size = CONFIG.Tamaño
        If CONFIG.Maximizado = True Then
            Me.WindowState = FormWindowState.Maximized
        End If


        Dim Indc1 As Integer = -1
        Dim Indc2 As Integer = -1
        Dim Indc3 As Integer = -1

        ' FindStringExact matches the combo's display text, which is the same text
        ' GuardaConfiguracion saved. If the name is not found, the result is -1 and the code falls
        ' back to index 0.
        If pCampo.Length = 0 Then
            Indc1 = comOrden.FindStringExact(CONFIG.CampoPredeterminado)

        Else
            Indc1 = comOrden.FindStringExact(pCampo)
        End If
        If pCampo2.Length = 0 Then
            Indc2 = comOrden2.FindStringExact(CONFIG.CampoPredeterminado2)

        Else
            Indc2 = comOrden2.FindStringExact(pCampo)
        End If
        If pCampo3.Length = 0 Then
            Indc3 = comOrden3.FindStringExact(CONFIG.CampoPredeterminado3)

        Else
            Indc3 = comOrden3.FindStringExact(pCampo)
        End If
        If Indc1 > -1 Then
            comOrden.SelectedIndex = Indc1
        Else
            comOrden.SelectedIndex = 0
        End If
        If Indc2 > -1 Then
            comOrden2.SelectedIndex = Indc2
        Else
            comOrden2.SelectedIndex = 0
        End If
        If Indc3 > -1 Then
            comOrden3.SelectedIndex = Indc3
        Else
            comOrden3.SelectedIndex = 0
        End If

        txtTexto.Select()
        Fichas.SelectedTabIndex = 0

        ' Assigning the initial text fires TextChanged, which builds the view with the combos
        ' already set.
        If pTexto.Length > 0 Then
            txtTexto.Text = pTexto
        End If
        ' The flag is set only after all selections are made, so the combo handlers skip the setup
        ' changes. The explicit Refresco and CrearVista calls then bind the grid and apply the
        ' filter once.
        pFormCargado = True
        Refresco()
        CrearVista()
        txtTexto.Select()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Size and location are stored only when the window is not maximized, so the normal bounds
    ''' kept in CONFIG are not replaced by the maximized ones.
    ''' </summary>
    Private Sub GuardaConfiguracion()
        If Me.WindowState = FormWindowState.Maximized Then
            CONFIG.Maximizado = True
        Else
            CONFIG.Maximizado = False
            CONFIG.Tamaño = Me.Size
            CONFIG.Posicion = Me.Location
        End If
        ' The combo text is stored, not its index, so a saved default still works if the field
        ' order changes; a missing name falls back to index 0.
        CONFIG.CampoPredeterminado = comOrden.Text
        CONFIG.CampoPredeterminado2 = comOrden2.Text
        CONFIG.CampoPredeterminado3 = comOrden3.Text
        CONFIG.GuardarCambios()

    End Sub

#Region "Propiedades del objeto"

    Public ReadOnly Property Identificador() As String
        Get
            Return Me.Codigo
        End Get
    End Property

    Public Property TituloVentana() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Builds a filter from the three field and text pairs, joined with " And ", and passes it to
    ''' CreaVista with the three field names as the sort order. Text fields use Like with %
    ''' wildcards and doubled single quotes. For example, O'Neil on field Nombre gives Nombre Like
    ''' '%O''Neil%'. An empty box gives Like '%%'. Numeric fields are added only when the text is a
    ''' number, e.g. Precio=12. Date fields become a quoted yyyyMMdd value, or HH:mm:ss when the
    ''' field name starts with "Hora". With Nombre, Precio and Fecha selected, the sort order is
    ''' "Nombre,Precio,Fecha".
    ''' </summary>
    Private Function CrearVista() As Boolean
        Dim Campo1 As New TCAMPO
        Dim Campo2 As New TCAMPO
        Dim Campo3 As New TCAMPO

        Dim Sql As New StringBuilder

        ' DirectCast requires each combo to have a selected TCAMPO; with nothing selected, the
        ' Tipo access below fails.
        Campo1 = DirectCast(comOrden.SelectedItem, TCAMPO)
        Campo2 = DirectCast(comOrden2.SelectedItem, TCAMPO)
        Campo3 = DirectCast(comOrden3.SelectedItem, TCAMPO)

        ' Types are compared by their uppercased full type names, such as SYSTEM.STRING, because
        ' Tipo is compared through ToString.
        Select Case Campo1.Tipo.ToString.ToUpper
            Case GetType(String).ToString.ToUpper
                Sql.Append(Campo1.Nombre & " Like '%" & txtTexto.Text.Replace("'", "''") & "%'")
            Case GetType(Integer).ToString.ToUpper, GetType(Double).ToString.ToUpper, GetType(Decimal).ToString.ToUpper
                If txtTexto.EsNumero Then
                    Sql.Append(Campo1.Nombre & "=" & txtTexto.Text)
                End If
            Case GetType(DateTime).ToString.ToUpper
                If Campo1.Nombre.StartsWith("Hora") AndAlso txtTexto.EsFecha Then
                    Sql.Append(Campo1.Nombre & "=" & txtTexto.Fecha.ToString("\'HH:mm:ss\'"))
                Else
                    If txtTexto.EsFecha Then
                        Sql.Append(Campo1.Nombre & "=" & txtTexto.Fecha.ToString("\'yyyyMMdd\'"))
                    End If
                End If

        End Select
        Select Case Campo2.Tipo.ToString.ToUpper
            Case GetType(String).ToString.ToUpper
                ' The separator is added only when an earlier clause exists, so skipped numeric or
                ' date criteria never leave a leading or doubled " And ".
                If Sql.ToString.Length > 0 Then
                    Sql.Append(" And ")
                End If
                Sql.Append(Campo2.Nombre & " Like '%" & txtTexto2.Text.Replace("'", "''") & "%'")
            Case GetType(Integer).ToString.ToUpper, GetType(Double).ToString.ToUpper, GetType(Decimal).ToString.ToUpper
                If txtTexto2.EsNumero Then
                    If Sql.ToString.Length > 0 Then
                        Sql.Append(" And ")
                    End If
                    Sql.Append(Campo2.Nombre & "=" & txtTexto2.Text)

                End If
            Case GetType(DateTime).ToString.ToUpper
                If Campo2.Nombre.StartsWith("Hora") AndAlso txtTexto2.EsFecha Then
                    If Sql.ToString.Length > 0 Then
                        Sql.Append(" And ")
                    End If
                    Sql.Append(Campo2.Nombre & "=" & txtTexto2.Fecha.ToString("\'HH:mm:ss\'"))
                Else
                    If txtTexto2.EsFecha Then
                        If Sql.ToString.Length > 0 Then
                            Sql.Append(" And ")
                        End If
                        Sql.Append(Campo2.Nombre & "=" & txtTexto2.Fecha.ToString("\'yyyyMMdd\'"))
                    End If
                End If
        End Select

        Select Case Campo3.Tipo.ToString.ToUpper
            Case GetType(String).ToString.ToUpper
                If Sql.ToString.Length > 0 Then
                    Sql.Append(" And ")
                End If
                Sql.Append(Campo3.Nombre & " Like '%" & txtTexto3.Text.Replace("'", "''") & "%'")
            Case GetType(Integer).ToString.ToUpper, GetType(Double).ToString.ToUpper, GetType(Decimal).ToString.ToUpper
                If txtTexto3.EsNumero Then

                    If Sql.ToString.Length > 0 Then
                        Sql.Append(" And ")
                    End If
                    Sql.Append(Campo3.Nombre & "=" & txtTexto3.Text)
                End If
            Case GetType(DateTime).ToString.ToUpper
                If Campo3.Nombre.StartsWith("Hora") AndAlso txtTexto3.EsFecha Then
                    If Sql.ToString.Length > 0 Then
                        Sql.Append(" And ")
                    End If
                    Sql.Append(Campo3.Nombre & "=" & txtTexto3.Fecha.ToString("\'HH:mm:ss\'"))
                Else
                    If txtTexto2.EsFecha Then

                        If Sql.ToString.Length > 0 Then
                            Sql.Append(" And ")
                        End If
                        Sql.Append(Campo3.Nombre & "=" & txtTexto3.Fecha.ToString("\'yyyyMMdd\'"))
                    End If
                End If
        End Select

        ' An empty filter string is passed when no criterion applies.
        Return Datos.CreaVista(Sql.ToString, Campo1.Nombre & "," & Campo2.Nombre & "," & Campo3.Nombre)

    End Function

    ''' <summary>
    ''' Each reference box's Tag holds the column name it filters on. All three Like clauses are
    ''' always joined with "and", so an empty box matches any value in its column. No sort order is
    ''' given.
    ''' </summary>
    Private Function CrearVista2() As Boolean


        Dim Sql As New StringBuilder


        Sql.Append(txtRef1.Tag.ToString & " Like '%" & txtRef1.Text.Replace("'", "''") & "%' and ")
        Sql.Append(txtRef2.Tag.ToString & " Like '%" & txtRef2.Text.Replace("'", "''") & "%' and ")
        Sql.Append(txtRef3.Tag.ToString & " Like '%" & txtRef3.Text.Replace("'", "''") & "%' ")

        ' The result is returned but its callers ignore it, so the grid is not refreshed
        ' explicitly after this filter.
        Return Datos2.CreaVista(Sql.ToString, "")

    End Function

    ''' <summary>
    ''' The grid is bound only when it has no source yet; after that, only a repaint is done, and
    ''' the grid shows the table that was bound before.
    ''' </summary>
    Private Sub Refresco()
        Me.Cursor = Cursors.WaitCursor
        If Rejilla.DataSource Is Nothing Then
            Rejilla.DataSource = Datos.ObtenerDataTable
        End If
        Rejilla.Refresh()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub chkReferencias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Fichas_SelectedTabChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.TabStripTabChangedEventArgs) Handles Fichas.SelectedTabChanged
        If pFormCargado Then
            If Fichas.SelectedTabIndex = 0 Then

                ' The Datos table is bound again because the second tab replaces the grid's source
                ' with Datos2. CrearVista then reapplies the first tab's criteria.
                Rejilla.DataSource = Datos.ObtenerDataTable
                Refresco()
                CrearVista()
                txtTexto.Select()
            ElseIf Fichas.SelectedTabIndex = 1 Then

                ' Datos2 is rebuilt from the product reference listing query on every switch to
                ' this tab, on the general connection, whichever connection the constructor
                ' received.
                Datos2 = New TablaBD_SQL(ConexionSQL, TablasAPP.JR.Tablas.Productos.SQL_Listado_RefPro())

                Rejilla.DataSource = Datos2.ObtenerDataTable
                CrearVista2()
                txtRef1.Select()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Every keystroke in any of the three reference boxes rebuilds the second tab's filter.
    ''' </summary>
    Private Sub txtRef1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRef1.TextChanged, txtRef2.TextChanged, txtRef3.TextChanged
        CrearVista2()

    End Sub
End Class
