' Search dialog that lists the rows of one database table, or of a given SQL query, in a grid and
' lets the user filter and sort by up to three fields at once. On load, RecuperaConfiguracion
' reads the field list, fills the three field combos, restores window bounds and chosen fields
' from a per-table settings store, and shows the first results; on closing, GuardaConfiguracion
' writes them back. Every change to a combo or search box runs CrearVista, which rebuilds the
' filter and sort on Datos, and Refresco, which binds the grid once and redraws it. Confirming
' copies the selected row's first-field value to Codigo, which Identificador exposes.
Imports ElreVo.BD
Imports FormsBase.JR.Config
Imports System.Text
Public Class TfrmBusqueda3
    Inherits TfrmGuardarCancelar
#Region " Código generado por el Diseñador de Windows Forms "

    'Version Monitor doble pantalla
    'Adaptado Monitor tactil
    'Version Profesional
    'Adaptado Idioma (Usar verbo infinitivo)
    'Adaptado SQL
    'Un Par Busquedas


#End Region

    ''' <summary>
    ''' Shared data source: CrearVista sets its filter and order, and Refresco binds its DataTable
    ''' to the grid.
    ''' </summary>
    Private Datos As TablaBD_SQL
    ''' <summary>
    ''' Filled by RecuperaConfiguracion; Campos(0) is the column whose value the dialog returns on
    ''' confirmation.
    ''' </summary>
    Private Campos() As TCAMPO
    ''' <summary>
    ''' Settings store keyed by table name, holding window bounds, maximized state and the three
    ''' chosen fields.
    ''' </summary>
    Private CONFIG As JR.Config.Formularios

    ''' <summary>
    ''' Zero means ObtenerEstructura is called without a record limit; only the MaxReg constructor
    ''' sets another value.
    ''' </summary>
    Private MAXRegistros As Integer
    Private ColsAjustadas As Boolean = False
    Private MAXREG As Integer = 5000
    ''' <summary>
    ''' Field name to preselect in the first combo instead of the saved default; pTexto is the
    ''' initial search text.
    ''' </summary>
    Private pCampo As String = ""
    Private pCampo2 As String = ""
    Private pCampo3 As String = ""
    Private pTexto As String = ""
    ''' <summary>
    ''' Stays False until all three combos have a selection, so the combo handlers do not build a
    ''' view while RecuperaConfiguracion is still filling them.
    ''' </summary>
    Private pFormCargado As Boolean = False

    'SELECCIONAREMOS UN CAMPO
    Public Sub New(ByVal NombreTabla As String, Optional ByRef NombreConex As SqlClient.SqlConnection = Nothing, Optional ByVal Campo As String = "", Optional ByVal Texto As String = "")
        MyBase.New()
        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()
        Me.Cursor = Cursors.WaitCursor
        Me.AsignarIdioma = Globales.IdiomaAPP
        MAXRegistros = 0
        Me.Text = Traductor.ObtenerCadena("BusquedaDe") & " " & Traductor.ObtenerCadena(NombreTabla)

        ' One settings store per table name under the user's local app data folder, e.g. table
        ' Clientes uses the path ending in \BusquedaClientes.
        CONFIG = New JR.Config.Formularios(Application.LocalUserAppDataPath & "\Busqueda" & NombreTabla)
        ' With no connection given, the default connection from FuncionesBD is used.
        If NombreConex Is Nothing Then
            Datos = New TablaBD_SQL(NombreTabla, FuncionesBD.ConexionSQL)
        Else
            Datos = New TablaBD_SQL(NombreTabla, NombreConex)
        End If

        Datos.SeleccionarTabla("")
        pCampo = Campo
        pTexto = Texto
    End Sub
    Public Sub New(ByVal NombreTabla As String, ByVal MaxReg As Integer, Optional ByVal Titulo As String = "", Optional ByRef NombreConex As SqlClient.SqlConnection = Nothing, Optional ByVal Campo As String = "", Optional ByVal Texto As String = "")
        MyBase.New()
        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()
        Me.AsignarIdioma = Globales.IdiomaAPP
        Me.Cursor = Cursors.WaitCursor
        ' Passed later to ObtenerEstructura to limit the records read.
        MAXRegistros = MaxReg


        ' An empty title falls back to the translated table name, as in the first constructor.
        If Titulo.Length = 0 Then
            Me.Text = Traductor.ObtenerCadena("BusquedaDe") & " " & Traductor.ObtenerCadena(NombreTabla)
        Else
            Me.Text = Traductor.ObtenerCadena("BusquedaDe") & Traductor.ObtenerCadena(Titulo)
        End If
        CONFIG = New JR.Config.Formularios(Application.LocalUserAppDataPath & "\Busqueda" & NombreTabla)
        If NombreConex Is Nothing Then
            Datos = New TablaBD_SQL(NombreTabla, FuncionesBD.ConexionSQL)
        Else
            Datos = New TablaBD_SQL(NombreTabla, NombreConex)
        End If

        pCampo = Campo
        pTexto = Texto

        Datos.SeleccionarTabla("")
    End Sub

    Public Sub New(ByVal NombreTabla As String, ByVal SQL As String, Optional ByRef NombreConex As SqlClient.SqlConnection = Nothing, Optional ByVal Campo As String = "", Optional ByVal Texto As String = "")
        MyBase.New()
        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()
        MAXRegistros = 0
        Me.AsignarIdioma = Globales.IdiomaAPP
        Me.Text = Traductor.ObtenerCadena("BusquedaDe") & " " & Traductor.ObtenerCadena(NombreTabla)
        CONFIG = New JR.Config.Formularios(Application.LocalUserAppDataPath & "\Busqueda" & NombreTabla)
        ' Data comes from the given query, not the table: NombreTabla only names the title and the
        ' settings store, and SeleccionarTabla is not called here.
        Datos = New TablaBD_SQL(If(NombreConex, FuncionesBD.ConexionSQL), SQL)
        pCampo = Campo
        pTexto = Texto

    End Sub

    Private Sub TfrmBusqueda3_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        ' More than one grid row is required; with one or none, confirming only warns.
        If Rejilla.Rows.Count > 1 Then
            Dim fila As Integer = Rejilla.Row
            'RECUPERAMOS EL VALOR DEL ID SELECCIONADO
            Codigo = Rejilla(fila, Campos(0).Nombre).ToString
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Dialogo.Aviso(Me.Text, Traductor.ObtenerFrase("_NoRegistroSeleccionar"))
            ' Keeps the dialog open so the user can adjust the search.
            Cancelar = True
        End If
    End Sub

    Private Sub frmBusqueda1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.RecuperaConfiguracion()
    End Sub

    Private Sub TfrmBusqueda1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.GuardaConfiguracion()
    End Sub

