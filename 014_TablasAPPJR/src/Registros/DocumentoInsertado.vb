Namespace Registros
''' <summary>
''' This structure has no ToString override, so its text is the structure's full type name.
''' </summary>
Public Structure DocumentoInsertado
    Public CodDocumento As String
    Public Insertado_NumDoc As String
    Public Insertado_TipoDoc As String
    Public TipoDocumento As String
End Structure
End Namespace
