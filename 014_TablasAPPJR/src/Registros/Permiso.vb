' Pairs a permission code with its path text, and ToString returns that path.
Namespace Registros
Public Structure Permiso
    Public CodPermiso As Integer
    Public RutaPermiso As String

    Public Overrides Function ToString() As String
        Return RutaPermiso
    End Function
End Structure
End Namespace
