Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports FormsBase

' L22: the print preview shows a document's pages, pages through them, zooms and exports a PDF.
Public Class VistaPreviaTests
    Inherits ConIdioma

    Private Shared Function Documento(paginas As Integer, impresas As List(Of Integer)) As PrintDocument
        Dim doc As New PrintDocument
        Dim n As Integer = 0
        AddHandler doc.BeginPrint, Sub() n = 0
        AddHandler doc.PrintPage,
            Sub(s, e)
                n += 1
                impresas.Add(n)
                e.Graphics.DrawString("Página " & n, SystemFonts.DefaultFont, Brushes.Black, 100, 100)
                e.HasMorePages = n < paginas
            End Sub
        Return doc
    End Function

    <Fact>
    Public Sub L22_Preview_PagesZoomsAndWritesThePdf()
        Dim impresas As New List(Of Integer)
        Dim ruta As String = Path.Combine(Path.GetTempPath(), "vista-" & Guid.NewGuid().ToString("N") & ".pdf")
        Using v As New TfrmVistaPrevia(Documento(3, impresas))
            v.Show()
            Application.DoEvents()
            Dim vp As PrintPreviewControl = Ctl(Of PrintPreviewControl)(v, "VP")
            Miembro(Of ButtonItem)(v, "PaginaMas").RaiseClick()
            Miembro(Of ButtonItem)(v, "PaginaMas").RaiseClick()
            Assert.Equal(2, vp.StartPage)
            Miembro(Of ButtonItem)(v, "PaginaMenos").RaiseClick()
            Assert.Equal(1, vp.StartPage)
            Dim zoom As ComboBoxItem = Miembro(Of ComboBoxItem)(v, "comZoom")
            zoom.SelectedIndex = 2
            Assert.Equal(Convert.ToDouble(zoom.SelectedItem.ToString) / 100, vp.Zoom)

            impresas.Clear()
            AlAbrir(GuardarComo(ruta))
            ' The PDF is written, then handed to the desktop's program for PDF files: this Mono has no opener for
            ' documents, so that last step fails here.
            Assert.Throws(Of System.ComponentModel.Win32Exception)(Sub() Miembro(Of ButtonItem)(v, "bPDF").RaiseClick())
        End Using
        Assert.Equal({1, 2, 3}, impresas)
        Assert.StartsWith("%PDF", File.ReadAllText(ruta))
        File.Delete(ruta)
    End Sub
End Class
