' 001 TablaBD_SQL against the SQL Server stand-in (stubs/SqlServer) that .ci/run starts on 127.0.0.1:
' each test gets a fresh database with its own tables, made by a CREATE TABLE batch through SqlClient.
Imports System.Data.SqlClient
Imports System.IO
Imports ElreVo.BD
Imports ElreVo.Enums

' A table object as the suite's table classes make them (014 derives from TablaBD_SQL the same way).
Public Class TablaPrueba
    Inherits TablaBD_SQL
    ''' <summary>
    ''' Passes the shared FuncionesBD.ConexionSQL, so every table object in a test works over the
    ''' one connection that the test constructor points at that test's database.
    ''' </summary>
    Public Sub New(ByVal tabla As String)
        MyBase.New(tabla, FuncionesBD.ConexionSQL)
    End Sub
End Class

''' <summary>
''' Each test gets a database of its own, created in the constructor and dropped in Dispose, so rows
''' inserted by one test are not visible to another.
''' </summary>
Public Class TablaBD_SQLTests
    Implements IDisposable

    ' SQLSERVER_ADDRESS (e.g. "127.0.0.1,14330") points the tests at another stand-in than the one on port 1433.
    Private Shared ReadOnly Servidor As String = If(Environment.GetEnvironmentVariable("SQLSERVER_ADDRESS"), "127.0.0.1")
    ''' <summary>
    ''' Ten hex digits of a GUID keep the name short while still making a clash between concurrent
    ''' runs unlikely.
    ''' </summary>
    Private ReadOnly Bd As String = "ElreVo_T" & Guid.NewGuid().ToString("N").Substring(0, 10)

    ''' <summary>
    ''' The order matters: the database is created through master before ConectarBD points
    ''' ConexionSQL at it, and the tables are created over that connection so that they land in the
    ''' new database.
    ''' </summary>
    Public Sub New()
        Maestra("CREATE DATABASE " & Bd)
        FuncionesBD.ConectarBD(Servidor, Bd, "sa", "sa", FuncionesBD.ConexionSQL, False)
        Using cmd As New SqlCommand("CREATE TABLE [dbo].[Clientes]([CodCliente] [varchar](10) NOT NULL, [Nombre] [varchar](50) NULL, " &
                "[FechaAlta] [datetime] NULL, [Importe] [money] NULL, [Bloqueado] [bit] NOT NULL, " &
                "CONSTRAINT [PK_Clientes] PRIMARY KEY CLUSTERED ([CodCliente] ASC)) ON [PRIMARY]" & vbCrLf &
                "CREATE TABLE [dbo].[Clientes_Lin]([CodCliente] [varchar](10) NOT NULL, [Linea] [int] NOT NULL, [Texto] [varchar](20) NULL, " &
                "CONSTRAINT [PK_Clientes_Lin] PRIMARY KEY CLUSTERED ([CodCliente] ASC, [Linea] ASC))", FuncionesBD.ConexionSQL)
            ' The shared connection is opened here and stays open for the whole test; Dispose
            ' closes it.
            FuncionesBD.ConexionSQL.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Runs one statement on master over its own connection with pooling off, so the connection
    ''' truly closes afterwards and does not keep a hold that would block a later DROP DATABASE.
    ''' </summary>
    Private Sub Maestra(ByVal sql As String)
        Using con As New SqlConnection("Server=" & Servidor & ";Database=master;User ID=sa;Password=sa;Pooling=False"), cmd As New SqlCommand(sql, con)
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Inserts one client through the table API: NuevoRegistro starts a blank row, the fields are
    ''' set by name, AñadirRegistro queues the row and GuardarNuevos writes it. Importe is always
    ''' 12.5 and Bloqueado is always False.
    ''' </summary>
    Private Function NuevoCliente(ByVal cod As String, ByVal nombre As String, ByVal alta As Date) As TablaPrueba
        Dim t As New TablaPrueba("Clientes")
        t.NuevoRegistro()
        t.CampoPorNombre("CodCliente") = cod : t.CampoPorNombre("Nombre") = nombre : t.CampoPorNombre("FechaAlta") = alta
        t.CampoPorNombre("Importe") = 12.5D : t.CampoPorNombre("Bloqueado") = False
        t.AñadirRegistro()
        t.GuardarNuevos()
        Return t
    End Function

    <Fact>
    Public Sub L1_TablaAbreBuscaAñadeModificaElimina()
        Dim t As New TablaPrueba("Clientes")
        Assert.Equal("CodCliente", t.ObtenerClavePrimaria)
        NuevoCliente("PAC0000001", "Ana", New Date(2024, 1, 5, 10, 30, 15))
        ' The key is looked up in lower case but was stored in upper case, so finding it shows
        ' that key matching ignores case on this server.
        Assert.True(t.BuscarPorCP("pac0000001"))
        Assert.Equal(New Date(2024, 1, 5, 10, 30, 15), t.CampoPorNombre("FechaAlta"))
        ' ModificarRegistro is called before the fields change; GuardarModificaciones then reports
        ' Ok.
        t.ModificarRegistro()
        t.CampoPorNombre("Nombre") = "Ana María" : t.CampoPorNombre("Importe") = 13.25D
        Assert.Equal(Modificacion.Ok, t.GuardarModificaciones())
        ' A second table object reads from the server, which shows the change was saved and not
        ' only held in t; its delete is then seen by t as well.
        Dim otra As New TablaPrueba("Clientes")
        Assert.True(otra.BuscarPorCP("PAC0000001"))
        Assert.Equal("Ana María", otra.CampoPorNombre("Nombre"))
        Assert.Equal(13.25D, CDec(otra.CampoPorNombre("Importe")))
        Assert.True(otra.Eliminar())
        Assert.False(t.BuscarPorCP("PAC0000001"))
    End Sub

    ' A bit column is searched as 0/1, and a decimal keeps its point under a comma culture.
    <Fact>
    Public Sub L1_BuscaPorBooleanoYPorDecimalEnCulturaConComa()
        NuevoCliente("PAC0000001", "Ana", Date.Today)
        ' False is searched against the bit column, so it must go to the server as 0.
        Assert.True(New TablaPrueba("Clientes").Buscar("Bloqueado", False))
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Try
            ' Under es-ES, 12.5 would print as "12,5"; the search still matches, so the value
            ' reaches the server with a decimal point.
            Assert.True(New TablaPrueba("Clientes").Buscar("Importe", 12.5D))
        Finally
            ' The culture is restored in Finally so that a failed assertion cannot leave es-ES on
            ' the thread.
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    <Fact>
    Public Sub L1_ModificacionQuePierdeLaCarreraDevuelveErrorConcurrencia()
        NuevoCliente("PAC0000001", "Ana", Date.Today)
        Dim a As New TablaPrueba("Clientes"), b As New TablaPrueba("Clientes")
        ' Both objects read the same row before either one saves.
        a.BuscarPorCP("PAC0000001") : b.BuscarPorCP("PAC0000001")
        a.ModificarRegistro() : a.CampoPorNombre("Nombre") = "Primero"
        Assert.Equal(Modificacion.Ok, a.GuardarModificaciones())
        b.ModificarRegistro() : b.CampoPorNombre("Nombre") = "Segundo"
        ' a saved first, so b's save, which is based on the values it read earlier, reports
        ' ErrorConcurrencia instead of overwriting "Primero".
        Assert.Equal(Modificacion.ErrorConcurrencia, b.GuardarModificaciones())
    End Sub

    <Fact>
    Public Sub L1_SiguienteCodigoYSiguienteLinea()
        Dim t As New TablaPrueba("Clientes")
        ' On an empty table the next code is 1, padded with zeros to the ten digits requested.
        Assert.Equal("0000000001", t.SiguienteCod(10))
        NuevoCliente("0000000009", "Ana", Date.Today)
        NuevoCliente("0000000010", "Luis", Date.Today)
        ' The highest existing code is 0000000010, so the next one is 0000000011; the gap below
        ' 0000000009 is not reused.
        Assert.Equal("0000000011", t.SiguienteCod(10))
        Dim l As New TablaPrueba("Clientes_Lin")
        Assert.Equal(1, l.SiguienteLinea("0000000009"))
        For Each n In {1, 2}
            l.NuevoRegistro()
            l.CampoPorNombre("CodCliente") = "0000000009" : l.CampoPorNombre("Linea") = n
            l.AñadirRegistro()
        Next
        ' The rows added in the loop stay pending until this single GuardarNuevos writes both of
        ' them.
        l.GuardarNuevos()
        Assert.Equal(3, l.SiguienteLinea("0000000009"))
        Assert.True(l.BuscarPar("0000000009", 2))
    End Sub

    <Fact>
    Public Sub L1_ConsultaConIsNullSubstringYFechas()
        NuevoCliente("PAC0000001", "Ángela", New Date(2024, 1, 31, 18, 0, 0))
        NuevoCliente("MUT0000002", Nothing, New Date(2024, 1, 15))
        NuevoCliente("PAC0000003", "Éva", New Date(2024, 2, 1))
        Dim q As New TablaPrueba("Clientes")
        ' The upper bound '20240131 23:59:59' keeps the 31 January 18:00 row and leaves out 1
        ' February. The null Nombre becomes '?', and ordering by code puts MUT before PAC.
        Assert.True(q.ConsultaSQL("Select Texto=IsNull(Nombre,'?')+' / '+SubString(CodCliente,1,3), Month(FechaAlta) as Mes from clientes " &
                                  "where FechaAlta between '20240101' and '20240131 23:59:59' and Year(FechaAlta)='2024' order by codcliente"))
        Dim filas = q.ObtenerDataTable().Rows
        Assert.Equal(2, filas.Count)
        Assert.Equal("? / MUT", filas(0)("Texto"))
        Assert.Equal("Ángela / PAC", filas(1)("Texto"))
        Assert.Equal(1, Convert.ToInt32(filas(1)("Mes")))
        ' text compares fold case beyond ASCII (Á/á, É/é); a SUM of money comes back as money
        Assert.True(q.ConsultaSQL("Select Total=Sum(Importe) from clientes where Nombre like 'áNG%' or Nombre='éva'"))
        Assert.Equal(25D, Assert.IsType(Of Decimal)(q.ObtenerDataTable().Rows(0)("Total")))
    End Sub

    <Fact>
    Public Sub L1_AñadirCampoLoVeLaTablaNueva()
        Dim t As New TablaPrueba("Clientes")
        ' The columns are added on the server, so a fresh table object sees the text column with
        ' MaxLength 20 and the money column as Decimal.
        t.AñadirCampoTexto("Notas", 20)
        t.AñadirCampoMoneda("Saldo")
        Dim d = New TablaPrueba("Clientes").ObtenerDataTable()
        Assert.Equal(20, d.Columns("Notas").MaxLength)
        Assert.Equal(GetType(Decimal), d.Columns("Saldo").DataType)
    End Sub

    <Fact>
    Public Sub L1_TablaInexistenteDaElErrorDelServidor()
        ' Opening a table that does not exist throws a plain Exception whose message carries the
        ' server's own text.
        Dim ex = Assert.Throws(Of Exception)(Sub()
                                                 Dim t As New TablaPrueba("NoExiste")
                                             End Sub)
        Assert.Contains("Invalid object name 'NoExiste'", ex.Message)
    End Sub

    <Fact>
    Public Sub L2_CopiaYRestauracionDeUnaBase()
        NuevoCliente("PAC0000001", "Ana", Date.Today)
        Dim bak = Path.Combine(Path.GetTempPath(), Bd & ".BAK")
        Dim t As New TablaPrueba("Clientes")
        t.BackupBD(Bd, bak)
        Assert.True(File.Exists(bak))
        ' The table is dropped after the backup, so finding the client again afterwards can only
        ' come from the restore.
        t.BorrarTabla()
        ' The test database's connection is closed before the restore, and the restore itself runs
        ' from master through a TablaBD_SQL built on a trivial query.
        FuncionesBD.ConexionSQL.Close()
        Using master As New SqlConnection("Server=" & Servidor & ";Database=master;User ID=sa;Password=sa")
            Dim m As New TablaBD_SQL(master, "select 1 as x")
            m.RestoreBD(Bd, bak)
        End Using
        Assert.True(New TablaPrueba("Clientes").BuscarPorCP("PAC0000001"))
        File.Delete(bak)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the connection and clearing every pool leaves no connection using the database,
        ' so DROP DATABASE can run.
        FuncionesBD.ConexionSQL.Close()
        SqlConnection.ClearAllPools()
        Maestra("DROP DATABASE " & Bd)
    End Sub
End Class
