Namespace Registros
''' <summary>
''' All six fields are strings, and there is no ToString override, so the type name is what shows.
''' </summary>
Public Structure Terminales_FichasAbierta
    Public CodCliente As String
    Public CodHistorial As String
    Public CodTerminal As String
    Public CodUsuario As String
    Public TextoAdicional As String
    Public TituloVentana As String
End Structure
End Namespace
