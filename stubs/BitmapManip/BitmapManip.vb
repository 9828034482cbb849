' Stand-in for the BitmapManip helper library (not served by any registry), written from its one
' caller (003 Captura.vb): loads an image file into a Bitmap that does not keep the file locked.
Imports System.IO

Public Class BitmapManip

    ''' <summary>A copy of the image in path; the file is closed on return, so it may be moved or deleted.</summary>
    Public Shared Function BitmapFromFile(path As String) As Bitmap
        Using ms As New MemoryStream(File.ReadAllBytes(path)), img As Image = Image.FromStream(ms)
            Dim bmp As New Bitmap(img.Width, img.Height)
            bmp.SetResolution(img.HorizontalResolution, img.VerticalResolution)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.DrawImage(img, 0, 0, img.Width, img.Height)
            End Using
            Return bmp
        End Using
    End Function

End Class
