Imports System.Text
Imports elreVo.BD
Namespace Tablas
''' <summary>
''' Maps the GruposMailSMS table, with a code and a description per group, to typed properties and
''' adds listing queries.
''' </summary>
Public Class GruposMailSMS
    Inherits TablaBD_SQL
    Public Sub New()
        ' Binds the instance to the GruposMailSMS table on the ConexionSQL connection.
        MyBase.New("GruposMailSMS", ConexionSQL)
    End Sub
#Region "PROPIEDADES"

    Public Property CodGrupo() As Integer
        Get
            Dim vDev As Integer
            vDev = Convert.ToInt32(Campo("CodGrupo"))
            Return vDev
        End Get
        Set(ByVal Value As Integer)
            Campo("CodGrupo") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("Descripcion"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property

#End Region

#Region "SQLs"

    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select GruposMailSMS.CodGrupo,GruposMailSMS.Descripcion From GruposMailSMS"

        Return SQL
    End Function
    ''' <summary>
    ''' Adds one WHERE condition to the plain listing. The Campo column name is appended verbatim,
    ''' while Texto has its quotes doubled. BuscarLike gives a contains match; otherwise the match
    ''' is exact. An empty Campo returns the unfiltered listing.
    ''' </summary>
    Public Shared Function SQL_Listado(ByVal Campo As String, ByVal Texto As String, ByVal BuscarLike As Boolean) As String
        Dim SQL As New StringBuilder
        SQL.Append(SQL_Listado)
        If Campo.Length > 0 Then
            SQL.Append(" Where ")
            SQL.Append(Campo)
            If BuscarLike Then
                SQL.Append(" Like '%")
                SQL.Append(Replace(Texto, "'", "''"))
                SQL.Append("%' ")
            Else
                SQL.Append("='")
                SQL.Append(Replace(Texto, "'", "''"))
                SQL.Append("' ")
            End If
        End If
        Return SQL.ToString
    End Function

#End Region

#Region "FUNCIONES"
    ''' <summary>
    ''' Copies the current row's CodGrupo and Descripcion into a JR.Registros.GrupoMailSMS value.
    ''' </summary>
    Public Function ObtenerRegistro() As JR.Registros.GrupoMailSMS
        Dim Mi As JR.Registros.GrupoMailSMS
        Mi.CodGrupo = CodGrupo
        Mi.Descripcion = Descripcion
        Return Mi
    End Function

#End Region

End Class
End Namespace
