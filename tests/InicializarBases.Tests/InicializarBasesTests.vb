Imports System.IO
Imports System.Windows.Forms
Imports InicializarBases

' P1-P3: InicializarBases.exe run from its command line, as the README starts it, against the installer's own
' SQL Server stand-in (server argument "127.0.0.1,<port>"), with serials typed into its windows.
Public Class InicializarBasesTests
    Implements IClassFixture(Of Instalador)

    Private ReadOnly inst As Instalador
    Private ReadOnly datos As String

    Public Sub New(ByVal inst As Instalador)
        Me.inst = inst
        datos = Path.Combine(inst.Carpeta, "datos")
        Directory.CreateDirectory(datos)
        File.Delete(Instalador.RutaBD)
    End Sub

    <Fact>
    Public Sub P1_Demo_RestoresTheSixDatabases_StampsDEMOIF5_WritesRutaBD()
        Assert.Equal(0, inst.Ejecutar(datos, "DEMO"))
        For Each b As String In BaseDatos.Bases
            Assert.True(File.Exists(Path.Combine(datos, b & ".mdf")), b)
            inst.Valor(b, "SELECT 1")
        Next
        Assert.Equal("DEMOIF5", inst.Valor("IFISIO", "SELECT NumeroSerie FROM Registro"))
        Assert.Equal({inst.Servidor, "1"}, File.ReadAllLines(Instalador.RutaBD))
    End Sub

    <Fact>
    Public Sub P1_FailedRestore_ShowsTheServerMessage_ExitsWith15()
        ' The data folder can't be written, so the first RESTORE fails; Enter closes its message.
        Assert.Equal(15, inst.Ejecutar("/proc/sin-carpeta", "DEMO", "{ENTER}"))
        Assert.False(File.Exists(Instalador.RutaBD))
    End Sub

    <Fact>
    Public Sub P2_Servidor_StoresTheTypedSerialWith150Runs_WritesRutaBD()
        ' BCF1234 (BASIC) passes Licencias' check; the licence registry can't be reached (setting ServidorRegistro),
        ' so the code's fallback stores the serial with 150 runs.
        Assert.Equal(0, inst.Ejecutar(datos, "SERVIDOR", "bcf1234{TAB}{F5}"))
        Assert.Equal("BCF1234", inst.Valor("IFISIO", "SELECT NumeroSerie FROM Registro"))
        Assert.Equal(150, Convert.ToInt32(inst.Valor("IFISIO", "SELECT EjecucionesRestantes FROM Registro")))
        ' InicializarDatos emptied the demo data.
        Assert.Equal(0, Convert.ToInt32(inst.Valor("IFISIO", "SELECT COUNT(*) FROM Clientes")))
        Assert.Equal({inst.Servidor, "1"}, File.ReadAllLines(Instalador.RutaBD))
    End Sub

    <Fact>
    Public Sub P2_SerialWindow_RefusesAnInvalidSerialWithItsMessage_ThenAcceptsAValidOne()
        Dim bd As BaseDatos = BaseDatos.ConNombresReales()
        Dim avisos As New List(Of String)
        Dim tras As String = Nothing, edicion As String = Nothing
        AlAbrir(Sub(f)
                    Dim txt As TextBox = Ctl(Of TextBox)(f, "txtNumeroSerie")
                    txt.Text = "BCX1234"
                    f.ValidateChildren()
                    tras = txt.Text
                    txt.Text = "BCF1234"
                    f.ValidateChildren()
                    edicion = Ctl(Of Label)(f, "Label1").Text
                    Pulsar(f, "bGuardar")
                End Sub,
                Sub(f)
                    avisos.Add(Ctl(Of Control)(f, "lTexto").Text)
                    Pulsar(f, "bAceptar")
                End Sub)
        Assert.Equal(DialogResult.OK, New TfrmNumeroSerie(inst.Servidor).ShowDialog())
        bd.Dispose()
        Assert.Equal({"El número de serie introducido no es válido"}, avisos)
        Assert.Equal("", tras)
        Assert.Equal("I-FISIO 5 BASIC", edicion)
        Assert.Equal(150, Convert.ToInt32(inst.Valor("IFISIO", "SELECT EjecucionesRestantes FROM Registro WHERE NumeroSerie='BCF1234'")))
    End Sub

    <Fact>
    Public Sub P3_Red_BasicSerial_IsRefusedWithItsMessage_ExitsMinus15()
        Assert.Equal(-15 And &HFF, inst.Ejecutar(datos, "RED", "bcf1234{TAB}{F5}", "{ENTER}"))
        Assert.False(File.Exists(Instalador.RutaBD))
    End Sub

    <Fact>
    Public Sub P3_Red_ProfesionalSerial_IsAccepted_AndRegistersNoTerminal()
        ' Only EdicionPrograma.EMPRESA (PREMIUM) reaches the server dialog and the terminal clone.
        Assert.Equal(0, inst.Ejecutar(datos, "RED", "plt1234{TAB}{F5}"))
        Assert.False(File.Exists(Instalador.RutaBD))
    End Sub
End Class
