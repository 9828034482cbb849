' Wraps the IFISIO5_Version table on ConexConfSQL, with typed properties over Campo for the
' current row and a Shared method that returns listing SQL text without running it.
Imports ElreVo.BD

Namespace Tablas.Remoto
Public Class IFISIO5_Version
  Inherits TablaBD_SQL

  Public Sub New()
    MyBase.new("IFISIO5_Version", ConexConfSQL)
  End Sub

#Region " Campos de la tabla "

  Public Property Id() As Int32
    Get
      ' Id, VersionPrograma and VersionBD are converted without a null check and throw on DBNull;
      ' only URL_Actualizacion falls back to "".
      Return Convert.ToInt32(Campo("Id"))
    End Get
    Set(ByVal Value As Int32)
      Campo("Id") = Value
    End Set
  End Property


  Public Property VersionPrograma() As Int32
    Get
      Return Convert.ToInt32(Campo("VersionPrograma"))
    End Get
    Set(ByVal Value As Int32)
      Campo("VersionPrograma") = Value
    End Set
  End Property


  Public Property VersionBD() As Int32
    Get
      Return Convert.ToInt32(Campo("VersionBD"))
    End Get
    Set(ByVal Value As Int32)
      Campo("VersionBD") = Value
    End Set
  End Property

  Public Property URL_Actualizacion() As String
    Get
      If Not Convert.IsDBNull(Campo("URL_Actualizacion")) Then
        Return Convert.ToString(Campo("URL_Actualizacion"))
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      Campo("URL_Actualizacion") = Value
    End Set
  End Property

#End Region
  ''' <summary>
  ''' The listing leaves out URL_Actualizacion, so that column is only available from a row selected
  ''' with every column.
  ''' </summary>
  Public Shared Function SQL_Listado() As String
    Dim SQL As String
    SQL = _
    "Select IFISIO5_Version.Id," & _
        "IFISIO5_Version.VersionPrograma," & _
        "IFISIO5_Version.VersionBD " & _
    "From IFISIO5_Version"

    Return SQL
  End Function

End Class
End Namespace
