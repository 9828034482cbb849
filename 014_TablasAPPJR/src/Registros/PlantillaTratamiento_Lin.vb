Namespace Registros
Public Structure PlantillaTratamiento_Lin
    Public Id As Integer
    ''' <summary>
    ''' Linea is a plain Integer, and nothing here keeps it unique or in order.
    ''' </summary>
    Public Linea As Integer
    Public Tratamiento As String
End Structure
End Namespace
