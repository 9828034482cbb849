''' <summary>
''' Shows the given scanner source names in a list so the user can pick one, which EscanerSel
''' returns afterwards. The first name is preselected, and an empty list turns saving off.
''' Double-click or Enter simulates an F5 keystroke, but only while saving is allowed.
''' </summary>
Public Class TfrmSeleccionScanner
    Public pEscanner As String = ""
    Public ReadOnly Property EscanerSel() As String
        Get
            Return pEscanner
        End Get
    End Property

    Public Sub New(ByVal Fuentes() As String)

        ' Llamada necesaria para el diseñador.
        Me.InitializeComponent()
        Me.AsignarIdioma = IdiomaAPP
        Me.lScanner.DataSource = Fuentes
        If Me.lScanner.Items.Count > 0 Then
            Me.lScanner.SelectedIndex = 0
        End If
        Me.lScanner.Select()
        ' With no sources there is nothing to pick, so saving is disabled; the double-click and
        ' Enter handlers check this same flag.
        If lScanner.Items.Count = 0 Then
            Me.PermitirGuardar = False
        End If

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
    End Sub

    Private Sub TfrmSeleccionScanner_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        ' The name is copied here so it outlives the list; until this runs, EscanerSel returns an
        ' empty string.
        Me.pEscanner = Me.lScanner.SelectedItem.ToString
    End Sub

    Private Sub TfrmSeleccionScanner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.AsignarIdioma = IdiomaAPP
    End Sub

    Private Sub lScanner_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lScanner.DoubleClick
        If Me.PermitirGuardar Then
            SendKeys.Send("{F5}")
        End If
    End Sub

    Private Sub lScanner_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lScanner.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Me.PermitirGuardar Then
                SendKeys.Send("{F5}")
            End If
        End If
    End Sub
End Class
