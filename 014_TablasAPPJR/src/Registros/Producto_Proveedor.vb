Namespace Registros
Public Structure Producto_Proveedor
    Public CodProducto As String
    Public CodProveedor As String
    ''' <summary>
    ''' The prices are Decimal, so sums of them keep exact cents without Double rounding.
    ''' </summary>
    Public PrecioCompraMedio As Decimal
    Public PrecioUltimaCompra As Decimal
    Public ReferenciaProveedor As String
End Structure
End Namespace
