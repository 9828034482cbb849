' Stand-in for the PrintDoc2Pdf library's pdfPrinter (not served by any registry), written from the
' suite's callers only: Print() runs the PrintDocument's own print events page by page over bitmaps
' (no printer needed) and writes every page to FileName as a PDF with the PDFsharp package. The
' pages are pictures: their text is not selectable.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Public Class pdfPrinter

    ''' <summary>Pixels per 1/100 inch on the page pictures (3 = 300 dpi).</summary>
    Private Const Escala As Integer = 3
    ''' <summary>A4 in 1/100 inch, for when no printer can tell the paper size.</summary>
    Private Shared ReadOnly A4 As New Size(827, 1169)

    Public Property Document As PrintDocument
    Public Property FileName As String

    ''' <summary>Prints Document into the PDF file FileName, one PDF page per printed page.</summary>
    Public Sub Print()
        If Document Is Nothing Then Throw New InvalidOperationException("No document to print.")
        If String.IsNullOrEmpty(FileName) Then Throw New InvalidOperationException("No PDF file name.")
        Using pdf As New PdfDocument
            Dim begin As New PrintEventArgs
            Raise("OnBeginPrint", begin)
            If begin.Cancel Then Return
            Try
                Dim more As Boolean = True
                While more
                    Dim ps As PageSettings = PageSettingsForNextPage()
                    Dim size As Size = PageSize(ps)
                    Using bmp As New Bitmap(size.Width * Escala, size.Height * Escala)
                        bmp.SetResolution(100, 100)
                        Dim e As PrintPageEventArgs
                        Using g As Graphics = Graphics.FromImage(bmp)
                            g.Clear(Color.White)
                            ' Units land where they would on paper: 1/100 inch by default, or any PageUnit the page sets.
                            g.ScaleTransform(Escala, Escala)
                            Dim bounds As New Rectangle(Point.Empty, size)
                            e = New PrintPageEventArgs(g, MarginBounds(bounds, ps), bounds, ps)
                            Raise("OnPrintPage", e)
                        End Using
                        If e.Cancel Then Exit While
                        AddPage(pdf, bmp, size)
                        more = e.HasMorePages
                    End Using
                End While
            Finally
                Raise("OnEndPrint", New PrintEventArgs)
            End Try
            pdf.Save(FileName)
        End Using
    End Sub

    Private Sub Raise(method As String, e As EventArgs)
        Dim m As MethodInfo = GetType(PrintDocument).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic)
        Try
            m.Invoke(Document, New Object() {e})
        Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
            Throw ex.InnerException
        End Try
    End Sub

    Private Function PageSettingsForNextPage() As PageSettings
        Dim ps As PageSettings = Document.DefaultPageSettings
        Try
            ps = DirectCast(ps.Clone(), PageSettings)
        Catch ex As Exception
            ' Without a printer the copy may fail; the document's own settings serve.
        End Try
        Dim q As New QueryPageSettingsEventArgs(ps)
        Raise("OnQueryPageSettings", q)
        Return q.PageSettings
    End Function

    ''' <summary>The page size in 1/100 inch: the paper's, or A4 when no printer can tell it.</summary>
    Private Shared Function PageSize(ps As PageSettings) As Size
        Dim size As Size = A4
        Try
            If ps.PaperSize.Width > 0 AndAlso ps.PaperSize.Height > 0 Then size = New Size(ps.PaperSize.Width, ps.PaperSize.Height)
        Catch ex As Exception
            ' No printer: Mono cannot tell the paper.
        End Try
        Try
            If ps.Landscape Then size = New Size(size.Height, size.Width)
        Catch ex As Exception
        End Try
        Return size
    End Function

    Private Shared Function MarginBounds(bounds As Rectangle, ps As PageSettings) As Rectangle
        Dim m As New Margins(100, 100, 100, 100)
        Try
            m = ps.Margins
        Catch ex As Exception
        End Try
        Return Rectangle.FromLTRB(bounds.Left + m.Left, bounds.Top + m.Top, bounds.Right - m.Right, bounds.Bottom - m.Bottom)
    End Function

    Private Shared Sub AddPage(pdf As PdfDocument, bmp As Bitmap, size As Size)
        Dim page As PdfPage = pdf.AddPage()
        ' Page sizes come in 1/100 inch; PDF points are 1/72 inch.
        page.Width = XUnit.FromPoint(size.Width * 0.72)
        page.Height = XUnit.FromPoint(size.Height * 0.72)
        Using ms As New MemoryStream
            bmp.Save(ms, Imaging.ImageFormat.Png)
            ms.Position = 0
            Using gfx As XGraphics = XGraphics.FromPdfPage(page), img As XImage = XImage.FromStream(ms)
                gfx.DrawImage(img, 0, 0, page.Width.Point, page.Height.Point)
            End Using
        End Using
    End Sub

End Class
