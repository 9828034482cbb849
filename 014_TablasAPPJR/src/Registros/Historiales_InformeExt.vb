Namespace Registros
Public Structure Historiales_InformeExt
    Public Archivo As String
    Public CodHistorial As String
    Public Descripcion As String
    Public Fecha As Date
    Public Linea As Integer
    ''' <summary>
    ''' TipoInforme is of the Tablas.Enums.TipoInforme enum, so a new value holds that enum's zero
    ''' value.
    ''' </summary>
    Public TipoInforme As Tablas.Enums.TipoInforme

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
