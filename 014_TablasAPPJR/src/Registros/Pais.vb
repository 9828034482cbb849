Namespace Registros
Public Structure Pais
    Public CodPais As String
    Public Divisa As String
    Public Letras As String
    Public Nombre As String
    Public PerteneceUE As Boolean
    Public PrefijoTelefonico As String

    ''' <summary>
    ''' The country is displayed by Nombre rather than a Descripcion field, so CodPais, Letras and
    ''' PrefijoTelefonico stay out of the text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Nombre
    End Function
End Structure
End Namespace
