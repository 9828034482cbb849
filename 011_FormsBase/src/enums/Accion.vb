' Names eight actions; Ninguna is zero, so an unset Accion equals Ninguna.
Namespace enums
    Public Enum Accion
        Ninguna
        Alta
        Modificacion
        Baja
        PreCheckIN
        CheckIN
        CheckOut
        Busqueda
    End Enum
End Namespace
