Namespace Registros
Public Structure Poblacion
    Public CodPoblacion As String
    Public CodProvincia As String
    Public CodigoPostal As String
    ''' <summary>
    ''' This field has the same name as its structure. Inside the members, Poblacion means this
    ''' field, which is what ToString returns.
    ''' </summary>
    Public Poblacion As String

    Public Overrides Function ToString() As String
        Return Poblacion
    End Function
End Structure
End Namespace
