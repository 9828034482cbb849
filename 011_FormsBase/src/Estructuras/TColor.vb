' Holds two System.Drawing colours, ColorFondo and ColorTexto, as one value; Dim fields in a
' Structure are public.
Imports System.Drawing

Namespace Estructuras
    Public Structure TColor
        Dim ColorFondo As Color
        Dim ColorTexto As Color
    End Structure
End Namespace