#Region "Funcionalidades"

    Private Sub comOrden_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comOrden.SelectedIndexChanged
        ' Setting SelectedIndex during loading fires this event; before all three combos have an
        ' item, CrearVista would read a Nothing SelectedItem.
        If pFormCargado Then
            ' If the box held text, clearing it already filters through txtTexto_TextChanged; the
            ' explicit calls cover a box that was already empty.
            txtTexto.Clear()
            Me.CrearVista()
            Me.Refresco()
        End If
    End Sub
    Private Sub comOrden2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comOrden2.SelectedIndexChanged
        If pFormCargado Then
            txtTexto2.Clear()
            Me.CrearVista()
            Me.Refresco()
        End If
    End Sub
    Private Sub comOrden3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comOrden3.SelectedIndexChanged
        If pFormCargado Then
            txtTexto3.Clear()
            Me.CrearVista()
            Me.Refresco()
        End If
    End Sub

    Private Sub txtTexto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTexto.TextChanged, txtTexto2.TextChanged, txtTexto3.TextChanged
        ' The grid is redrawn only when CrearVista reports that the view was created.
        If Me.CrearVista Then
            Me.Refresco()
        End If
    End Sub

    'PROVOCAMOS UN BOTON GUARDAR PULSADO DOBLE PULSACION SOBRE LA REJILLA
    Private Sub Rejilla_DoubleClick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rejilla.DoubleClick
        ' Sends the keystroke rather than calling a handler, so double-click and Enter follow the
        ' same path as pressing the key on the form.
        SendKeys.Send("{F5}")
    End Sub

    Private Sub Rejilla_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Rejilla.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marks Enter as handled so the grid does not also act on it.
            e.Handled = True
            Rejilla_DoubleClick1(Rejilla, New EventArgs)
        End If
    End Sub

#End Region

