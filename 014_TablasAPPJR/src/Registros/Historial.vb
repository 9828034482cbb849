Namespace Registros
Public Structure Historial
    Public Accidentes As String
    Public Anamnesis As String
    Public Antecedentes As String
    ''' <summary>
    ''' CodHistorial and CodPaciente are strings, as CodHistorial is in Historiales_InformeExt,
    ''' Historiales_Prueba and Terminales_FichasAbierta.
    ''' </summary>
    Public CodHistorial As String
    Public CodPaciente As String
    Public Deportes As String
    Public Descripcion As String
    Public Fecha As Date
    Public Medicacion As String
    Public Mutua As String
    ''' <summary>
    ''' NumSesiones is 0 in a new value and is not tied to any count kept here.
    ''' </summary>
    Public NumSesiones As Integer
    Public Observaciones As String
    Public PruebasComp As String
    Public Tipo As String

    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
