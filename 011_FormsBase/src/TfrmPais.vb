''' <summary>
''' Form for adding or editing one country record, with every read and write going through the DATOS
''' object. The parameterless constructor opens in add mode with a placeholder code, while the
''' constructor taking a code opens in edit mode, looks that code up and copies the record into the
''' text boxes. On save, add mode generates the code and follows the NuevoRegistro, AñadirRegistro,
''' GuardarNuevos sequence, while edit mode follows ModificarRegistro and GuardarModificaciones.
''' </summary>
Public Class TfrmPais
    Dim DATOS As New TablasAPP.JR.Tablas.Paises

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        AsignarIdioma = Globales.IdiomaAPP


        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.Accion = enums.Accion.Alta
        RecuperaConfiguracion()

        ' Fills the code box with asterisks up to its MaxLength (for example, MaxLength 3 gives
        ' "***"), because the real code is only generated when saving.
        Me.txtCodProvincia.Text = "*".PadLeft(Me.txtCodProvincia.MaxLength, "*"c)
        Me.txtCodProvincia.Enabled = False
        Me.txtDescripcion.Select()
        DatosModificados = False
    End Sub
    Public Sub New(ByVal Codigo As String)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        AsignarIdioma = Globales.IdiomaAPP

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.Accion = enums.Accion.Modificacion
        RecuperaConfiguracion()
        ' The lookup must run before PonerDatos, which copies whatever DATOS then holds into the
        ' text boxes.
        DATOS.BuscarPorCP(Codigo)
        Me.txtCodProvincia.Enabled = False
        PonerDatos()
        Me.txtDescripcion.Select()
        DatosModificados = False
    End Sub

    Private Sub Formulario_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub Formulario_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Guardar configuración
        GuardaConfiguracion()
    End Sub

    Private Sub Formulario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
        End Select
    End Sub

    Private Sub Formulario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub
    Private Sub frmCliente_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        If Me.Accion = enums.Accion.Alta Then
            ' The new code's width is the code box's MaxLength, and it must be set before
            ' AsignarDatos copies this box into CodPais.
            Me.txtCodProvincia.Text = DATOS.SiguienteCod(CType(Me.txtCodProvincia.MaxLength, Int16))
            DATOS.NuevoRegistro()
        Else
            DATOS.ModificarRegistro()
        End If
        ' Runs after NuevoRegistro or ModificarRegistro, so the form values go into the record
        ' those calls prepared.
        AsignarDatos()
        Codigo = txtCodProvincia.Text
        If Me.Accion = enums.Accion.Alta Then
            DATOS.AñadirRegistro()
            DATOS.GuardarNuevos()
        Else
            DATOS.GuardarModificaciones()
        End If
    End Sub
#Region "Configuracion"
    Private Sub RecuperaConfiguracion()
    End Sub
    Private Sub GuardaConfiguracion()
    End Sub
#End Region

    Private Sub AsignarDatos()
        ' Inverse of PonerDatos, copying the four text boxes back into the DATOS fields.
        DATOS.CodPais = Me.txtCodProvincia.Text
        DATOS.Letras = Me.txtLetras.Text
        DATOS.Nombre = Me.txtDescripcion.Text
        DATOS.PrefijoTelefonico = Me.txtPrefijo.Text
    End Sub
    Private Sub PonerDatos()
        Me.txtCodProvincia.Text = DATOS.CodPais
        Me.txtLetras.Text = DATOS.Letras
        Me.txtDescripcion.Text = DATOS.Nombre
        Me.txtPrefijo.Text = DATOS.PrefijoTelefonico
    End Sub
End Class
