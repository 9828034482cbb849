Namespace Registros
''' <summary>
''' A new instance has its numeric codes at zero, CodCliente at Nothing and Fecha at Date.MinValue.
''' </summary>
Public Structure Bonos_Uso
    Public CodBono As Integer
    Public Linea As Integer
    Public Fecha As Date
    Public CodCliente As String
    Public CodVisita As Integer
    Public TarjetaActualizada As Boolean
End Structure
End Namespace
