' Holds two public Date fields, Desde and Hasta, as one value; no order between them is enforced
' here.
Namespace Estructuras
    Public Structure TIntervaloFecha
        Dim Desde As Date
        Dim Hasta As Date
    End Structure
End Namespace
