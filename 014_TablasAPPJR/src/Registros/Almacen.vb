Namespace Registros
Public Structure Almacen
    Public CodAlmacen As String
    Public DescripcionAlmacen As String
    Public TecnicoAsociado As String

    ''' <summary>
    ''' List controls show DescripcionAlmacen, while CodAlmacen and TecnicoAsociado stay with the
    ''' item.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return DescripcionAlmacen
    End Function
End Structure
End Namespace
