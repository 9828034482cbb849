Option Strict On
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Namespace Plumbing

    ''' <summary>
    ''' The Windows MSG structure the source is offered through twEvent.EventPtr.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure WINMSG_S
        Public hwnd As IntPtr
        Public message As Integer
        Public wParam As IntPtr
        Public lParam As IntPtr
        Public time As Integer
        Public x As Integer
        Public y As Integer
    End Structure

    Public Class DibToBmp

        ''' <summary>
        ''' Turns the handle of a packed DIB (a BITMAPINFOHEADER, its colour table, then the rows)
        ''' from a native transfer into a Bitmap, by putting a bitmap file header in front of it.
        ''' </summary>
        Public Shared Function DibHandToBmp(ByVal hDib As IntPtr) As Bitmap
            Dim pDib As IntPtr = DllImports.kernel32.GlobalLock(hDib)
            Try
                Dim headerSize As Integer = Marshal.ReadInt32(pDib, 0)
                Dim width As Integer = Marshal.ReadInt32(pDib, 4)
                Dim height As Integer = Math.Abs(Marshal.ReadInt32(pDib, 8))
                Dim bitCount As Integer = Marshal.ReadInt16(pDib, 14)
                Dim sizeImage As Integer = Marshal.ReadInt32(pDib, 20)
                Dim clrUsed As Integer = Marshal.ReadInt32(pDib, 32)
                If clrUsed = 0 AndAlso bitCount <= 8 Then clrUsed = 1 << bitCount
                If sizeImage = 0 Then sizeImage = ((width * bitCount + 31) \ 32) * 4 * height
                Dim bitsOffset As Integer = headerSize + clrUsed * 4
                Dim dib(bitsOffset + sizeImage - 1) As Byte
                Marshal.Copy(pDib, dib, 0, dib.Length)

                Using ms As New MemoryStream()
                    Dim w As New BinaryWriter(ms)
                    w.Write(CShort(&H4D42))
                    w.Write(14 + dib.Length)
                    w.Write(0)
                    w.Write(14 + bitsOffset)
                    w.Write(dib)
                    w.Flush()
                    ms.Position = 0
                    Using fromStream As New Bitmap(ms)
                        Return New Bitmap(fromStream)
                    End Using
                End Using
            Finally
                DllImports.kernel32.GlobalUnlock(hDib)
            End Try
        End Function

    End Class

End Namespace
