' Two choices, Usuario or Grupo; an unset value equals Usuario, which is zero.
Namespace enums
    Public Enum PermisosDe
        Usuario
        Grupo
    End Enum
End Namespace
