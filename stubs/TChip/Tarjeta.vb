' Stand-in for the TChip chip-card reader library (not served by any registry), written from its
' callers (011 Tarjetas/Tarjetas.vb, TarjetasBonoAsistenciaUsuario.vb): a 256-byte memory card with a PIN, in a reader.
' The reader is a folder (the constructor's, else the environment variable TCHIP_DIR, else
' <temp>/TChip); the card in it is the text file "tarjeta.txt" there, with lines PIN=<pin>,
' INTENTOS=<tries left> and DATOS=<memory as hex>. A file holding only "PIN=<pin>" is a blank card.
' Reading needs no PIN; writing needs the right PIN presented since the card was connected; three
' wrong PINs in a row lock the card, as on such chips.
Imports System.IO
Imports System.Text

Public Class Tarjeta

    Private Const Capacidad As Integer = 256
    Private Const IntentosMaximos As Integer = 3
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Private ReadOnly _lector As String
    Private _conectada As Boolean
    Private _pinValido As Boolean
    Private _pin As String
    Private _intentos As Integer
    Private _datos As Byte()

    Public Sub New()
        Me.New(Nothing)
    End Sub

    ''' <summary>carpetaLector: the reader's folder (Nothing: TCHIP_DIR, else &lt;temp&gt;/TChip).</summary>
    Public Sub New(carpetaLector As String)
        If String.IsNullOrEmpty(carpetaLector) Then carpetaLector = Environment.GetEnvironmentVariable("TCHIP_DIR")
        If String.IsNullOrEmpty(carpetaLector) Then carpetaLector = Path.Combine(Path.GetTempPath(), "TChip")
        _lector = carpetaLector
    End Sub

    Private ReadOnly Property FicheroTarjeta As String
        Get
            Return Path.Combine(_lector, "tarjeta.txt")
        End Get
    End Property

    ''' <summary>True when the reader is there.</summary>
    Public Function ContextoEstablecido() As Boolean
        Return Directory.Exists(_lector)
    End Function

    ''' <summary>True when a card is in the reader; loads it. The PIN must be presented again.</summary>
    Public Function ConectarTarjeta() As Boolean
        _conectada = False
        _pinValido = False
        If Not File.Exists(FicheroTarjeta) Then Return False
        _pin = ""
        _intentos = IntentosMaximos
        _datos = Enumerable.Repeat(CByte(&HFF), Capacidad).ToArray()
        For Each linea As String In File.ReadAllLines(FicheroTarjeta)
            Dim p As Integer = linea.IndexOf("="c)
            If p < 0 Then Continue For
            Dim valor As String = linea.Substring(p + 1).Trim()
            Select Case linea.Substring(0, p).Trim().ToUpperInvariant()
                Case "PIN" : _pin = valor
                Case "INTENTOS" : _intentos = Integer.Parse(valor)
                Case "DATOS"
                    For i As Integer = 0 To Math.Min(valor.Length \ 2, Capacidad) - 1
                        _datos(i) = Convert.ToByte(valor.Substring(i * 2, 2), 16)
                    Next
            End Select
        Next
        _conectada = True
        Return True
    End Function

    ''' <summary>True for the card's PIN; a wrong PIN uses up one try, and with none left the card
    ''' refuses every PIN.</summary>
    Public Function PresentarPin(pin As String) As Boolean
        If Not _conectada OrElse _intentos <= 0 Then Return False
        If pin = _pin Then
            _intentos = IntentosMaximos
            _pinValido = True
        Else
            _intentos -= 1
            _pinValido = False
        End If
        Guardar()
        Return _pinValido
    End Function

    ''' <summary>Sets the PIN to pinNuevo when pinActual is the card's PIN.</summary>
    Public Function CambiarPIN(pinActual As String, pinNuevo As String) As Boolean
        If Not PresentarPin(pinActual) OrElse String.IsNullOrEmpty(pinNuevo) Then Return False
        _pin = pinNuevo
        Guardar()
        Return True
    End Function

    ''' <summary>longitud characters from byte posicion (fewer at the end of the memory).</summary>
    Public Function LeerDatos(posicion As Integer, longitud As Integer) As String
        If Not _conectada AndAlso Not ConectarTarjeta() Then Throw New InvalidOperationException("No card in the reader.")
        If posicion < 0 OrElse posicion >= Capacidad OrElse longitud <= 0 Then Return ""
        Return Latin1.GetString(_datos, posicion, Math.Min(longitud, Capacidad - posicion))
    End Function

    ''' <summary>Writes datos from byte posicion; False without the PIN presented or past the memory's end.</summary>
    Public Function EscribirDatos(posicion As Integer, datos As String) As Boolean
        If Not _conectada OrElse Not _pinValido Then Return False
        Dim b As Byte() = Latin1.GetBytes(If(datos, ""))
        If posicion < 0 OrElse posicion + b.Length > Capacidad Then Return False
        Array.Copy(b, 0, _datos, posicion, b.Length)
        Guardar()
        Return True
    End Function

    Private Sub Guardar()
        Dim hex As New StringBuilder
        For Each x As Byte In _datos
            hex.Append(x.ToString("X2"))
        Next
        File.WriteAllText(FicheroTarjeta, "PIN=" & _pin & vbLf & "INTENTOS=" & _intentos & vbLf & "DATOS=" & hex.ToString() & vbLf)
    End Sub

End Class
