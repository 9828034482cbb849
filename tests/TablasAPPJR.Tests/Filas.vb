' Setup rows for the data-job tests: a new row through the table class's own NuevoRegistro/GuardarNuevos,
' with the named columns set (pairs of name, value); the rest stay NULL.
Imports ElreVo.BD

Module Filas
    Function Nueva(Of T As TablaBD_SQL)(tabla As T, ParamArray valores() As Object) As T
        tabla.NuevoRegistro()
        For i As Integer = 0 To valores.Length - 1 Step 2
            tabla.CampoPorNombre(CStr(valores(i))) = valores(i + 1)
        Next
        tabla.AñadirRegistro()
        tabla.GuardarNuevos()
        Return tabla
    End Function
End Module

' BaseDatos has two public constructors, which xunit refuses for a class fixture: this gives it one.
Public Class CopiaBD
    Inherits BaseDatos
End Class
