Namespace Registros
Public Structure Avisos_Estado
    Public CodEstado As String
    Public Descripcion As String
    Public TipoAviso As String

    ''' <summary>
    ''' Only Descripcion is shown; CodEstado and TipoAviso stay hidden in list controls.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
