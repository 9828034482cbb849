''' <summary>
''' Province record (Provincias): new with New(), view and modify with New(Codigo). Codigo holds the
''' saved code after OK.
''' </summary>
Public Class TfrmProvincia
    Dim DATOS As New TablasAPP.JR.Tablas.Provincias

    Public Sub New()
        InitializeComponent()
        AsignarIdioma = Globales.IdiomaAPP
        Me.Accion = enums.Accion.Alta
        ' Placeholder of MaxLength asterisks until saving assigns the real code.
        Me.txtCodProvincia.Text = "*".PadLeft(Me.txtCodProvincia.MaxLength, "*"c)
        Me.txtCodProvincia.Enabled = False
        Me.txtDescripcion.Select()
        DatosModificados = False
    End Sub

    Public Sub New(ByVal Codigo As String)
        InitializeComponent()
        AsignarIdioma = Globales.IdiomaAPP
        Me.Accion = enums.Accion.Modificacion
        DATOS.BuscarPorCP(Codigo)
        Me.txtCodProvincia.Enabled = False
        PonerDatos()
        Me.txtDescripcion.Select()
        DatosModificados = False
    End Sub

    ''' <summary>
    ''' Opens the province search and returns the chosen code, or "" when it is cancelled.
    ''' </summary>
    Public Shared Function Buscar() As String
        Using frm As New TfrmBusquedaProvincia
            If frm.ShowDialog() = DialogResult.OK Then
                Return frm.Codigo
            End If
        End Using
        Return ""
    End Function

    Private Sub TfrmProvincia_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        If Me.Accion = enums.Accion.Alta Then
            Me.txtCodProvincia.Text = DATOS.SiguienteCod(CType(Me.txtCodProvincia.MaxLength, Int16))
            DATOS.NuevoRegistro()
        Else
            DATOS.ModificarRegistro()
        End If
        AsignarDatos()
        Codigo = txtCodProvincia.Text
        If Me.Accion = enums.Accion.Alta Then
            DATOS.AñadirRegistro()
            DATOS.GuardarNuevos()
        Else
            DATOS.GuardarModificaciones()
        End If
    End Sub

    Private Sub AsignarDatos()
        DATOS.CodProvincia = Me.txtCodProvincia.Text
        DATOS.Descripcion = Me.txtDescripcion.Text
        DATOS.Letras = Me.txtLetras.Text
    End Sub

    Private Sub PonerDatos()
        Me.txtCodProvincia.Text = DATOS.CodProvincia
        Me.txtDescripcion.Text = DATOS.Descripcion
        Me.txtLetras.Text = DATOS.Letras
    End Sub
End Class
