Namespace Registros
Public Structure ClienteCorto
    Public Codigo As String
    Public Nombre As String

    ''' <summary>
    ''' A list control shows Nombre, while the item still carries Codigo.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Nombre
    End Function
End Structure
End Namespace
