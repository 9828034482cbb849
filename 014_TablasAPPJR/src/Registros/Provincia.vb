Namespace Registros
Public Structure Provincia
    ''' <summary>
    ''' CA is an Integer, as is ComunidadAutonoma.CodigoComunidad, and nothing here checks that a
    ''' matching ComunidadAutonoma exists.
    ''' </summary>
    Public CA As Integer
    Public CodProvincia As String
    Public Descripcion As String
    Public Letras As String

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
