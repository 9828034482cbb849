' Gives a quantity as a percentage of a reference amount, rounded to two decimals by
' Decimal.Round, which sends halves to the even digit.
Option Strict On
Option Explicit On 

Namespace Financieras
Public Class Porcentajes

    Public Shared Function CalculaPorcentaje(ByVal Cantidad100 As Integer, ByVal Cantidad As Integer) As Decimal
        Dim Porcentaje As Decimal
        ' Multiplies as Long and divides as Double, so 50 of 200 gives 25.00; a zero reference
        ' yields a non-finite Double that Convert.ToDecimal rejects.
        Porcentaje = Decimal.Round(Convert.ToDecimal(CType(Cantidad, Long) * 100 / CType(Cantidad100, Double)), 2)
        Return Porcentaje
    End Function

    Public Shared Function CalculaPorcentaje(ByVal Cantidad100 As Decimal, ByVal Cantidad As Decimal) As Decimal
        Dim Porcentaje As Decimal
        Porcentaje = Decimal.Round(Cantidad * 100 / Cantidad100, 2)
        Return Porcentaje
    End Function
End Class
End Namespace
