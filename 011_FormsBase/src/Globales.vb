''' <summary>
''' Process-wide settings; IdiomaAPP is the language that search forms apply before translating
''' their field names and grid.
''' </summary>
Public Module Globales


    Public DEMO As Boolean = False

    Public IdiomaAPP As String


#Region "Variables"

#End Region


#Region "Variables en BD"

#Region "Contadores Tablas BD"


#End Region

#End Region

End Module
