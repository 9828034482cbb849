''' <summary>
''' TfrmCerrarSolo with a fixed border, an ErrorProvider and a translator for its captions.
''' </summary>
Public Class TfrmCerrarSoloFijo

    ''' <summary>Built by AsignarIdioma; Nothing until then.</summary>
    Protected Traductor As Idiomas.Formularios

    ''' <summary>Builds Traductor for the language given and translates the title and captions.</summary>
    Public WriteOnly Property AsignarIdioma As String
        Set(ByVal value As String)
            Traductor = New Idiomas.Formularios(value)
            TfrmGuardarCancelar.TraducirTextos(Traductor, Me)
        End Set
    End Property

End Class
