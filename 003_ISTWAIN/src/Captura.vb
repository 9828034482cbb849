' Wraps a Twain object, created on first use, that saves acquired pages into the folder given to
' the constructor, and hands the pages back as Image objects. Adquirir starts an acquisition from
' a named source. When the transfer-ready event fires, the handler loads each saved file into
' Imagenes and then raises ProcesoAdquisicionFinalizado. Callers should therefore read Imagenes
' only after that event. FuentesDisponibles refreshes and lists the source names, and the close,
' failure and transfer events clear InProgress.
Imports System.Drawing
Imports openTwain
Imports Monitor

Public Class Captura

    Dim pRutaArchivos As String = ""
    Dim pFormato As Imaging.ImageFormat


    Public Sub New(ByVal Ruta As String)
        pRutaArchivos = Ruta
    End Sub


#Region "Twain stuff"

    ' Privates
    WithEvents _tw As Twain
    Dim _activeProfileName As String = String.Empty
    Dim _ActiveProfile As New Profile
    Dim _activeSourceName As String = String.Empty
    Dim InProgress As Boolean = False

    ' Eventos
    Public Event ProcesoAdquisicionFinalizado()

    ' Propiedades
    Private _Imagenes() As Image
    Public ReadOnly Property Imagenes() As Image()
        Get
            Return _Imagenes
        End Get
    End Property

    ''' <summary>
    ''' The output folder is copied from pRutaArchivos only when _tw is first built, so later
    ''' changes to the path do not reach an existing Twain object.
    ''' </summary>
    Private Property TW() As Twain
        Get
            If _tw Is Nothing Then
                _tw = New Twain(True)
                _tw.ActiveProfile.CreateSubDirectoryForEachAcquire = False
                _tw.ActiveProfile.OutputDirectory = pRutaArchivos
            End If

            Return _tw
        End Get
        Set(ByVal value As Twain)
            _tw = value
        End Set
    End Property

    ' Métodos
    Public Sub Adquirir(ByVal Fuente As String)
        TW.Acquire(Fuente, False)
    End Sub

    Public Function FuentesDisponibles() As String()
        ' Starts with 21 slots, grows by one for each extra source, then trims to the count found:
        ' three sources end as Datos(2), and none ends as an empty array via ReDim Datos(-1).
        Dim Datos(20) As String
        Dim i As Integer = 0

        TW.RefreshSources()
        For Each s As String In TW.AvailableSources
            If i > Datos.GetUpperBound(0) Then ReDim Preserve Datos(i)
            Datos(i) = s
            i += 1
        Next
        ReDim Preserve Datos(i - 1)

        Return Datos
    End Function

    ' Eventos 
    Private Sub tw_CloseDsOkEvent() Handles _tw.CloseDsOkEvent
        ' Do nothing
    End Sub

    Private Sub tw_CloseRequestEvent() Handles _tw.CloseRequestEvent
        InProgress = False
    End Sub

    Private Sub tw_Failure() Handles _tw.FailureEvent
        InProgress = False
    End Sub

    Private Sub tw_TransferReady() Handles _tw.TransferReadyEvent
        Try
            Dim i As Integer

            InProgress = False
            ' Cleared first so pages from an earlier acquisition never remain.
            _Imagenes = New Image() {}
            ' The caller is still signalled when no pages arrive; Imagenes is then empty.
            If TW.Images Is Nothing Then
                RaiseEvent ProcesoAdquisicionFinalizado()
                Exit Sub
            End If

            i = -1
            ' s is unused; i pairs each path TW.Images(i) with _Imagenes(i), growing the array per
            ' page, so two pages give length 2.
            For Each s As String In TW.Images
                i += 1
                ReDim Preserve _Imagenes(i)
                _Imagenes(i) = BitmapManip.BitmapManip.BitmapFromFile(TW.Images(i))
            Next
            RaiseEvent ProcesoAdquisicionFinalizado()

        Catch ex As Exception
            ' An error here is traced and ProcesoAdquisicionFinalizado is still raised.
            Trace.WriteLine(ex.ToString)
            RaiseEvent ProcesoAdquisicionFinalizado()
        End Try
    End Sub

    Private Sub tw_EndingScan() Handles _tw.EndScanEvent
        ' No hacer nada
    End Sub

    Private Sub tw_UnknownDialogDetected(ByVal foundVia As String, ByVal dialog As KnownDialog) Handles _tw.UnknownDialogDetected
        Trace.WriteLine("Unknown dialog detected")
    End Sub


#End Region

End Class
