' Maps the Usuarios_Grupos table, opened on FuncionesBD.ConexionSQL rather than the ConexConfSQL
' used by the Remoto tables, onto typed properties over Campo. GruposDelEstablecimiento loads one
' establishment's groups through ConsultaSQL, and ObtenerRegistro then copies fields of the
' current row into a Registros.Usuarios_Grupo.
Imports ElreVo.BD

Namespace Tablas
Public Class Usuarios_Grupos
  Inherits TablaBD_SQL

  Public Sub New()
    MyBase.new("Usuarios_Grupos", FuncionesBD.ConexionSQL)
  End Sub

#Region " Campos de la tabla "

  Public Property CodGrupoUsuarios() As Int32
    Get
      ' A null CodGrupoUsuarios throws InvalidCastException, while the string columns read DBNull
      ' as "".
      Return Convert.ToInt32(Campo("CodGrupoUsuarios"))
    End Get
    Set(ByVal Value As Int32)
      Campo("CodGrupoUsuarios") = Value
    End Set
  End Property

  Public Property NombreGrupo() As String
    Get
      Return Convert.ToString(Campo("NombreGrupo"))
    End Get
    Set(ByVal Value As String)
      Campo("NombreGrupo") = Value
    End Set
  End Property

  Public Property DescripcionGrupo() As String
    Get
      Return Convert.ToString(Campo("DescripcionGrupo"))
    End Get
    Set(ByVal Value As String)
      Campo("DescripcionGrupo") = Value
    End Set
  End Property

  Public Property CodEstablecimiento() As String
    Get
      Return Convert.ToString(Campo("CodEstablecimiento"))
    End Get
    Set(ByVal Value As String)
      Campo("CodEstablecimiento") = Value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Shared and returns text only; CodEstablecimiento is not among the listed columns.
  ''' </summary>
  Public Shared Function SQL_Listado() As String
    Dim SQL As String
    SQL = _
        "Select Usuarios_Grupos.CodGrupoUsuarios," & _
            "Usuarios_Grupos.NombreGrupo," & _
            "Usuarios_Grupos.DescripcionGrupo " & _
        "From Usuarios_Grupos"

    Return SQL
  End Function

  Public Function GruposDelEstablecimiento(ByVal Codigo As String) As Boolean
    Dim strSQL As New System.Text.StringBuilder
    strSQL.Append("Select * from ")
    strSQL.Append(ObtenerNombreTabla)
    strSQL.Append(" Where CodEstablecimiento='")
    ' Quotes in the code are doubled so the value stays inside the SQL literal; the match on
    ' CodEstablecimiento is exact.
    strSQL.Append(Replace(Codigo, "'", "''"))
    strSQL.Append("' ")
    Return ConsultaSQL(strSQL.ToString)
  End Function

  ''' <summary>
  ''' Copies CodGrupoUsuarios, NombreGrupo and DescripcionGrupo from the current row;
  ''' CodEstablecimiento is not carried over to the returned record.
  ''' </summary>
  Public Function ObtenerRegistro() As Registros.Usuarios_Grupo
    Dim miRegistro As New Registros.Usuarios_Grupo
    miRegistro.CodGrupoUsuarios = CodGrupoUsuarios
    miRegistro.NombreGrupo = NombreGrupo
    miRegistro.DescripcionGrupo = DescripcionGrupo
    Return miRegistro
  End Function

End Class
End Namespace
