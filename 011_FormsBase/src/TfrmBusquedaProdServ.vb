' Implements a modal search dialog that lists services and products on two tabs. It filters the
' shared grid by the description and family typed on the active tab, and it returns the chosen
' row's code when the user accepts. The constructor runs both queries up front and stores the
' requested type. Load then restores the saved window layout, picks and hides tabs by that type,
' and sets pFormCargado. Until that flag is set, the text and tab handlers do nothing. Closing
' writes the layout back to the per-user configuration file.
Option Strict Off
Option Explicit On
Imports System.Text
Imports TablasAPP.JR.Tablas
Imports ElreVo.BD
Imports ElreVo.WinForms.Controles.Ficheros
Imports FormsBase.JR
Imports System.ComponentModel

Partial Public Class TfrmBusquedaProdServ
    Inherits TfrmGuardarCancelar
    ''' <summary>
    ''' Holds the window position, size and maximized state, stored under the user's local
    ''' application data path.
    ''' </summary>
    Private CONFIG As JR.Config.Formularios

    ''' <summary>
    ''' Result set of the services query, shown on tab 0.
    ''' </summary>
    Private Datos As New TablasAPP.JR.Tablas.Productos
    ''' <summary>
    ''' Result set of the products query, shown on tab 1.
    ''' </summary>
    Private Datos2 As New TablasAPP.JR.Tablas.Productos
    ''' <summary>
    ''' Stays False until RecuperaConfiguracion has chosen a tab. This stops the TextChanged and
    ''' tab-change handlers from binding and filtering during construction and load.
    ''' </summary>
    Dim pFormCargado As Boolean = False
    Dim pTipo As String = ""        ' SERVICIO o PRODUCTO. Indica cuál de las dos fichas se oculta.

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Tipo is stored only after both queries have run. It has no effect until Load. An empty Tipo
    ''' shows both tabs.
    ''' </summary>
    Public Sub New(ByVal Tipo As String)
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Configuración del formulario
        CONFIG = New JR.Config.Formularios(Application.LocalUserAppDataPath & "\BusquedaProductosServicios")

        'Añadido traduccion de Idioma
        Me.AsignarIdioma = Globales.IdiomaAPP

        Datos.ConsultaSQL(Productos.SQL_Listado_Busqueda("SERVICIO"))
        Datos2.ConsultaSQL(Productos.SQL_Listado_Busqueda("PRODUCTO"))

        JR.Formularios.Traductor.TraducirFichas(Fichas, False)

        pTipo = Tipo

    End Sub

    ' Evento generado al pulsar sobre el botón Guardar TRUE-> No guarda -> cancelar = true
    Private Sub TfrmBusquedaProd_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        ' The grid counts as empty unless it has more than one row. In that case the user is
        ' warned and Cancelar keeps the dialog open.
        If Rejilla.Rows.Count > 1 Then
            Dim Fila As Integer = Rejilla.Row
            Codigo = Rejilla(Fila, "Codigo").ToString
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Dialogo.Aviso(Me.Text, "No hay ningún registro para seleccionar")
            Cancelar = True
        End If
    End Sub

