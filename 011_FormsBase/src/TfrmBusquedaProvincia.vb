' Province lookup dialog that lets the user filter a grid of provinces by description and return
' the code of the chosen row. The constructor builds a table source over the province listing
' query, then loads the field structure and binds the grid. Each edit of the description box
' narrows the grid to rows whose Descripcion contains the typed text. When the form is shown, the
' box is cleared under a suspend flag so that only one filter is built. The save button returns
' the Codigo of the current grid row.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Text
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports Idiomas
Imports DevComponents.DotNetBar
Imports GallaLor
Imports ElreVo.BD
Imports System.Data.SqlClient
Imports TablasAPP

Public Class TfrmBusquedaProvincia
    Inherits TfrmGuardarCancelar

    Private Datos As TablaBD_SQL
    Private Campos() As TCAMPO
    Private MAXRegistros As Integer

    Private ColsAjustadas As Boolean = False

    Private MAXREG As Integer = 5000


    Private pCampo As String = "", pCampo2 As String = "", pCampo3 As String = ""
    Private pTexto As String = ""
    Private pFormCargado As Boolean = False
    ''' <summary>
    ''' When True, TextChanged skips CrearVista, so text set from code does not rebuild the filter
    ''' on every change.
    ''' </summary>
    Private pSuspenderCrearVista As Boolean = False


    Sub New(Optional ByVal NombreConex As SqlConnection = Nothing)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        MAXRegistros = 0
        ' Agregue aquí cualquier inicialización después de la llamada a InitializeComponent().
        Datos = New TablaBD_SQL(If(NombreConex, ConexionSQL), TablasAPP.JR.Tablas.Provincias.SQL_Listado)
        RecuperaConfiguracion()
    End Sub




    Private Sub TfrmBusquedaPoblacion_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        ' Rows.Count includes the fixed header row, so a value above 1 means at least one data row
        ' is present.
        If Rejilla.Rows.Count > 1 Then
            Codigo = Rejilla(Rejilla.Row, "Codigo").ToString
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Dialogo.Aviso(Me.Text, Traductor.ObtenerFrase("_NoRegistroSeleccionar"))
            ' Setting the ByRef Cancelar flag keeps the base form open after the warning.
            Cancelar = True
        End If
    End Sub

    Private Sub frmBusqueda1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub


    Private Sub TfrmBusqueda1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        GuardaConfiguracion()
    End Sub

    Private Sub txtTexto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescripcion.TextChanged
        If Not pSuspenderCrearVista Then
            CrearVista()
        End If
    End Sub
    Private Sub Rejilla_DoubleClick1(ByVal sender As Object, ByVal e As System.EventArgs)
        SendKeys.Send("{F5}")
    End Sub

    Private Sub Rejilla_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Rejilla_DoubleClick1(Rejilla, New System.EventArgs)
        End If
    End Sub


    Private Sub RecuperaConfiguracion()

        Me.Cursor = Cursors.WaitCursor

        AsignarIdioma = Globales.IdiomaAPP

        ' MAXRegistros is set to 0 in the constructor just before this runs, so the overload
        ' without a row limit is the one used here.
        If MAXRegistros = 0 Then
            Campos = Datos.ObtenerEstructura
        Else
            Campos = Datos.ObtenerEstructura(MAXRegistros)
        End If


        Traductor.TraducirCamposBD(Campos)
        txtDescripcion.Select()
        If pTexto.Length > 0 Then
            txtDescripcion.Text = pTexto
        End If

        pFormCargado = True

        Refresco()

        ' This only works after Refresco has bound the data source, because the Codigo column
        ' comes from the bound table. The column is hidden but still read by the save handler.
        Rejilla.Cols("Codigo").Visible = False

        Me.Cursor = Cursors.Default
    End Sub


    Private Sub GuardaConfiguracion()

    End Sub


    Private Function CrearVista() As Boolean
        Dim txtSelect As New StringBuilder
        ' Doubling single quotes keeps a typed apostrophe from closing the SQL literal. For
        ' example, O'Brien becomes Descripcion  Like '%O''Brien%'. Empty text gives '%%', which
        ' matches every row.
        txtSelect.Append("Descripcion" & "  Like '%" & txtDescripcion.Text.Replace("'", "''") & "%'")

        Return Datos.CreaVista(txtSelect.ToString, "Descripcion")
    End Function

    Private Sub Refresco()
        Me.Cursor = Cursors.WaitCursor
        ' The grid is bound only once. To rebind, a caller must first set DataSource to Nothing,
        ' as the add handler does.
        If Rejilla.DataSource Is Nothing Then
            Rejilla.DataSource = Datos.ObtenerDataTable()
            Traductor.TraducirRejilla(Rejilla)
        End If

        Rejilla.Refresh()
        Me.Cursor = Cursors.Default
    End Sub


    Overloads ReadOnly Property Identificador() As String
        Get
            ' Returns the Codigo stored by the save handler, so it is only meaningful after an OK
            ' close.
            Identificador = Codigo
        End Get

    End Property

    Overloads Property TituloVentana() As String
        Get
            TituloVentana = Me.Text
        End Get
        Set(ByVal Value As String)
            Me.Text = Value
        End Set
    End Property

    Private Sub TfrmBusquedaPoblacion_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Clearing the box would fire TextChanged, so the flag is raised to make the single
        ' explicit CrearVista call below the only filter build.
        pSuspenderCrearVista = True
        txtDescripcion.Clear()
        pSuspenderCrearVista = False
        CrearVista()
    End Sub


    Private Sub bAñadirPoblacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Mant As New TfrmPoblacion
        If Mant.ShowDialog = Windows.Forms.DialogResult.OK Then
            Cursor.Current = Cursors.WaitCursor
            ' Clearing DataSource makes Refresco bind the grid again to the newly created Datos.
            Rejilla.DataSource = Nothing
            Datos = New TablaBD_SQL(ConexionSQL, TablasAPP.JR.Tablas.Poblaciones.SQL_ListadoBusqueda(""))
            Refresco()
            CrearVista()
            Cursor.Current = Cursors.Default
        End If
        Mant.Dispose()
    End Sub


    Private Sub Rejilla_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rejilla.DoubleClick
        SendKeys.Send("{F5}")
    End Sub

    Private Sub Rejilla_KeyDown1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Rejilla.KeyDown
        ' Enter takes the same path as a double-click, which sends the F5 key.
        If e.KeyCode = Keys.Enter Then
            Rejilla_DoubleClick(Rejilla, New System.EventArgs)
        End If
    End Sub
End Class
