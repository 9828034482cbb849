' Converts between a discount percentage and a discount amount, rounding to two decimals: a normal
' price of 50 charged at 40 is 20%, and 20% of 50 is 10.
Option Strict On
Option Explicit On

Namespace Global.FormsBase.Financieras
Public Class Descuentos

    Public Shared Function PorcentajeDescuento(ByVal PrecioNormal As Decimal, ByVal PrecioCobrado As Decimal) As Decimal
        Dim dto As Decimal
        dto = PrecioNormal - PrecioCobrado
        ' A zero normal price makes the Decimal division throw, and the Catch turns that into 0.
        Try
            PorcentajeDescuento = Monedas.Redondear(dto * 100 / PrecioNormal, 2)
        Catch ex As Exception
            PorcentajeDescuento = 0
        End Try
    End Function

    Public Shared Function ImporteDescuento(ByVal PrecioNormal As Decimal, ByVal TipoDto As Decimal) As Decimal
        ImporteDescuento = Monedas.Redondear((PrecioNormal * TipoDto / 100), 2)
    End Function
End Class
End Namespace
