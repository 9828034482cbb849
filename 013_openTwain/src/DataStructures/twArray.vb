' Holds a typed list of values with its item count, and turns the list into one comma-separated
' string.
Option Strict On
Option Explicit On

Imports System.Text
Imports System.Windows.Forms

Imports openTwain.Enumerations
Imports openTwain.DataStructures
Imports openTwain.Interface
Imports openTwain.Misc


Namespace DataStructures
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)>
    Public Class twArray

        Friend Function baseSize() As Int32
            Return 6
        End Function

        Public ItemType As ItemType
        Public NumItems As Int32
        Public ItemList() As Object

        Public Overrides Function ToString() As String
            Dim sb As New System.Text.StringBuilder()

            ' The list is read only when NumItems is positive, but then every element of ItemList
            ' is printed, whatever NumItems says.
            If NumItems > 0 Then
                For Each i As Object In ItemList
                    sb.Append(i.ToString & ",")
                Next
            End If

            ' Drops the trailing comma, so items 1 and 2 give "1,2". With no items the result is
            ' empty.
            If sb.Length > 0 Then
                sb.Length -= 1
            End If

            Return sb.ToString

        End Function

    End Class

End Namespace
