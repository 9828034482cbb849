Namespace Financieras
Public Class Descuentos

#Region "Funciones de Calculo"

    ''' <summary>
    ''' Gives PorcDescuento percent of the amount, rounded to 2 decimals with the default banker's
    ''' rounding. Example: 25 at 10 gives 2.50, and 0.125 rounds to 0.12.
    ''' </summary>
    Public Shared Function ImporteDescuento(ByVal ImporteOriginal As Decimal, ByVal PorcDescuento As Decimal) As Decimal
        Dim d As Decimal
        d = (ImporteOriginal * PorcDescuento) / 100

        'Redondeo 2 decimales
        d = Math.Round(d, 2)
        Return d
    End Function

#End Region

End Class
End Namespace
