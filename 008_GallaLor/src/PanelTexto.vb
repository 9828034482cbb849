''' <summary>
''' Paints a string with a stacked drop shadow on the control's surface. Each of the four appearance
''' properties stores its value and invalidates the control, which raises Paint. The Paint handler
''' calls Block at the top-left corner, and Block draws the shadow copies first and the text over
''' them, so changing any property redraws the whole label.
''' </summary>
Public Class PanelTexto

    ''' <summary>
    ''' Runs the parameterless constructor first, then registers the control with the supplied
    ''' container.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Requerido para la compatibilidad con el Diseñador de Windows Forms
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private _Texto As String = "PanelTexto"
    Private _ColorTexto As Color = Color.Navy
    Private _ColorSombra As Color = Color.LightGray
    Private _FuenteTexto As Font = New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)

    Public Property Texto() As String
        Get
            Return _Texto
        End Get
        Set(ByVal Value As String)
            _Texto = Value
            ' Invalidate schedules a repaint through PanelTexto_Paint; the other three setters do
            ' the same.
            Me.Invalidate()
        End Set
    End Property

    Public Property FuenteTexto() As Font
        Get
            Return _FuenteTexto
        End Get
        Set(ByVal Value As Font)
            _FuenteTexto = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property ColorTexto() As Color
        Get
            Return _ColorTexto
        End Get
        Set(ByVal Value As Color)
            _ColorTexto = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property ColorSombra() As Color
        Get
            Return _ColorSombra
        End Get
        Set(ByVal Value As Color)
            _ColorSombra = Value
            Me.Invalidate()
        End Set
    End Property

    Private Sub PanelTexto_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Block(New Point(0, 0), e.Graphics)
    End Sub

    Private Sub Block(ByVal Pos As Point, ByRef Grafico As Graphics)
        Dim sizefont As SizeF = Grafico.MeasureString(_Texto, _FuenteTexto)
        Dim x As Single = Pos.X
        Dim y As Single = Pos.Y
        Dim i As Integer
        Using BrochaSombra As New SolidBrush(_ColorSombra)
            ' With i going 3, 2, 1, 0 the shadow copies land at (x-3, y+3) through (x, y), so from
            ' the origin the shadow spreads up to 3 pixels left and down, and the i = 0 copy sits
            ' exactly under the text.
            For i = 3 To 0 Step -1
                Grafico.DrawString(Texto, _FuenteTexto, BrochaSombra, (x - (i)), (y + (i)))
            Next
        End Using
        ' Drawn after the shadow loop so the text covers the shadow copies; each Using disposes
        ' its brush once its pass ends.
        Using BrochaTexto As New SolidBrush(_ColorTexto)
            Grafico.DrawString(Texto, _FuenteTexto, BrochaTexto, (x), (y))
        End Using
    End Sub
End Class
