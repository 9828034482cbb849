' Maps one row of the Empresas_Agendas table, which pairs a company code with an agenda number,
' onto the TablaBD_SQL base through its Campo accessor; Seleccionar loads the row for one such
' pair.
Imports System.Text
Imports ElreVo.BD
Imports TablasAPP.JR.Tablas

Namespace Tablas
Public Class Empresas_Agendas
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("Empresas_Agendas", FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodEmpresa() As String
        Get
            Return Convert.ToString(MyBase.Campo("CodEmpresa"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("CodEmpresa") = Value
        End Set
    End Property


    Public Property CodAgenda() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("CodAgenda"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("CodAgenda") = Value
        End Set
    End Property


    Public Shared Function SQL_Listado() As String

        SQL_Listado = "Select Empresas_Agendas.CodEmpresa,Empresas_Agendas.CodAgenda From Empresas_Agendas"

    End Function

    ''' <summary>
    ''' Filters on both columns. Single quotes in the company code are doubled, so O'Neil is sent as
    ''' 'O''Neil'. The integer agenda is written unquoted. The Boolean comes straight from
    ''' ConsultaSQL.
    ''' </summary>
    Public Function Seleccionar(ByVal Empresa As String, ByVal Agenda As Integer) As Boolean
        Dim SQL As StringBuilder
        SQL = New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodEmpresa='")
        SQL.Append(Replace(Empresa, "'", "''"))
        SQL.Append("' And CodAgenda=")
        SQL.Append(Agenda.ToString)

        Seleccionar = ConsultaSQL(SQL.ToString)
    End Function

End Class
End Namespace
