Namespace enums
    ''' <summary>
    ''' BASIC is 0, and the numbers rise in the order of declaration.
    ''' </summary>
    Public Enum EdicionPrograma
        BASIC
        PROFESIONAL
        PREMIUM
        MULTIEMPRESA
    End Enum
End Namespace
