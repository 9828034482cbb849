''' <summary>
''' Progress window with no taskbar entry. The bar runs from 0 up to ValorMaximo, which is 100
''' unless it is changed.
''' </summary>
Public Class TfrmProgreso

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        Me.InitializeComponent()
        ' Crea el formulario centrado
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    Public Sub New(ByVal Titulo As String)

        ' Llamada necesaria para el diseñador.
        Me.InitializeComponent()
        Me.Text = Titulo
        Me.Prog.Valor = 0
        ' Crea el formulario centrado
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    ''' <summary>Crea el formulario de progreso centrado</summary>
    Public Sub New(ByVal Titulo As String, ByVal ValorMAX As Integer)

        ' Llamada necesaria para el diseñador.
        Me.InitializeComponent()
        ' Crea el formulario centrado
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = Titulo
        ' Set through the property, so the new limit lands on the bar before the value is reset to
        ' 0.
        Me.ValorMaximo = ValorMAX
        Me.Prog.Valor = 0
    End Sub
#Region "Habiltados temporalmente"

    ''' <summary>
    ''' Reads and writes straight through to the bar, so the form keeps no copy of the limit.
    ''' </summary>
    Public Property ValorMaximo() As Integer
        Get
            Return Prog.ValorMaximo
        End Get
        Set(ByVal Value As Integer)
            Prog.ValorMaximo = Value
        End Set
    End Property

    ''' <summary>
    ''' Delegates to the bar. Any stop at ValorMaximo is the control's own.
    ''' </summary>
    Public Sub Aumentar()
        Prog.Aumentar()
    End Sub

#End Region

End Class
