' Shows a titled message in a label and closes when the button is clicked, with the button caption
' translated into the application language.
Imports Idiomas

Public Class frmAviso

    Public Sub New(ByVal Titulo As String, ByVal Texto As String)
        InitializeComponent()
        Me.Text = Titulo
        lTexto.Text = Texto
        Dim _Idioma As New Idiomas.Formularios(Globales.IdiomaAPP)
        ' The caption set in the designer is the lookup key, so this only works after
        ' InitializeComponent has created the button.
        Me.bAceptar.Text = _Idioma.ObtenerCadena(Me.bAceptar.Text)
    End Sub

    Private Sub bAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAceptar.Click
        Me.Close()
    End Sub

End Class
