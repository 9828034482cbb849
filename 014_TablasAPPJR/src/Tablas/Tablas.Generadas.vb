' Wraps three SQL tables (agendas, the waiting list and attendance control) in classes derived
' from ElreVo.BD.TablaBD_SQL, each bound to its table name on ConexionSQL. Typed properties read
' and write columns through the inherited Campo member, converting with Convert or guarding
' against DBNull. Query methods build SELECT text in a StringBuilder and pass it to the inherited
' ConsultaSQL, returning its Boolean result. Day values go into the text as quoted yyyyMMdd
' literals, and integers as their ToString text.
Option Strict Off

Imports ElreVo.BD.FuncionesBD
Imports System.Windows.Forms
Imports System.Text

Namespace Tablas


''' <summary>
''' Row wrapper for Agendas; the Eliminada column marks rows that SeleccionarAgendas leaves out.
''' </summary>
Public Class Agendas
    Inherits ElreVo.BD.TablaBD_SQL

    ''' <summary>
    ''' Binds the base class to the Agendas table on ConexionSQL; every Campo read and ConsultaSQL
    ''' call below relies on this binding.
    ''' </summary>
    Sub New()
        MyBase.New("Agendas", ConexionSQL)

    End Sub

    Public Property CodAgenda() As Integer
        Get
            ' Convert.ToInt32 throws InvalidCastException when the column holds DBNull, so this
            ' getter has no NULL fallback.
            Return Convert.ToInt32(Campo("CodAgenda"))
        End Get
        Set(ByVal Value As Integer)
            Campo("CodAgenda") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property

    Public Property Eliminada() As Boolean
        Get
            ' When the column is DBNull the getter ends without a Return, so Visual Basic returns
            ' the Boolean default, False.
            If Not IsDBNull(Campo("Eliminada")) Then Return Convert.ToBoolean(Campo("Eliminada"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Eliminada") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lists only the code and description with no WHERE, so unlike SeleccionarAgendas it also
    ''' returns rows flagged Eliminada.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        SQL_Listado = "Select Agendas.CodAgenda,Agendas.Descripcion From Agendas"
    End Function


    ''' <summary>
    ''' Copies the two columns of the current row into a JR.Registros.Agenda; Eliminada is not
    ''' carried over.
    ''' </summary>
    Public Function ObtenerRegistro() As JR.Registros.Agenda
        Dim Reg As JR.Registros.Agenda

        Reg.CodAgenda = CodAgenda
        Reg.Descripcion = Descripcion

        Return Reg
    End Function

    ''' <summary>
    ''' Loads agendas ordered by CodAgenda. Rows whose Eliminada is NULL are excluded too, because
    ''' NULL=0 is not true in SQL.
    ''' </summary>
    Public Function SeleccionarAgendas() As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select * from Agendas ")
        SQL.Append(" Where Eliminada=0")
        SQL.Append(" Order by CodAgenda")

        Return ConsultaSQL(SQL.ToString())
    End Function
End Class

