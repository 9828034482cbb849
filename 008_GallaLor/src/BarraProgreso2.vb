' Draws a progress bar inside a user control: a panel is filled from its left edge with a gradient
' rectangle whose width follows Valor as a share of MAX, and a label centred on the panel shows
' that percentage. Changes to the value, maximum, background or panel size go through Refresco,
' which computes the percentage, then the bar length, then the label text, and repaints. The
' gradient brush is shared state: it is disposed and rebuilt when the colours or panel size
' change, and Paint draws with whichever brush is current.
Option Explicit On 
Option Strict On

Public Class BarraProgreso2

    ''' <summary>
    ''' The brush is built only after InitializeComponent, because it needs the panel's size; resize
    ''' events raised during initialization find no brush and skip rebuilding it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        ' Inicializo el pincel de degradado
        Gradiente = New Drawing2D.LinearGradientBrush(New Point(0, 0), _
            New Point(Panel.Width, Panel.Height), Color1, Color2)

    End Sub

    ' Creo las variables que almacenaràn los colores
    Private pColor1 As Color = Color.LightBlue
    Private pColor2 As Color = Color.Navy

    ' Tamaño màximo
    Private pMAX As Integer = 100

    ' El valor actual
    Private pValor As Integer = 0

    ' El pincel de degradado
    Private Gradiente As System.Drawing.Drawing2D.LinearGradientBrush

    ' Largo de la barra de progreso
    Private Largo As Integer = 0

    ' El porcentaje
    Private pPorcentaje As Integer = 0

    ''' <summary>
    ''' Changing either colour disposes the old brush, builds a new one along the current panel
    ''' diagonal from Color1 to Color2, and repaints so the bar shows the new colours at once.
    ''' </summary>
    Public Property Color1() As Color
        Get
            Return Me.pColor1
        End Get
        Set(ByVal Value As Color)
            Me.pColor1 = Value

            ' Vacío el objeto LinearGradientBrush
            If Me.Gradiente IsNot Nothing Then Me.Gradiente.Dispose()
            Me.Gradiente = Nothing

            ' Lo Creo de nuevo con los colores actualizados
            Me.Gradiente = New Drawing2D.LinearGradientBrush(New Point(0, 0), _
            New Point(Panel.Width, Panel.Height), pColor1, pColor2)

            ' Refresco el panel
            Me.Panel.Refresh()
        End Set
    End Property

    Public Property Color2() As Color
        Get
            Return Me.pColor2
        End Get
        Set(ByVal Value As Color)
            Me.pColor2 = Value
            ' Vacío el objeto LinearGradientBrush
            If Me.Gradiente IsNot Nothing Then Me.Gradiente.Dispose()
            Me.Gradiente = Nothing
            ' Lo Creo de nuevo con los colores actualizados
            Me.Gradiente = New Drawing2D.LinearGradientBrush(New Point(0, 0), _
            New Point(Panel.Width, Panel.Height), pColor1, pColor2)
            ' Refresco el panel
            Me.Panel.Refresh()
        End Set
    End Property

    Public Property ColorFondo() As Color
        Get
            Return Panel.BackColor
        End Get
        Set(ByVal Value As Color)
            Panel.BackColor = Value
            Me.BackColor = Value
            Me.Refresco()
        End Set
    End Property

    Public Property Borde() As BorderStyle
        Get
            Return Panel.BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            Panel.BorderStyle = Value
        End Set
    End Property

    Public Property MAX() As Integer
        Get
            Return Me.pMAX
        End Get
        Set(ByVal Value As Integer)
            Me.pMAX = Value
            Me.Refresco()
        End Set
    End Property

    ''' <summary>
    ''' Values above MAX are ignored and the bar keeps its previous value. A lower value first runs
    ''' Reset, so the longer old bar is painted over before the shorter one is drawn.
    ''' </summary>
    Public Property Valor() As Integer
        Get
            Return Me.pValor
        End Get
        Set(ByVal Value As Integer)
            If Value < Me.pValor Then Me.Reset()
            If Value < Me.pMAX + 1 Then
                Me.pValor = Value
                Me.Refresco()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Updated only by Refresco, so it reflects the last value and maximum that went through a
    ''' setter.
    ''' </summary>
    Public ReadOnly Property Porcentaje() As Integer
        Get
            Return Me.pPorcentaje
        End Get
    End Property

    Public Property FuentePorcenjatje() As Font
        Get
            Return lp.Font
        End Get
        Set(ByVal Value As Font)
            lp.Font = Value
            ' Calls the size handler directly so the label is re-centred after its font changes.
            Me.Panel_SizeChanged(New Object, New EventArgs)
        End Set
    End Property

    Public Property MostrarPorcentaje() As Boolean
        Get
            Return lp.Visible
        End Get
        Set(ByVal Value As Boolean)
            lp.Visible = Value
        End Set
    End Property

    Public Property ColorPorcentaje() As Color
        Get
            Return lp.ForeColor
        End Get
        Set(ByVal Value As Color)
            lp.ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills only the first Largo pixels of the panel; the rest keeps the panel's background
    ''' colour.
    ''' </summary>
    Private Sub Panel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
    Handles Panel.Paint
        e.Graphics.FillRectangle(Me.Gradiente, New RectangleF(0, 0, Me.Largo, Me.Panel.Height))
    End Sub

    Private Sub Panel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel.Resize
        ' The brush is rebuilt only when one exists and the panel has some width or height, so the
        ' gradient's start and end points are not the same.
        If Me.Gradiente IsNot Nothing AndAlso (Me.Panel.Width > 0 OrElse Me.Panel.Height > 0) Then
            Me.Gradiente.Dispose()
            Me.Gradiente = New Drawing2D.LinearGradientBrush(New Point(0, 0), _
                New Point(Me.Panel.Width, Me.Panel.Height), Me.pColor1, Me.pColor2)
        End If
        Me.Refresco()
    End Sub

    Private Sub Panel_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel.SizeChanged
        ' With a 200 by 20 panel and a 40 by 13 label, Left = 100 - 20 - 1 = 79 and Top = 10 - 6.5
        ' - 1 = 2.5, which Convert.ToInt32 rounds to the even 2.
        lp.Left = Convert.ToInt32((Me.Panel.Width / 2) - (lp.Width / 2) - 1)
        lp.Top = Convert.ToInt32((Me.Panel.Height / 2) - (lp.Height / 2) - 1)
    End Sub

    Private Sub CalculaPorcentaje()
        ' The Long cast keeps pValor * 100 from overflowing Integer; the / operator yields a
        ' Double that Convert.ToInt32 rounds to nearest, halves to even. Valor 37 and MAX 80 give
        ' 3700 / 80 = 46.25, so 46. With MAX at zero the quotient is infinite or NaN and
        ' Convert.ToInt32 throws OverflowException.
        Me.pPorcentaje = Convert.ToInt32((CType(Me.pValor, Long) * 100) / Me.pMAX)
    End Sub

    Private Sub CalculaLargo()
        ' Scales the rounded percentage, not the raw value, to the panel width: 46 % of a
        ' 200-pixel panel is 9200 / 100 = 92 pixels.
        Me.Largo = Convert.ToInt32((Me.Porcentaje * Me.Panel.Width) / 100)
    End Sub

    ''' <summary>
    ''' Order matters: the length uses the percentage just computed, and the repaint uses both.
    ''' </summary>
    Private Sub Refresco()
        Me.CalculaPorcentaje()
        Me.CalculaLargo()
        lp.Text = Me.Porcentaje.ToString & " %"
        Me.Panel.Refresh()
    End Sub

    Private Sub Reset()

        ' Swaps in a brush of the background colour and repaints synchronously, so the bar at its
        ' old, longer length is painted over; then the real gradient is restored for the shorter
        ' bar the caller draws next.
        If Me.Gradiente IsNot Nothing Then Me.Gradiente.Dispose()
        Me.Gradiente = Nothing

        Me.Gradiente = New Drawing2D.LinearGradientBrush(New Point(0, 0), _
            New Point(Me.Panel.Width, Me.Panel.Height), Me.Panel.BackColor, Me.Panel.BackColor)

        Me.Panel.Refresh()

        Me.Gradiente.Dispose()
        Me.Gradiente = Nothing

        Me.Gradiente = New Drawing2D.LinearGradientBrush(New Point(0, 0), _
           New Point(Me.Panel.Width, Me.Panel.Height), Me.pColor1, Me.pColor2)

    End Sub

    ''' <summary>
    ''' Going through Valor means a non-zero bar first runs Reset, then drops to 0 %.
    ''' </summary>
    Public Sub Resetear()

        Me.Valor = 0

    End Sub
End Class
