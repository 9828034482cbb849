Namespace Registros
Public Structure Historiales_Categoria
    Public CodCategoria As Integer
    Public Descripcion As String

    ''' <summary>
    ''' ToString returns Descripcion and leaves the numeric CodCategoria out.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
