''' <summary>
''' Text-entry dialog: the constructor sets the caption, label, letter casing, optional numeric-only
''' input, maximum length and starting text, and the box gets focus on load. Accept (button or F5)
''' copies the box into Cadena and sets DialogResult OK only when the text is non-empty; cancel
''' (button or Escape) sets Cancel. Callers read or preset the value through TextoIntroducido.
''' </summary>
Public Class TfrmIntroTexto

    ''' <summary>
    ''' Backing field for TextoIntroducido, written on every accept attempt and by the property
    ''' setter.
    ''' </summary>
    Private Cadena As String

    Sub New(ByVal Titulo As String, ByVal Etiqueta As String, Optional ByVal Caracteres As CharacterCasing = CharacterCasing.Normal, Optional ByVal Importe As Boolean = False, Optional ByVal ValorIni As String = "", Optional ByVal Longitud As Integer = 0)
        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

        Me.Text = Titulo
        lTexto.Text = Etiqueta

        txtTexto.CharacterCasing = Caracteres

        If Importe Then
            txtTexto.Numeros = SoltaNix.Textbox3.TiposEntrada.Numeros
        End If

        ' Zero or a negative value leaves the box's existing MaxLength untouched.
        If Longitud > 0 Then
            txtTexto.MaxLength = Longitud
        End If

        txtTexto.Text = ValorIni

    End Sub

#Region " Rutinas "
    Private Sub Formulario_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RecuperaConfiguracion()
    End Sub

    Private Sub Formulario_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        GuardaConfiguracion()
    End Sub

    Private Sub Formulario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                ' Keys reuse the button handlers, so the same empty-text check applies.
                bAceptar_Click(sender, New EventArgs())
            Case Keys.Escape
                bCancelar_Click(sender, New EventArgs())
        End Select
    End Sub
#End Region

#Region " Botones "
    Private Sub txtTexto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub bAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bGuardar.Click
        ' Copied before the check, so an empty attempt still sets TextoIntroducido to "".
        Cadena = txtTexto.Text

        ' Comprobar que tenga un valor la caja de texto.
        If txtTexto.Text.Length = 0 Then
            Dialogo.AvisoTT(Me.Text, "El texto no puede estar vacio.", txtTexto, 1)
            txtTexto.Select()
        Else
            ' Only this path sets OK; for a dialog shown with ShowDialog, setting DialogResult
            ' closes it.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub bCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Public Property TextoIntroducido() As String
        Get
            Return Cadena
        End Get
        Set(ByVal Valor As String)
            Cadena = Valor

            txtTexto.Text = Cadena
        End Set
    End Property

#End Region

    Private Sub RecuperaConfiguracion()
        ' Runs from Load, so the text box has focus when the dialog opens.
        txtTexto.Select()
    End Sub

    Private Sub GuardaConfiguracion()

    End Sub
End Class
