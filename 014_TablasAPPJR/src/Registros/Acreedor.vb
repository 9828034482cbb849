Namespace Registros
''' <summary>
''' Holds fields only; as a structure it is copied on assignment, so changing a copy leaves the
''' original unchanged.
''' </summary>
Public Structure Acreedor
    Public Bloqueado As Boolean
    Public Bloqueado_Montivo As String
    Public CIF As String
    Public CodAcreedor As String
    Public CodigoPostal As String
    ''' <summary>
    ''' DiaFijoPago1 and DiaFijoPago2 start at 0 in a new Acreedor, and nothing here bounds them.
    ''' </summary>
    Public DiaFijoPago1 As Integer
    Public DiaFijoPago2 As Integer
    Public Direccion As String
    Public EMail1 As String
    Public EMail2 As String
    Public Estado As String
    Public FAX As String
    Public FormaDePago As String
    Public Movil1 As String
    Public Movil2 As String
    Public NombreComercial As String
    Public Observaciones As String
    Public Pais As String
    Public PersonaContacto As String
    Public Poblacion As String
    Public Provincia As String
    Public RazonSocial As String
    Public Telefono1 As String
    Public Telefono2 As String
    Public WEB As String
End Structure
End Namespace
