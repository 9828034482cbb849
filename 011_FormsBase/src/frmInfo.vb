' Shows a titled text in a label and closes on the button click, with the button caption
' translated into the application language.
Imports Idiomas


Public Class frmInfo

    Public Sub New(ByVal Titulo As String, ByVal Texto As String)
        InitializeComponent()
        Me.Text = Titulo
        lTexto.Text = Texto
        Dim _Idioma As New Idiomas.Formularios(Globales.IdiomaAPP)
        Me.bAceptar.Text = _Idioma.ObtenerCadena(Me.bAceptar.Text)
    End Sub

    Private Sub bAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAceptar.Click
        ' Closing ends the form; the constructor stores no result for the caller to read.
        Me.Close()
    End Sub

End Class
