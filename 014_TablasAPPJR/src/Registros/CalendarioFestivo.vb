Namespace Registros
Public Structure CalendarioFestivo
    Public Descripcion As String
    Public Fecha As Date

    ''' <summary>
    ''' Shows Descripcion; Fecha is not part of the display text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
