' Shows a standard ProgressBar with a label that reads the completed percentage, such as "45%
' Completado". The maximum and value live in the ProgressBar itself; each value change made
' through Valor, Reset or Aumentar rewrites the label and repaints it immediately.
Option Explicit On 
Option Strict On

Public Class BarraProgresoTexto2
    Dim _FuenteTexto As Font
    Dim _ColorTexto As Color

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        Me.ColorTexto = Color.Navy
        Me.FuenteTexto = New Font("MS Sans Serif", 9, FontStyle.Regular)
    End Sub

    Property ColorTexto() As Color
        Get
            Return _ColorTexto
        End Get
        Set(ByVal Value As Color)
            _ColorTexto = Value
            lProg.ForeColor = _ColorTexto
        End Set
    End Property

    Property FuenteTexto() As Font
        Get
            Return _FuenteTexto
        End Get
        Set(ByVal Value As Font)
            _FuenteTexto = Value
            lProg.Font = _FuenteTexto
        End Set
    End Property

    Property ValorMaximo() As Integer
        Get
            Return Prog.Maximum
        End Get
        Set(ByVal Value As Integer)
            Prog.Maximum = Value
        End Set
    End Property

    Property Valor() As Integer
        Get
            Return Prog.Value
        End Get
        Set(ByVal Value As Integer)
            ' ProgressBar rejects values outside its Minimum to Maximum range with
            ' ArgumentOutOfRangeException, and the label then stays unchanged.
            Prog.Value = Value
            lProg.Text = Porcentaje.ToString & "% Completado"
            lProg.Refresh()
        End Set
    End Property

    Sub Reset()
        Prog.Value = 0
        lProg.Text = "0% Completado"
        lProg.Refresh()
    End Sub

    Private Function Porcentaje() As Integer
        ' The / operator yields a Double that Convert.ToInt32 rounds to nearest, halves to even:
        ' value 1 of maximum 3 gives 33.33, shown as 33.
        Return Convert.ToInt32((Prog.Value * 100) / Prog.Maximum)
    End Function

    Sub Aumentar()
        ' Advances by the bar's Step only while below the maximum, then recomputes the label from
        ' the new value.
        If Prog.Value < Prog.Maximum Then
            Prog.Value += Prog.Step
            lProg.Text = Porcentaje.ToString & "% Completado"
            lProg.Refresh()
        End If
    End Sub

End Class
