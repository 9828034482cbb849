' Converts between a percentage margin and the amount it adds to a price, rounding both to two
' decimals: price 80 at 25% adds 20, and 20 on a cost of 80 is 25%.
Option Strict On
Option Explicit On 

Namespace Financieras
Public Class Margenes
    Public Shared Function CalculaIncremento(ByVal Precio As Decimal, ByVal Margen As Decimal) As Decimal
        Dim Incremento As Decimal
        Incremento = Precio * Margen / 100
        Incremento = Monedas.Redondear(Incremento, 2)
        Return Incremento
    End Function

    Public Shared Function CalculaMargen(ByVal Coste As Decimal, ByVal Incremento As Decimal) As Decimal
        Dim Margen As Decimal
        ' A cost of zero or less gives a margin of 0 instead of a division by it.
        If Coste > 0 Then
            Margen = Incremento * 100 / Coste
            Margen = Monedas.Redondear(Margen, 2)
        Else
            Margen = 0
        End If
        Return Margen
    End Function
End Class
End Namespace
