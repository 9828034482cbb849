Namespace JR
    ''' <summary>
    ''' The translator for the application's language (Globales.IdiomaAPP), for code outside a form's
    ''' own Traductor.
    ''' </summary>
    Public Class Formularios
        Public Shared ReadOnly Property Traductor As Idiomas.Formularios
            Get
                Return New Idiomas.Formularios(Globales.IdiomaAPP)
            End Get
        End Property
    End Class
End Namespace
