' Nine units of measure; UNIDADES is zero, so it is the default value.
Namespace enums
    Public Enum MedidasProducto
        UNIDADES
        KILOS
        LITROS
        BOTELLAS
        BOTES
        BARRILES
        CAJAS
        PAQUETES
        ESTUCHES
    End Enum

End Namespace
