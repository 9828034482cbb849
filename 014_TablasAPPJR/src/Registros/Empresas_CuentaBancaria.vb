Namespace Registros
Public Structure Empresas_CuentaBancaria
    Public CodEmpresa As String
    Public CuentaContable As String
    ''' <summary>
    ''' DC, Entidad, Oficina, Numero, IBAN and SWIFT are separate strings, and nothing here builds
    ''' one from the others or checks their format.
    ''' </summary>
    Public DC As String
    Public Descripcion As String
    Public DireccionEntidad As String
    Public Entidad As String
    Public IBAN As String
    Public Linea As Integer
    Public NombreEntidad As String
    Public Numero As String
    Public Oficina As String
    Public SWIFT As String

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
