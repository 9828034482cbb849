Namespace Global.ElreVo.Enums

    ' Resultado de GuardarModificaciones.
    Public Enum Modificacion
        Ok
        ErrorConcurrencia
        ''' <summary>
        ''' Shares Ok's value, 0, so the two names compare equal.
        ''' </summary>
        RegistroCorrecto = Ok
    End Enum

End Namespace
