' Maps the ComunidadesAutonomas table onto typed properties, one code and one description per row,
' reading and writing columns through the inherited Campo accessor. It also supplies the SQL that
' lists every row, and copies the current row into a Registros.ComunidadAutonoma value.
Imports ElreVo.BD

Namespace Tablas


Public Class ComunidadesAutonomas
    Inherits TablaBD_SQL


    Sub New()
        MyBase.New("ComunidadesAutonomas", FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodigoComunidad() As Integer
        Get
            ' There is no DBNull check here, and Convert.ToInt32 throws InvalidCastException on
            ' DBNull, so the code column must hold a value.
            Return Convert.ToInt32(Campo("CodigoComunidad"))
        End Get
        Set(ByVal value As Integer)
            Campo("CodigoComunidad") = value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal value As String)
            Campo("Descripcion") = value
        End Set
    End Property

    Public Shared Function SQL_Listado() As String
        Dim Sql As String
        Sql = "Select " & _
              "ComunidadesAutonomas.CodigoComunidad," & _
              "ComunidadesAutonomas.Descripcion " & _
              "From ComunidadesAutonomas"

        Return Sql
    End Function

    ''' <summary>
    ''' Both fields are read through the properties, so the code's DBNull rule applies here too.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.ComunidadAutonoma
        Dim Reg As Registros.ComunidadAutonoma
        Reg.CodigoComunidad = Me.CodigoComunidad
        Reg.Descripcion = Me.Descripcion
        Return Reg
    End Function

End Class
End Namespace
