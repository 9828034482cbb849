Namespace Registros
''' <summary>
''' Has no display text of its own; Orden and Linea are separate Integers that both start at 0.
''' </summary>
Public Structure AnamnesisPersonalizadas_Preguna
    Public Altura As Integer
    Public Anotaciones As String
    Public CodAnamnesis As Integer
    Public Linea As Integer
    Public Orden As Integer
    Public TextoPregunta As String
End Structure
End Namespace
