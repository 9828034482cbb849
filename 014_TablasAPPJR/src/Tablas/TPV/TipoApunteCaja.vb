' Direction of a cash entry: Entrada is 0 and Salida is 1.
Namespace Tablas.TPV

	Public Enum TipoApunteCaja
        Entrada
        Salida
    End Enum
End Namespace
