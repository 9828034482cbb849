Namespace Registros
''' <summary>
''' A plain record of public fields with no ToString override, so a list control shows the
''' structure's type name for it.
''' </summary>
Public Structure Acceso
    Public Autorizado As Boolean
    Public Codigo As String
    Public DescripcionFichero As String
    Public Fecha As Date
    Public FicheroAccedido As String
    Public IdUsuario As String
    Public Linea As Integer
    Public NombreUsuario As String
    Public Observaciones As String
    Public TipoAcceso As Tablas.Enums.TipoAcceso
End Structure
End Namespace
