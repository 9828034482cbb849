' Holds one family row as public fields, and ToString returns only Descripcion.
Namespace Registros
Public Structure Familia
    Public CodFamilia As String
    Public Descripcion As String
    Public Tipo As String

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
