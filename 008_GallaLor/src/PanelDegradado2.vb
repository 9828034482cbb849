Imports System.Drawing.Drawing2D

''' <summary>
''' Panel whose background is a gradient from ColorInicial to ColorFinal along Orientacion while
''' PintarDegradado is set; otherwise it paints like a plain panel.
''' </summary>
Public Class PanelDegradado2

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' ResizeRedraw repaints the whole client area on every resize. Without it, only newly
        ' exposed strips would repaint, and the gradient would keep bands drawn for the old size.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    Private _ColorInicial As Color = Color.White
    Private _ColorFinal As Color = Color.Lavender
    Private _Orientacion As LinearGradientMode = LinearGradientMode.Vertical
    Private _PintarDegradado As Boolean = True

    Public Property ColorInicial() As Color
        Get
            Return _ColorInicial
        End Get
        Set(ByVal Value As Color)
            _ColorInicial = Value
            ' Each setter invalidates the panel, so a change in the designer or at run time
            ' repaints the gradient at once.
            Me.Invalidate()
        End Set
    End Property

    Public Property ColorFinal() As Color
        Get
            Return _ColorFinal
        End Get
        Set(ByVal Value As Color)
            _ColorFinal = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Orientacion() As LinearGradientMode
        Get
            Return _Orientacion
        End Get
        Set(ByVal Value As LinearGradientMode)
            _Orientacion = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property PintarDegradado() As Boolean
        Get
            Return _PintarDegradado
        End Get
        Set(ByVal Value As Boolean)
            _PintarDegradado = Value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' LinearGradientBrush throws on an empty rectangle, so a panel with zero width or height
        ' falls back to the base painting, the same as when the gradient is turned off.
        If Not _PintarDegradado OrElse Me.Width <= 0 OrElse Me.Height <= 0 Then
            MyBase.OnPaintBackground(e)
            Return
        End If
        ' A brush is built from the current fields on each paint, and Using disposes it straight
        ' after the fill.
        Using Brocha As New LinearGradientBrush(Me.ClientRectangle, _ColorInicial, _ColorFinal, _Orientacion)
            e.Graphics.FillRectangle(Brocha, Me.ClientRectangle)
        End Using
    End Sub
End Class
