' Holds one treatment line of a visit, identified by CodVisita and Linea plus Id_Trat and
' Linea_Trat. ToString gives "Categoria -> Tratamiento: Descripcion".
Namespace Registros
Public Structure Visita_Trat

    Public CodVisita As Integer
    Public Linea As Integer
    Public Id_Trat As Integer
    Public Linea_Trat As Integer

    Public Tratamiento As String
    Public Descripcion As String
    Public Categoria As String

    Public Overrides Function ToString() As String
        Return Categoria & " -> " & Tratamiento & ": " & Descripcion
    End Function
End Structure
End Namespace
