Namespace Registros
Public Structure EtiquetaBrother
    Public AltoMM As Integer
    Public AnchoMM As Integer
    Public CodTamaño As Integer
    Public Descripcion As String
    ''' <summary>
    ''' Heigh and Width are stored apart from AltoMM and AnchoMM, and the structure keeps both pairs
    ''' without converting one into the other.
    ''' </summary>
    Public Heigh As Integer
    Public Impresora As String
    Public ImprimirApaisado As Boolean
    Public Width As Integer

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
