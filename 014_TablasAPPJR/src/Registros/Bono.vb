Namespace Registros
Public Structure Bono
    Public CodBono As Integer
    Public Descripcion As String
    Public Fecha As Date
    Public FechaCaducidad As Date
    Public Caduca As Boolean
    Public NumeroSesiones As Integer
    Public SesionesUsadas As Integer
    ''' <summary>
    ''' Precio and Pagado are Decimal, so amounts keep exact decimal digits rather than binary
    ''' floating-point approximations.
    ''' </summary>
    Public Precio As Decimal
    Public Pagado As Decimal
    Public CodPaciente As String
    Public CodTipoBono As String
    Public CodArticulo As String
    Public TarjetaGrabada As Boolean
    Public CodigoDeTarjeta As String

    ''' <summary>
    ''' List controls show Descripcion; copying a Bono copies all of its fields.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
