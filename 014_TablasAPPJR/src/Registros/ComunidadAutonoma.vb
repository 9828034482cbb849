Namespace Registros
Public Structure ComunidadAutonoma
    Public CodigoComunidad As Integer
    Public Descripcion As String

    ''' <summary>
    ''' Descripcion is the display text, and a new value has Descripcion Nothing, so ToString then
    ''' returns Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
