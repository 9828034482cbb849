' Maps rows of the Citas table to typed properties and builds SQL text for appointment listings,
' searches, reports, availability checks and writes. It relies on members inherited from
' TablaBD_SQL. After ConsultaSQL or BuscarPorCP runs, Campo and every property read the current
' row of that result, so each new query replaces what the properties return. Writes follow
' NuevoRegistro, AñadirRegistro, GuardarNuevos for inserts, and BuscarPorCP, ModificarRegistro,
' GuardarModificaciones for edits. HorasParaCitas uses SeleccionarCitaLibreInicio and
' Profesionales_HorasLibres to move the day's start past blocked time, then cuts the rest into
' equal slots. String arguments pass through TextoSQL before they are joined into SQL text.
Imports ElreVo.BD
Imports System.Linq
Imports System.Data.SqlClient
Imports TablasAPP.JR.Tablas.Estructuras

Namespace Tablas

Public Class Citas
    Inherits TablaBD_SQL
#Region "Propiedades"
    ''' <summary>
    ''' Getters that convert Campo without an IsDBNull test, such as this one, raise
    ''' InvalidCastException when the column is NULL. The getters further down that test IsDBNull
    ''' return a fixed default instead.
    ''' </summary>
    Public Property CodCita() As Integer
        Get
            Return CInt(Campo("CodCita"))
        End Get
        Set(ByVal Value As Integer)
            Campo("CodCita") = Value
        End Set
    End Property
    Public Property Agenda() As Integer
        Get
            Return CInt(Campo("Agenda"))
        End Get
        Set(ByVal value As Integer)
            Campo("Agenda") = value
        End Set
    End Property
    Public Property Fecha() As DateTime
        Get
            Return CDate(Campo("Fecha"))
        End Get
        Set(ByVal Value As DateTime)
            Campo("Fecha") = Value
        End Set
    End Property
    Public Property HoraInicio() As DateTime
        Get
            Return CDate(Campo("HoraInicio"))
        End Get
        Set(ByVal Value As DateTime)
            Campo("HoraInicio") = Value
        End Set
    End Property
    Public Property Duracion() As Integer
        Get
            Return CInt(Campo("Duracion"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Duracion") = Value
        End Set
    End Property
    ''' <summary>
    ''' NuevaCita stores this on the same day as Fecha. HoraCitaEstaLibre treats a row as occupied
    ''' up to, but not including, this time.
    ''' </summary>
    Public Property HoraFin() As DateTime
        Get
            Return CDate(Campo("HoraFin"))
        End Get
        Set(ByVal Value As DateTime)
            Campo("HoraFin") = Value
        End Set
    End Property
    Public Property Nombre() As String
        Get
            Return CStr(Campo("Nombre"))
        End Get
        Set(ByVal Value As String)
            Campo("Nombre") = Value
        End Set
    End Property
    ''' <summary>
    ''' A NULL surname comes back as "", so ObtenerRegistro and the callers that join names get an
    ''' empty string rather than an exception.
    ''' </summary>
    Public Property Apellidos() As String
        Get
            If CBool(IsDBNull(Campo("Apellidos"))) = False Then
                Return CStr(Campo("Apellidos"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("Apellidos") = Value
        End Set
    End Property
    Public Property Cancelada() As Boolean
        Get
            Return CBool(Campo("Cancelada"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Cancelada") = Value
        End Set
    End Property
    Public Property Visitada() As Boolean
        Get
            Return CBool(Campo("Visitada"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Visitada") = Value
        End Set
    End Property
    Public Property Dentro() As Boolean
        Get
            Return CBool(Campo("Dentro"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Dentro") = Value
        End Set
    End Property
    Public Property CodPaciente() As String
        Get
            Return CStr(Campo("CodPaciente"))
        End Get
        Set(ByVal Value As String)
            Campo("CodPaciente") = Value
        End Set
    End Property
    Public Property CodProfesional() As String
        Get
            Return CStr(Campo("CodProfesional"))
        End Get
        Set(ByVal Value As String)
            Campo("CodProfesional") = Value
        End Set
    End Property
    Public Property NuevoPaciente() As Boolean
        Get
            Return CBool(Campo("NuevoPaciente"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("NuevoPaciente") = Value
        End Set
    End Property
    Public Property Observaciones() As String
        Get
            Return CStr(Campo("Observaciones"))
        End Get
        Set(ByVal Value As String)
            Campo("Observaciones") = Value
        End Set
    End Property
    ''' <summary>
    ''' Rows with this flag set to 1 are left out of every listing that filters IndicaHorasLibres=0.
    ''' SeleccionarCitaLibreInicio selects only these rows.
    ''' </summary>
    Public Property IndicaHorasLibres() As Boolean
        Get
            Return CBool(Campo("IndicaHorasLibres"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("IndicaHorasLibres") = Value
        End Set
    End Property
    Public Property TelefonoFijo() As String
        Get
            Return CStr(Campo("TelefonoFijo"))
        End Get
        Set(ByVal Value As String)
            Campo("TelefonoFijo") = Value
        End Set
    End Property
    Public Property TelefonoMovil() As String
        Get
            Return CStr(Campo("TelefonoMovil"))
        End Get
        Set(ByVal Value As String)
            Campo("TelefonoMovil") = Value
        End Set
    End Property
    ''' <summary>
    ''' A NULL column maps to Enums.RecordarCita.NO. The setter stores the enum value itself.
    ''' </summary>
    Public Property RecordatorioCita() As Enums.RecordarCita
        Get
            If CBool(IsDBNull(Campo("RecordatorioCita"))) = False Then
                Return CType(CInt(Campo("RecordatorioCita")), Enums.RecordarCita)
            Else
                Return Enums.RecordarCita.NO
            End If
        End Get
        Set(ByVal Value As Enums.RecordarCita)
            Campo("RecordatorioCita") = Value
        End Set
    End Property
    Public Property RecordatorioCita_Horas() As Integer
        Get
            If CBool(IsDBNull(Campo("RecordatorioCita_Horas"))) = False Then
                Return CInt(Campo("RecordatorioCita_Horas"))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("RecordatorioCita_Horas") = Value
        End Set
    End Property
    Public Property RecordatorioCita_Enviado() As Boolean
        Get
            If CBool(IsDBNull(Campo("RecordatorioCita_Enviado"))) = False Then
                Return CBool(Campo("RecordatorioCita_Enviado"))
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("RecordatorioCita_Enviado") = Value
        End Set
    End Property
    Public Property Valoracion() As Integer
        Get
            If CBool(IsDBNull(Campo("Valoracion"))) = False Then
                Return CInt(Campo("Valoracion"))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("Valoracion") = Value
        End Set
    End Property
    Public Property ServicioAsociado() As String
        Get
            Return CStr(Campo("ServicioAsociado"))
        End Get
        Set(ByVal Value As String)
            Campo("ServicioAsociado") = Value
        End Set
    End Property
    Public Property TipoTratamiento() As Integer
        Get
            If CBool(IsDBNull(Campo("TipoTratamiento"))) = False Then
                Return CInt(Campo("TipoTratamiento"))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("TipoTratamiento") = Value
        End Set
    End Property
    Public Property CitaInternet() As Boolean
        Get
            If CBool(IsDBNull(Campo("CitaInternet"))) = False Then
                Return CBool(Campo("CitaInternet"))
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("CitaInternet") = Value
        End Set
    End Property
    ''' <summary>
    ''' When the column is NULL this returns Nothing, which for a DateTime is DateTime.MinValue, not
    ''' a null reference.
    ''' </summary>
    Public Property CiaInternet_Fecha() As DateTime
        Get
            If CBool(IsDBNull(Campo("CiaInternet_Fecha"))) = False Then
                Return CDate(Campo("CiaInternet_Fecha"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As DateTime)
            Campo("CiaInternet_Fecha") = value
        End Set
    End Property
    Public Property CitaInternet_IP() As String
        Get
            If CBool(IsDBNull(Campo("CitaInternet_IP"))) = False Then
                Return CStr(Campo("CitaInternet_IP"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("CitaInternet_IP") = Value
        End Set
    End Property
    ''' <summary>
    ''' A NULL company code reads as "01".
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            If CBool(IsDBNull(Campo("CodEmpresa")) = False) Then
                Return CStr(Campo("CodEmpresa"))
            Else
                Return "01"
            End If
        End Get
        Set(ByVal Value As String)
            Campo("CodEmpresa") = Value
        End Set
    End Property
    Public Property IdCitaPeriodica() As String
        Get
            If CBool(IsDBNull(Campo("IdCitaPeriodica"))) = False Then
                Return CStr(Campo("IdCitaPeriodica"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("IdCitaPeriodica") = Value
        End Set
    End Property
    Public Property CitaInternet_Revisada() As Boolean
        Get
            If CBool(IsDBNull(Campo("CitaInternet_Revisada"))) = False Then
                Return CBool(Campo("CitaInternet_Revisada"))
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("CitaInternet_Revisada") = Value
        End Set
    End Property
    ''' <summary>
    ''' Like CiaInternet_Fecha, a NULL column yields DateTime.MinValue.
    ''' </summary>
    Public Property CitaInternet_RevisadaFecha() As DateTime
        Get
            If CBool(IsDBNull(Campo("CitaInternet_RevisadaFecha"))) = False Then
                Return CDate(Campo("CitaInternet_RevisadaFecha"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As DateTime)
            Campo("CitaInternet_RevisadaFecha") = value
        End Set
    End Property
#End Region

#Region "Funciones"
    ''' <summary>
    ''' Binds this object to the Citas table on FuncionesBD.ConexionSQL. ObtenerNombreTabla in the
    ''' queries below returns the table name given here.
    ''' </summary>
    Public Sub New()
        MyBase.New("Citas", FuncionesBD.ConexionSQL)
    End Sub

    ''' <summary>
    ''' A Nothing value becomes "". Each single quote is doubled, so a value like it's is written as
    ''' it''s inside the quoted SQL literals built below.
    ''' </summary>
    Private Shared Function TextoSQL(ByVal Valor As String) As String
        If Valor Is Nothing Then Return ""
        Return Valor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Joins Citas with Profesionales in the WHERE clause, so an appointment whose CodProfesional
    ''' has no Profesionales row is not listed. The text ends inside the WHERE clause, so callers
    ''' append their own " And ..." conditions. Columns are aliased (Paciente, Nuevo, Profesional),
    ''' and that differs from the property names.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select " & _
            "Citas.CodCita," & _
            "Citas.Fecha," & _
            "Citas.HoraInicio," & _
            "Citas.Duracion," & _
            "Citas.HoraFin," & _
            "(Citas.Apellidos+', '+Citas.Nombre) as Paciente," & _
            "Citas.NuevoPaciente as Nuevo," & _
            "Citas.Cancelada," & _
            "Citas.Visitada," & _
            "Citas.Observaciones," & _
            "(Profesionales.Nombre+' '+Profesionales.Apellidos) as Profesional " & _
            "From Citas,Profesionales " & _
            "Where Citas.CodProfesional=Profesionales.CodProfesional "
        Return SQL
    End Function
    ''' <summary>
    ''' Builds the same text that ListadoDeCitas runs, but returns it instead of executing it.
    ''' BETWEEN includes both ends. The escaped quotes in the format string turn each date into a
    ''' quoted eight-digit literal with no time part. An empty Profesional or Paciente drops that
    ''' filter. Neither argument may be Nothing, because .Length is read.
    ''' </summary>
    Public Shared Function SQL_ListadoDeCitas(ByVal Desde As Date, ByVal Hasta As Date, ByVal Profesional As String, Optional ByVal Paciente As String = "") As String
        Dim SQL As Text.StringBuilder = New Text.StringBuilder
        SQL.Append(SQL_Listado)
        SQL.Append(" And Citas.IndicaHorasLibres=0 and dbo.DateOnly(Fecha) between ")
        SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
        SQL.Append(" And ")
        SQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
        If Profesional.Length > 0 Then
            SQL.Append(" And Citas.CodProfesional='")
            SQL.Append(TextoSQL(Profesional))
            SQL.Append("' ")
        End If
        If Paciente.Length > 0 Then
            SQL.Append(" And CodPaciente='")
            SQL.Append(TextoSQL(Paciente))
            SQL.Append("' ")
        End If
        Return SQL.ToString
    End Function
    ''' <summary>
    ''' Produces text identical to SQL_ListadoDeCitas and then loads the rows into this object
    ''' through ConsultaSQL. A filter changed in one of the two must be changed in the other to keep
    ''' them returning the same rows.
    ''' </summary>
    Public Function ListadoDeCitas(ByVal Desde As Date, ByVal Hasta As Date, ByVal Profesional As String, Optional ByVal Paciente As String = "") As Boolean
        Dim SQL As Text.StringBuilder = New Text.StringBuilder
        SQL.Append(SQL_Listado)
        SQL.Append(" And Citas.IndicaHorasLibres=0 and dbo.DateOnly(Fecha) between ")
        SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
        SQL.Append(" And ")
        SQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
        If Profesional.Length > 0 Then
            SQL.Append(" And Citas.CodProfesional='")
            SQL.Append(TextoSQL(Profesional))
            SQL.Append("' ")
        End If
        If Paciente.Length > 0 Then
            SQL.Append(" And CodPaciente='")
            SQL.Append(TextoSQL(Paciente))
            SQL.Append("' ")
        End If
        Return ConsultaSQL(SQL.ToString)
    End Function
    ''' <summary>
    ''' Both names match as substrings through LIKE '%...%', so an empty argument matches any
    ''' non-NULL value. A % or _ in the input keeps its LIKE wildcard meaning, because TextoSQL only
    ''' doubles quotes. Only appointments that are neither visited nor cancelled, dated on or after
    ''' Fecha, are returned.
    ''' </summary>
    Public Function BusquedaRapida(ByVal Nombre As String, ByVal Apellidos As String, ByVal Fecha As Date) As Boolean
        Dim SQL As Text.StringBuilder = New Text.StringBuilder
        SQL.Append(SQL_Listado)
        SQL.Append(" And Citas.IndicaHorasLibres=0 ")
        SQL.Append(" And Citas.Nombre Like '%")
        SQL.Append(TextoSQL(Nombre))
        SQL.Append("%' ")
        SQL.Append(" And Citas.Apellidos Like '%")
        SQL.Append(TextoSQL(Apellidos))
        SQL.Append("%' And Visitada=0 And Cancelada=0 ")
        SQL.Append(" And Fecha>=")
        SQL.Append(Fecha.ToString("\'yyyyMMdd\'"))
        Return ConsultaSQL(SQL.ToString)
    End Function
    ''' <summary>
    ''' Copies the current row into a Registros.Cita. PermitirBorrado, EsDiaVacaciones and
    ''' LineaHoraLibre are fixed values, not read from the table. The reminder fields and CodEmpresa
    ''' are not copied.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.Cita
        Dim RCita As Registros.Cita
        With Me
            RCita.CodCita = .CodCita
            RCita.Agenda = .Agenda
            RCita.Fecha = .Fecha
            RCita.HoraInicio = .HoraInicio
            RCita.Duracion = .Duracion
            RCita.HoraFin = .HoraFin
            RCita.Nombre = .Nombre
            RCita.Apellidos = .Apellidos
            RCita.Cancelada = .Cancelada
            RCita.Visitada = .Visitada
            RCita.Dentro = .Dentro
            RCita.CodPaciente = .CodPaciente
            RCita.CodProfesional = .CodProfesional
            RCita.NuevoPaciente = .NuevoPaciente
            RCita.Observaciones = .Observaciones
            RCita.IndicaHorasLibres = .IndicaHorasLibres
            RCita.TelefonoFijo = .TelefonoFijo
            RCita.TelefonoMovil = .TelefonoMovil
            RCita.PermitirBorrado = True
            RCita.EsDiaVacaciones = False
            RCita.LineaHoraLibre = 0
            RCita.Valoracion = .Valoracion
            RCita.ServicioAsociado = .ServicioAsociado
            RCita.TipoTratamiento = .TipoTratamiento
            RCita.CitaInternet = .CitaInternet
            RCita.CiaInternet_Fecha = .CiaInternet_Fecha
            RCita.CitaInternet_IP = .CitaInternet_IP
            RCita.CitaInternet_Revisada = .CitaInternet_Revisada
            RCita.CitaInternet_RevisadaFecha = .CitaInternet_RevisadaFecha
            RCita.IdCitaPeriodica = .IdCitaPeriodica
        End With
        Return RCita
    End Function
    ''' <summary>
    ''' Loads full rows (Select *) from Desde onward, so the properties can be read afterwards. Rows
    ''' with Agenda 0 are returned for whatever Agenda is asked for, so they show in every agenda.
    ''' </summary>
    Public Function SeleccionarCitasPaciente(ByVal Desde As Date, ByVal Paciente As String, ByVal Agenda As Integer) As Boolean
        Dim SQL As Text.StringBuilder = New Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where Dbo.DateOnly(Fecha)>=")
        SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
        SQL.Append(" And CodPaciente='")
        SQL.Append(TextoSQL(Paciente))
        SQL.Append("' ")
        SQL.Append(" And (Agenda=")
        SQL.Append(Agenda.ToString)
        SQL.Append(" Or Agenda=0) ")
        Return ConsultaSQL(SQL.ToString)
    End Function
    ''' <summary>
    ''' Unlike the listings, this does not filter IndicaHorasLibres, so free-hour marker rows are
    ''' returned along with appointments. Agenda 0 rows are included, as in
    ''' SeleccionarCitasPaciente.
    ''' </summary>
    Public Function SeleccionarCitas(ByVal Desde As Date, ByVal hasta As Date, ByVal Agenda As Integer, Optional ByVal Profesional As String = "") As Boolean
        Dim SQL As Text.StringBuilder = New Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where Dbo.DateOnly(Fecha) between ")
        SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
        SQL.Append(" And ")
        SQL.Append(hasta.ToString("\'yyyyMMdd\'"))
        If Profesional.Length > 0 Then
            SQL.Append(" And CodProfesional='")
            SQL.Append(TextoSQL(Profesional))
            SQL.Append("' ")
        End If
        SQL.Append(" And (Agenda=")
        SQL.Append(Agenda.ToString)
        SQL.Append(" Or Agenda=0) ")
        Return ConsultaSQL(SQL.ToString)
    End Function
    ''' <summary>
    ''' COUNT always returns exactly one row, so Campo(0) can be read right after the query. The
    ''' count covers every row for the professional, including cancelled ones and free-hour markers.
    ''' </summary>
    Public Function HayCitasProfesional(ByVal CodProfesional As String) As Boolean
        Dim SQL As Text.StringBuilder = New Text.StringBuilder
        Dim i As Integer
        SQL.Append("Select IsNull(count(*),0) from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodProfesional='")
        SQL.Append(TextoSQL(CodProfesional))
        SQL.Append("' ")
        ConsultaSQL(SQL.ToString)
        i = CInt(Campo(0))
        If i > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The row is kept and only flagged. It still appears in the listings and is counted by the
    ''' cancellation reports. The row currently loaded in this object is not refreshed.
    ''' </summary>
    Public Sub CancelarCita(ByVal Codigo As Integer)
        Dim SQL As Text.StringBuilder = New Text.StringBuilder
        SQL.Append("Update Citas Set Cancelada=1 Where CodCita=")
        SQL.Append(Codigo.ToString)
        EjecutarSQL(SQL.ToString)
    End Sub
    ''' <summary>
    ''' SiguienteCod is read before NuevoRegistro so the new row gets that code. Every field is then
    ''' set on the new row, which AñadirRegistro appends and GuardarNuevos writes. The return value
    ''' is the code of the new appointment.
    ''' </summary>
    Public Function NuevaCita(ByVal Agenda As Integer, ByVal Fecha As Date, ByVal Profesional As String, ByVal Paciente As String, ByVal Nombre As String, ByVal Apellidos As String, ByVal HoraInicio As Date, ByVal HoraFin As Date, ByVal Nuevo As Boolean, ByVal Observaciones As String, ByVal Fijo As String, ByVal Movil As String, Optional ByVal HorasLibres As Boolean = False) As Integer
        Dim Codigo As Integer
        Dim RConfig As ConfigAgenda
        Codigo = CInt(SiguienteCod)
        NuevoRegistro()
        CodCita = Codigo
        Me.Agenda = Agenda
        Me.Fecha = Fecha
        CodProfesional = Profesional
        CodPaciente = Paciente
        Me.Nombre = Nombre
        Me.Apellidos = Apellidos
        ' A Nothing phone is stored as "" rather than NULL.
        If Not Fijo Is Nothing Then
            TelefonoFijo = Fijo
        Else
            TelefonoFijo = ""
        End If
        If Not Movil Is Nothing Then
            TelefonoMovil = Movil
        Else
            TelefonoMovil = ""
        End If
        Dentro = False
        ' Both times are moved onto Fecha's day with seconds cleared. For example, a HoraInicio of
        ' 10:30:45 on any other day becomes 10:30:00 on Fecha.
        Me.HoraInicio = New DateTime(Fecha.Year, Fecha.Month, Fecha.Day, HoraInicio.Hour, HoraInicio.Minute, 0)
        Me.HoraFin = New DateTime(Fecha.Year, Fecha.Month, Fecha.Day, HoraFin.Hour, HoraFin.Minute, 0)
        ' Uses the original arguments, not the rebuilt times, and CInt rounds the minutes. For
        ' example, 09:00 to 09:45 gives 45.
        Me.Duracion = CInt(HoraFin.Subtract(HoraInicio).TotalMinutes)
        Cancelada = False
        Visitada = False
        NuevoPaciente = Nuevo
        Me.Observaciones = Observaciones
        IndicaHorasLibres = HorasLibres
        RConfig = New ConfigAgenda
        ' ConfigAgenda is looked up by the agenda number. If it is not found, ServicioAsociado is
        ' left unset. Otherwise a new patient gets ServicioVisita_Nuevo and a returning one gets
        ' ServicioVisita.
        If RConfig.BuscarPorCP(Agenda) = True Then
            If NuevoPaciente = True Then
                ServicioAsociado = RConfig.ServicioVisita_Nuevo
            Else
                ServicioAsociado = RConfig.ServicioVisita
            End If
        End If

        ' AñadirRegistro has to come before GuardarNuevos so the row filled above is the one that
        ' gets saved.
        AñadirRegistro()
        GuardarNuevos()
        Return Codigo
    End Function
    ''' <summary>
    ''' The parameters share names with the properties, so Me. is what sends each value to the row.
    ''' Without it, the parameter would be assigned to itself and nothing would change.
    ''' </summary>
    Public Sub ModificarCita(ByVal Codigo As Integer, ByVal CodPaciente As String, ByVal NombrePaciente As String, ByVal ApellidosPaciente As String, ByVal TelefonoFijo As String, ByVal TelefonoMovil As String)
        BuscarPorCP(Codigo)
        ModificarRegistro()
        Me.CodPaciente = CodPaciente
        Nombre = NombrePaciente
        Apellidos = ApellidosPaciente
        Me.TelefonoFijo = TelefonoFijo
        Me.TelefonoMovil = TelefonoMovil
        GuardarModificaciones()
    End Sub
    ''' <summary>
    ''' Loads the appointment by code, sets Dentro and saves the change through the same edit
    ''' sequence as ModificarCita.
    ''' </summary>
    Public Sub CitaDentro(ByVal Codigo As Integer)
        BuscarPorCP(Codigo)
        ModificarRegistro()
        Dentro = True
        GuardarModificaciones()
    End Sub
    ''' <summary>
    ''' Same sequence as CitaDentro, but it sets Visitada.
    ''' </summary>
    Sub CitaVisitada(ByVal Codigo As Integer)
        BuscarPorCP(Codigo)
        ModificarRegistro()
        Visitada = True
        GuardarModificaciones()
    End Sub
    ''' <summary>
    ''' Deletes every row for the patient, past, future or cancelled. An empty Paciente deletes the
    ''' rows whose CodPaciente is ''.
    ''' </summary>
    Public Sub EliminarCitas(ByVal Paciente As String)
        Dim SQL As Text.StringBuilder = New Text.StringBuilder
        SQL.Append("Delete from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodPaciente='")
        SQL.Append(TextoSQL(Paciente))
        SQL.Append("' ")
        EjecutarSQL(SQL.ToString)
    End Sub
#End Region

#Region "InformeCitasCanceladas"
    Public Shared Function SQL_ListadoCitasCanceladas(ByVal Desde As Date, ByVal Hasta As Date) As String
        Dim SQL As New Text.StringBuilder
        ' This groups by Nombre and Apellidos, as ListadoCitasCanceladas does, and returns the
        ' full name in the Nombre column.
        SQL.Append("Select Nombre+' '+Apellidos as Nombre,Max(Fecha) as UltimaCancelada,Count(CodPaciente) as TotalCanceladas from Citas ")
        SQL.Append(" Where Cancelada=1 ")
        ' Fecha is compared as stored, without dbo.DateOnly, unlike the appointment listings.
        SQL.Append(" And Fecha between ")
        SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
        SQL.Append(" AND ")
        SQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
        SQL.Append(" Group by Nombre,Apellidos ")
        Return SQL.ToString
    End Function
    ''' <summary>
    ''' Runs the same query as SQL_ListadoCitasCanceladas, but the name column has no alias. Rows
    ''' are grouped by name, not by CodPaciente, so patients with the same name are counted
    ''' together. Count(CodPaciente) skips rows where CodPaciente is NULL.
    ''' </summary>
    Public Function ListadoCitasCanceladas(ByVal Desde As Date, ByVal Hasta As Date) As Boolean
        Dim SQL As New Text.StringBuilder
        SQL.Append("Select Nombre+' '+Apellidos,Max(Fecha) as UltimaCancelada,Count(CodPaciente) as TotalCanceladas from Citas ")
        SQL.Append(" Where Cancelada=1 ")
        SQL.Append(" And Fecha between ")
        SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
        SQL.Append(" AND ")
        SQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
        SQL.Append(" Group by Nombre,Apellidos ")
        Return ConsultaSQL(SQL.ToString)
    End Function
    ''' <summary>
    ''' Returns the Boolean from ConsultaSQL. The number itself is read from Campo(0) of the single
    ''' row that COUNT produces.
    ''' </summary>
    Public Function TotalCitasCanceladas(ByVal Desde As Date, ByVal Hasta As Date) As Boolean
        Dim SQL As New Text.StringBuilder
        SQL.Append("Select Count(CodCita) as TotalCanceladas from Citas Where Cancelada=1 ")
        SQL.Append(" And Fecha between ")
        SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
        SQL.Append(" AND ")
        SQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
        Return ConsultaSQL(SQL.ToString)
    End Function
#End Region

#Region "Envio de Recordatorio (mail)"
    ''' <summary>
    ''' Loads the company for the subject, the appointment by Codigo, and the patient through the
    ''' appointment's CodPaciente, in that order, then builds the body text. Email adds a subject
    ''' suffix, a greeting with the full name and a closing line. SMS uses a generic greeting and a
    ''' shorter sentence. Resp.Paciente carries the patient code so the caller can find the
    ''' recipient.
    ''' </summary>
    Public Shared Function MensajeRecordatorioCita(ByVal Codigo As String, ByVal Empresa As String, Optional ByVal esSMS As Boolean = False) As Estructuras.MensajeMailSMS
        Dim Resp As Estructuras.MensajeMailSMS
        Dim RCita As Citas
        Dim RCliente As Clientes
        Dim REmpresa As Empresas
        Dim SB As Text.StringBuilder
        Resp = New Estructuras.MensajeMailSMS
        'Inicio registros
        RCita = New Citas
        RCliente = New Clientes
        REmpresa = New Empresas
        REmpresa.BuscarPorCP(Empresa)
        Resp.Asunto = REmpresa.NombreComercial
        If esSMS = False Then
            Resp.Asunto = Resp.Asunto & ": Recordatorio de cita"
        End If
        RCita.BuscarPorCP(Codigo)
        RCliente.BuscarPorCP(RCita.CodPaciente)
        SB = New Text.StringBuilder
        If esSMS = False Then
            ' Only "H" gives Estimado. Any other value, including an empty one, gives Estimada.
            If RCliente.SEXO = "H" Then
                SB.Append("Estimado ")
                SB.Append(RCliente.Nombre & " " & RCliente.Apellidos)
                SB.Append(",")
                SB.Append(ControlChars.CrLf)
            Else
                SB.Append("Estimada ")
                SB.Append(RCliente.Nombre & " " & RCliente.Apellidos)
                SB.Append(",")
                SB.Append(ControlChars.CrLf)
            End If
        Else
            SB.Append("Estimado paciente,")
        End If
        If esSMS = False Then
            SB.Append("Le recordamos que tiene una cita con nosotros ")
        Else
            SB.Append("Su cita es ")
        End If
        ' The date equals Date.Today only when Fecha carries no time part.
        If RCita.Fecha = Date.Today Then
            SB.Append("hoy")
        Else
            SB.Append("el ")
            SB.Append(RCita.Fecha.ToString(" ddddd, dd/MM/yyyy"))
            Dim Dias As Integer
            ' Whole days to the appointment, rounded by CInt. Two days ahead gives 2 and the text
            ' "dentro de 2 días". Any value of 1 or less, including negative values for past
            ' dates, takes the "(mañana)" text.
            Dias = CInt(RCita.Fecha.Subtract(Date.Today).TotalDays)
            If Dias > 1 Then
                SB.Append("  (dentro de ")
                SB.Append(Dias.ToString)
                SB.Append(" días ) ")
            Else
                SB.Append(" (mañana) ")
            End If
        End If
        SB.Append(" a las ")
        SB.Append(RCita.HoraInicio.ToString("HH:mm"))
        SB.Append(" horas.")
        If esSMS = False Then
            SB.Append(ControlChars.CrLf & ControlChars.CrLf)
            SB.Append("Reciba un cordial saludo")
        End If
        Resp.Mensaje = SB.ToString
        Resp.Paciente = RCita.CodPaciente
        Return Resp
    End Function
#End Region


    ''' <summary>
    ''' Reassigns every appointment of Actual to Nuevo and returns the Integer from EjecutarSQL.
    ''' </summary>
    Public Function ActualizarProfesional(ByVal Actual As String, ByVal Nuevo As String) As Integer
        Dim SB As New Text.StringBuilder
        SB.Append("Update Citas Set CodProfesional='")
        SB.Append(TextoSQL(Nuevo))
        SB.Append("' Where CodProfesional='")
        SB.Append(TextoSQL(Actual))
        SB.Append("' ")
        Return EjecutarSQL(SB.ToString)
    End Function


    ''' <summary>
    ''' Devuelve las horas libres del mismo día que empiezan en el momento indicado o después
    ''' </summary>
    Function SeleccionarCitaLibreInicio(ByVal HoraI As Date, ByVal Profesional As String, ByVal Agenda As Integer) As Boolean
        ' Selects rows flagged IndicaHorasLibres=1 on the same Fecha that start at or after HoraI,
        ' for one professional and one agenda. They are ordered by HoraInicio so that
        ' HorasParaCitas reads the earliest first and can step forward with MoverSiguiente.
        Dim SB As New Text.StringBuilder
        SB.Append("Select HoraInicio,Duracion,HoraFin from ")
        SB.Append(ObtenerNombreTabla)
        SB.Append(" Where Fecha=")
        SB.Append(HoraI.Date.ToString("\'yyyyMMdd\'"))
        SB.Append(" And IndicaHorasLibres=1 ")
        SB.Append(" And HoraInicio>=")
        SB.Append(HoraI.ToString("\'yyyyMMdd HH:mm:ss\'"))
        SB.Append(" And codProfesional='")
        SB.Append(TextoSQL(Profesional))
        SB.Append("' And Agenda=")
        SB.Append(Agenda.ToString)
        SB.Append(" Order by HoraInicio")
        Return ConsultaSQL(SB.ToString)
    End Function

    ''' <summary>
    ''' Determina si la Hora indicada para la cita esta libre
    ''' </summary>
    ''' <param name="HoraCita">Indica la hora de inicio y fin de la cita</param>
    Function HoraCitaEstaLibre(ByVal HoraCita As THORACITA, ByVal Profesional As String, ByVal Agenda As Integer) As Boolean
        ' Matches rows whose half-open range [HoraInicio, HoraFin) contains the start of the slot.
        ' With a row from 10:00 to 10:30, a start of 10:15 is busy and 10:30 is free. Only Inicio
        ' is tested, not Fin. Cancelled rows and free-hour rows also count.
        Dim SB As New Text.StringBuilder
        SB.Append("Select HoraInicio,Duracion,HoraFin from ")
        SB.Append(ObtenerNombreTabla)
        SB.Append(" Where Fecha=")
        SB.Append(HoraCita.Inicio.Date.ToString("\'yyyyMMdd\'"))
        SB.Append(" And (HoraInicio<=")
        SB.Append(HoraCita.Inicio.ToString("\'yyyyMMdd HH:mm:ss\'"))
        SB.Append(" And ")
        SB.Append(HoraCita.Inicio.ToString("\'yyyyMMdd HH:mm:ss\'"))
        SB.Append("<HoraFin")
        SB.Append(") ")
        SB.Append(" And codProfesional='")
        SB.Append(TextoSQL(Profesional))
        SB.Append("' ")
        SB.Append(" And Agenda=")
        SB.Append(Agenda.ToString)
        If ConsultaSQL(SB.ToString) = True Then
            Return False
        Else
            Dim RHorasLibres As Profesionales_HorasLibres
            RHorasLibres = New Profesionales_HorasLibres
            ' With no matching row in Citas, the slot can still be blocked by a free hour recorded
            ' in Profesionales_HorasLibres.
            If RHorasLibres.TieneHoraLibre(HoraCita.Inicio, Profesional, Agenda) = True Then
                Return False
            End If
            Return True
        End If
    End Function

    Function HoraCitaEstaCompleta(ByVal HoraCita As Estructuras.THORACITA, ByVal Profesional As String, ByVal Agenda As Integer) As Boolean
        ' Matches rows that start strictly after Inicio and strictly before Fin, and returns True
        ' when there are none. For a 10:00 to 11:00 slot, a row at 10:30 makes it False, while
        ' rows starting at 10:00 or 11:00 are not counted.
        Dim SB As New Text.StringBuilder
        SB.Append("Select HoraInicio,Duracion,HoraFin from ")
        SB.Append(ObtenerNombreTabla)
        SB.Append(" Where Fecha=")
        SB.Append(HoraCita.Inicio.Date.ToString("\'yyyyMMdd\'"))
        SB.Append(" And (HoraInicio>")
        SB.Append(HoraCita.Inicio.ToString("\'yyyyMMdd HH:mm:ss\'"))
        SB.Append(" And HoraInicio<")
        SB.Append(HoraCita.Fin.ToString("\'yyyyMMdd HH:mm:ss\'"))
        SB.Append(") ")
        SB.Append(" And codProfesional='")
        SB.Append(TextoSQL(Profesional))
        SB.Append("' ")
        SB.Append(" And Agenda=")
        SB.Append(Agenda.ToString)
        SB.Append(" Order by HoraInicio ")
        If ConsultaSQL(SB.ToString) = True Then  'Hay Cita
            Return False
        Else
            Return True
        End If
    End Function
    'Dada una fecha e inicio/fin y la duracion de las citas-muestra... devuelve en que horas se pueden realizar citas
    Shared Function HorasParaCitas(ByVal Fecha As Date, ByVal Inicio As Date, ByVal Fin As Date, ByVal DuracionCita As Integer, ByVal Profesional As String, ByVal Agenda As Integer) As Estructuras.THORACITA()
        Dim RCitas As Citas = New Citas      'xq permite consultar horaInicio menor de la hora inicio (cita desplazada con longitud 10 min)
        Dim RHorasLibres As Profesionales_HorasLibres = New Profesionales_HorasLibres
        'Ajusto Inicio/Fin
        Inicio = New Date(Fecha.Year, Fecha.Month, Fecha.Day, Inicio.Hour, Inicio.Minute, 0)
        ' Fin is also moved onto Fecha's day with seconds cleared, so the subtraction below
        ' measures minutes within that one day.
        Fin = New Date(Fecha.Year, Fecha.Month, Fecha.Day, Fin.Hour, Fin.Minute, 0)
        'Veo si el Inicio cae en una cita o hora libre
        If RCitas.SeleccionarCitaLibreInicio(Inicio, Profesional, Agenda) Then   'puede ser 1 cita [rara vez dos]
            'si es cita
            If RCitas.NumRegistros = 1 Then
                ' With a single row, Inicio moves only if that row starts exactly at Inicio. For
                ' example, Inicio 09:00 and a row from 09:00 to 09:30 give 09:30. A row starting
                ' later leaves Inicio unchanged.
                If RCitas.HoraInicio = Inicio Then
                    Inicio = RCitas.HoraFin
                End If
            ElseIf RCitas.NumRegistros = 2 Then
                ' With two rows and the first starting at Inicio, a gap sends Inicio to the first
                ' row's end. Rows that touch or overlap leave the cursor on the second row, so
                ' Inicio takes its end. For example, 09:00–09:30 and 10:00–10:30 give 09:30, while
                ' 09:00–09:30 and 09:30–10:00 give 10:00.
                If RCitas.HoraInicio = Inicio Then 'A veces hay 2 citas que empiezan a la misa hora. .vuelta las incomodidades____raro
                    Dim Fin1 As Date = RCitas.HoraFin
                    RCitas.MoverSiguiente()
                    Dim Inicio2 As Date = RCitas.HoraInicio
                    If Inicio2.Subtract(Fin1).TotalMinutes > 0 Then
                        RCitas.MoverAnterior()
                        Inicio = RCitas.HoraFin
                    Else    'si se tocan o solapan
                        Inicio = RCitas.HoraFin
                    End If
                End If
            Else    'mas de 2 __irrealizable__
                ' This branch handles more than two rows. It acts only when the first row
                ' starts at Inicio. It follows rows that touch or overlap the previous one and
                ' stops at the first gap. If every row is chained up to EOF, Inicio moves to
                ' the end of the chain.
                Dim HoraFin As Date = RCitas.HoraFin
                ' These locals share the property names, but this function is Shared, so the
                ' property values are always read through RCitas.
                Dim HoraInicio As Date
                Dim EmpiezaEnInicio As Boolean = (RCitas.HoraInicio = Inicio)
                RCitas.MoverSiguiente()
                Do While EmpiezaEnInicio AndAlso Not RCitas.EOF
                    HoraInicio = RCitas.HoraInicio
                    ' For example, rows 09:00–09:30, 09:30–10:00 and 10:15–10:45 chain through the
                    ' second row. The gap before 10:15 steps back to the second row, and Inicio
                    ' becomes 10:00.
                    If HoraInicio.Subtract(HoraFin).TotalMinutes > 0 Then
                        RCitas.MoverAnterior()
                        Inicio = RCitas.HoraFin
                        Exit Do
                    Else    'en cuanto se toquen o solapen pueden formarse horas
                        HoraFin = RCitas.HoraFin
                    End If
                    RCitas.MoverSiguiente()
                Loop
                If EmpiezaEnInicio AndAlso RCitas.EOF Then
                    Inicio = HoraFin
                End If
            End If
        Else    'Si no es cita, compruebo si es una hora libre
            ' This runs only when no free-hour rows start at or after Inicio. When rows exist but
            ' none start at Inicio, neither adjustment applies. A match here moves Inicio to the
            ' hour and minute of RHorasLibres.Fin on Fecha's day.
            If RHorasLibres.TieneHoraLibreInicio(Inicio, Profesional, Agenda) Then
                'si es una hora libre
                Inicio = New Date(Fecha.Year, Fecha.Month, Fecha.Day, RHorasLibres.Fin.Hour, RHorasLibres.Fin.Minute, 0)
            End If
        End If
        ' Max = minutes between Inicio and Fin divided by DuracionCita, with any fraction
        ' dropped. For example, 09:00 to 13:00 with 30 gives 240 / 30 = 8
        ' slots, while 260 / 30 = 8.67 gives 8. A DuracionCita of 0 makes the division infinite,
        ' and CInt throws OverflowException.
        Dim Max As Integer = CInt(Fix(Fin.Subtract(Inicio).TotalMinutes / DuracionCita))
        ' The array has Max + 1 elements. Index 0 keeps its default value and the slots fill
        ' indexes 1 to Max, so callers must skip index 0.
        Dim Hora(Max) As Estructuras.THORACITA
        Dim i As Integer
        ' Each slot starts where the previous one began plus DuracionCita. With Inicio 09:30 and
        ' 30 minutes, the slots are 09:30, 10:00, 10:30 and so on. The Fin field of each THORACITA
        ' is not set.
        For i = 1 To Max
            Hora(i).Inicio = Inicio
            Hora(i).Duracion = DuracionCita
            Hora(i).Profesional = Profesional
            Inicio = Inicio.AddMinutes(DuracionCita)
        Next
        Return Hora
    End Function
#Region "CITAS ONLINE"
    ''' <summary>
    ''' Lists appointments, not free-hour rows, whose CitaInternet_Revisada is 0. Rows where that
    ''' column is NULL do not match. The query does not test CitaInternet. An Agenda of 0 or less
    ''' means any agenda, and the default CodCIta of -1 means any code. Results are sorted by date
    ''' and start time.
    ''' </summary>
    Function CitasPorInternetSinRevisar(ByVal Profesional As String, ByVal Paciente As String, ByVal Agenda As Integer, Optional CodCIta As Integer = -1) As Boolean
        Dim SQL As Text.StringBuilder = New Text.StringBuilder
        SQL.Append(" Select Citas.CodCita,Citas.Fecha,Citas.HoraInicio,Citas.Duracion,Citas.HoraFin,(Citas.Apellidos+', '+Citas.Nombre) as Paciente,Citas.NuevoPaciente as Nuevo,CiaInternet_Fecha,CitaInternet_Revisada,Citas.Observaciones,(Profesionales.Nombre+' '+Profesionales.Apellidos) as Profesional From Citas,Profesionales Where Citas.CodProfesional=Profesionales.CodProfesional ")
        SQL.Append(" And Citas.IndicaHorasLibres=0 and CitaInternet_Revisada=0 ")
        If Profesional.Length > 0 Then
            SQL.Append(" And Citas.CodProfesional='")
            SQL.Append(TextoSQL(Profesional))
            SQL.Append("' ")
        End If
        If Paciente.Length > 0 Then
            SQL.Append(" And CodPaciente='")
            SQL.Append(TextoSQL(Paciente))
            SQL.Append("' ")
        End If
        If Agenda > 0 Then
            SQL.Append(" And agenda=")
            SQL.Append(Agenda)
            SQL.Append(" ")
        End If
        If CodCIta > 0 Then
            SQL.Append(" And CodCita=")
            SQL.Append(CodCIta)
            SQL.Append(" ")
        End If
        SQL.Append(" Order by Fecha,HoraInicio ")
        Return ConsultaSQL(SQL.ToString)
    End Function
    ''' <summary>
    ''' Uses the same filters as CitasPorInternetSinRevisar, without the code filter. It returns the
    ''' single count from Campo(0), or 0 when ConsultaSQL returns False.
    ''' </summary>
    Function TotalCitasPorInternetSinRevisar(ByVal Profesional As String, ByVal Paciente As String, ByVal agenda As Integer) As Integer
        Dim SQL As Text.StringBuilder = New Text.StringBuilder
        SQL.Append("Select Isnull(count(*),0) from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where Citas.IndicaHorasLibres=0 and CitaInternet_Revisada=0 ")
        If Profesional.Length > 0 Then
            SQL.Append(" And Citas.CodProfesional='")
            SQL.Append(TextoSQL(Profesional))
            SQL.Append("' ")
        End If
        If Paciente.Length > 0 Then
            SQL.Append(" And CodPaciente='")
            SQL.Append(TextoSQL(Paciente))
            SQL.Append("' ")
        End If
        If agenda > 0 Then
            SQL.Append(" And agenda=")
            SQL.Append(agenda)
            SQL.Append(" ")
        End If
        If ConsultaSQL(SQL.ToString) Then
            Return CInt(Campo(0))
        Else
            Return 0
        End If
    End Function

#End Region

End Class

End Namespace
