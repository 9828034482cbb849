Namespace Registros
Public Structure Clientes_Tipo
    Public CodTipoCliente As String
    Public Descripcion As String

    ''' <summary>
    ''' Returns Descripcion, so a list control that shows items through ToString displays that text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
