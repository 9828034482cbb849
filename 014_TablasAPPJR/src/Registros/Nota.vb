Namespace Registros
Public Structure Nota
    Public Agenda_Codigo As Integer
    Public Agenda_MostrarAviso As Boolean
    Public CodigoNota As Integer
    ''' <summary>
    ''' ColorFondo and ColorTexto are Integers, not System.Drawing.Color, so turning them into
    ''' colours, for example with Color.FromArgb, is left to the callers.
    ''' </summary>
    Public ColorFondo As Integer
    Public ColorTexto As Integer
    Public Fecha As Date
    Public Icono As Integer
    Public NotaLeida As Boolean
    Public Profesional_Creador As String
    Public Profesional_Para As String
    Public TextoNota As String
    Public TipoDeNota As Integer
End Structure
End Namespace
