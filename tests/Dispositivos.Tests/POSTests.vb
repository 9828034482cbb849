Imports System.IO
Imports FormsBase.FuncionesPOS
Imports FormsBase.OPOS
Imports TablasAPP.JR.Tablas.Enums

' Devices reached through POS for .NET (L28): the stand-in's installed devices are the files of a
' folder named by POS_DEVICES_DIR, one folder per test.
Public Class POSTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp directory, named with a GUID in "N"
    ''' form (32 hex digits, no dashes), so every test starts with no devices installed.
    ''' </summary>
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "POS-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The folder is created before its path goes into the environment variable, so any device
    ''' opened during the test finds the folder already in place.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(carpeta)
        Environment.SetEnvironmentVariable("POS_DEVICES_DIR", carpeta)
    End Sub

    ''' <summary>
    ''' The variable is cleared first, then the folder is deleted recursively, taking any .shown and
    ''' .log files that the devices wrote into it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("POS_DEVICES_DIR", Nothing)
        Directory.Delete(carpeta, True)
    End Sub

    <Fact>
    Public Sub L28_VisorMuestraDosLineasYSeLimpia()
        ' A file named name.LineDisplay installs VISOR1 as a line display, and what it shows is
        ' written to the .shown file beside it.
        File.WriteAllText(Path.Combine(carpeta, "VISOR1.LineDisplay"), "Description=Visor de cliente")
        Dim visor As New VisorPOS("VISOR1")
        visor.Texto(1) = "GRACIAS"
        visor.Texto(2) = "TOTAL 12,50"
        Dim mostrado = Path.Combine(carpeta, "VISOR1.LineDisplay.shown")
        Assert.Equal({"GRACIAS", "TOTAL 12,50"}, File.ReadAllLines(mostrado))
        ' Assigning Texto with no index clears the display, and both lines read back as empty
        ' strings.
        visor.Texto = ""
        Assert.Equal({"", ""}, File.ReadAllLines(mostrado))
        visor.Desactivar()
    End Sub

    <Fact>
    Public Sub L28_VisorAusenteOOcupadoDaError25()
        ' With no device file the constructor raises error 25; wrapping it in CObj(...).ToString()
        ' turns the constructor call into a statement, so it runs inside NumeroDeError.
        Assert.Equal(25, NumeroDeError(Sub() CObj(New VisorPOS("VISOR1")).ToString()))
        File.WriteAllText(Path.Combine(carpeta, "VISOR1.LineDisplay"), "")
        Dim primero As New VisorPOS("VISOR1")
        ' Once the file exists the first open succeeds, but a second instance on the same name,
        ' while the first is still held, fails with the same error 25.
        Assert.Equal(25, NumeroDeError(Sub() CObj(New VisorPOS("VISOR1")).ToString()))
        primero.Desactivar()
    End Sub

    <Fact>
    Public Sub L28_CajonSeAbrePorCajonPOS()
        File.WriteAllText(Path.Combine(carpeta, "CAJON1.CashDrawer"), "")
        AbrirCajonMonedas.AbrirCajon(ConexionCajon.USB, "CAJON1", ImpresoraTickets_Emulacion.ESCPOS, False)
        ' The drawer appends to name.CashDrawer.log, and after the trailing newline is trimmed the
        ' last entry ends with " open".
        Assert.EndsWith(" open", File.ReadAllText(Path.Combine(carpeta, "CAJON1.CashDrawer.log")).TrimEnd())
        Assert.Equal(25, NumeroDeError(Sub() AbrirCajonMonedas.AbrirCajon(ConexionCajon.USB, "OTRO", ImpresoraTickets_Emulacion.ESCPOS, False)))
    End Sub

    ''' <summary>
    ''' Runs the action and returns Err.Number for the exception it threw, or 0 if it threw nothing;
    ''' it is Friend Shared so that PuertosTests can use it too.
    ''' </summary>
    Friend Shared Function NumeroDeError(accion As Action) As Integer
        Try
            accion()
        Catch ex As Exception
            Return Err.Number
        End Try
        Return 0
    End Function

End Class
