''' <summary>
''' Shared state: Imprimir stores its template here and reads the language from here.
''' </summary>
Public Module Globales

    Public PlantillaSel As String
    Public IdiomaAPP As String


End Module
