Namespace Registros
Public Structure CuentaCorreoElectronico
    ''' <summary>
    ''' AutenticacionSMTP is only a flag, and Usuario and Contrasenya are kept even when it is
    ''' False.
    ''' </summary>
    Public AutenticacionSMTP As Boolean
    Public CodCuenta As Integer
    Public Contrasenya As String
    Public Descripcion As String
    Public DireccionCorreo As String
    Public Puerto2 As Integer
    Public PuertoSMTP As Integer
    Public ServidorPOP As String
    Public ServidorSMTP As String
    Public TipoCuenta As String
    Public Usuario As String

    ''' <summary>
    ''' The account is shown by Descripcion, not by DireccionCorreo.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
