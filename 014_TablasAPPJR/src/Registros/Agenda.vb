Namespace Registros
Public Structure Agenda
    Public CodAgenda As Integer
    Public Descripcion As String

    ''' <summary>
    ''' List and combo boxes show Descripcion, which returns Nothing while it is unset.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
