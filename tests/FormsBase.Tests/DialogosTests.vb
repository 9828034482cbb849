Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports FormsBase

' L21: the small dialogs give back what the user chose.
Public Class DialogosTests
    Inherits ConIdioma

    ''' <summary>
    ''' AlAbrir queues three answers, one for each window in the order the windows become visible.
    ''' Each ShowDialog below blocks in its modal loop while the timer in Modal types the value and
    ''' presses bGuardar, so the three dialogs must be opened in the same order as the actions.
    ''' </summary>
    <Fact>
    Public Sub L21_SmallDialogs_GiveBackWhatTheUserChose()
        AlAbrir(Sub(f)
                    Ctl(Of TextBox)(f, "txtTexto").Text = "Sala 2"
                    Pulsar(f, "bGuardar")
                End Sub,
                Sub(f)
                    Ctl(Of MonthCalendar)(f, "Fecha").SetDate(#3/10/2024#)
                    Pulsar(f, "bGuardar")
                End Sub,
                Sub(f)
                    ' Index 1 picks the second name of the array given to the constructor further
                    ' down, and the assert on EscanerSel expects that name back.
                    Ctl(Of ListBox)(f, "lScanner").SelectedIndex = 1
                    Pulsar(f, "bGuardar")
                End Sub)
        Dim texto As New TfrmIntroTexto("Sala", "Nombre de la sala")
        Assert.Equal(DialogResult.OK, texto.ShowDialog())
        Assert.Equal("Sala 2", texto.TextoIntroducido)
        Dim fecha As New TfrmSelectorFecha(Today, "Fecha de la cita")
        Assert.Equal(DialogResult.OK, fecha.ShowDialog())
        Assert.Equal(#3/10/2024#, fecha.FechaSeleccionada)
        Dim escaner As New TfrmSeleccionScanner({"Canon", "Epson"})
        Assert.Equal(DialogResult.OK, escaner.ShowDialog())
        Assert.Equal("Epson", escaner.EscanerSel)

        Using p As New TfrmProgreso("Copiando", 3)
            p.Show()
            p.Aumentar()
            p.Aumentar()
            ' The form was built with 3, and two Aumentar calls are expected to leave the bar's
            ' Valor at 2.
            Assert.Equal(2, Ctl(Of GallaLor.BarraProgresoTexto2)(p, "Prog").Valor)
        End Using
    End Sub

    <Fact>
    Public Sub L21_ImageViewer_ZoomsPansAndSavesTheOriginal()
        Dim ruta As String = Path.Combine(Path.GetTempPath(), "visor-" & Guid.NewGuid().ToString("N") & ".jpg")
        Using v As New TfrmVisorImagenes(New Bitmap(800, 600))
            v.Show()
            Dim pb As PictureBox = Todos(v).OfType(Of PictureBox)().Single()
            ' The slider reads as a percentage: at 150 the 800x600 bitmap is shown at 1.5 times
            ' its size, 1200x900.
            Ctl(Of DevComponents.DotNetBar.Controls.Slider)(v, "Slider1").Value = 150
            Assert.Equal(New Size(1200, 900), pb.Image.Size)
            ' OnMouseDown and OnMouseMove are protected, so they are reached by reflection on
            ' Control to drive a left-button drag on the picture box.
            Dim raton = Sub(evento As String, x As Integer, y As Integer) GetType(Control).GetMethod(evento, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pb, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
            raton("OnMouseDown", 300, 300)
            raton("OnMouseMove", 200, 250)
            ' The drag goes from (300,300) to (200,250), a move of (-100,-50), and the scroll
            ' position is expected to follow by that same offset.
            Assert.Equal(New Point(-100, -50), CType(pb.Parent, ScrollableControl).AutoScrollPosition)
            AlAbrir(GuardarComo(ruta))
            Miembro(Of DevComponents.DotNetBar.ButtonItem)(v, "bGuardar").RaiseClick()
        End Using
        Using img As Image = Image.FromFile(ruta)
            ' The saved file keeps 800x600 although the view was zoomed, so the saved image is the
            ' original bitmap.
            Assert.Equal(New Size(800, 600), img.Size)
        End Using
        File.Delete(ruta)
    End Sub

    <Fact>
    Public Sub L21_ScannerPicker_WithNoScanners_CannotSelect()
        ' An empty scanner list leaves nothing to pick, and PermitirGuardar is expected to be
        ' False.
        Using escaner As New TfrmSeleccionScanner(New String() {})
            Assert.False(escaner.PermitirGuardar)
        End Using
    End Sub
End Class
