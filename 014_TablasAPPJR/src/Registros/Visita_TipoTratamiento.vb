' Holds one treatment type with its description and display colour, and ToString returns the
' description.
Namespace Registros
Public Structure Visita_TipoTratamiento
    Public CodTipo As Integer
    Public Descripcion As String
    Public Color As System.Drawing.Color

    Public Overrides Function ToString() As String
        Return Me.Descripcion
    End Function
End Structure
End Namespace
