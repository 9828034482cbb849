''' <summary>
''' Help pop-up shown by TextBoxFoco2 and ComboBoxFoco2 under the control that has focus: the help
''' text and the search (F1), add (F2) and modify (F3) buttons the control allows.
''' </summary>
Public Class frmInfoAyuda

    Public Event BotonBuscarPulsado()
    Public Event BotonAñadirPulsado()
    Public Event BotonModificarPulsado()

    Private pActivar As Boolean = True

    Public Sub New(ByVal texto As String, ByVal buscar As Boolean, ByVal nuevo As Boolean, ByVal modificar As Boolean)
        InitializeComponent()
        Me.lTexto.Text = texto
        Me.bBuscar.Visible = buscar
        Me.bAñadir.Visible = nuevo
        Me.bModificar.Visible = modificar
    End Sub

    ''' <summary>
    ''' Shows the pop-up just below owner; with activar False the owner's form keeps the focus.
    ''' </summary>
    Public Overloads Sub Show(ByVal owner As Control, ByVal activar As Boolean)
        pActivar = activar
        Me.Location = owner.PointToScreen(New Point(0, owner.Height))
        Me.Show()
    End Sub

    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return Not pActivar
        End Get
    End Property

    Private Sub bBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bBuscar.Click
        RaiseEvent BotonBuscarPulsado()
    End Sub

    Private Sub bAñadir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bAñadir.Click
        RaiseEvent BotonAñadirPulsado()
    End Sub

    Private Sub bModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bModificar.Click
        RaiseEvent BotonModificarPulsado()
    End Sub
End Class