#End Region

    Private Sub frmBusqueda1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RecuperaConfiguracion()
    End Sub


    Private Sub TfrmBusqueda1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        GuardaConfiguracion()
    End Sub

    Private Sub TfrmBusqueda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Both keys go through the click handlers, so the keyboard and the buttons share one
            ' path.
            Case Keys.F5 : bSeleccionar_Click(sender, New EventArgs)
            Case Keys.Escape : bCerrar_Click(sender, New EventArgs)
        End Select
    End Sub

    Private Sub bSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub bCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Setting DialogResult on a modal form closes it and returns Cancel to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtTexto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescripcionServ.TextChanged, txtFamiliaServ.TextChanged, txtDescripcionProd.TextChanged, txtFamiliaProd.TextChanged
        ' Every time the text changes, the grid is rebound to the active tab's data and its filter
        ' is rebuilt from that tab's two boxes. Focus then returns to that tab's description box.
        If pFormCargado Then
            If Fichas.SelectedTabIndex = 0 Then ' Muestra el Formulario de Servicios.
                Rejilla.DataSource = Datos.ObtenerDataTable
                Refresco()
                CrearVista(txtDescripcionServ.Text, txtFamiliaServ.Text, "SERVICIO")
                txtDescripcionServ.Select()
            ElseIf Fichas.SelectedTabIndex = 1 Then ' Muestra el Fichero de Productos.
                Rejilla.DataSource = Datos2.ObtenerDataTable
                Refresco()
                CrearVista(txtDescripcionProd.Text, txtFamiliaProd.Text, "PRODUCTO")
                txtDescripcionProd.Select()
            End If
        End If
    End Sub

    Private Sub Rejilla_DoubleClick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rejilla.DoubleClick
        ' A double click is turned into an F5 key press, so it takes the same route as the F5 key
        ' on the form.
        SendKeys.Send("{F5}")
    End Sub

    Private Sub Rejilla_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Rejilla.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking Enter as handled keeps the grid from acting on it itself before it is passed
            ' on as a double click.
            e.Handled = True
            Rejilla_DoubleClick1(Rejilla, New EventArgs)
        End If
    End Sub

    Private Sub RecuperaConfiguracion()
        Dim Columna As Integer

        Cursor = Cursors.WaitCursor

        ' Recuperar la posición, tamaño y estado del formulario
        Me.Location = CONFIG.Posicion
        Me.Size = CONFIG.Tamaño
        If CONFIG.Maximizado Then Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

        Columna = -1

        ' The flag is set only after SelectedTabIndex is assigned, so the tab-change handler does
        ' not refresh a second time. If pTipo is "PRODUCTO", tab 0 is hidden, tab 1 is selected
        ' and the products filter is applied. Any value other than "", "SERVICIO" or "PRODUCTO"
        ' matches no case, so pFormCargado stays False and the handlers never refresh.
        Select Case pTipo
            Case ""
                Fichas.SelectedTabIndex = 0  'Establece la pestaña de servicios.
                pFormCargado = True
                ' Selecciona el Primer Item.
                Refresco()
                CrearVista(txtDescripcionServ.Text, txtFamiliaServ.Text, "SERVICIO")
                txtDescripcionServ.Select()
            Case "SERVICIO"
                Fichas.Tabs(1).Visible = False
                Fichas.SelectedTabIndex = 0  'Establece la pestaña de servicios.
                pFormCargado = True
                ' Selecciona el Primer Item.
                Refresco()
                CrearVista(txtDescripcionServ.Text, txtFamiliaServ.Text, "SERVICIO")
                txtDescripcionServ.Select()
            Case "PRODUCTO"
                Fichas.Tabs(0).Visible = False
                Fichas.SelectedTabIndex = 1  'Establece la pestaña de productos.
                pFormCargado = True
                Refresco()
                CrearVista(txtDescripcionProd.Text, txtFamiliaProd.Text, "PRODUCTO")
                txtDescripcionProd.Select()
        End Select


    Cursor = Cursors.Default
    End Sub


    Private Sub GuardaConfiguracion()

        ' Guardar la posición, tamaño y estado del formulario
        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            CONFIG.Maximizado = True
        Else
            CONFIG.Maximizado = False
            CONFIG.Tamaño = Me.Size
            CONFIG.Posicion = Me.Location
        End If

        ' Grabar el fichero
        CONFIG.GuardarCambios()

    End Sub

    Private Function CrearVista(ByVal Descripcion As String, ByVal Familia As String, ByVal Tipo As String) As Boolean
        Dim pRes As Boolean
        Dim Cadena As New StringBuilder

        ' Both fields become substring LIKE patterns, and single quotes are doubled so they do not
        ' end the literal. For example, "O'Brien" with an empty family gives "Descripcion Like
        ' '%O''Brien%' And Familia Like '%%'".
        Cadena.Append("Descripcion Like '%" & Descripcion.Replace("'", "''") & "%' And Familia Like '%" & Familia.Replace("'", "''") & "%'")

        ' Any Tipo other than the two handled values falls through, and the function returns the
        ' default False.
        If Tipo = "SERVICIO" Then
            pRes = Datos.CreaVista(Cadena.ToString, "Descripcion,Familia")
            Return pRes

        ElseIf Tipo = "PRODUCTO" Then
            pRes = Datos2.CreaVista(Cadena.ToString, "Descripcion,Familia")
            Return pRes

        End If

    End Function

    Private Sub Refresco()
        Cursor = Cursors.WaitCursor
        ' Any tab index other than 0 binds the products data.
        If Fichas.SelectedTabIndex = 0 Then ' Muestra el Formulario de la ficha de Servicios
            Rejilla.DataSource = Datos.ObtenerDataTable
        Else
            Rejilla.DataSource = Datos2.ObtenerDataTable
        End If
        Rejilla.Refresh()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Returns the code stored when a row was accepted.
    ''' </summary>
    Public ReadOnly Property Identificador() As String
        Get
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


    Private Sub Fichas_SelectedTabChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.TabStripTabChangedEventArgs) Handles Fichas.SelectedTabChanged
        ' Uses the same steps as the text handler, so switching tabs filters with that tab's
        ' current text.
        If pFormCargado Then
            If Fichas.SelectedTabIndex = 0 Then ' Muestra el Formulario del Servicios.
                Rejilla.DataSource = Datos.ObtenerDataTable
                Refresco()
                CrearVista(txtDescripcionServ.Text, txtFamiliaServ.Text, "SERVICIO")
                txtDescripcionServ.Select()
            ElseIf Fichas.SelectedTabIndex = 1 Then ' Muestra el Formulario de los Productos.
                Rejilla.DataSource = Datos2.ObtenerDataTable
                Refresco()
                CrearVista(txtDescripcionProd.Text, txtFamiliaProd.Text, "PRODUCTO")
                txtDescripcionProd.Select()
            End If
        End If
    End Sub
End Class
