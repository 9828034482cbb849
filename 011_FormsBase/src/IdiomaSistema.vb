''' <summary>
''' Text helpers for printed documents.
''' </summary>
Public Class IdiomaSistema

    ''' <summary>
    ''' The text the document was given, or the default caption when it was given none.
    ''' </summary>
    Public Shared Function RetTextoTmp(ByVal Texto As String, ByVal Predeterminado As String) As String
        If String.IsNullOrEmpty(Texto) Then Return Predeterminado
        Return Texto
    End Function

End Class
