' Holds one visit with its notes, links to the history and appointment, amounts, invoicing and
' payment state, and the professional's code and name.
Namespace Registros
Public Structure Visita
    Public CodVisita As Integer
    Public Fecha As Date
    Public Exploracion As String
    Public Tratamiento As String
    Public Observaciones As String
    Public CodHistorial As String
    Public CodCita As Integer

    Public TOTAL As Decimal

    Public Facturada As Boolean
    Public CodFactura As String
    Public Pagado As Decimal
    Public Tarjeta As Boolean

    Public VisitaDeCorte As Boolean

    Public Profesional As String
    Public NombreProfesional As String

    Public Overrides Function ToString() As String
        ' The "/" in the format pattern is replaced by the current culture's date separator, then
        ' " - " and NombreProfesional are appended.
        Return Me.Fecha.ToString("dd/MM/yyyy") & " - " & Me.NombreProfesional
    End Function

End Structure
End Namespace
