Namespace Registros
Public Structure Clientes_CuentaBancaria
    Public CodCliente As String
    ''' <summary>
    ''' DC, Entidad, Oficina, Numero, IBAN and SWIFT are Strings, so leading zeros are kept and
    ''' nothing here checks them.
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
