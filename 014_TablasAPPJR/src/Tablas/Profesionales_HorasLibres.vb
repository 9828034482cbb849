' Maps rows of the Profesionales_HorasLibres table, each tying a professional code and line number
' to a weekday, an Inicio and Fin value and an agenda, onto typed properties read through the base
' Campo accessor. The query methods build SQL text and hand it to ConsultaSQL, and the properties
' then read the current row of that result. TieneHoraLibre and TieneHoraLibreInicio chain two
' tables. After a match they move to the last row and pass its CodProfesional and Linea, with the
' day, to Profesionales_HorasLibres_Excepciones, so an exception found there turns the match into
' False.
Imports ElreVo.BD
Imports System.Text

Namespace Tablas
Public Class Profesionales_HorasLibres
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("Profesionales_HorasLibres", ConexionSQL)
    End Sub

    Public Property CodProfesional() As String
        Get
            Return Convert.ToString(MyBase.Campo("CodProfesional"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("CodProfesional") = value
        End Set
    End Property
    ''' <summary>
    ''' The Int32 and Date getters throw InvalidCastException when the column holds DBNull; only
    ''' Agenda below guards against that.
    ''' </summary>
    Public Property Linea() As Int32
        Get
            Return Convert.ToInt32(MyBase.Campo("Linea"))
        End Get
        Set(ByVal value As Int32)
            MyBase.Campo("Linea") = value
        End Set
    End Property
    Public Property DiaSemana() As Int32
        Get
            Return Convert.ToInt32(MyBase.Campo("DiaSemana"))
        End Get
        Set(ByVal value As Int32)
            MyBase.Campo("DiaSemana") = value
        End Set
    End Property
    Public Property Inicio() As Date
        Get
            Return Convert.ToDateTime(MyBase.Campo("Inicio"))
        End Get
        Set(ByVal value As Date)
            MyBase.Campo("Inicio") = value
        End Set
    End Property
    Public Property Fin() As Date
        Get
            Return Convert.ToDateTime(MyBase.Campo("Fin"))
        End Get
        Set(ByVal value As Date)
            MyBase.Campo("Fin") = value
        End Set
    End Property

    ''' <summary>
    ''' A DBNull Agenda reads as 0 instead of failing the Int32 conversion; the setter always writes
    ''' the number given.
    ''' </summary>
    Public Property Agenda() As Int32
        Get
            If Not Convert.IsDBNull(MyBase.Campo("Agenda")) Then
                Return Convert.ToInt32(MyBase.Campo("Agenda"))
            End If
            Return 0
        End Get
        Set(ByVal value As Int32)
            MyBase.Campo("Agenda") = value

        End Set
    End Property


    ''' <summary>
    ''' Builds a listing of five columns with no WHERE or ORDER BY; the Agenda column is not
    ''' selected.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL_txt As String

        SQL_txt = "Select " & _
                  "Profesionales_HorasLibres.CodProfesional," & _
                  "Profesionales_HorasLibres.Linea," & _
                  "Profesionales_HorasLibres.DiaSemana," & _
                  "Profesionales_HorasLibres.Inicio," & _
                  "Profesionales_HorasLibres.Fin" & _
                  " From Profesionales_HorasLibres"
        Return SQL_txt
    End Function

    ''' <summary>
    ''' Loads the rows for one weekday, professional and agenda whose span, as passed through
    ''' dbo.DateOnly, contains Fecha, ordered by Inicio. The Boolean is whatever ConsultaSQL reports
    ''' for the statement.
    ''' </summary>
    Public Function SeleccionarHorasLibres(ByVal DiaSemana As Integer, ByVal Profesional As String, ByVal Agenda As Integer, ByVal Fecha As Date) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where DiaSemana=")
        ' DiaSemana goes into the SQL as a bare number, so it must use the numbering stored in the
        ' column.
        SQL.Append(DiaSemana)
        SQL.Append(" And CodProfesional='")
        ' Embedded single quotes are doubled so an apostrophe in the code stays inside the quoted
        ' literal.
        SQL.Append(Replace(Profesional, "'", "''"))
        SQL.Append("' And Agenda=")
        SQL.Append(Agenda.ToString)
        SQL.Append(" And (dbo.DateOnly(Inicio)<=")
        ' The format yields a quoted eight-digit year-month-day literal, so the time part of Fecha
        ' never reaches the SQL; both bounds of the span are inclusive.
        SQL.Append(Fecha.ToString("\'yyyyMMdd\'"))
        SQL.Append(" And ")
        SQL.Append(Fecha.ToString("\'yyyyMMdd\'"))
        SQL.Append("<=Dbo.DateOnly(Fin)) ")
        SQL.Append(" Order by Inicio ")


        Return Me.ConsultaSQL(SQL.ToString)

    End Function

    ''' <summary>
    ''' Loads every row of one professional in one agenda regardless of weekday or date, sorted by
    ''' Inicio and then DiaSemana.
    ''' </summary>
    Public Function SeleccionarHorasLibres(ByVal Profesional As String, ByVal Agenda As Integer) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodProfesional='")
        SQL.Append(Replace(Profesional, "'", "''"))
        SQL.Append("'  And Agenda=")
        SQL.Append(Agenda.ToString)
        SQL.Append(" Order by Inicio,DiaSemana ")

        Return Me.ConsultaSQL(SQL.ToString)

    End Function
    ''' <summary>
    ''' Reports whether HoraInicio falls inside a stored row: same professional and agenda, its day
    ''' within the row's date span, matching weekday, and its clock time at or after Inicio but
    ''' before Fin.
    ''' </summary>
    Public Function TieneHoraLibre(ByVal HoraInicio As Date, ByVal Profesional As String, ByVal Agenda As Integer) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodProfesional='")
        SQL.Append(Replace(Profesional, "'", "''"))
        SQL.Append("' And Agenda=")
        SQL.Append(Agenda.ToString)
        SQL.Append(" And (dbo.DateOnly(Inicio)<=")
        SQL.Append(HoraInicio.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append(" And ")
        SQL.Append(HoraInicio.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append("<=dbo.DateOnly(Fin) )")
        SQL.Append(" And DiaSemana=")
        ' CInt on DayOfWeek gives 0 for Sunday through 6 for Saturday, so a Monday is sent as 1.
        SQL.Append(CInt(HoraInicio.Date.DayOfWeek).ToString)
        SQL.Append(" AND (")

        ' Style 108 turns both columns into hh:mi:ss text, so this is a string comparison of
        ' zero-padded 24-hour times: with Inicio 09:00:00 and Fin 13:00:00, 09:30:00 matches and
        ' 13:00:00 does not, since the end is exclusive.
        SQL.Append("Convert(Char(8), Inicio, 108)<=")
        SQL.Append(HoraInicio.ToString("\'HH:mm:ss\'"))
        SQL.Append(" And ")
        SQL.Append(HoraInicio.ToString("\'HH:mm:ss\'"))
        SQL.Append("<Convert(Char(8), Fin, 108)")
        SQL.Append(") ")

        If Me.ConsultaSQL(SQL.ToString) Then
            ' Only the last row of the result is checked against exceptions; the move must come
            ' first because CodProfesional and Linea read the current row.
            Me.MoverUltimo()

            Dim Exc As New Profesionales_HorasLibres_Excepciones
            ' An exception recorded for this line on this day cancels the match.
            If Exc.Seleccionar(Me.CodProfesional, Me.Linea, HoraInicio.Date) Then
                Return False
            End If

            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Same filters as TieneHoraLibre except that the time must equal Inicio to the second:
    ''' 09:00:00 matches an Inicio of 09:00:00, while 09:00:30 does not.
    ''' </summary>
    Public Function TieneHoraLibreInicio(ByVal HoraInicio As Date, ByVal Profesional As String, ByVal Agenda As Integer) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodProfesional='")
        SQL.Append(Replace(Profesional, "'", "''"))
        SQL.Append("' And Agenda=")
        SQL.Append(Agenda.ToString)
        SQL.Append(" And (dbo.DateOnly(Inicio)<=")
        SQL.Append(HoraInicio.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append(" And ")
        SQL.Append(HoraInicio.Date.ToString("\'yyyyMMdd\'"))
        SQL.Append("<=dbo.DateOnly(Fin) )")
        SQL.Append(" And DiaSemana=")
        SQL.Append(CInt(HoraInicio.Date.DayOfWeek).ToString)
        SQL.Append(" AND ")

        SQL.Append("Convert(Char(8), Inicio, 108)=")
        SQL.Append(HoraInicio.ToString("\'HH:mm:ss\'"))

        If Me.ConsultaSQL(SQL.ToString) Then
            Me.MoverUltimo()

            Dim Exc As New Profesionales_HorasLibres_Excepciones
            If Exc.Seleccionar(Me.CodProfesional, Me.Linea, HoraInicio.Date) Then
                Return False
            End If

            Return True
        End If

        Return False
    End Function

End Class
End Namespace
