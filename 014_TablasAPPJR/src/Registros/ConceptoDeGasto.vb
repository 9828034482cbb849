Namespace Registros
Public Structure ConceptoDeGasto
    Public CodConcepto As Integer
    Public Descripcion As String
    Public TipoDeIVA As Double

    ''' <summary>
    ''' Only Descripcion shows through ToString, so CodConcepto and the TipoDeIVA rate stay out of
    ''' the text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
