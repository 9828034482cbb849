Imports System.IO
Imports System.Windows.Forms
Imports IS_TWAIN
Imports openTwain

' L5: 003 Captura and 013 Twain scan from the TWAIN stand-in (stubs/Twain), whose one source is
' "stand-in scanner" and whose page is 64 x 48 pixels.
Public Class OpenTwainTests

    ''' <summary>
    ''' The exact single name FuentesDisponibles must return, and the name the later tests use to
    ''' pick the source.
    ''' </summary>
    Private Const Escaner As String = "stand-in scanner 1.0 (32-32)"

    Private Shared Function CarpetaNueva() As String
        ' Each test gets a fresh empty folder under the temp path, named with a dashless GUID and
        ' ending in a directory separator, so a file count there reflects only that test's scans.
        Dim d = Path.Combine(Path.GetTempPath(), "twain-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(d)
        Return d
    End Function

    ' The source answers through the message filter when the message it posts at enable is
    ' pumped, so DoEvents runs until hecho or 10 seconds.
    Private Shared Sub Bombear(hecho As Func(Of Boolean))
        ' The deadline is fixed once; the loop ends on the flag or the deadline, and Sleep keeps
        ' it from spinning. On a timeout the following assertions fail instead of the test
        ' hanging.
        Dim limite = Date.Now.AddSeconds(10)
        While Not hecho() AndAlso Date.Now < limite
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    <Fact>
    Public Sub L5_FuentesDisponibles_ListsTheStandInScanner()
        ' Assert.Equal compares the sequences element by element, so any second source would fail
        ' this.
        Assert.Equal({Escaner}, New Captura(CarpetaNueva()).FuentesDisponibles())
    End Sub

    <Fact>
    Public Sub L5_Adquirir_SavesOnePageInTheFolder_AndEndsWithTheLoadedImage()
        Dim carpeta = CarpetaNueva()
        Dim c As New Captura(carpeta)
        Dim fin As Boolean
        ' The lambda sets the local that Bombear polls, so the wait ends as soon as the event
        ' fires.
        AddHandler c.ProcesoAdquisicionFinalizado, Sub() fin = True
        c.Adquirir(c.FuentesDisponibles()(0))
        Bombear(Function() fin)
        Assert.True(fin)
        Assert.Single(Directory.GetFiles(carpeta))
        Assert.Equal(New Size(64, 48), c.Imagenes.Single().Size)
    End Sub

    <Fact>
    Public Sub L5_Adquirir_TwiceOnOneCaptura_EachScanSavesItsPageAndEnds()
        Dim carpeta = CarpetaNueva()
        Dim c As New Captura(carpeta)
        Dim fines As Integer
        AddHandler c.ProcesoAdquisicionFinalizado, Sub() fines += 1
        ' Both passes use one Captura. On the second pass fines must reach 2 and the folder must
        ' hold 2 files, so a second scan adds a page instead of overwriting or stalling.
        For vez = 1 To 2
            c.Adquirir(Escaner)
            Bombear(Function() fines = vez)
            Assert.Equal(vez, fines)
            Assert.Equal(vez, Directory.GetFiles(carpeta).Length)
        Next
    End Sub

    <Fact>
    Public Sub L5_FileTransfer_TheSourceWritesTheBmpTheProfileAsksFor()
        Dim carpeta = CarpetaNueva()
        Dim tw As New Twain(False)
        ' With no per-acquire subfolder, the BMP goes straight into carpeta.
        Dim p As New Profile With {.Source = Escaner, .TransferMech = "File", .OutputDirectory = carpeta, .CreateSubDirectoryForEachAcquire = False}
        Dim listo As Boolean
        AddHandler tw.TransferReadyEvent, Sub() listo = True
        Assert.True(tw.Acquire(p, False))
        Bombear(Function() listo)
        Dim f = tw.Images.Single()
        Assert.EndsWith(".bmp", f)
        Using b As New Bitmap(f)
            Assert.Equal(64, b.Width)
        End Using
        ' TwState returns to 3 once the transfer is done.
        Assert.Equal(3S, tw.TwState)
        ' a profile without a transfer mechanism (a new default one) still gets its page
        listo = False
        p.TransferMech = ""
        Assert.True(tw.Acquire(p, False))
        Bombear(Function() listo)
        ' Images still holds one file after the second acquisition, so it holds only the latest
        ' scan's pages.
        Assert.Single(tw.Images)
        Assert.Equal(3S, tw.TwState)
    End Sub

    <Fact>
    Public Sub L5_PrepareToCatchSettings_EndsWhenTheSourceAcceptsItsSettings()
        Dim tw As New Twain(False)
        Dim aceptado As Boolean
        AddHandler tw.CloseDsOkEvent, Sub() aceptado = True
        Assert.True(tw.PrepareToCatchSettings(Escaner, False))
        Bombear(Function() aceptado)
        Assert.True(aceptado)
        ' Closing after the settings are accepted leaves TwState at 2, lower than the 3 after an
        ' acquisition.
        Assert.Equal(2S, tw.TwState)
    End Sub

    <Fact>
    Public Sub L5_SetSource_ReadsTheSourceCapabilities()
        Dim tw As New Twain(False)
        Assert.True(tw.SetSource(Escaner))
        ' Cast(Of String) lets the mechanisms collection be compared with a string array.
        Assert.Equal({"0", "1"}, tw.AvailableXferMechs.Cast(Of String)())
        Assert.Equal({CInt(Enumerations.ImageFileFormat.Bmp)}, tw.AvailableImageFileFormats)
        Assert.True(tw.DeviceAppearsToBeOnline)
        Assert.True(tw.EnableDsUiOnly_Supported)
    End Sub

    <Fact>
    Public Sub L5_SetSource_OfAMissingName_FailsAndFallsBackToTheDefaultSource()
        Dim tw As New Twain(False)
        Assert.False(tw.SetSource("escáner inexistente"))
        Assert.Equal(Escaner, tw.CurrentIdentityName)
        ' A missing name shows up only in the False return; Failed stays False and the default
        ' source stays selected.
        Assert.False(tw.Failed)
    End Sub

End Class
