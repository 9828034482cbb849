' Ten filter options sharing many names with FiltroEstancia; Hoy is zero and the default.
Namespace enums
    Public Enum FiltroReserva
        Hoy
        EntradaHoy
        PasadasSinEntrada
        NumeroReserva
        NumeroHabitacion
        Localizador
        DocumentoTitular
        NombreTitular
        NombreHuesped
        FechasEntrada
    End Enum
End Namespace
