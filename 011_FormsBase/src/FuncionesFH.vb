Public Class FuncionesFH
    ''' <summary>
    '''  Crea una fecha con la fecha del parámetro Fecha y la hora de Hora (fechas DateTimePiker)
    ''' </summary>
    ''' <param name="Segundos">Si true tiene en cuenta los segundos de la hora pasada en el caso de Hora</param>
    Public Shared Function ComponerFecha(ByVal Fecha As Date, ByVal Hora As Date, Optional ByVal Segundos As Boolean = False) As Date

        ' Milliseconds and the date part of Hora are always dropped. Without Segundos the seconds
        ' become 0 as well, so 14:35:50 yields 14:35:00. The result has DateTimeKind.Unspecified.
        If Segundos = False Then
            Return New Date(Fecha.Year, Fecha.Month, Fecha.Day, Hora.Hour, Hora.Minute, 0)
        Else
            Return New Date(Fecha.Year, Fecha.Month, Fecha.Day, Hora.Hour, Hora.Minute, Hora.Second)
        End If
    End Function

    Public Shared Function DiaSemanaTexto(ByVal Dia As DayOfWeek) As String
        Select Case Dia
            Case DayOfWeek.Friday
                Return "Viernes"
            Case DayOfWeek.Monday
                Return "Lunes"
            Case DayOfWeek.Saturday
                Return "Sabado"
            Case DayOfWeek.Sunday
                Return "Domingo"
            Case DayOfWeek.Thursday
                Return "Jueves"
            Case DayOfWeek.Tuesday
                Return "Martes"
            Case DayOfWeek.Wednesday
                Return "Miercoles"
            ' This is reached only by values outside the seven DayOfWeek members, such as CType(7,
            ' DayOfWeek).
            Case Else
                Return ""
        End Select
    End Function
End Class
