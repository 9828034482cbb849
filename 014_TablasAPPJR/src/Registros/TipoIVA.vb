Namespace Registros
Public Structure TipoIVA
    Public CodTipoIVA As String
    Public CuentaContable As String
    Public Descripcion As String
    Public RepSop As String
    ''' <summary>
    ''' TipoIVA and TipoRE are Double rates, stored as given with no range check.
    ''' </summary>
    Public TipoIVA As Double
    Public TipoRE As Double

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
