' Ten filter options; Hoy is zero, so an unset variable equals Hoy.
Namespace enums
    Public Enum FiltroEstancia
        Hoy
        EntradaHoy
        SalidaHoy
        NumeroReserva
        NumeroHabitacion
        Localizador
        DocumentoTitular
        NombreTitular
        NombreHuesped
        Todas
    End Enum
End Namespace
