Namespace enums
    ''' <summary>
    ''' BASIC is 0, and the numbers rise in the order of declaration.
    ''' </summary>
    Public Enum EdicionPrograma
        BASIC
        PROFESIONAL
        PREMIUM
        MULTIEMPRESA
        EMPRESA = PREMIUM ' the name 007 gives PREMIUM, the top edition a serial carries
    End Enum
End Namespace
