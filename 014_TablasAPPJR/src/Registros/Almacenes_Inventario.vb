Namespace Registros
Public Structure Almacenes_Inventario
    Public CodAlmacen As String
    Public CodInventario As Integer
    Public Descripcion As String
    Public Fecha As Date
    Public Finalizado As Boolean
    ''' <summary>
    ''' Finalizado_Fecha is a plain Date, so an unset value reads as Date.MinValue rather than
    ''' Nothing.
    ''' </summary>
    Public Finalizado_Fecha As Date

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
