' Lets the user create or edit one family record of a given type, held in DATOS. The one-argument
' constructor opens the form in Alta mode for a new record; the two-argument constructor loads an
' existing record by code and opens it in Modificacion mode. On save, the form checks for empty
' fields, copies the controls into DATOS, and commits the record as new or as modified. On cancel,
' it asks for confirmation only when the data has changed.
Option Explicit On
Imports TablasAPP.JR.Tablas
Public Class TfrmFamilia
  Inherits TfrmGuardarCancelar

  ''' <summary>
  ''' The single record that both constructors and the save handler read and write.
  ''' </summary>
  Private DATOS As New Familias
  Private pAccion As enums.Accion = enums.Accion.Ninguna

  Private pTipo As String

  Public Sub New(ByVal TipoFam As String)
    ' Llamada necesaria para el diseñador.
    InitializeComponent()
    Me.AsignarIdioma = Globales.IdiomaAPP
    Me.pAccion = enums.Accion.Alta
    Me.pTipo = TipoFam
    ' The code is unknown until save, so the box shows asterisks up to its MaxLength. For example,
    ' a MaxLength of 4 shows "****".
    Me.txtCodigo.Text = "*".PadLeft(Me.txtCodigo.MaxLength, "*"c)
    Me.txtCodigo.Enabled = False
    Me.txtDescripcion.Select()
    ' Reset last, after the controls are set up, so that only later edits trigger the cancel
    ' confirmation.
    Me.DatosModificados = False

  End Sub

  Public Sub New(ByVal Codigo As String, ByVal TipoFam As String)
    ' Llamada necesaria para el diseñador.
    InitializeComponent()
    Me.AsignarIdioma = Globales.IdiomaAPP
    Me.pAccion = enums.Accion.Modificacion
    DATOS.BuscarPorCP(Codigo)
    ' The type is taken from the loaded record.
    pTipo = DATOS.Tipo
    Me.Text &= " - [Consultar/Modificar]"
    Me.txtCodigo.Enabled = False
    Me.PonerDatos()
    Me.txtDescripcion.Select()
    Me.DatosModificados = False
  End Sub

  Private Sub Formulario_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.RecuperaConfiguracion()
  End Sub

  Private Sub Formulario_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    Me.GuardaConfiguracion()
  End Sub

  Private Sub Formulario_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    Select Case e.KeyCode
    End Select
  End Sub

  Private Sub Formulario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
  End Sub

  ''' <summary>
  ''' Setting Cancelar to True keeps the window open. That happens only when data changed and the
  ''' user answers No.
  ''' </summary>
  Private Sub TfrmFichaCliente_BotonCancelarPulsado(ByRef Cancelar As Boolean) Handles MyBase.BotonCancelarPulsado
    If Me.pAccion = enums.Accion.Modificacion Then
      If Me.DatosModificados Then
        If Dialogo.Pregunta("Confirmar", "Los datos han sido modificados, si continua perderá las modificaciones realizadas" & ControlChars.NewLine & _
                            "¿ Desea continuar y cerrar la ventana ?") = Windows.Forms.DialogResult.No Then
          Cancelar = True
        End If
      End If
    ElseIf Me.pAccion = enums.Accion.Alta Then
      If Me.DatosModificados Then
        If Dialogo.Pregunta("Confirmar", "Si continua, los datos del nuevo registro no se guardarán" & ControlChars.NewLine & _
                                          "¿ Desea continuar y cerrar la ventana ?") = Windows.Forms.DialogResult.No Then
          Cancelar = True
        End If
      End If
    End If
  End Sub

  Private Sub frmCliente_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles MyBase.BotonGuardarPulsado
    ' If validation fails, the save is cancelled before DATOS is touched.
    If Not Me.ComprobarCamposVacios(Me.FichaGenerales, Me.PaginaGenerales, Me.Fichas) Then
      Cancelar = True
      Exit Sub
    End If
    If Me.pAccion = enums.Accion.Alta Then
      ' The next code is sized to the code box's MaxLength and is assigned before AsignarDatos, so
      ' the new record stores it.
      Me.txtCodigo.Text = DATOS.SiguienteCod(Convert.ToInt16(Me.txtCodigo.MaxLength))
      DATOS.NuevoRegistro()
    Else
      DATOS.ModificarRegistro()
    End If
    ' AsignarDatos runs after NuevoRegistro or ModificarRegistro and before the record is added or
    ' saved.
    Me.AsignarDatos()
    Me.Codigo = Me.txtCodigo.Text
    If Me.pAccion = enums.Accion.Alta Then
      'Si hacemos un NuevoRegistro, entonces hay que Añadirlo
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

  ''' <summary>
  ''' Copies the form into DATOS. The type always comes from pTipo, not from a control.
  ''' </summary>
  Private Sub AsignarDatos()
    DATOS.CodFamilia = Me.txtCodigo.Text
    DATOS.Descripcion = Me.txtDescripcion.Text
    DATOS.Tipo = Me.pTipo
  End Sub

  Private Sub PonerDatos()
    Me.txtCodigo.Text = DATOS.CodFamilia
    Me.txtDescripcion.Text = DATOS.Descripcion
  End Sub

End Class
