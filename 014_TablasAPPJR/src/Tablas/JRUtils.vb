' Defines two table wrappers on the same TablaBD_SQL base. Version has Id, VersionPrograma and
' VersionBD integer columns. Version_ActualizacionesBD has rows that pair a VersionBD number with
' an Actualizacion text and a Realizada flag. Each property reads or writes its column through
' Campo with a direct CInt, CStr or CBool conversion, and each class offers a shared SQL_Listado
' string that selects every row without a filter. Both classes use the VersionBD column name, but
' nothing here joins or compares them.
Namespace Tablas
Public Class Version
    Inherits ElreVo.BD.TablaBD_SQL
    Public Sub New()
        MyBase.New("Version", ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub
    Public Property Id() As Integer
        Get
            Return CInt(Campo("Id"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Id") = Value
        End Set
    End Property
    Public Property VersionPrograma() As Integer
        Get
            Return CInt(Campo("VersionPrograma"))
        End Get
        Set(ByVal Value As Integer)
            Campo("VersionPrograma") = Value
        End Set
    End Property
    Public Property VersionBD() As Integer
        Get
            Return CInt(Campo("VersionBD"))
        End Get
        Set(ByVal Value As Integer)
            Campo("VersionBD") = Value
        End Set
    End Property
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        ' The query has no WHERE or ORDER BY clause, so it returns every row in whatever order the
        ' database gives.
        SQL = "Select Version.Id,Version.VersionPrograma,Version.VersionBD From Version"
        Return SQL
    End Function
End Class

Public Class Version_ActualizacionesBD
    Inherits ElreVo.BD.TablaBD_SQL
    Public Sub New()
        MyBase.New("Version_ActualizacionesBD", ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub
    Public Property VersionBD() As Integer
        Get
            Return CInt(Campo("VersionBD"))
        End Get
        Set(ByVal Value As Integer)
            Campo("VersionBD") = Value
        End Set
    End Property
    Public Property Actualizacion() As String
        Get
            Return CStr(Campo("Actualizacion"))
        End Get
        Set(ByVal Value As String)
            Campo("Actualizacion") = Value
        End Set
    End Property
    Public Property Realizada() As Boolean
        Get
            Return CBool(Campo("Realizada"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Realizada") = Value
        End Set
    End Property
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select Version_ActualizacionesBD.VersionBD,Version_ActualizacionesBD.Actualizacion,Version_ActualizacionesBD.Realizada From Version_ActualizacionesBD"
        Return SQL
    End Function
End Class

End Namespace
