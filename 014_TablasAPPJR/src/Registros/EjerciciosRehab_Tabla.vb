Namespace Registros
Public Structure EjerciciosRehab_Tabla
    Public CodTabla As Integer
    Public Descripcion As String
    Public Observaciones As String

    ''' <summary>
    ''' ToString returns only Descripcion, so Observaciones stays out of the shown text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
