''' <summary>
''' Describes one column's schema plus a display caption; ToString returns Titulo, so lists showing
''' these values display the caption, not Nombre.
''' </summary>
Public Structure TCAMPO
    Public Nombre As String
    Public Tipo As Type
    Public LongitudMAX As Integer
    Public PermiteNulos As Boolean
    Public ClavePrimaria As Boolean
    Public ValorPred As String
    Public AutoIncremento As Boolean
    Public Titulo As String

    Public Overrides Function ToString() As String
        Return Me.Titulo
    End Function

End Structure
