Namespace Registros
Public Structure Ejercicio_Rehab
    ''' <summary>
    ''' CodEjercicio is an Integer here but a String in Ejercicio, so the two codes are not directly
    ''' comparable.
    ''' </summary>
    Public CodEjercicio As Integer
    Public Descripcion As String
    Public Explicacion As String
    Public Familia As String

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
