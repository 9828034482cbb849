' Holds a name with a visibility flag and shows only the name when converted to text.
Option Explicit On 
Option Strict On

Namespace Estructuras
Public Structure TCampoVisible
    Dim Nombre As String
    Dim Visible As Boolean

    Public Overrides Function ToString() As String
        Return Nombre
    End Function
End Structure
End Namespace
