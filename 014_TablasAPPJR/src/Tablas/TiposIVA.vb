' Wraps the TiposIVA table. Properties map its columns through Campo, SQL_Listado returns every
' row with all six columns, and ObtenerRegistro copies them into a Registros.TipoIVA.
' BuscarPorTipo builds a filtered SELECT for a given rate and RepSop value and runs it through the
' inherited ConsultaSQL.
Namespace Tablas
Public Class TiposIVA
    Inherits ElreVo.BD.TablaBD_SQL
    Public Sub New()
        MyBase.New("TiposIVA", ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub
    Public Property CodTipoIVA() As String
        Get
            Return CStr(Campo("CodTipoIVA"))
        End Get
        Set(ByVal Value As String)
            Campo("CodTipoIVA") = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            ' The property is named Descripcion but its column is DescripcionTipoIVA. SQL_Listado
            ' aliases the column to Descripcion so that both sides use the same name.
            Return CStr(Campo("DescripcionTipoIVA"))
        End Get
        Set(ByVal Value As String)
            Campo("DescripcionTipoIVA") = Value
        End Set
    End Property
    Public Property TipoIVA() As Double
        Get
            Return CDbl(Campo("TipoIVA"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoIVA") = Value
        End Set
    End Property
    Public Property TipoRE() As Double
        Get
            Return CDbl(Campo("TipoRE"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoRE") = Value
        End Set
    End Property
    Public Property RepSop() As String
        Get
            Return CStr(Campo("RepSop"))
        End Get
        Set(ByVal Value As String)
            Campo("RepSop") = Value
        End Set
    End Property
    Public Property CuentaContable() As String
        Get
            Return CStr(Campo("CuentaContable"))
        End Get
        Set(ByVal Value As String)
            Campo("CuentaContable") = Value
        End Set
    End Property

    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select TiposIVA.CodTipoIVA,TiposIVA.DescripcionTipoIVA As Descripcion,TiposIVA.TipoIVA,TiposIVA.TipoRE,TiposIVA.RepSop,TiposIVA.CuentaContable From TiposIVA"
        Return SQL
    End Function

    Public Function ObtenerRegistro() As TablasAPP.JR.Registros.TipoIVA
        Dim Reg As TablasAPP.JR.Registros.TipoIVA
        Reg.CodTipoIVA = CodTipoIVA
        Reg.Descripcion = Descripcion
        Reg.TipoIVA = TipoIVA
        Reg.TipoRE = TipoRE
        Reg.RepSop = RepSop
        Reg.CuentaContable = CuentaContable
        Return Reg
    End Function

    Public Function BuscarPorTipo(ByVal Tipo As Double, ByVal RepSop As String) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where TipoIVA=")
        ' ToString follows the current culture, so under a comma decimal separator 10.5 becomes
        ' "10,5". The Replace turns it back into 10.5, the form a SQL numeric literal needs.
        SQL.Append(Tipo.ToString.Replace(",", "."))
        SQL.Append(" And RepSop='")
        ' Inside this method RepSop means the parameter, not the property. Nothing becomes an
        ' empty string, and each quote is doubled, so O'X is sent as 'O''X'.
        SQL.Append(If(RepSop, "").Replace("'", "''"))
        SQL.Append("'")
        Return ConsultaSQL(SQL.ToString)
    End Function

End Class
End Namespace
