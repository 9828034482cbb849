Namespace Registros
Public Structure TipoBono
    Public Caduca As Boolean
    Public CodArticulo As String
    Public CodTipoBono As String
    Public Descripcion As String
    Public DiasValidez As Integer
    ''' <summary>
    ''' NumeroSesiones is a Double and can hold fractions. Caduca and DiasValidez are separate
    ''' fields that are not checked against each other.
    ''' </summary>
    Public NumeroSesiones As Double
    Public Precio As Decimal

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
