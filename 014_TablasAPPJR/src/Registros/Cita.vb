Namespace Registros
Public Structure Cita
    ''' <summary>
    ''' An Integer field named Agenda; inside Cita this name hides the Registros.Agenda structure,
    ''' which must be written qualified here.
    ''' </summary>
    Public Agenda As Integer
    Public Apellidos As String
    Public Cancelada As Boolean
    Public CiaInternet_Fecha As Date
    Public CitaInternet As Boolean
    Public CitaInternet_IP As String
    Public CitaInternet_Revisada As Boolean
    Public CitaInternet_RevisadaFecha As Date
    Public CodCita As Integer
    Public CodPaciente As String
    Public CodProfesional As String
    Public Dentro As Boolean
    Public Duracion As Integer
    Public EsDiaVacaciones As Boolean
    Public Fecha As Date
    ''' <summary>
    ''' HoraInicio and HoraFin are full Date values, and Duracion is a separate Integer; nothing in
    ''' the structure ties the three together.
    ''' </summary>
    Public HoraFin As Date
    Public HoraInicio As Date
    Public IdCitaPeriodica As String
    Public IndicaHorasLibres As Boolean
    Public LineaHoraLibre As Integer
    Public Nombre As String
    Public NuevoPaciente As Boolean
    Public Observaciones As String
    Public PermitirBorrado As Boolean
    Public ServicioAsociado As String
    Public TelefonoFijo As String
    Public TelefonoMovil As String
    Public TipoTratamiento As Integer
    Public Valoracion As Integer
    Public Visitada As Boolean
End Structure
End Namespace