''' <summary>
''' Row wrapper for the waiting list. Each row carries a Desde–Hasta validity window that the date
''' overloads test, or an ObviarFechas flag that matches every date.
''' </summary>
Public Class Citas_PacientesEspera
    Inherits ElreVo.BD.TablaBD_SQL

    Sub New()
        MyBase.New("Citas_PacientesEspera", ConexionSQL)

    End Sub

    Public Property CodEspera() As Integer
        Get
            Return Convert.ToInt32(Campo("CodEspera"))
        End Get
        Set(ByVal Value As Integer)
            Campo("CodEspera") = Value
        End Set
    End Property

    Public Property CodPaciente() As String
        Get
            Return Convert.ToString(Campo("CodPaciente"))
        End Get
        Set(ByVal Value As String)
            Campo("CodPaciente") = Value
        End Set
    End Property

    Public Property Nombre() As String
        Get
            Return Convert.ToString(Campo("Nombre"))
        End Get
        Set(ByVal Value As String)
            Campo("Nombre") = Value
        End Set
    End Property

    Public Property Apellidos() As String
        Get
            Return Convert.ToString(Campo("Apellidos"))
        End Get
        Set(ByVal Value As String)
            Campo("Apellidos") = Value
        End Set
    End Property

    Public Property TelefonoFijo() As String
        Get
            Return Convert.ToString(Campo("TelefonoFijo"))
        End Get
        Set(ByVal Value As String)
            Campo("TelefonoFijo") = Value
        End Set
    End Property

    Public Property TelefonoMovil() As String
        Get
            Return Convert.ToString(Campo("TelefonoMovil"))
        End Get
        Set(ByVal Value As String)
            Campo("TelefonoMovil") = Value
        End Set
    End Property

    Public Property NuevoPaciente() As Boolean
        Get
            ' No DBNull guard here: a NULL NuevoPaciente makes Convert.ToBoolean throw
            ' InvalidCastException.
            Return Convert.ToBoolean(Campo("NuevoPaciente"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("NuevoPaciente") = Value
        End Set
    End Property

    Public Property CodProfesional() As String
        Get
            Return Convert.ToString(Campo("CodProfesional"))
        End Get
        Set(ByVal Value As String)
            Campo("CodProfesional") = Value
        End Set
    End Property

    Public Property FechaHora() As Date
        Get
            ' Convert.ToDateTime throws on DBNull, and the same holds for Desde and Hasta below.
            Return Convert.ToDateTime(Campo("FechaHora"))
        End Get
        Set(ByVal Value As Date)
            Campo("FechaHora") = Value
        End Set
    End Property

    Public Property Desde() As Date
        Get
            Return Convert.ToDateTime(Campo("Desde"))
        End Get
        Set(ByVal Value As Date)
            Campo("Desde") = Value
        End Set
    End Property

    Public Property Hasta() As Date
        Get
            Return Convert.ToDateTime(Campo("Hasta"))
        End Get
        Set(ByVal Value As Date)
            Campo("Hasta") = Value
        End Set
    End Property

    Public Property Prioridad() As Integer
        Get
            Return Convert.ToInt32(Campo("Prioridad"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Prioridad") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property

    Public Property Agenda() As Integer
        Get
            ' NULL maps to 0, the same value the listing methods read as "no agenda filter".
            If Not IsDBNull(Campo("Agenda")) Then Return Convert.ToInt32(Campo("Agenda"))
            Return 0
        End Get
        Set(ByVal Value As Integer)
            Campo("Agenda") = Value
        End Set
    End Property

    Public Property ObviarFechas() As Boolean
        Get
            ' A NULL flag yields False through the getter's default return value.
            If Not IsDBNull(Campo("ObviarFechas")) Then Return Convert.ToBoolean(Campo("ObviarFechas"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("ObviarFechas") = Value
        End Set
    End Property

    Public Property ProfesionalPreferido() As String
        Get
            ' A NULL preferred professional comes back as the empty string, not Nothing.
            If Not IsDBNull(Campo("ProfesionalPreferido")) Then Return Convert.ToString(Campo("ProfesionalPreferido"))
            Return ""
        End Get
        Set(ByVal Value As String)
            Campo("ProfesionalPreferido") = Value
        End Set
    End Property

    ''' <summary>
    ''' Ten display columns with no WHERE or ORDER BY; the trailing space lets callers append "
    ''' Where ..." directly.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        SQL_Listado = "Select Citas_PacientesEspera.CodEspera,Nombre,Apellidos,TelefonoFijo,TelefonoMovil,Citas_PacientesEspera.Desde,Citas_PacientesEspera.Hasta,Citas_PacientesEspera.ObviarFechas,Citas_PacientesEspera.Prioridad,Citas_PacientesEspera.Descripcion " & _
                      "From Citas_PacientesEspera "
    End Function

    ''' <summary>
    ''' Lists waiting entries ordered by Desde and then Prioridad, restricted to one agenda only
    ''' when Agenda is positive.
    ''' </summary>
    Public Function ListadoPacientes(ByVal Agenda As Integer, ByVal Nada As Byte) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append(SQL_Listado)

        ' Zero or negative means all agendas; Agenda=3 appends " Where Agenda=3".
        If Agenda > 0 Then
            SQL.Append(" Where Agenda=")
            SQL.Append(Agenda.ToString())
        End If

        SQL.Append(" Order by ")

        SQL.Append("Desde,Prioridad ")

        Return ConsultaSQL(SQL.ToString())
    End Function

    ''' <summary>
    ''' Fetches at most the rows with the given CodEspera, unordered, for reloading a single entry.
    ''' </summary>
    Public Function ListadoPacientes(ByVal CodEspera As Integer) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append(SQL_Listado)
        SQL.Append(" Where CodEspera=")
        SQL.Append(CodEspera.ToString())

        Return ConsultaSQL(SQL.ToString())
    End Function

    ''' <summary>
    ''' A row matches when Fecha lies in its inclusive Desde–Hasta window or its ObviarFechas is 1.
    ''' The outer parentheses make the Agenda filter apply to both branches.
    ''' </summary>
    Public Function ListadoPacientes(ByVal Fecha As Date, ByVal Agenda As Integer) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append(SQL_Listado)
        SQL.Append(" Where ( (Desde<=")
        ' The backslash-escaped quotes in the format string emit literal single quotes, so the SQL
        ' receives a quoted eight-digit date such as '20xxMMdd'.
        SQL.Append(Fecha.ToString("\'yyyyMMdd\'"))
        SQL.Append(" AND ")
        SQL.Append(Fecha.ToString("\'yyyyMMdd\'"))
        SQL.Append("<=Hasta) or ObviarFechas=1) ")

        If Agenda > 0 Then
            SQL.Append(" And Agenda=")
            SQL.Append(Agenda.ToString())
        End If

        SQL.Append(" Order by ")

        SQL.Append("Desde,Prioridad ")

        Return ConsultaSQL(SQL.ToString())
    End Function

    ''' <summary>
    ''' A row matches only when its Desde–Hasta window contains DesdeF or contains HastaF, or when
    ''' ObviarFechas is 1. The optional agenda filter applies outside that group.
    ''' </summary>
    Public Function ListadoPacientes(ByVal DesdeF As Date, ByVal HastaF As Date, ByVal Agenda As Integer) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append(SQL_Listado)
        SQL.Append(" Where (")
        SQL.Append(" (Desde<=")
        SQL.Append(DesdeF.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append(" and ")
        SQL.Append(DesdeF.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append("<=Hasta) ")
        SQL.Append(" OR (Desde<=")
        SQL.Append(HastaF.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append(" and ")
        SQL.Append(HastaF.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append("<=Hasta) or ObviarFechas=1 ) ")

        If Agenda > 0 Then
            SQL.Append(" And Agenda=")
            SQL.Append(Agenda.ToString())
        End If

        SQL.Append(" Order by ")

        SQL.Append("Desde,Prioridad ")

        Return ConsultaSQL(SQL.ToString())
    End Function

    ''' <summary>
    ''' Same filter and order as the range overload of ListadoPacientes, but selects only CodEspera.
    ''' </summary>
    Public Function ListadoPacientesRapido(ByVal DesdeF As Date, ByVal HastaF As Date, ByVal Agenda As Integer) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select CodEspera From Citas_PacientesEspera ")
        SQL.Append(" Where (")
        SQL.Append(" (Desde<=")
        SQL.Append(DesdeF.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append(" and ")
        SQL.Append(DesdeF.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append("<=Hasta) ")
        SQL.Append(" OR (Desde<=")
        SQL.Append(HastaF.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append(" and ")
        SQL.Append(HastaF.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append("<=Hasta) or ObviarFechas=1) ")

        If Agenda > 0 Then
            SQL.Append(" And Agenda=")
            SQL.Append(Agenda.ToString())
        End If

        SQL.Append(" Order by ")

        SQL.Append("Desde,Prioridad ")

        Return ConsultaSQL(SQL.ToString())
    End Function

    ''' <summary>
    ''' Builds one Desde–Hasta test per calendar day from DesdeF to HastaF, joined with OR, so a row
    ''' matches if its window covers any day in the range. The query text grows with the range: 30
    ''' days give 30 tests.
    ''' </summary>
    Public Function ListadoPacientesRapido(ByVal DesdeF As Date, ByVal HastaF As Date, ByVal Agenda As Integer, ByVal NombrePrimero As Boolean, Optional ByVal Telefonos As Boolean = False) As Boolean
        Dim SQL As New StringBuilder

        ' NombrePrimero chooses "Nombre Apellidos" or "Apellidos, Nombre" for the Paciente column.
        ' With SQL Server's default concatenation, a NULL part makes the whole Paciente NULL.
        If NombrePrimero Then
            SQL.Append("Select CodEspera,(Nombre+' '+Apellidos) as Paciente,Prioridad,Descripcion as Observaciones")
        Else
            SQL.Append("Select CodEspera,(Apellidos+', '+Nombre) as Paciente,Prioridad,Descripcion as Observaciones")
        End If

        ' Telefonos appends three columns after Observaciones; the FROM clause must come after
        ' this.
        If Telefonos Then
            SQL.Append(",TelefonoFijo,TelefonoMovil,NuevoPaciente")
        End If


        SQL.Append(" From Citas_PacientesEspera ")
        ' DActual keeps DesdeF's time of day, and each step adds exactly one day to it.
        Dim DActual As Date = DesdeF
        Dim HastaTope As Date = HastaF

        ' The loop must run at least once, or the "((" would close with nothing inside, so DesdeF
        ' must be earlier than HastaF plus one day.
        SQL.Append(" Where ((")
        ' Example: DesdeF at day 1 00:00 and HastaF at day 3 00:00 runs for days 1, 2 and 3,
        ' because day 3 is earlier than day 4. The loop writes three tests with " OR " after the
        ' first two only, since day 3 is not earlier than HastaTope.
        While DActual < HastaTope.AddDays(1)
            SQL.Append(" (Desde<=")
            SQL.Append(DActual.Date.ToString("\'yyyyMMdd\'"))
            SQL.Append(" And ")
            SQL.Append(DActual.Date.ToString("\'yyyyMMdd\'"))
            SQL.Append("<=Hasta)")
            If DActual < HastaTope Then SQL.Append(" OR ")
            DActual = DActual.AddDays(1)
        End While

        ' Closes the per-day group and adds the ObviarFechas branch, which matches regardless of
        ' dates.
        SQL.Append(") or ObviarFechas=1) ")

        If Agenda > 0 Then
            SQL.Append(" And Agenda=")
            SQL.Append(Agenda.ToString())
        End If

        SQL.Append(" Order by ")

        SQL.Append("Desde,Prioridad ")

        Return ConsultaSQL(SQL.ToString())
    End Function

End Class

''' <summary>
''' Row wrapper for attendance records, each holding a FechaHora, the patient and history codes, and
''' an Entrada flag with its own timestamp.
''' </summary>
Public Class ControlAsistencia
    Inherits ElreVo.BD.TablaBD_SQL

    Sub New()
        MyBase.New("ControlAsistencia", ConexionSQL)

    End Sub

    Public Property CodAsistencia() As Integer
        Get
            Return Convert.ToInt32(Campo("CodAsistencia"))
        End Get
        Set(ByVal Value As Integer)
            Campo("CodAsistencia") = Value
        End Set
    End Property

    Public Property FechaHora() As Date
        Get
            Return Convert.ToDateTime(Campo("FechaHora"))
        End Get
        Set(ByVal Value As Date)
            Campo("FechaHora") = Value
        End Set
    End Property

    Public Property CodPaciente() As String
        Get
            Return Convert.ToString(Campo("CodPaciente"))
        End Get
        Set(ByVal Value As String)
            Campo("CodPaciente") = Value
        End Set
    End Property

    Public Property CodHistorial() As String
        Get
            Return Convert.ToString(Campo("CodHistorial"))
        End Get
        Set(ByVal Value As String)
            Campo("CodHistorial") = Value
        End Set
    End Property

    Public Property Entrada() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Entrada"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Entrada") = Value
        End Set
    End Property

    Public Property Entrada_FechaHora() As Date
        Get
            Return Convert.ToDateTime(Campo("Entrada_FechaHora"))
        End Get
        Set(ByVal Value As Date)
            Campo("Entrada_FechaHora") = Value
        End Set
    End Property

    Public Property Observaciones() As String
        Get
            Return Convert.ToString(Campo("Observaciones"))
        End Get
        Set(ByVal Value As String)
            Campo("Observaciones") = Value
        End Set
    End Property

    Public Property Prioridad() As Integer
        Get
            Return Convert.ToInt32(Campo("Prioridad"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Prioridad") = Value
        End Set
    End Property

    ''' <summary>
    ''' Seven columns without CodAsistencia. The text has no trailing space after the table name, so
    ''' anything appended must start with a space.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        SQL_Listado = "Select ControlAsistencia.FechaHora,ControlAsistencia.CodPaciente,ControlAsistencia.CodHistorial,ControlAsistencia.Entrada,ControlAsistencia.Entrada_FechaHora,ControlAsistencia.Observaciones,ControlAsistencia.Prioridad " & _
                      "From ControlAsistencia"
    End Function

    ''' <summary>
    ''' Joins each attendance row to Clients by CodCliente=CodPaciente and adds a "Nombre Apellidos"
    ''' column named Paciente. Attendance rows with no matching client are not returned.
    ''' </summary>
    Public Function Listado(ByVal Fecha As Date, ByVal SoloSinEntrada As Boolean, Optional ByVal Codigo As Integer = -1) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select ControlAsistencia.*,(Clientes.Nombre+' '+Clientes.Apellidos) as Paciente ")
        SQL.Append(" from ControlAsistencia,Clientes Where Clientes.CodCliente=ControlAsistencia.CodPaciente ")

        ' The default Codigo of -1 selects the date mode. Any Codigo of 0 or more fetches that
        ' single record and ignores Fecha and SoloSinEntrada.
        If Codigo < 0 Then
            ' Compares the database function dbo.DateOnly applied to FechaHora against the quoted
            ' yyyyMMdd literal for Fecha.
            SQL.Append(" And Dbo.DateOnly(FechaHora)=")
            SQL.Append(Fecha.ToString("\'yyyyMMdd\'"))
            ' SoloSinEntrada keeps only rows whose Entrada is 0.
            If SoloSinEntrada Then SQL.Append(" And Entrada=0 ")

        Else
            SQL.Append(" And CodAsistencia=")
            ' Appends the integer's text, so Codigo 42 gives " And CodAsistencia=42 ".
            SQL.Append(Codigo)
            SQL.Append(" ")
        End If

        ' Both modes sort by FechaHora.
        SQL.Append(" Order by FechaHora ")

        Return ConsultaSQL(SQL.ToString())

    End Function

End Class

End Namespace
