' Stand-in for ComponentOne's C1.Win.C1BarCode.C1BarCode (not served by any registry), written from
' the suite's callers only: Image is a real barcode of Text, drawn by the ZXing.Net package.
Imports ZXing
Imports ZXing.Common

Namespace C1.Win.C1BarCode

    Public Enum CodeTypeEnum
        Code128
        Ansi39x
        Code128C
    End Enum

    Public Class C1BarCode
        Inherits Control

        Public Property CodeType As CodeTypeEnum = CodeTypeEnum.Code128
        Public Property ShowText As Boolean
        Private Const BarHeight As Integer = 60

        ''' <summary>A barcode of the current Text (Nothing when Text is empty), with Text written
        ''' under the bars when ShowText is set.</summary>
        Public ReadOnly Property Image As Image
            Get
                If String.IsNullOrEmpty(Text) Then Return Nothing
                Dim fmt As BarcodeFormat
                Dim content As String = Text
                If CodeType = CodeTypeEnum.Ansi39x Then
                    fmt = BarcodeFormat.CODE_39 : content = FullAscii39(content)
                Else
                    fmt = BarcodeFormat.CODE_128
                End If
                Dim w As New BarcodeWriter With {
                    .Format = fmt,
                    .Options = New EncodingOptions With {.Height = BarHeight, .Margin = 2, .PureBarcode = True}
                }
                Dim bars As Bitmap
                Try
                    bars = w.Write(content)
                Catch ex As ArgumentException
                    ' Text the chosen code cannot carry gives a blank image.
                    bars = New Bitmap(100, BarHeight)
                    Using g As Graphics = Graphics.FromImage(bars)
                        g.Clear(Color.White)
                    End Using
                End Try
                If Not ShowText Then Return bars
                Using f As New Font(FontFamily.GenericSansSerif, 10, FontStyle.Regular, GraphicsUnit.Pixel)
                    Dim img As New Bitmap(bars.Width, bars.Height + f.Height + 2)
                    Using g As Graphics = Graphics.FromImage(img)
                        g.Clear(Color.White)
                        g.DrawImage(bars, 0, 0, bars.Width, bars.Height)
                        Dim sf As New StringFormat With {.Alignment = StringAlignment.Center}
                        g.DrawString(Text, f, Brushes.Black, New RectangleF(0, bars.Height + 1, img.Width, f.Height + 1), sf)
                    End Using
                    bars.Dispose()
                    Return img
                End Using
            End Get
        End Property

        ''' <summary>Full-ASCII (extended) Code 39: each character outside the basic set becomes a
        ''' pair of basic characters; letters lose their accents.</summary>
        Private Shared Function FullAscii39(s As String) As String
            Dim plain As String = New String(s.Normalize(System.Text.NormalizationForm.FormD).Where(
                Function(ch) Globalization.CharUnicodeInfo.GetUnicodeCategory(ch) <> Globalization.UnicodeCategory.NonSpacingMark).ToArray())
            Dim sb As New System.Text.StringBuilder
            For Each ch As Char In plain
                Dim c As Integer = AscW(ch)
                Select Case c
                    Case 48 To 57, 65 To 90, 32, 45, 46 : sb.Append(ch)
                    Case 97 To 122 : sb.Append("+"c).Append(Char.ToUpperInvariant(ch))
                    Case 0 : sb.Append("%U")
                    Case 1 To 26 : sb.Append("$"c).Append(ChrW(64 + c))
                    Case 27 To 31 : sb.Append("%"c).Append(ChrW(65 + c - 27))
                    Case 33 To 44 : sb.Append("/"c).Append(ChrW(65 + c - 33))
                    Case 47 : sb.Append("/O")
                    Case 58 : sb.Append("/Z")
                    Case 59 To 63 : sb.Append("%"c).Append(ChrW(70 + c - 59))
                    Case 64 : sb.Append("%V")
                    Case 91 To 95 : sb.Append("%"c).Append(ChrW(75 + c - 91))
                    Case 96 : sb.Append("%W")
                    Case 123 To 127 : sb.Append("%"c).Append(ChrW(80 + c - 123))
                End Select
            Next
            Return sb.ToString()
        End Function
    End Class

End Namespace
