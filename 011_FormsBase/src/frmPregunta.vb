Imports Idiomas

''' <summary>
''' Yes/No question box; ShowDialog returns Yes or No. SiPorDefecto makes Si the button that Enter
''' presses (otherwise No); Esc always answers No.
''' </summary>
Public Class frmPregunta

    Public Sub New(ByVal Titulo As String, ByVal Texto As String, ByVal SiPorDefecto As Boolean)
        InitializeComponent()
        Me.Text = Titulo
        lTexto.Text = Texto
        Me.PictureBox1.Image = SystemIcons.Question.ToBitmap()
        Dim _Idioma As New Idiomas.Formularios(Globales.IdiomaAPP)
        ' The designer texts "Si" and "No" are the lookup keys, so this must run after InitializeComponent.
        Me.bSi.Text = _Idioma.ObtenerCadena(Me.bSi.Text)
        Me.bNo.Text = _Idioma.ObtenerCadena(Me.bNo.Text)
        If SiPorDefecto Then
            Me.AcceptButton = Me.bSi
        Else
            Me.AcceptButton = Me.bNo
        End If
        Me.ActiveControl = DirectCast(Me.AcceptButton, Control)
    End Sub

End Class
