Imports System.IO
Imports System.Runtime.InteropServices
Imports FormsBase.FuncionesPOS
Imports TablasAPP.JR.Tablas.Enums

' Drawers on a port (L28). Mono lists as serial ports only /dev/ttyS*, /dev/ttyUSB* and /dev/ttyACM*
' (where there are any), so a pseudo-terminal stands in as /dev/ttyUSB57 (made as root), read on its
' master side.
Public Class PuertosTests

    Private Declare Function posix_openpt Lib "libc" (flags As Integer) As Integer
    Private Declare Function grantpt Lib "libc" (fd As Integer) As Integer
    Private Declare Function unlockpt Lib "libc" (fd As Integer) As Integer
    Private Declare Function ptsname Lib "libc" (fd As Integer) As IntPtr
    Private Declare Function read Lib "libc" (fd As Integer, buf As Byte(), n As IntPtr) As Integer
    Private Declare Function close Lib "libc" (fd As Integer) As Integer
    Private Declare Function symlink Lib "libc" (destino As String, enlace As String) As Integer

    Private Const SinPty As String = "Mono 6.8's SerialPort opens no pseudo-terminal on Linux 5.13 and later: the kernel " &
        "answers the modem-line ioctl with ENOTTY, which Mono takes for a fault (Err 25, Inappropriate ioctl for device)."

    <Fact(Skip:=SinPty)>
    Public Sub L28_CajonPorPuertoSerie()
        Const Puerto As String = "/dev/ttyUSB57"
        Dim maestro = posix_openpt(&H902) ' O_RDWR | O_NOCTTY | O_NONBLOCK
        Assert.True(grantpt(maestro) = 0 AndAlso unlockpt(maestro) = 0)
        File.Delete(Puerto)
        Assert.Equal(0, symlink(Marshal.PtrToStringAnsi(ptsname(maestro)), Puerto))
        Try
            AbrirCajonMonedas.DirectoSerie(Puerto)
            AbrirCajonMonedas.ImpresoraSerie(Puerto, ImpresoraTickets_Emulacion.ESCPOS)
            Dim b(63) As Byte
            Dim n = read(maestro, b, New IntPtr(64))
            Assert.Equal("0000000000" & Chr(27) & "p" & Chr(0), Text.Encoding.ASCII.GetString(b, 0, Math.Max(n, 0)))
        Finally
            File.Delete(Puerto)
            close(maestro)
        End Try
    End Sub

    <Fact>
    Public Sub L28_PuertosQueNoHayAquiFallan()
        ' Names are checked against the system's serial ports; LPT goes through CreateFile of kernel32.
        For Each p In {"COM1", "LPT1"}
            Assert.Equal(25, POSTests.NumeroDeError(Sub() AbrirCajonMonedas.AbrirCajon(ConexionCajon.IMPRESORA, p, ImpresoraTickets_Emulacion.ESCPOS, False)))
        Next
        Assert.Equal(25, POSTests.NumeroDeError(Sub() AbrirCajonMonedas.AbrirCajon(ConexionCajon.PUERTO_SERIE, "COM1", ImpresoraTickets_Emulacion.ESCPOS, False)))
        ' The direct port (inpout32) and the USB drawer (usbcr) are Windows libraries.
        Assert.Throws(Of DllNotFoundException)(Sub() AbrirCajonMonedas.AbrirCajon(ConexionCajon.PUERTO_SERIE, "", ImpresoraTickets_Emulacion.ESCPOS, False))
        Assert.Throws(Of DllNotFoundException)(Sub() AbrirCajonMonedas.AbrirCajon(ConexionCajon.USB_CAJONPOSIFLEXCR, "", ImpresoraTickets_Emulacion.ESCPOS, False))
    End Sub

End Class
