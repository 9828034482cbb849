Namespace Registros
Public Structure Caja_Cab
    ''' <summary>
    ''' Every money field is Decimal, so sums and differences stay exact in decimal fractions.
    ''' </summary>
    Public ArqueoEfectivo As Decimal
    Public ArqueoTarjeta As Decimal
    Public CambioFinal As Decimal
    Public CambioInicial As Decimal
    Public Cerrada As Boolean
    Public CodCaja As String
    Public CodCajaCab As String
    Public FechaApertura As Date
    Public FechaCierre As Date
    ''' <summary>
    ''' FechaDeProduccion is a String, unlike the Date fields FechaApertura and FechaCierre, so it
    ''' is kept as text and not parsed.
    ''' </summary>
    Public FechaDeProduccion As String
    Public Observaciones As String
    Public Retirado As Decimal
    Public SaldoFinal As Decimal
    Public SaldoFinalEfectivo As Decimal
    Public TotalEntradasEfectivo As Decimal
    Public TotalEntradasTarjeta As Decimal
    Public TotalSalidasEfectivo As Decimal
    Public TotalSalidasTarjeta As Decimal
End Structure
End Namespace
