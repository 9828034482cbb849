' Maps rows of Profesionales_Vacaciones, each a professional's line with a DesdeFecha to
' HastaFecha range and a ContarFestivos flag, and wraps the SQL that reads, inserts, updates and
' deletes them. Rows are addressed by the pair of professional code and Linea. BuscarPar finds a
' pair, EliminarPar deletes it, and AñadirModificar uses BuscarPar to choose between updating the
' loaded row and inserting a new one. VacacionesProfesional lists the ranges touching a year, and
' ComprobarDia tests whether a day falls inside any range.
Imports ElreVo.BD
Imports System.Text

Namespace Tablas
Public Class Profesionales_Vacaciones
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("Profesionales_Vacaciones", ConexionSQL)
    End Sub

    Public Property CodProfesional() As String
        Get
            Return Convert.ToString(MyBase.Campo("CodProfesional"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("CodProfesional") = value
        End Set
    End Property
    Public Property Linea() As Int32
        Get
            Return Convert.ToInt32(MyBase.Campo("Linea"))
        End Get
        Set(ByVal value As Int32)
            MyBase.Campo("Linea") = value
        End Set
    End Property
    Public Property DesdeFecha() As Date
        Get
            Return Convert.ToDateTime(MyBase.Campo("DesdeFecha"))
        End Get
        Set(ByVal value As Date)
            MyBase.Campo("DesdeFecha") = value
        End Set
    End Property
    Public Property HastaFecha() As Date
        Get
            Return Convert.ToDateTime(MyBase.Campo("HastaFecha"))
        End Get
        Set(ByVal value As Date)
            MyBase.Campo("HastaFecha") = value
        End Set
    End Property
    ''' <summary>
    ''' There is no DBNull guard here, so a null ContarFestivos makes the getter throw, since
    ''' Convert.ToBoolean cannot convert DBNull.
    ''' </summary>
    Public Property ContarFestivos() As Boolean
        Get
            Return Convert.ToBoolean(MyBase.Campo("ContarFestivos"))
        End Get
        Set(ByVal value As Boolean)
            MyBase.Campo("ContarFestivos") = value
        End Set
    End Property


    Public Shared Function SQL_Listado() As String
        Dim SQL_txt As String

        SQL_txt = "Select " & _
                  "Profesionales_Vacaciones.CodProfesional," & _
                  "Profesionales_Vacaciones.Linea," & _
                  "Profesionales_Vacaciones.DesdeFecha," & _
                  "Profesionales_Vacaciones.HastaFecha," & _
                  "Profesionales_Vacaciones.ContarFestivos" & _
                  " From Profesionales_Vacaciones"
        Return SQL_txt
    End Function

    ''' <summary>
    ''' Loads the rows for one professional and Linea, the pair AñadirModificar uses to decide
    ''' between update and insert.
    ''' </summary>
    Function BuscarPar(ByVal Profesional As String, ByVal Linea As Integer) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodProfesional='")
        SQL.Append(Replace(Profesional, "'", "''"))
        SQL.Append("' And Linea=")
        SQL.Append(Linea)
        Return Me.ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Deletes every row for the pair through EjecutarSQL without loading them first; nothing
    ''' reports how many went.
    ''' </summary>
    Sub EliminarPar(ByVal Profesional As String, ByVal Linea As Integer)

        Dim SQL As New StringBuilder
        SQL.Append("Delete  from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodProfesional='")
        SQL.Append(Replace(Profesional, "'", "''"))
        SQL.Append("' And Linea=")
        SQL.Append(Linea)
        Me.EjecutarSQL(SQL.ToString)
    End Sub

    ''' <summary>
    ''' Selects ranges that start or end in Año: a range from year N-1 to year N+1 is not returned
    ''' for N, because neither end lies in N.
    ''' </summary>
    Function VacacionesProfesional(ByVal Profesional As String, ByVal Año As Integer) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodProfesional='")
        SQL.Append(Replace(Profesional, "'", "''"))
        SQL.Append("' And (Year(DesdeFecha)=")
        SQL.Append(Año.ToString)
        SQL.Append(" Or Year(HastaFecha)=")
        SQL.Append(Año.ToString)
        SQL.Append(")")
        Return Me.ConsultaSQL(SQL.ToString)
    End Function

    Sub AñadirModificar(ByVal Profesional As String, ByVal Linea As Integer, ByVal Desde As Date, ByVal Hasta As Date, ByVal Festivos As Boolean)
        ' When the pair exists, BuscarPar has left it loaded, so ModificarRegistro edits that row;
        ' the key fields are not rewritten because they already match.
        If Me.BuscarPar(Profesional, Linea) Then
            MyBase.ModificarRegistro()
            Me.DesdeFecha = Desde
            Me.HastaFecha = Hasta
            Me.ContarFestivos = Festivos
            Me.GuardarModificaciones()
            Exit Sub
        End If

        ' Otherwise a new row is built with all five fields, then added and saved, in the same
        ' order as Profesionales_HorasLibres_Excepciones.Añadir.
        MyBase.NuevoRegistro()
        Me.CodProfesional = Profesional
        Me.Linea = Linea
        Me.DesdeFecha = Desde
        Me.HastaFecha = Hasta
        Me.ContarFestivos = Festivos
        MyBase.AñadirRegistro()
        MyBase.GuardarNuevos()
    End Sub

    ''' <summary>
    ''' Tests whether Fecha lies within some range of the professional, with both ends inclusive.
    ''' The columns are compared directly, without the dbo.DateOnly the hour tables use, against a
    ''' quoted yyyyMMdd literal, so the time of Fecha is dropped.
    ''' </summary>
    Function ComprobarDia(ByVal Fecha As Date, ByVal Profesional As String) As Boolean

        Dim SQL As New StringBuilder
        SQL.Append("Select CodProfesional from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where DesdeFecha<=")
        SQL.Append(Fecha.ToString("\'yyyyMMdd\'"))
        SQL.Append(" And ")
        SQL.Append(Fecha.ToString("\'yyyyMMdd\'"))
        SQL.Append("<=HastaFecha ")
        SQL.Append(" And CodProfesional='")
        SQL.Append(Replace(Profesional, "'", "''"))
        SQL.Append("' ")

        Return Me.ConsultaSQL(SQL.ToString)

    End Function
End Class
End Namespace
