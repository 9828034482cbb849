' Two choices, Reserva or Estancia; an unset value equals Reserva, which is zero.
Namespace enums
    Public Enum ResEst
        Reserva
        Estancia
    End Enum
End Namespace
