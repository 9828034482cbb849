Namespace Registros
Public Structure Caja
    Public CodCaja As String
    Public Descripcion As String

    ''' <summary>
    ''' List controls show Descripcion rather than CodCaja.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
