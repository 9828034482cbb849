Namespace FuncionesPOS
Public Class AbrirCajonMonedas

#Region "IMPRESORA EPSON"
    ''' <summary>
    ''' Opens the port by name, for example "LPT1", through modAPI.CreateFile for writing only. The
    ''' SafeFileHandle is created as the owner of that handle, so closing the stream also releases
    ''' it.
    ''' </summary>
    Public Shared Sub ImpresoraParalelo(ByVal Puerto As String, ByVal Emulacion As TablasAPP.JR.Tablas.Enums.ImpresoraTickets_Emulacion)

        Try
            Dim hFichero As IntPtr
            Dim fWriteHandle As Microsoft.Win32.SafeHandles.SafeFileHandle
            Dim strm As IO.FileStream
            Dim sw As IO.StreamWriter

            'Conexión con la impresora.
            hFichero = modAPI.CreateFile(Puerto, GENERIC_WRITE, 0, IntPtr.Zero, OPEN_EXISTING, 0, IntPtr.Zero)

            'Valida el archivo generado.
            fWriteHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(hFichero, True)

            'Prepara el archivo.
            strm = New IO.FileStream(fWriteHandle, IO.FileAccess.Write)
            sw = New IO.StreamWriter(strm)

            'Selecciona el tipo de emulación.
            Select Case Emulacion
                Case TablasAPP.JR.Tablas.Enums.ImpresoraTickets_Emulacion.ESCPOS
                    ' ESC p is the ESC/POS drawer command, and 0 picks the first drawer connector.
                    ' WriteLine adds the line terminator after it, which matches the CR LF that
                    ' the serial path adds explicitly.
                    sw.WriteLine(Chr(27) + "p" + Chr(0))
                Case TablasAPP.JR.Tablas.Enums.ImpresoraTickets_Emulacion.STAR
                    ' In STAR emulation, the single BEL character is the only byte sent.
                    sw.Write(Chr(7))
            End Select

            'Cerrando la impresora.
            sw.Close()
            strm.Close()

        Catch ex As Exception
            ' Any failure is raised again as VB error 25 with the original message, so callers see
            ' a single error number for every port problem.
            Err.Raise(25, "", ex.Message)
        End Try

    End Sub

    Public Shared Sub ImpresoraSerie(ByVal Puerto As String, ByVal Emulacion As TablasAPP.JR.Tablas.Enums.ImpresoraTickets_Emulacion)

        ' The port name must match one that Windows reports; otherwise error 25 is raised before
        ' any port is opened.
        If ComprobarPuertoSerie(Puerto) = False Then
            Err.Raise(25, "", "El puerto " & Puerto & " no existe.")
            Return
        End If

        Try
            ' Fixed settings of 115200 baud, no parity, 8 data bits and 1 stop bit; the emulation
            ' only changes the bytes written.
            Dim com As New System.IO.Ports.SerialPort(Puerto, 115200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            com.WriteBufferSize = 4096
            com.ReadBufferSize = 4096
            com.Open()

            Select Case Emulacion
                Case TablasAPP.JR.Tablas.Enums.ImpresoraTickets_Emulacion.ESCPOS
                    com.Write(Chr(27) + "p" + Chr(0) + Chr(13) + Chr(10))
                Case TablasAPP.JR.Tablas.Enums.ImpresoraTickets_Emulacion.STAR
                    com.Write(Chr(7))
            End Select
            com.Close()

        Catch ex As Exception
            Err.Raise(25, "", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Used when the drawer is on a serial port without a printer. It sends ten '0' characters with
    ''' the same fixed port settings, and no emulation applies.
    ''' </summary>
    Public Shared Sub DirectoSerie(ByVal Puerto As String)

        If ComprobarPuertoSerie(Puerto) = False Then
            Err.Raise(25, "", "El puerto " & Puerto & " no existe.")
            Return
        End If

        Try
            Dim com As New System.IO.Ports.SerialPort(Puerto, 115200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            com.WriteBufferSize = 4096
            com.ReadBufferSize = 4096
            com.Open()
            com.Write("0000000000")

            com.Close()

        Catch ex As Exception
            Err.Raise(25, "", ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Plain string equality against GetPortNames, so the match is case-sensitive: "com1" does not
    ''' match "COM1".
    ''' </summary>
    Public Shared Function ComprobarPuertoSerie(ByVal Nombre As String) As Boolean

        Dim puertos() As String = IO.Ports.SerialPort.GetPortNames()
        For i As Integer = 0 To puertos.Length - 1
            If puertos(i) = Nombre Then
                Return True
            End If
        Next

        Return False

    End Function

#End Region

#Region "IMPRESORA POSIFLEX CR-2450M"

    ''' <summary>
    ''' Writes 0 and then 2 to I/O port &amp;H48F through modAPI.Out32. The one-second pause between
    ''' the two writes blocks the calling thread.
    ''' </summary>
    Public Shared Sub CajonMiniPos_Abrir()
        modAPI.Out32(&H48F, 0)
        Threading.Thread.Sleep(1000)
        modAPI.Out32(&H48F, 2)
    End Sub

#End Region

#Region "CAJON POSIFLEXCR CAJN1000"
    ''' <summary>
    ''' The USB device has to be opened before DrawerOpen is called.
    ''' </summary>
    Public Shared Sub CajonPosiflexCR_Abrir()
        modAPI.OpenUSBcr()
        modAPI.DrawerOpen(CInt(7))
    End Sub

#End Region

    ''' <summary>
    ''' Chooses the opening method from the connection type. For IMPRESORA, a port starting with
    ''' "COM" goes to the serial printer path, one starting with "LPT" goes to the parallel path,
    ''' and any other name does nothing. For PUERTO_SERIE, anything that is not "COM…" falls back to
    ''' the I/O-port routine. The prefix tests are case-sensitive. Only the USB case uses
    ''' SensorApertura, and the USB_CAJONPOSIFLEXCR case ignores Puerto.
    ''' </summary>
    Public Shared Sub AbrirCajon(ByVal Conexion As TablasAPP.JR.Tablas.Enums.ConexionCajon, ByVal Puerto As String, ByVal Emulacion As TablasAPP.JR.Tablas.Enums.ImpresoraTickets_Emulacion, ByVal SensorApertura As Boolean)

        Select Case Conexion
            Case TablasAPP.JR.Tablas.Enums.ConexionCajon.IMPRESORA
                If Puerto.StartsWith("COM") Then
                    ImpresoraSerie(Puerto, Emulacion)
                ElseIf Puerto.StartsWith("LPT") Then
                    ImpresoraParalelo(Puerto, Emulacion)
                End If
            Case TablasAPP.JR.Tablas.Enums.ConexionCajon.PUERTO_SERIE
                If Puerto.StartsWith("COM") Then
                    DirectoSerie(Puerto)
                Else
                    CajonMiniPos_Abrir()
                End If
            Case TablasAPP.JR.Tablas.Enums.ConexionCajon.USB
                OPOS.CajonPOS.AbrirCajon(Puerto, SensorApertura)
            Case TablasAPP.JR.Tablas.Enums.ConexionCajon.USB_CAJONPOSIFLEXCR
                CajonPosiflexCR_Abrir()
        End Select

    End Sub

End Class
End Namespace
