' Holds one supplier row with identity, address, contacts, payment terms and a blocked flag plus
' its reason text. ToString joins CodProveedor and RazonSocial with a space.
Namespace Registros
Public Structure Proveedor
    Public CodProveedor As String
    Public CIF As String
    Public RazonSocial As String
    Public NombreComercial As String
    Public CodigoPostal As String
    Public Direccion As String
    Public Poblacion As String
    Public Provincia As String
    Public Pais As String
    Public Estado As String
    Public Observaciones As String

    Public Telefono1 As String
    Public Telefono2 As String
    Public Movil1 As String
    Public Movil2 As String
    Public FAX As String
    Public EMail1 As String
    Public EMail2 As String
    Public WEB As String
    Public PersonaContacto As String
    Public FormaDePago As String

    Public Bloqueado As Boolean
    Public Bloqueado_Montivo As String

    ''' <summary>
    ''' These two payment days are plain integers, and no range is checked here.
    ''' </summary>
    Public DiaFijoPago1 As Integer
    Public DiaFijoPago2 As Integer

    Public Overrides Function ToString() As String
        Return Me.CodProveedor & " " & Me.RazonSocial
    End Function
End Structure
End Namespace
