Namespace Registros
Public Structure Ejercicio
    Public CodEjercicio As String
    Public Descripcion As String
    ''' <summary>
    ''' Nothing here keeps DesdeFecha at or before HastaFecha, and a new value leaves both at Date's
    ''' default.
    ''' </summary>
    Public DesdeFecha As Date
    Public HastaFecha As Date

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
