' Gives typed access to rows of the Historiales table: each property reads or writes one column of
' the current row through the inherited Campo indexer. Rows get loaded by the query methods first.
' Those methods build SQL text, doubling single quotes in string arguments, and pass it to
' ConsultaSQL on the same instance, so the result replaces whatever rows that instance held. Count
' queries then read column 0 of that result. Shared helpers create a fresh Historiales for one-off
' lookups, which leaves a caller's loaded rows untouched. NuevoHistorialVacio inserts and saves a
' row with default values, and ObtenerRegistro copies the current row into a Registros.Historial.
Imports ElreVo.BD

Namespace Tablas
Public Class Historiales
    Inherits TablaBD_SQL

    Public Sub New()
        ' The table name given here is what ObtenerNombreTabla supplies to the query methods
        ' below, and every instance uses the connection from FuncionesBD.ConexionSQL.
        MyBase.New("Historiales", FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodHistorial() As String
        Get
            ' Convert.ToString turns a DBNull column into an empty string, so unguarded string
            ' getters like this one read NULL as "". The unguarded DateTime and Integer getters
            ' throw InvalidCastException on NULL instead.
            Return Convert.ToString(Campo("CodHistorial"))
        End Get
        Set(ByVal value As String)
            Campo("CodHistorial") = value
        End Set
    End Property

    Public Property Tipo() As String
        Get
            Return Convert.ToString(Campo("Tipo"))
        End Get
        Set(ByVal value As String)
            Campo("Tipo") = value
        End Set
    End Property

    Public Property Mutua() As String
        Get
            Return Convert.ToString(Campo("Mutua"))
        End Get
        Set(ByVal value As String)
            Campo("Mutua") = value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal value As String)
            Campo("Descripcion") = value
        End Set
    End Property

    Public Property Fecha() As DateTime
        Get
            ' No IsDBNull check here, so a NULL Fecha throws when read.
            Return Convert.ToDateTime(Campo("Fecha"))
        End Get
        Set(ByVal value As DateTime)
            Campo("Fecha") = value
        End Set
    End Property

    Public Property Anamnesis() As String
        Get
            Return Convert.ToString(Campo("Anamnesis"))
        End Get
        Set(ByVal value As String)
            Campo("Anamnesis") = value
        End Set
    End Property

    Public Property Antecedentes() As String
        Get
            Return Convert.ToString(Campo("Antecedentes"))
        End Get
        Set(ByVal value As String)
            Campo("Antecedentes") = value
        End Set
    End Property

    Public Property Medicacion() As String
        Get
            Return Convert.ToString(Campo("Medicacion"))
        End Get
        Set(ByVal value As String)
            Campo("Medicacion") = value
        End Set
    End Property

    Public Property Accidentes() As String
        Get
            Return Convert.ToString(Campo("Accidentes"))
        End Get
        Set(ByVal value As String)
            Campo("Accidentes") = value
        End Set
    End Property

    Public Property Deportes() As String
        Get
            Return Convert.ToString(Campo("Deportes"))
        End Get
        Set(ByVal value As String)
            Campo("Deportes") = value
        End Set
    End Property

    Public Property PruebasComp() As String
        Get
            Return Convert.ToString(Campo("PruebasComp"))
        End Get
        Set(ByVal value As String)
            Campo("PruebasComp") = value
        End Set
    End Property

    Public Property Observaciones() As String
        Get
            Return Convert.ToString(Campo("Observaciones"))
        End Get
        Set(ByVal value As String)
            Campo("Observaciones") = value
        End Set
    End Property

    Public Property CodPaciente() As String
        Get
            Return Convert.ToString(Campo("CodPaciente"))
        End Get
        Set(ByVal value As String)
            Campo("CodPaciente") = value
        End Set
    End Property

    Public Property Mutua_NumSesiones() As Integer
        Get
            ' Unguarded, so a NULL value throws. NuevoHistorialVacio writes 0 here, which keeps
            ' rows created by it readable.
            Return Convert.ToInt32(Campo("Mutua_NumSesiones"))
        End Get
        Set(ByVal value As Integer)
            Campo("Mutua_NumSesiones") = value
        End Set
    End Property

    Public Property Mutua_Observaciones() As String
        Get
            ' Guarded getters like this one map NULL to a fixed default before converting; for
            ' strings the default is "".
            If Convert.IsDBNull(Campo("Mutua_Observaciones")) = False Then
                Return Convert.ToString(Campo("Mutua_Observaciones"))
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            Campo("Mutua_Observaciones") = value
        End Set
    End Property

    Public Property Mutua_Medico() As String
        Get
            If Convert.IsDBNull(Campo("Mutua_Medico")) = False Then
                Return Convert.ToString(Campo("Mutua_Medico"))
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            Campo("Mutua_Medico") = value
        End Set
    End Property

    Public Property ServicioAsociado() As String
        Get
            If Convert.IsDBNull(Campo("ServicioAsociado")) = False Then
                Return Campo("ServicioAsociado").ToString
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            Campo("ServicioAsociado") = value
        End Set
    End Property

    Public Property EmpresaReferencia() As String
        Get
            If Convert.IsDBNull(Campo("EmpresaReferencia")) = False Then
                Return Convert.ToString(Campo("EmpresaReferencia"))
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            Campo("EmpresaReferencia") = value
        End Set
    End Property

    Public Property FechaLesion() As DateTime
        Get
            ' Unguarded read: check HayFechaLesion first, because Convert.ToDateTime throws on a
            ' NULL FechaLesion.
            Return Convert.ToDateTime(Campo("FechaLesion"))
        End Get
        Set(ByVal value As DateTime)
            Campo("FechaLesion") = value
        End Set
    End Property

    Public ReadOnly Property HayFechaLesion() As Boolean
        Get
            ' True for any non-NULL FechaLesion, whatever its value.
            If Convert.IsDBNull(Campo("FechaLesion")) = False Then Return True
            Return False
        End Get
    End Property

    Public Property CodAnamnesisPersonalizada() As Integer
        Get
            If Convert.IsDBNull(Campo("CodAnamnesisPersonalizada")) = False Then
                Return Convert.ToInt32(Campo("CodAnamnesisPersonalizada"))
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            Campo("CodAnamnesisPersonalizada") = value
        End Set
    End Property

    Public Property HorarioAsitenciaMT() As String
        Get
            If Convert.IsDBNull(Campo("HorarioAsitenciaMT")) = False Then
                Return Convert.ToString(Campo("HorarioAsitenciaMT"))
            End If
            ' NULL reads back as "-" rather than the "" used by the other guarded string getters.
            ' NuevoHistorialVacio stores "I" here.
            Return "-"
        End Get
        Set(ByVal value As String)
            Campo("HorarioAsitenciaMT") = value
        End Set
    End Property


    Public Property Categoria() As Integer
        Get
            If Convert.IsDBNull(Campo("Categoria")) = False Then
                Return Convert.ToInt32(Campo("Categoria"))
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            Campo("Categoria") = value
        End Set
    End Property

    Public Property ClasificacionPaciente() As Integer
        Get
            If Convert.IsDBNull(Campo("ClasificacionPaciente")) = False Then
                Return Convert.ToInt32(Campo("ClasificacionPaciente"))
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            Campo("ClasificacionPaciente") = value
        End Set
    End Property

    Public Property Porcentaje() As Double
        Get
            If Convert.IsDBNull(Campo("Porcentaje")) = False Then
                Return Convert.ToDouble(Campo("Porcentaje"))
            End If
            Return 0.0
        End Get
        Set(ByVal value As Double)
            Campo("Porcentaje") = value
        End Set
    End Property

    Public Property CodProfesional() As String
        Get
            If Not Convert.IsDBNull(Campo("CodProfesional")) Then
                Return Campo("CodProfesional").ToString
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            Campo("CodProfesional") = value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            If Convert.IsDBNull(Campo("CodEmpresa")) = False Then
                Return Convert.ToString(Campo("CodEmpresa"))
            End If
            ' NULL reads back as "01", not "". NuevoHistorialVacio never assigns this column, so
            ' new rows read it this way if it stays NULL.
            Return "01"
        End Get
        Set(ByVal value As String)
            Campo("CodEmpresa") = value
        End Set
    End Property

    ''' <summary>
    ''' Covers only the first thirteen properties of this class plus a Facturado column that has no
    ''' property here; the Mutua_* and later columns are not listed.
    ''' </summary>
    Public Overloads Shared Function SQL_Listado() As String
        Dim resultado As String
        resultado = "Select Historiales.CodHistorial,Historiales.Tipo,Historiales.Mutua,Historiales.Descripcion,Historiales.Fecha,Historiales.Anamnesis,Historiales.Antecedentes,Historiales.Medicacion,Historiales.Accidentes,Historiales.Deportes,Historiales.PruebasComp,Historiales.Observaciones,Historiales.CodPaciente,Historiales.Facturado From Historiales"

        Return resultado
    End Function

    ''' <summary>
    ''' Copies only the first thirteen columns plus Mutua_NumSesiones, which lands in NumSesiones.
    ''' It reads through the properties, so a NULL Fecha or Mutua_NumSesiones throws.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.Historial
        Dim Resul As New Registros.Historial
        Resul.CodHistorial = Me.CodHistorial
        Resul.Tipo = Me.Tipo
        Resul.Mutua = Me.Mutua
        Resul.Descripcion = Me.Descripcion
        Resul.Fecha = Me.Fecha
        Resul.Anamnesis = Me.Anamnesis
        Resul.Antecedentes = Me.Antecedentes
        Resul.Medicacion = Me.Medicacion
        Resul.Accidentes = Me.Accidentes
        Resul.Deportes = Me.Deportes
        Resul.PruebasComp = Me.PruebasComp
        Resul.Observaciones = Me.Observaciones
        Resul.CodPaciente = Me.CodPaciente
        Resul.NumSesiones = Me.Mutua_NumSesiones
        Return Resul
    End Function

    ''' <summary>
    ''' Runs on a fresh instance so the caller's rows are not replaced. Quote doubling turns A'B
    ''' into A''B inside the literal. Returns 0 when ConsultaSQL reports False; if it reports True
    ''' and the column is NULL, ToInt32 throws.
    ''' </summary>
    Public Shared Function ObtenerVisitasAsignadas(ByVal Historial As String) As Integer
        Dim Query As New Historiales
        If Query.ConsultaSQL("Select Mutua_NumSesiones from Historiales Where CodHistorial='" & Replace(Historial, "'", "''") & "'") = True Then
            Return Convert.ToInt32(Query.Campo(0))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Loads every column of the patient's histories into this instance, oldest Fecha first, and
    ''' returns ConsultaSQL's Boolean as is; the properties then read the current row.
    ''' </summary>
    Public Function HistorialesDelPaciente(ByVal Codigo As String) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodPaciente='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' Order by Fecha")
        Return ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Same as the one-argument overload, with an added equality filter on Mutua.
    ''' </summary>
    Public Function HistorialesDelPaciente(ByVal Codigo As String, ByVal Mutua As String) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodPaciente='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' And Mutua='")
        SQL.Append(Replace(Mutua, "'", "''"))
        SQL.Append("' Order by Fecha")
        Return ConsultaSQL(SQL.ToString)
    End Function


    ''' <summary>
    ''' Loads all histories whose Mutua matches, ordered by Fecha, replacing this instance's rows.
    ''' </summary>
    Public Function HistorialesDeLaMutua(ByVal Codigo As String) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where Mutua='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' Order by Fecha")
        Return ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' True when at least one history has Categoria equal to Codigo. The count runs on a separate
    ''' instance through numeroElementosCampo.
    ''' </summary>
    Public Shared Function ExisteCategoria(ByVal Codigo As Integer) As Boolean
        If numeroElementosCampo("Categoria", Codigo) > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Same test as ExisteCategoria, applied to the ClasificacionPaciente column.
    ''' </summary>
    Public Shared Function ExisteClasificacion(ByVal Codigo As Integer) As Boolean
        If numeroElementosCampo("ClasificacionPaciente", Codigo) > 0 Then Return True
        Return False
    End Function


    ''' <summary>
    ''' The Campo parameter shadows the inherited Campo member by name, but the function still calls
    ''' Obj.Campo explicitly. The column name is spliced in as given; Valor is an integer, so it
    ''' needs no quotes. For example ("Categoria", 3) builds "...Where Categoria=3". IsNull around
    ''' Count makes column 0 a number, and ConsultaSQL's result is not checked before reading it.
    ''' </summary>
    Private Shared Function numeroElementosCampo(ByVal Campo As String, ByVal Valor As Integer) As Integer
        Dim SQL As New System.Text.StringBuilder

        SQL.Append("Select IsNUll(Count(*),0) from Historiales Where ")
        SQL.Append(Campo)
        SQL.Append("=")
        SQL.Append(Valor.ToString)
        Dim Obj As New Historiales
        Obj.ConsultaSQL(SQL.ToString)

        Return Convert.ToInt32(Obj.Campo(0))
    End Function

    ''' <summary>
    ''' Starts a row with NuevoRegistro, fills it, then calls AñadirRegistro and GuardarNuevos in
    ''' that order, and returns the code taken from SiguienteCod(10). Nearly every column gets an
    ''' explicit value, so the guarded getters return these values rather than their NULL defaults.
    ''' FechaLesion, EmpresaReferencia and CodEmpresa are left unassigned.
    ''' </summary>
    Public Function NuevoHistorialVacio(ByVal Paciente As String, ByVal Profesional As String) As String
        Me.NuevoRegistro()
        Me.CodHistorial = Me.SiguienteCod(10)
        Me.Tipo = "PRIVADO"
        Me.Descripcion = ""
        Me.Fecha = DateTime.Today
        Me.Anamnesis = ""
        Me.Antecedentes = ""
        Me.Medicacion = ""
        Me.Accidentes = ""
        Me.Deportes = ""
        Me.PruebasComp = ""
        Me.Observaciones = ""
        Me.CodPaciente = Paciente
        Me.Mutua = "**********"
        Me.Mutua_NumSesiones = 0
        Me.Mutua_Observaciones = ""
        Me.Mutua_Medico = ""
        Me.ServicioAsociado = ""
        Me.CodAnamnesisPersonalizada = 0
        Me.HorarioAsitenciaMT = "I"
        Me.Categoria = 0
        Me.ClasificacionPaciente = 0
        Me.Porcentaje = 0.0
        Me.CodProfesional = Profesional
        Me.AñadirRegistro()
        Me.GuardarNuevos()
        Return Me.CodHistorial
    End Function


    ''' <summary>
    ''' Counts the same rows as ExisteCategoria but runs on this instance, so any loaded rows are
    ''' replaced. It returns the count itself rather than a Boolean.
    ''' </summary>
    Public Function SeleccionarDeCategoria(ByVal Codigo As Integer) As Integer
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select ISNull(count(*),0) from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where Categoria=")
        SQL.Append(Codigo.ToString)
        ConsultaSQL(SQL.ToString)
        Return Convert.ToInt32(Campo(0))
    End Function

    ''' <summary>
    ''' Count of histories with the given ClasificacionPaciente; like SeleccionarDeCategoria it
    ''' overwrites this instance's loaded rows.
    ''' </summary>
    Public Function SeleccionarDeClasificacion(ByVal Codigo As Integer) As Integer
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select ISNull(count(*),0) from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where ClasificacionPaciente=")
        SQL.Append(Codigo.ToString)
        ConsultaSQL(SQL.ToString)
        Return Convert.ToInt32(Campo(0))
    End Function

    ''' <summary>
    ''' Counts the patient's histories on this instance, replacing loaded rows, and returns True for
    ''' a count of one or more.
    ''' </summary>
    Public Function HayHistoriales(ByVal Paciente As String) As Boolean
        Dim i As Integer
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select IsNull(count(*),0) from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodPaciente='")
        SQL.Append(Replace(Paciente, "'", "''"))
        SQL.Append("' ")
        ConsultaSQL(SQL.ToString)
        i = Convert.ToInt32(Campo(0))
        If i > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Same pattern as HayHistoriales, filtered on Mutua instead of CodPaciente.
    ''' </summary>
    Public Function HayHistorialesMutua(ByVal Mutua As String) As Boolean
        Dim i As Integer
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select IsNull(count(*),0) from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where Mutua='")
        SQL.Append(Replace(Mutua, "'", "''"))
        SQL.Append("' ")
        ConsultaSQL(SQL.ToString)
        i = Convert.ToInt32(Campo(0))
        If i > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Returns "" when ConsultaSQL reports False; otherwise returns column 0 of the first loaded
    ''' row.
    ''' </summary>
    Public Function PacienteDelHistorial(ByVal Codigo As String) As String
        Dim SQL As New System.Text.StringBuilder

        SQL.Append("Select CodPaciente from Historiales Where CodHistorial='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' ")
        If ConsultaSQL(SQL.ToString) = True Then
            Return Campo(0).ToString
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Sums Visitas.TOTAL over unbilled visits (Facturada=0) joined to their history, with
    ''' Visitas.Fecha inclusive between Desde and Hasta. "MUTUA" groups by Mutua, while "PRIVADO"
    ''' groups by CodPaciente. Both groupings also use Tipo, Porcentaje and ClasificacionPaciente,
    ''' so one Mutua with two Porcentaje values yields two rows.
    ''' </summary>
    Public Function ListadoPendienteDeFacturar(ByVal Desde As DateTime, ByVal Hasta As DateTime, ByVal Tipo As String) As Boolean
        Dim SQL As New System.Text.StringBuilder


        If Tipo = "MUTUA" Then
            SQL.Append("select Historiales.Tipo,Historiales.Mutua,isnull(Historiales.Porcentaje,0) as Porcentaje,Historiales.ClasificacionPaciente,ISNull(Sum(Visitas.TOTAL),0) as Total ")
            SQL.Append("from Historiales,Visitas Where Visitas.CodHistorial=Historiales.CodHistorial ")
            SQL.Append("and Visitas.Facturada=0 ")
            SQL.Append(" And Visitas.Fecha between ")
            ' The backslashes escape the quotes, so each date becomes eight digits wrapped in
            ' single quotes, with the time part dropped.
            SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
            SQL.Append(" AND ")
            SQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
            SQL.Append(" ")
            SQL.Append(" And Historiales.Tipo='")
            ' Tipo has just matched "MUTUA", so only that literal is spliced into the SQL here.
            SQL.Append(Tipo)
            SQL.Append("' ")
            SQL.Append("group by Historiales.Tipo,Historiales.Mutua,Historiales.Porcentaje,Historiales.ClasificacionPaciente ")
        ElseIf Tipo = "PRIVADO" Then
            SQL.Append("select Historiales.Tipo,Historiales.CodPaciente,isnull(Historiales.Porcentaje,0) as Porcentaje,Historiales.ClasificacionPaciente,ISNull(Sum(Visitas.TOTAL),0) as Total ")
            ' No trailing space after CodHistorial here; the next fragment starts with a space,
            ' which keeps the SQL words apart.
            SQL.Append("from Historiales,Visitas Where Visitas.CodHistorial=Historiales.CodHistorial")
            SQL.Append(" and Visitas.Facturada=0 ")
            SQL.Append(" And Visitas.Fecha between ")
            SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
            SQL.Append(" AND ")
            SQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
            SQL.Append(" ")
            SQL.Append(" And Historiales.Tipo='")
            SQL.Append(Tipo)
            SQL.Append("' ")
            SQL.Append("group by Historiales.Tipo,Historiales.CodPaciente,Historiales.Porcentaje,Historiales.ClasificacionPaciente ")
        End If
        Return ConsultaSQL(SQL.ToString)
    End Function
End Class
End Namespace
