Namespace Registros
Public Structure FormasPago_Tipo
    Public CodTipoPago As Integer
    Public CuentaContable As String
    Public DescripcionTipoPago As String
    Public MarcarCobrado As Boolean
    Public Mostrar As Boolean

    ''' <summary>
    ''' DescripcionTipoPago is the display field here, unlike the records that show a field named
    ''' Descripcion.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return DescripcionTipoPago
    End Function
End Structure
End Namespace
