Namespace Registros
Public Structure TipoDeGasto
    Public CodTipoGasto As Integer
    Public Descripcion As String
    ''' <summary>
    ''' Orden is only stored, and nothing in this structure sorts by it.
    ''' </summary>
    Public Orden As Integer

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
