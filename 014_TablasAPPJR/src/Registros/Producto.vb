Namespace Registros
Public Structure Producto
    Public Codigo As String
    Public DescripcionProducto As String

    ''' <summary>
    ''' ToString returns DescripcionProducto and leaves Codigo out of the shown text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return DescripcionProducto
    End Function
End Structure
End Namespace
