Option Strict On
Option Explicit On 

Namespace Financieras
Public Class Conversion
    Public Shared Function NumeroDecimal(ByVal Texto As String) As Decimal
        NumeroDecimal = 0
        ' Blank or whitespace-only text returns 0 without parsing.
        If Texto.Trim.Length > 0 Then
            Dim d As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            ' With a comma separator, dots become commas, so "3.5" parses as 3.5 rather than 35.
            If d = "," Then
                Texto = Texto.Replace(".", ",")
            End If
            NumeroDecimal = Convert.ToDecimal(Texto)
        End If
    End Function
End Class
End Namespace
