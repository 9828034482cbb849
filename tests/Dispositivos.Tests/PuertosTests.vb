Imports FormsBase.FuncionesPOS
Imports TablasAPP.JR.Tablas.Enums

' Drawers on a port (L28). The serial drawer through a pseudo-terminal is not tested: Mono 6.8's SerialPort
' takes the ENOTTY that Linux 5.13 and later give for a pty's modem lines as a fault (Err 25).
Public Class PuertosTests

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
