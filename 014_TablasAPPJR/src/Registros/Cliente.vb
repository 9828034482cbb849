Namespace Registros
''' <summary>
''' Has no ToString override, unlike ClienteCorto, so a list control shows the structure's type name
''' for a Cliente.
''' </summary>
Public Structure Cliente
    Public Apellidos As String
    Public CodCliente As String
    Public CodigoPostal As String
    Public DNI As String
    Public Direccion As String
    Public EMail As String
    Public FAX As String
    Public FechaAlta As Date
    ''' <summary>
    ''' FechaAlta and FechaNacimiento are non-nullable Dates, so an unknown date is Date.MinValue
    ''' rather than Nothing.
    ''' </summary>
    Public FechaNacimiento As Date
    Public ImprimirFechas As Boolean
    Public Nombre As String
    Public NombreComercial As String
    Public Observaciones As String
    Public Pais As String
    Public PersonaContacto As String
    Public Poblacion As String
    Public Profesion As String
    Public Provincia As String
    Public RazonSocial As String
    Public SEXO As String
    Public ServicioAsociado As String
    Public TelefonoFijo As String
    Public TelefonoFijo2 As String
    Public TelefonoMovil As String
    Public TodasLasFechas As Boolean
    Public WEB As String
End Structure
End Namespace
