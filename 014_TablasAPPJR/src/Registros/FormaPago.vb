Namespace Registros
Public Structure FormaPago
    Public AplicableA As String
    Public CodFormaPago As String
    Public Descripcion As String
    ''' <summary>
    ''' There are six fixed slots of days and percentages. Plazos is a separate count, and nothing
    ''' here limits it to six, clears unused slots or checks that the percentages add up to 100.
    ''' </summary>
    Public Plazo1_Dias As Integer
    Public Plazo2_Dias As Integer
    Public Plazo3_Dias As Integer
    Public Plazo4_Dias As Integer
    Public Plazo5_Dias As Integer
    Public Plazo6_Dias As Integer
    Public Plazo1_Porcentaje As Double
    Public Plazo2_Porcentaje As Double
    Public Plazo3_Porcentaje As Double
    Public Plazo4_Porcentaje As Double
    Public Plazo5_Porcentaje As Double
    Public Plazo6_Porcentaje As Double
    Public Plazos As Integer
    Public Tipo As Integer

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
