Namespace Registros
Public Structure GrupoMailSMS
    Public CodGrupo As Integer
    Public Descripcion As String

    ''' <summary>
    ''' ToString gives Descripcion, and CodGrupo never appears in the shown text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
