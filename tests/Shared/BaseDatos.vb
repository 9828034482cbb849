' Test fixture shared by the database tests (include it with <Compile Include="..\Shared\BaseDatos.vb" />):
' a fresh copy of the six databases, restored through the SQL Server stand-in (stubs/SqlServer, 127.0.0.1) from
' the .BAK files the build writes beside InicializarBases.exe, with 001's shared connections pointed at the copy.
' As an xunit IClassFixture each test class gets its own copy under unique names (a test that wants its own makes
' New BaseDatos in its constructor); BaseDatos.ConNombresReales() restores under the real names (IFISIO, ...), for code that names its
' database itself. The connections are Shared, so database test classes join <Collection("BaseDatos")>, which runs
' them one at a time.
Imports System.Data.SqlClient
Imports System.IO
Imports ElreVo.BD

<CollectionDefinition("BaseDatos", DisableParallelization:=True)>
Public Class ColeccionBaseDatos
End Class

Public Class BaseDatos
    Implements IDisposable

    ' SQLSERVER_ADDRESS (e.g. "127.0.0.1,14330") points at another stand-in than the one on port 1433.
    Public Shared ReadOnly Servidor As String = If(Environment.GetEnvironmentVariable("SQLSERVER_ADDRESS"), "127.0.0.1")
    Public Shared ReadOnly Bases() As String = {"IFISIO", "IFISIO_ER", "IFISIO_GRAFICOS", "IFISIO_INFORMES", "IFISIO_ACL", "IFISIO_PRUEBAS"}

    ' "" under the real names, else a suffix unique to this copy.
    Public ReadOnly Sufijo As String
    Public ReadOnly CarpetaDatos As String = Path.Combine(Path.GetTempPath(), "ifisio-tests")

    Public Sub New()
        Me.New(False)
    End Sub

    ' A copy under the real names (IFISIO, ...).
    Public Shared Function ConNombresReales() As BaseDatos
        Return New BaseDatos(True)
    End Function

    Private Sub New(ByVal nombresReales As Boolean)
        Sufijo = If(nombresReales, "", "_T" & Guid.NewGuid().ToString("N").Substring(0, 10))
        Directory.CreateDirectory(CarpetaDatos)
        For Each b As String In Bases
            Restaurar(b)
        Next
        FuncionesBD.ConectarBD(Servidor, Nombre("IFISIO"), "sa", "sa", FuncionesBD.ConexionSQL, False)
        FuncionesBD.ConectarBD(Servidor, Nombre("IFISIO_ER"), "sa", "sa", FuncionesBD.ConexionER, False)
        FuncionesBD.ConectarBD(Servidor, Nombre("IFISIO_GRAFICOS"), "sa", "sa", FuncionesBD.ConexionGRAF, False)
        FuncionesBD.ConectarBD(Servidor, Nombre("IFISIO_INFORMES"), "sa", "sa", FuncionesBD.ConexionINF, False)
        FuncionesBD.ConectarBD(Servidor, Nombre("IFISIO_ACL"), "sa", "sa", FuncionesBD.ConexionACL, False)
        FuncionesBD.ConectarBD(Servidor, Nombre("IFISIO_PRUEBAS"), "sa", "sa", FuncionesBD.ConexionPRU, False)
    End Sub

    ' The name this copy gives database base (e.g. "IFISIO").
    Public Function Nombre(ByVal base As String) As String
        Return base & Sufijo
    End Function

    ' Folder of the built .BAK files: 007_InicializarBases/src/bin/<Configuration>, found from the test's own folder.
    Public Shared Function CarpetaBak() As String
        Dim d As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until d Is Nothing OrElse File.Exists(Path.Combine(d.FullName, "Suite.sln"))
            d = d.Parent
        Loop
        If d Is Nothing Then Throw New DirectoryNotFoundException("Suite.sln not found above the test folder")
        For Each conf As String In {"Debug", "Release"}
            Dim c As String = Path.Combine(d.FullName, "007_InicializarBases", "src", "bin", conf)
            If File.Exists(Path.Combine(c, "IFISIO.BAK")) Then Return c
        Next
        Throw New FileNotFoundException("IFISIO.BAK not built: run dotnet build Suite.sln")
    End Function

    ' The same RESTORE the installer sends (007 Main.RestaurarBD), on master, with the copy's files in CarpetaDatos.
    Private Sub Restaurar(ByVal base As String)
        Using con As New SqlConnection("Server=" & Servidor & ";Database=master;User ID=sa;Password=sa;Pooling=False")
            con.Open()
            Using com As New SqlCommand("RESTORE DATABASE @Nombre FROM DISK=@Disco WITH REPLACE, MOVE @Logico TO @RutaMdf, MOVE @LogicoLog TO @RutaLog", con)
                com.Parameters.AddWithValue("@Nombre", Nombre(base))
                com.Parameters.AddWithValue("@Disco", Path.Combine(CarpetaBak(), base & ".BAK"))
                com.Parameters.AddWithValue("@Logico", base)
                com.Parameters.AddWithValue("@RutaMdf", Path.Combine(CarpetaDatos, Nombre(base) & ".mdf"))
                com.Parameters.AddWithValue("@LogicoLog", base & "_Log")
                com.Parameters.AddWithValue("@RutaLog", Path.Combine(CarpetaDatos, Nombre(base) & ".Log"))
                com.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each c As SqlConnection In {FuncionesBD.ConexionSQL, FuncionesBD.ConexionER, FuncionesBD.ConexionGRAF, FuncionesBD.ConexionINF, FuncionesBD.ConexionACL, FuncionesBD.ConexionPRU}
            If c IsNot Nothing Then c.Close()
        Next
        SqlConnection.ClearAllPools()
    End Sub
End Class