#Region "Código"

    Private Sub RecuperaConfiguracion()
        Me.Cursor = Cursors.WaitCursor
        If MAXRegistros = 0 Then
            Campos = Datos.ObtenerEstructura()
        Else
            Campos = Datos.ObtenerEstructura(MAXRegistros)
        End If

        ' Field names are translated before being added, so the combos and the saved defaults use
        ' the translated text.
        Traductor.TraducirCamposBD(Campos)
        Dim Campo As TCAMPO
        For Each Campo In Campos
            Select Case Campo.Tipo.ToString
                Case GetType(Decimal).ToString
            End Select
            comOrden.Items.Add(Campo)
            comOrden2.Items.Add(Campo)
            comOrden3.Items.Add(Campo)
        Next

        ' Bounds saved on the last close are restored before choosing the fields.
        Me.Location = Me.CONFIG.Posicion
        Me.Size = Me.CONFIG.Tamaño
        If CONFIG.Maximizado Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Dim Pos As Integer = -1, Pos2 As Integer = -1, Pos3 As Integer = -1

        ' An explicit Campo wins over the saved default; FindStringExact returns -1 when the text
        ' is not in the list.
        If pCampo.Length = 0 Then
            Pos = comOrden.FindStringExact(CONFIG.CampoPredeterminado)
        Else
            Pos = comOrden.FindStringExact(pCampo)
        End If

        If pCampo2.Length = 0 Then
            Pos2 = comOrden2.FindStringExact(CONFIG.CampoPredeterminado2)
        Else
            Pos2 = comOrden2.FindStringExact(pCampo)
        End If

        If pCampo3.Length = 0 Then
            Pos3 = comOrden3.FindStringExact(CONFIG.CampoPredeterminado3)
        Else
            Pos3 = comOrden3.FindStringExact(pCampo)
        End If

        ' Any field not found falls back to index 0, which needs at least one field in Campos.
        If Pos > -1 Then
            comOrden.SelectedIndex = Pos
        Else
            comOrden.SelectedIndex = 0
        End If

        If Pos2 > -1 Then
            comOrden2.SelectedIndex = Pos2
        Else
            comOrden2.SelectedIndex = 0
        End If

        If Pos3 > -1 Then
            comOrden3.SelectedIndex = Pos3
        Else
            comOrden3.SelectedIndex = 0
        End If
        ' Setting pTexto fires TextChanged, which already filters by it before pFormCargado is
        ' set.
        txtTexto.Select()
        If pTexto.Length > 0 Then
            txtTexto.Text = pTexto
        End If

        pFormCargado = True

        ' Refresco binds the grid if nothing has bound it yet, then CrearVista applies the current
        ' filter and order to Datos.
        Me.Refresco()
        Me.CrearVista()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub GuardaConfiguracion()
        ' When maximized, the previous normal size and position are kept so the next restore has
        ' usable bounds.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.CONFIG.Maximizado = True
        Else
            Me.CONFIG.Maximizado = False
            Me.CONFIG.Tamaño = Me.Size
            Me.CONFIG.Posicion = Me.Location
        End If
        ' The displayed field text is stored, which RecuperaConfiguracion matches with
        ' FindStringExact next time.
        Me.CONFIG.CampoPredeterminado = Me.comOrden.Text
        Me.CONFIG.CampoPredeterminado2 = Me.comOrden2.Text
        Me.CONFIG.CampoPredeterminado3 = Me.comOrden3.Text
        Me.CONFIG.GuardarCambios()
    End Sub

    ''' <summary>
    ''' Joins one condition per field with And and sorts by the three fields in combo order; e.g.
    ''' Nombre text with O'Brien, Codigo with 12 and HoraEntrada with 9:05 give Nombre Like
    ''' '%O''Brien%' And Codigo=12 And HoraEntrada='09:05:00', sorted by Nombre,Codigo,HoraEntrada.
    ''' </summary>
    Private Function CrearVista() As Boolean
        Dim Campo, Campo2, Campo3 As TCAMPO
        Dim Sql As New StringBuilder

        Campo = CType(comOrden.SelectedItem, TCAMPO)
        Campo2 = CType(comOrden2.SelectedItem, TCAMPO)
        Campo3 = CType(comOrden3.SelectedItem, TCAMPO)

        ' Types are compared by their uppercased full name, so only String, Int32, Double, Decimal
        ' and Date fields add a condition.
        Select Case Campo.Tipo.ToString.ToUpper
            Case GetType(String).ToString.ToUpper
                ' Doubling single quotes keeps the text inside the literal; empty text still adds
                ' a Like '%%' condition.
                Sql.Append(Campo.Nombre & " Like '%" & txtTexto.Text.Replace("'", "''") & "%'")
            Case GetType(Int32).ToString.ToUpper, _
                GetType(Double).ToString.ToUpper, _
                GetType(Decimal).ToString.ToUpper
                ' Numeric fields add a condition only when the text is a valid number; otherwise
                ' the field does not filter.
                If txtTexto.EsNumero Then
                    Sql.Append(Campo.Nombre & "=" & txtTexto.Text)
                End If
            Case GetType(Date).ToString.ToUpper
                ' Fields whose name starts with "Hora" compare only the time part, as 'HH:mm:ss'.
                ' Text that is no valid time adds no condition, as for dates.
                If Campo.Nombre.StartsWith("Hora") AndAlso txtTexto.EsFecha Then
                    Sql.Append(Campo.Nombre & "=" & Me.txtTexto.Fecha.ToString("\'HH:mm:ss\'"))
                Else
                    If txtTexto.EsFecha Then
                        Sql.Append(Campo.Nombre & "=" & txtTexto.Fecha.ToString("\'yyyyMMdd\'"))
                    End If
                End If
        End Select

        Select Case Campo2.Tipo.ToString.ToUpper
            Case GetType(String).ToString.ToUpper
                ' And is added only after an earlier condition, so the first added condition has
                ' no leading And.
                If Sql.ToString.Length > 0 Then Sql.Append(" And ")
                Sql.Append(Campo2.Nombre & " Like '%" & txtTexto2.Text.Replace("'", "''") & "%'")
            Case GetType(Int32).ToString.ToUpper, _
                GetType(Double).ToString.ToUpper, _
                GetType(Decimal).ToString.ToUpper
                If txtTexto2.EsNumero Then
                    If Sql.ToString.Length > 0 Then Sql.Append(" And ")
                    Sql.Append(Campo2.Nombre & "=" & txtTexto2.Text)
                End If
            Case GetType(Date).ToString.ToUpper
                ' As for the first field, Hora fields compare the time part and other dates the
                ' date part.
                If Campo2.Nombre.StartsWith("Hora") AndAlso txtTexto2.EsFecha Then
                    If Sql.ToString.Length > 0 Then Sql.Append(" And ")
                    Sql.Append(Campo2.Nombre & "=" & Me.txtTexto2.Fecha.ToString("\'HH:mm:ss\'"))
                Else
                    If txtTexto2.EsFecha Then
                        If Sql.ToString.Length > 0 Then Sql.Append(" And ")
                        Sql.Append(Campo2.Nombre & "=" & Me.txtTexto2.Fecha.ToString("\'yyyyMMdd\'"))
                    End If
                End If
        End Select

        Select Case Campo3.Tipo.ToString.ToUpper
            Case GetType(String).ToString.ToUpper
                If Sql.ToString.Length > 0 Then Sql.Append(" And ")
                Sql.Append(Campo3.Nombre & " Like '%" & txtTexto3.Text.Replace("'", "''") & "%'")
            Case GetType(Int32).ToString.ToUpper, _
                GetType(Double).ToString.ToUpper, _
                GetType(Decimal).ToString.ToUpper
                If txtTexto3.EsNumero Then
                    If Sql.ToString.Length > 0 Then Sql.Append(" And ")
                    Sql.Append(Campo3.Nombre & "=" & txtTexto3.Text)
                End If
            Case GetType(Date).ToString.ToUpper
                If Campo3.Nombre.StartsWith("Hora") AndAlso txtTexto3.EsFecha Then
                    If Sql.ToString.Length > 0 Then Sql.Append(" And ")
                    Sql.Append(Campo3.Nombre & "=" & Me.txtTexto3.Fecha.ToString("\'HH:mm:ss\'"))
                Else
                    If txtTexto3.EsFecha Then
                        If Sql.ToString.Length > 0 Then Sql.Append(" And ")
                        Sql.Append(Campo3.Nombre & "=" & Me.txtTexto3.Fecha.ToString("\'yyyyMMdd\'"))
                    End If
                End If
        End Select
        ' The result tells txtTexto_TextChanged whether to redraw; the sort always lists all three
        ' fields, even if they repeat.
        Return Datos.CreaVista(Sql.ToString, Campo.Nombre & "," & Campo2.Nombre & "," & Campo3.Nombre)
    End Function

    Private Sub Refresco()
        Me.Cursor = Cursors.WaitCursor
        ' Binding, header translation and column sizing happen only the first time; later calls
        ' only redraw the grid.
        If Rejilla.DataSource Is Nothing Then
            Rejilla.DataSource = Datos.ObtenerDataTable
            Traductor.TraducirRejilla(Rejilla)
            Rejilla.AutoSizeCols()
        End If
        Rejilla.Refresh()
        Me.Cursor = Cursors.Default
    End Sub

#End Region

    Public ReadOnly Property Identificador() As String
        Get
            ' Returns the value stored by the confirmation handler from the selected row's first
            ' field.
            Return Codigo
        End Get
    End Property

    'PERMITIRIA AÑADIR UN TITULO A LA VENTANA
    Public Property TituloVentana() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal Value As String)
            Me.Text = Value
        End Set
    End Property
End Class
