''' <summary>
''' Base of the windows that only close: a bottom panel (Panel1) with Cerrar, and Esc closes too.
''' </summary>
Public Class TfrmCerrarSolo

    ''' <summary>Shows or hides the bottom panel with Cerrar.</summary>
    Public Property MostrarPanelInferior As Boolean
        Get
            Return Panel1.Visible
        End Get
        Set(ByVal value As Boolean)
            Panel1.Visible = value
        End Set
    End Property

    Private Sub bCerrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bCerrar.Click
        Me.Close()
    End Sub

    Private Sub TfrmCerrarSolo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
