''' <summary>
''' Language names; all but INGLES match cases in the Formularios constructor.
''' </summary>
Public Class NombresIdiomas
    Public Const INGLES = "English"
    Public Const VALENCIANO = "Valencia"
    Public Const CATALAN = "Catala"
    Public Const ESPAÑOL_ES = "Español-ES"
End Class
