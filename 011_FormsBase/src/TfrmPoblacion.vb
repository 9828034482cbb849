' Edits one town record, either creating a new one or changing an existing one, and keeps it in a
' single Poblaciones entity. The constructor that is used sets the mode: the parameterless one
' starts a new entry, and the one taking a code loads that record and copies it into the controls
' through PonerDatos. On save, AsignarDatos copies the controls back into the entity before it is
' stored. On cancel, the user is asked to confirm only if data changed. The province is held as a
' code in the Tag of txtProvincia, read and written through the Provincia property.
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Drawing.Text

Public Class TfrmPoblacion
    Inherits TfrmGuardarCancelar

    'Entidad a la que maneja, asociada a la BD
    Private DATOS As New TablasAPP.JR.Tablas.Poblaciones






#Region "Constructores"

    Public Sub New()
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

        Me.AsignarIdioma = FormsBase.Globales.IdiomaAPP

        Me.Accion = FormsBase.enums.Accion.Alta
        Me.Text = Me.Text

        ' Fills the code box with asterisks up to MaxLength, so MaxLength 5 shows "*****", until
        ' the real code is generated on save.
        txtCodPoblacion.Text = "*".PadLeft(txtCodPoblacion.MaxLength, "*"c)
        txtCodPoblacion.Enabled = False
        txtNombre.Select()

        ' Cleared last, so the values set above do not mark the form as modified.
        DatosModificados = False

    End Sub


    Public Sub New(ByVal Codigo As String)
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

        Me.AsignarIdioma = FormsBase.Globales.IdiomaAPP

        Me.Accion = FormsBase.enums.Accion.Modificacion
        ' The record must be loaded into DATOS before PonerDatos reads its fields.
        DATOS.BuscarPorCP(Codigo)
        Me.Text = Me.Text
        txtCodPoblacion.Enabled = False

        PonerDatos()

        txtNombre.Select()

        DatosModificados = False

    End Sub

#End Region

#Region "Eventos formulario"

    Private Sub Formulario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RecuperaConfiguracion()
    End Sub

    Private Sub Formulario_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        GuardaConfiguracion()
    End Sub

    Private Sub Formulario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode

        End Select
    End Sub

    Private Sub Formulario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub

    ''' <summary>
    ''' Setting Cancelar to True answers the base form's event; here that happens only when data
    ''' changed and the user answers No.
    ''' </summary>
    Private Sub TfrmFichaCliente_BotonCancelarPulsado(ByRef Cancelar As Boolean) Handles MyBase.BotonCancelarPulsado
        If Accion = enums.Accion.Modificacion Then
            If DatosModificados Then
                If Dialogo.Pregunta("Confirmar", "Los datos han sido modificados, si continua perderá las modificaciones realizadas" & Chr(13) & Chr(10) & _
                                                "¿ Desea continuar y cerrar la ventana ?") = System.Windows.Forms.DialogResult.No Then
                    Cancelar = True
                End If
            End If
        Else
            If Accion = enums.Accion.Alta Then
                If DatosModificados Then
                    If Dialogo.Pregunta("Confirmar", "Si continua, los datos del nuevo registro no se guardarán" & Chr(13) & Chr(10) & "¿ Desea continuar y cerrar la ventana ?") = _
                                        Windows.Forms.DialogResult.No Then
                        Cancelar = True
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub frmCliente_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles MyBase.BotonGuardarPulsado
        If Accion = enums.Accion.Alta Then
            ' The code is generated only at save time, with the box's MaxLength passed as the
            ' length argument.
            txtCodPoblacion.Text = DATOS.SiguienteCod(Convert.ToInt16(txtCodPoblacion.MaxLength))
            DATOS.NuevoRegistro()
        Else
            DATOS.ModificarRegistro()
        End If
        ' Runs after NuevoRegistro or ModificarRegistro, so the control values go into the record
        ' those calls just prepared; Codigo then takes the final code.
        AsignarDatos()
        Codigo = txtCodPoblacion.Text
        If Accion = enums.Accion.Alta Then
            ' A new record is added before GuardarNuevos; an edited one only needs
            ' GuardarModificaciones.
            DATOS.AñadirRegistro()
            DATOS.GuardarNuevos()
        Else
            DATOS.GuardarModificaciones()
        End If
    End Sub

    Private Sub RecuperaConfiguracion()

    End Sub

    Private Sub GuardaConfiguracion()

    End Sub

#End Region

#Region "Asignar datos a la entidad / controles"

    Private Sub AsignarDatos()
        DATOS.CodPoblacion = txtCodPoblacion.Text
        DATOS.Poblacion = txtNombre.Text
        'BUSQUEDA CONTROL
        DATOS.CodProvincia = Provincia 'Tag del control
        'FIN BUSQUEDA CONTROL
        DATOS.CodigoPostal = txtCodigoPostal.Text
    End Sub

    Private Sub PonerDatos()
        txtCodPoblacion.Text = DATOS.CodPoblacion
        txtNombre.Text = DATOS.Poblacion
        'BUSQUEDA CONTROL
        Provincia = DATOS.CodProvincia 'Tag del control
        'FIN BUSQUEDA CONTROL
        txtCodigoPostal.Text = DATOS.CodigoPostal



    End Sub

#End Region


    ''' <summary>
    ''' The getter returns the Tag as text, or "" when no province is set. The setter looks the code
    ''' up and shows its description; if the code is unknown, both the text and the Tag are cleared.
    ''' </summary>
    Private Property Provincia() As String
        Get
            'Asigna en el registro el valor del control
            'De momento esto de momento tanto para controles de busqueda como para el resto
            If Not txtProvincia.Tag Is Nothing Then
                Return txtProvincia.Tag.ToString
            Else
                Return ""
            End If
        End Get
        Set(ByVal Valor As String)
            'Asigna al control de busqueda el valor recibido y el texto al textBox correspondiente

            Dim Reg As New TablasAPP.JR.Tablas.Provincias

            If Reg.BuscarPorCP(Valor) Then
                txtProvincia.Text = Reg.Descripcion
                txtProvincia.Tag = Reg.CodProvincia
            Else
                txtProvincia.Text = ""
                txtProvincia.Tag = Nothing
            End If
        End Set
    End Property

    Private Sub txtProvincia_ButtonCustomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProvincia.ButtonCustomClick
        Dim CodProv As String = TfrmProvincia.Buscar
        ' An empty result leaves the current province unchanged.
        If CodProv.Length > 0 Then
            Provincia = CodProv
        End If
    End Sub


    Private Sub txtProvincia_ButtonCustom2Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProvincia.ButtonCustom2Click
        Dim frm As New TfrmProvincia
        ' The chosen code is taken only when the dialog closes with OK; the form is disposed
        ' either way.
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Provincia = frm.Codigo
        End If
        frm.Dispose()
    End Sub


End Class
