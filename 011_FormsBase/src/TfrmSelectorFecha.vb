''' <summary>
''' Calendar dialog that opens on a single day, either today or the given date. On save it records
''' the calendar's selection start in FechaSeleccionada.
''' </summary>
Public Class TfrmSelectorFecha

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Fecha.SelectionStart = Today
        Fecha.SelectionEnd = Today
    End Sub


    Public Sub New(ByVal Fecha As Date, Optional ByVal Texto As String = "")
        ' Llamada necesaria para el diseñador.
        Me.InitializeComponent()

        ' An empty text keeps the designer's title.
        If Texto.Length > 0 Then
            Me.Text = Texto
        End If

        ' Start and end are set to the same date, so exactly one day is selected.
        Me.Fecha.SelectionStart = Fecha
        Me.Fecha.SelectionEnd = Fecha
    End Sub

    Dim pFechaSel As Date
    ReadOnly Property FechaSeleccionada() As Date
        Get
            Return pFechaSel
        End Get
    End Property

    Private Sub TfrmSelectorFecha_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        pFechaSel = Fecha.SelectionStart
    End Sub

    Private Sub TfrmSelectorFecha_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sizes the form to the calendar's width plus 18 pixels.
        Me.Width = Fecha.Width + 18
    End Sub
End Class
