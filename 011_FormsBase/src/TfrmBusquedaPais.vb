' Country lookup dialog. It loads the country listing into a BD.TablaBD_SQL, binds its DataTable
' to the grid once and filters it by name while the user types. Construction reads and translates
' the field structure, binds the grid and hides the Codigo column. Shown clears the search box
' without filtering and then applies one empty filter. Pressing Save copies the current row's
' Codigo and closes with OK. Double-click or Enter on the grid sends an F5 keystroke.
Imports ElreVo
Imports System.Data
Imports System.Data.OleDb

Public Class TfrmBusquedaPais

#Region "Constructor y Eventos del formulario"

    Inherits FormsBase.TfrmGuardarCancelar

    Private Datos As BD.TablaBD_SQL
    Private Campos() As BD.TCAMPO
    ''' <summary>
    ''' Zero makes RecuperaConfiguracion call ObtenerEstructura with no row limit; the constructor
    ''' always sets it to zero.
    ''' </summary>
    Private MAXRegistros As Integer


    ''' <summary>
    ''' Reads the countries through the connection given, or the shared one when none is.
    ''' </summary>
    Public Sub New(Optional ByVal NombreConex As SqlClient.SqlConnection = Nothing)
        MyBase.New()

        'Llamada necesaria para Diseñador de Windows Forms
        InitializeComponent()

        MAXRegistros = 0
        Datos = New BD.TablaBD_SQL(If(NombreConex, BD.FuncionesBD.ConexionSQL), TablasAPP.JR.Tablas.Paises.SQL_Listado)
        ' Must follow the creation of Datos, because it reads the structure and binds the grid
        ' from it.
        RecuperaConfiguracion()



    End Sub

    Private Sub TfrmBusquedaPoblacion_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        ' More than one row is required, so a grid holding only its first row counts as having
        ' nothing to select.
        If Rejilla.Rows.Count > 1 Then
            ' Reads from the hidden Codigo column of the current row; Identificador later returns
            ' this value.
            Codigo = (Rejilla.Item(Rejilla.Row, "Codigo")).ToString
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            Dialogo.Aviso(Me.Text, Traductor.ObtenerFrase("_NoRegistroSeleccionar"))
            ' Setting Cancelar keeps the dialog open after the warning.
            Cancelar = True

        End If
    End Sub



    Private Sub frmBusqueda1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


    End Sub

    Private Sub TfrmBusqueda1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        GuardaConfiguracion()
    End Sub

    Private ColsAjustadas As Boolean = False
    ''' <summary>
    ''' Every keystroke rebuilds the name filter unless pSuspenderCrearVista is set.
    ''' </summary>
    Private Sub txtTexto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescripcion.TextChanged
        If Not pSuspenderCrearVista Then
            CrearVista()
        End If

    End Sub

    Private Sub Rejilla_DoubleClick1(ByVal sender As Object, ByVal e As EventArgs)
        SendKeys.Send("{F5}")
    End Sub

    Private Sub Rejilla_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Rejilla_DoubleClick1(Rejilla, New System.EventArgs())
        End If
    End Sub

#End Region

#Region "Privados"

    Dim MAXREG As Integer = 5000

    Private pCampo As String = ""
    Private pCampo2 As String = ""
    Private pCampo3 As String = ""
    Private pTexto As String = ""

    Private pFormCargado As Boolean = False
    ''' <summary>
    ''' Set only around programmatic changes to txtDescripcion, so they do not rebuild the filter.
    ''' </summary>
    Private pSuspenderCrearVista As Boolean = False

    Private Sub RecuperaConfiguracion()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        'Establezco el idioma con el cual voy a traducir los datos
        AsignarIdioma = Globales.IdiomaAPP

        If MAXRegistros = 0 Then
            Campos = Datos.ObtenerEstructura()
        Else
            Campos = Datos.ObtenerEstructura(MAXRegistros)
        End If

        'Traduzco
        Traductor.TraducirCamposBD(Campos)
        txtDescripcion.Select()
        If pTexto.Length > 0 Then
            txtDescripcion.Text = pTexto
        End If


        pFormCargado = True

        ' Binding happens here, so the Codigo column exists only after this call and can be hidden
        ' on the next line.
        Refresco()

        ' ------------------------
        Rejilla.Cols("Codigo").Visible = False

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub GuardaConfiguracion()

    End Sub

    Private Function CrearVista() As Boolean
        Dim sql As New System.Text.StringBuilder

        ' Doubling quotes keeps the filter valid; "Côte d'Ivoire" becomes Nombre  Like '%Côte
        ' d''Ivoire%', and an empty box gives '%%', which matches every name that is not null.
        sql.Append("Nombre  Like '%" & txtDescripcion.Text.Replace("'", "''") & "%'")

        ' Applies the filter and sorts by Nombre; returns what CreaVista reports.
        Return (Datos.CreaVista(sql.ToString, "Nombre"))


    End Function

    Private Sub Refresco()

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Binds only on the first call; later changes come from CreaVista rather than rebinding.
        If Rejilla.DataSource Is Nothing Then
            Rejilla.DataSource = Datos.ObtenerDataTable
            'Traduzco
            Traductor.TraducirRejilla(Rejilla)

        End If

        'Refresco la rejilla
        Rejilla.Refresh()
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Empty or default until Save succeeds, because Codigo is set only in the save handler.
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


#End Region

    Private Sub TfrmBusquedaPoblacion_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The flag stops the TextChanged handler from running while Clear empties the box; the
        ' explicit call then shows the full list once.
        pSuspenderCrearVista = True
        txtDescripcion.Clear()
        pSuspenderCrearVista = False

        CrearVista()
    End Sub


    Private Sub bAñadirPoblacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As New FormsBase.TfrmPoblacion
        Dim Datos As BD.TablaBD_SQL
        If f.ShowDialog() = DialogResult.OK Then
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Rejilla.DataSource = Nothing
            Datos = New BD.TablaBD_SQL(BD.FuncionesBD.ConexionSQL, TablasAPP.JR.Tablas.Poblaciones.SQL_ListadoBusqueda(""))
            Refresco()
            CrearVista()
            Windows.Forms.Cursor.Current = Cursors.Default
        End If
    End Sub


    Private Sub Rejilla_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rejilla.DoubleClick
        SendKeys.Send("{F5}")

    End Sub

    Private Sub Rejilla_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Rejilla.KeyDown
        ' Marking the key as handled keeps the grid from acting on Enter itself, then the
        ' double-click path sends F5.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Rejilla_DoubleClick(Rejilla, New System.EventArgs())
        End If
    End Sub

End Class
