Namespace Registros
Public Structure TipoDeDocumento
    Public CodTipoDoc As String
    Public Descripcion As String

    ''' <summary>
    ''' ToString returns Descripcion, so CodTipoDoc stays out of the shown text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
