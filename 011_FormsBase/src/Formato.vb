' Supplies .NET format strings for day/month/year dates, 24-hour times, and numbers with digit
' grouping and zero, two or four decimals, whose separators follow the current culture.
Option Strict On
Option Explicit On

Public Class Formato
    Public Shared Function FechaCorta() As String
        Return "dd/MM/yyyy"
    End Function

    Public Shared Function HoraCorta() As String
        Return "HH:mm"
    End Function

    Public Shared Function FechaCortaHora() As String
        Return "dd/MM/yyyy HH:mm"
    End Function

    Public Shared Function Decimales() As String
        Return "#,0.00"
    End Function

    Public Shared Function Enteros() As String
        Return "#,0"
    End Function

    Public Shared Function Decimales4() As String
        Return "#,0.0000"
    End Function

End Class
