Imports ElreVo.BD
Imports TablasAPP.JR.Tablas

Namespace Tarjetas
Public Class TTarjeta

    ''' <summary>
    ''' The type is whatever tarjeta.LeerDatos(32, 3) returns, passed back without any check.
    ''' </summary>
    Public Shared Function TipoDeTarjeta(ByRef tarjeta As TChip.Tarjeta) As String

        Dim bOKPrimero As Boolean

        Dim Tipo As String = ""
        bOKPrimero = True


        Tipo = tarjeta.LeerDatos(32, 3)

        Return Tipo
    End Function

End Class

''' <summary>
''' Fields of a voucher card. SesionesUsadas is counted against NumeroSesiones, and FechaCaducidad
''' only matters when Caduca is True.
''' </summary>
Public Structure TTarjetaBono
    Dim Tipo As String
    Dim CodigoBono As String
    Dim NumeroSesiones As Integer 'Número de Sesiones Totales de Bono
    Dim SesionesUsadas As Integer
    Dim Caduca As Boolean 'Si o No
    Dim FechaCaducidad As Date

    ''' <summary>
    ''' All three card structures return "" from ToString, so they show as blank text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ""
    End Function
End Structure

Public Structure TTarjetaAsistencia
    Dim Tipo As String
    Dim CodigoCliente As String
    Dim CodigoHistorial As String
    'Tabla de modificaciones posteriores
    Public Overrides Function ToString() As String
        Return ""
    End Function
End Structure

Public Structure TTarjetaUsuario
    Dim Tipo As String
    Dim CodigoUsuario As String
    'Tabla de modificaciones posteriores
    Public Overrides Function ToString() As String
        Return ""
    End Function
End Structure

End Namespace
