' Rounds Decimal and Double values half away from zero and converts between pesetas and euros at a
' fixed rate. The shared Redondear overloads take the decimal count per call. The instance
' overloads use the count given to the constructor, 2 by default.
Option Strict On
Option Explicit On

Namespace Global.FormsBase.Financieras
Public Class Monedas
    Private _Decimales As Integer
    Private TipoCambio As Decimal = Convert.ToDecimal(166.386)

    Public Sub New(ByVal Decimales As Integer)
        _Decimales = Decimales
    End Sub
    Public Sub New()
        _Decimales = 2
    End Sub

    Public Sub Dispose()
    End Sub

    ''' <summary>
    ''' Rounds the magnitude by floor(|d| × 10^n + 0.5) / 10^n and then restores the sign, so 2.5 to
    ''' 0 places gives 3, -2.5 gives -3, and 1.125 to 2 gives 1.13.
    ''' </summary>
    Public Shared Function Redondear(ByVal d As Double, _
                                   ByVal decimales As Integer) As Double

        Dim mult As Double = CDbl(System.Math.Abs(d))
        Dim red As Double
        red = System.Math.Floor(mult * 10 ^ decimales + 0.5) / 10 ^ decimales

        If d < 0.0 Then
            red = red * -1
        End If

        Return red
    End Function
    Public Function Redondear(ByVal d As Double) As Double

        Dim mult As Double = CDbl(System.Math.Abs(d))
        Dim red As Double
        red = System.Math.Floor(mult * 10 ^ _Decimales + 0.5) / 10 ^ _Decimales
        If d < 0.0 Then
            red = red * -1
        End If
        Return red
    End Function
    ''' <summary>
    ''' The Decimal value passes through Double for the rounding, so it carries Double precision
    ''' before being converted back.
    ''' </summary>
    Public Shared Function Redondear(ByVal d As Decimal, _
                                   ByVal decimales As Integer) As Decimal

        Dim mult As Double = CDbl(System.Math.Abs(d))
        Dim red As Decimal
        red = Convert.ToDecimal(System.Math.Floor(mult * 10 ^ decimales + 0.5) / 10 ^ decimales)
        If d < 0 Then
            red = red * -1
        End If
        Return red
    End Function

    Public Function Redondear(ByVal d As Decimal) As Decimal
        Dim mult As Double = CDbl(System.Math.Abs(d))
        Dim red As Decimal
        red = Convert.ToDecimal(System.Math.Floor(mult * 10 ^ _Decimales + 0.5) / 10 ^ _Decimales)
        If d < 0 Then
            red = red * -1
        End If
        Return red
    End Function

    ''' <summary>
    ''' Divides by the fixed rate and rounds to cents: 1000 gives 6.01.
    ''' </summary>
    Public Shared Function Euros(ByVal Pesetas As Integer) As Decimal
        Dim EurosD As Decimal
        EurosD = Convert.ToDecimal(Pesetas / 166.386)
        EurosD = Monedas.Redondear(EurosD, 2)
        Return EurosD
    End Function

    ''' <summary>
    ''' Multiplies by the same rate and rounds to whole units, so 6.01 gives 1000 and the conversion
    ''' above round-trips.
    ''' </summary>
    Public Shared Function Pesetas(ByVal Euros As Decimal) As Integer
        Dim PesetasD As Decimal
        PesetasD = Convert.ToDecimal(Convert.ToDouble(Euros) * 166.386)
        PesetasD = Monedas.Redondear(PesetasD, 0)
        Return Convert.ToInt32(PesetasD)
    End Function
End Class
End Namespace
