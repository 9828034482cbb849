Namespace Registros
Public Structure Historiales_Prueba
    Public Archivo As String
    Public CodHistorial As String
    Public Comentarios As String
    Public Descripcion As String
    Public Linea As Integer

    ''' <summary>
    ''' ToString gives Descripcion, so Comentarios and Archivo never appear in the shown text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
