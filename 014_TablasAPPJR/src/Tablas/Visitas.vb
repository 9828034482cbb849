' Wraps the Visitas table through the TablaBD_SQL base class. Typed properties read and write
' columns of the current row through Campo. Query methods build SQL text with a StringBuilder: the
' Shared SQL_ functions only return that text for a caller to run, while instance methods hand it
' to ConsultaSQL or EjecutarSQL, after which the properties read the loaded row. Before
' concatenation, text arguments pass through TextoSQL, numeric strings through EnteroSQL and sort
' clauses through OrdenSQL, and dates are written as quoted yyyyMMdd literals. Amount columns
' Pagado and TOTAL are rebuilt from Visitas_Cobros and Visitas_Lin.
Imports System.text
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Tablas

Public Class Visitas
Inherits ElreVo.BD.TablaBD_SQL

    Public Sub New()
        ' Binds this instance to the table name "Visitas" and to the shared connection from
        ' FuncionesBD.ConexionSQL. Every instance method below runs its SQL over that connection.
        MyBase.New("Visitas", ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal, e.g. O'Neil
    ''' becomes O''Neil. Nothing becomes an empty string, so a filter built from it compares against
    ''' ''.
    ''' </summary>
    Private Shared Function TextoSQL(ByVal Valor As String) As String
        If Valor Is Nothing Then
            Return ""
        End If
        Return Valor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Round-trips the text through Int32.Parse with the invariant culture, so only an integer
    ''' reaches the SQL. Surrounding whitespace and a leading sign are accepted (" -7 " gives "-7").
    ''' Text such as "4a" throws FormatException, a value beyond Int32 throws OverflowException, and
    ''' either exception stops the query being built.
    ''' </summary>
    Private Shared Function EnteroSQL(ByVal Valor As String) As String
        Return Int32.Parse(Valor, NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Accepts only a comma-separated list of column names made of word characters, dots and
    ''' brackets, each optionally followed by ASC or DESC in any case. "Visitas.Fecha DESC,
    ''' CodVisita" passes. Text with parentheses, semicolons or quotes raises ArgumentException, so
    ''' RelacionDeVisitas never receives it.
    ''' </summary>
    Private Shared Function OrdenSQL(ByVal Valor As String) As String
        If Not Regex.IsMatch(Valor, "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
            Throw New ArgumentException("Orden", "Orden")
        End If
        Return Valor
    End Function

    Public Property CodVisita() As Int32
        Get
            ' Convert.ToInt32 throws InvalidCastException when the column holds DBNull, unlike the
            ' guarded getters further down.
            CodVisita = Convert.ToInt32(Campo("CodVisita"))
        End Get
        Set(ByVal Value As Int32)
            Campo("CodVisita") = value
        End Set
    End Property

    Public Property Fecha() As Date
        Get
            ' A NULL Fecha makes Convert.ToDateTime throw rather than return a default date.
            Fecha = Convert.ToDateTime(Campo("Fecha"))
        End Get
        Set(ByVal Value As Date)
            Campo("Fecha") = value
        End Set
    End Property

    Public Property Exploracion() As String
        Get
            ' Convert.ToString turns DBNull into an empty string, so the string getters without a
            ' guard never throw on NULL.
            Exploracion = Convert.ToString(Campo("Exploracion"))
        End Get
        Set(ByVal Value As String)
            Campo("Exploracion") = value
        End Set
    End Property

    Public Property Tratamiento() As String
        Get
            Tratamiento = Convert.ToString(Campo("Tratamiento"))
        End Get
        Set(ByVal Value As String)
            Campo("Tratamiento") = value
        End Set
    End Property

    Public Property Observaciones() As String
        Get
            Observaciones = Convert.ToString(Campo("Observaciones"))
        End Get
        Set(ByVal Value As String)
            Campo("Observaciones") = value
        End Set
    End Property

    Public Property CodHistorial() As String
        Get
            CodHistorial = Convert.ToString(Campo("CodHistorial"))
        End Get
        Set(ByVal Value As String)
            Campo("CodHistorial") = value
        End Set
    End Property

    Public Property CodCita() As Int32
        Get
            CodCita = Convert.ToInt32(Campo("CodCita"))
        End Get
        Set(ByVal Value As Int32)
            Campo("CodCita") = value
        End Set
    End Property

    Public Property TOTAL() As Decimal
        Get
            ' TOTAL is the amount rebuilt by ActualizarTotal from Visitas_Lin; a NULL here makes
            ' Convert.ToDecimal throw.
            TOTAL = Convert.ToDecimal(Campo("TOTAL"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("TOTAL") = value
        End Set
    End Property

    Public Property Facturada() As Boolean
        Get
            ' The Boolean getters throw on DBNull, so rows read through them need non-NULL
            ' Facturada, Tarjeta and VisitaDeCorte.
            Facturada = Convert.ToBoolean(Campo("Facturada"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Facturada") = value
        End Set
    End Property

    Public Property CodFactura() As String
        Get
            CodFactura = Convert.ToString(Campo("CodFactura"))
        End Get
        Set(ByVal Value As String)
            Campo("CodFactura") = value
        End Set
    End Property

    Public Property Pagado() As Decimal
        Get
            ' Pagado is overwritten by ActualizarPagado and RecalcularCobrado, which differ in
            ' which Visitas_Cobros rows they add up.
            Pagado = Convert.ToDecimal(Campo("Pagado"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Pagado") = value
        End Set
    End Property

    Public Property Tarjeta() As Boolean
        Get
            Tarjeta = Convert.ToBoolean(Campo("Tarjeta"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Tarjeta") = value
        End Set
    End Property

    Public Property VisitaDeCorte() As Boolean
        Get
            VisitaDeCorte = Convert.ToBoolean(Campo("VisitaDeCorte"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("VisitaDeCorte") = value
        End Set
    End Property

    Public Property Profesional() As String
        Get
            Profesional = Convert.ToString(Campo("Profesional"))
        End Get
        Set(ByVal Value As String)
            Campo("Profesional") = value
        End Set
    End Property

    Public Property TipoDeVisita() As Int32
        Get
            ' Guards against DBNull and reports 0, so callers cannot tell a NULL type from a
            ' stored 0.
            If Not Convert.IsDBNull(Campo("TipoDeVisita")) Then
                Return (Convert.ToInt32(Campo("TipoDeVisita")))
            Else
                Return (0)
            End If
        End Get
        Set(ByVal Value As Int32)
            Campo("TipoDeVisita") = value
        End Set
    End Property

    Public Property PlantillaTratamiento() As Int32
        Get
            ' Same DBNull guard as TipoDeVisita: a NULL template reads as 0.
            If Not Convert.IsDBNull(Campo("PlantillaTratamiento")) Then
                Return (Convert.ToInt32(Campo("PlantillaTratamiento")))
            Else
                Return (0)
            End If
        End Get
        Set(ByVal Value As Int32)
            Campo("PlantillaTratamiento") = value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            ' A NULL company reads as "01" instead of an empty string.
            If Not Convert.IsDBNull(Campo("CodEmpresa")) Then
                Return (Convert.ToString(Campo("CodEmpresa")))
            Else
                Return ("01")
            End If
        End Get
        Set(ByVal Value As String)
            Campo("CodEmpresa") = Value
        End Set
    End Property

    Public Property Insertado_NumDoc() As String
        Get
            Insertado_NumDoc = Convert.ToString(Campo("Insertado_NumDoc"))
        End Get
        Set(ByVal Value As String)
            Campo("Insertado_NumDoc") = value
        End Set
    End Property

    Public Property Insertado_TipoDoc() As String
        Get
            Insertado_TipoDoc = Convert.ToString(Campo("Insertado_TipoDoc"))
        End Get
        Set(ByVal Value As String)
            Campo("Insertado_TipoDoc") = value
        End Set
    End Property

    Public Property Almacen() As String
        Get
            ' A NULL warehouse reads as "". ProcesarExistencias passes this value to the stock
            ' calls.
            If Not Convert.IsDBNull(Campo("Almacen")) Then
                Return (Convert.ToString(Campo("Almacen")))
            Else
                Return ("")
            End If
        End Get
        Set(ByVal Value As String)
            Campo("Almacen") = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns unfiltered SQL over Visitas with no joins. It lists only the first thirteen columns,
    ''' so the type, template, company, document and warehouse columns are left out.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String

        SQL = "Select Visitas.CodVisita,Visitas.Fecha,Visitas.Exploracion,Visitas.Tratamiento,Visitas.Observaciones,Visitas.CodHistorial,Visitas.CodCita,Visitas.TOTAL,Visitas.Facturada,Visitas.CodFactura,Visitas.Pagado,Visitas.Tarjeta,Visitas.VisitaDeCorte" & _
        " From Visitas"

        Return SQL
    End Function

    ''' <summary>
    ''' Builds the management listing SQL. The inner joins to Historiales, Profesionales and
    ''' Clientes drop any visit whose history, professional or patient row is missing. The company
    ''' filter is always applied, and the Pagado argument selects one of three balance filters or
    ''' none.
    ''' </summary>
    Public Shared Function SQL_Listado_Gestion(ByVal Desde As Date, ByVal Hasta As Date, ByVal Paciente As String, ByVal Pagado As String, ByVal Año As String, ByVal TipoHist As String, ByVal Empresa As String, Optional ByVal CodigoVisita As Integer = -1, Optional ByVal Mutua As String = "") As String
        ' Pagado tiene los valores SI (para las que están pagadas, NO para las que estan Por pagar y PARTE para aquellas que aun no estan cobradas del todo)
        Dim SQL As New StringBuilder

        ' The Insertado_NumDoc column is reshaped from two substrings: for a stored value
        ' AB1234567890, characters 7 to 12 and characters 3 to 6 give 567890/1234.
        SQL.Append("SELECT Visitas.CodVisita,Visitas.Fecha,(Clientes.Nombre+' '+Clientes.Apellidos) as Paciente,(Profesionales.Nombre+' '+Profesionales.Apellidos) as Profesional,Visitas.Total,Visitas.Pagado,(Visitas.Total-Visitas.Pagado)  as Pendiente ,Historiales.Descripcion as Historial,Historiales.Tipo as TipoHistorial,Visitas.Insertado_TipoDoc,(substring(Visitas.Insertado_NumDoc,7,6)+'/'+substring(Visitas.Insertado_NumDoc,3,4)) as Insertado_NumDoc ")
        SQL.Append(" from Historiales,Visitas,Profesionales,Clientes ")
        SQL.Append(" Where Visitas.CodHistorial=Historiales.CodHistorial and Profesionales.CodProfesional=Visitas.Profesional and Clientes.CodCliente=Historiales.CodPaciente")
        SQL.Append(" ")
        SQL.Append(" And Visitas.CodEmpresa='" & TextoSQL(Empresa) & "'  ")

        ' A non-negative CodigoVisita returns at once, so the date range, patient, type, mutua,
        ' year and payment filters are all ignored for a single-visit lookup. The default -1 keeps
        ' the full filter path.
        If CodigoVisita > -1 Then
            SQL.Append(" And Visitas.CodVisita=" & CodigoVisita.ToString)
            Return SQL.ToString
        End If

        ' The date condition comes from the base class CreaSQLFechas, joined with AND onto the
        ' column Visitas.Fecha.
        SQL.Append(ElreVo.BD.TablaBD_SQL.CreaSQLFechas(Desde, Hasta, "Visitas.Fecha", "AND") & " ")

        ' Criterios de filtrado
        If Paciente.Length > 0 Then
            SQL.Append(" And Historiales.CodPaciente='" & TextoSQL(Paciente) & "' ")
        End If

        If TipoHist.Length > 0 Then
            SQL.Append(" And Historiales.Tipo='" & TextoSQL(TipoHist) & "' ")
        End If

        If Mutua.Length > 0 Then
            SQL.Append(" And Historiales.Mutua='" & TextoSQL(Mutua) & "' ")
        End If


        ' Año goes through EnteroSQL, so a non-numeric year throws before any SQL is returned.
        If Año.Length > 0 Then
            SQL.Append(" And Year(Visitas.Fecha)=" & EnteroSQL(Año) & " ")
        End If

        ' With TOTAL 50: Pagado 50 matches only SI; Pagado 20 matches NO and PARTE; Pagado 0
        ' matches NO but not PARTE. Any other string, including "", adds no payment filter.
        Select Case Pagado
            Case "SI"
                SQL.Append(" And (Pagado>=TOTAL) ")

            Case "NO"
                SQL.Append(" And (Pagado<TOTAL) ")

            Case "PARTE"
                SQL.Append(" And ((Pagado<TOTAL) And (Pagado>0)) ")

            Case Else
                ' Elimina el filtro
        End Select

        Return SQL.ToString
    End Function

    ''' <summary>
    ''' Returns the same SQL text that the first ListadoVisitas overload runs. A change to one of
    ''' the two belongs in the other as well.
    ''' </summary>
    Public Shared Function SQL_ListadoVisitas(ByVal Desde As Date, ByVal Hasta As Date, ByVal Paciente As String, ByVal Profesional As String, ByVal SoloPendientes As Boolean, Optional ByVal TipoVis As String = "", Optional ByVal TipoHist As String = "", Optional ByVal Porcentaje As Double = -100, Optional ByVal CodClasifPac As Integer = -1, Optional ByVal Mutua As String = "") As String
        Dim SQL As New StringBuilder

        SQL.Append("SELECT Visitas.CodVisita,Visitas.Fecha,(Clientes.Nombre+' '+Clientes.Apellidos) as Paciente,(Profesionales.Nombre+' '+Profesionales.Apellidos) as NombreProfesional,Visitas.Total,Visitas.Pagado,(Visitas.Total-Visitas.Pagado)  as Pendiente ,Historiales.Descripcion as Historial,Historiales.Tipo as TipoHistorial,Historiales.Mutua,Historiales.ClasificacionPaciente as Clasificacion,IsNull(Historiales.Porcentaje,0) as Porcentaje,((Visitas.TOTAL*Historiales.Porcentaje)/100) As ImportePorcentaje,Historiales.HorarioAsitenciaMT as HoPref ")
        SQL.Append(" from Historiales,Visitas,Profesionales,Clientes ")
        SQL.Append(" Where Visitas.CodHistorial=Historiales.CodHistorial and Profesionales.CodProfesional=Visitas.Profesional and Clientes.CodCliente=Historiales.CodPaciente")
        ' BETWEEN is inclusive on both quoted yyyyMMdd bounds, and the visit date is compared
        ' through dbo.DateOnly.
        SQL.Append(" And dbo.DateOnly(Visitas.Fecha) between " & Desde.ToString("\'yyyyMMdd\'") & " AND " & Hasta.ToString("\'yyyyMMdd\'"))

        ' Criterios de filtrado
        If Paciente.Length > 0 Then
            SQL.Append(" And Historiales.CodPaciente='" & TextoSQL(Paciente) & "' ")
        End If

        If Profesional.Length > 0 Then
            SQL.Append(" And Visitas.Profesional='" & TextoSQL(Profesional) & "' ")
        End If

        If SoloPendientes Then
            SQL.Append(" And (Visitas.Total-Visitas.Pagado)>0 ")
        End If

        ' TipoVis is a string but is emitted as an unquoted integer via EnteroSQL, so "3" filters
        ' TipoDeVisita=3 and "x" throws.
        If TipoVis.Length > 0 Then
            SQL.Append(" And TipoDeVisita=" & EnteroSQL(TipoVis) & " ")
        End If

        If TipoHist.Length > 0 Then
            SQL.Append(" And Historiales.Tipo='" & TextoSQL(TipoHist) & "' ")
        End If

        ' The -1 default disables the classification filter; 0 and higher are applied.
        If CodClasifPac > -1 Then
            SQL.Append(" And Historiales.ClasificacionPaciente=" & CodClasifPac.ToString & " ")
        End If

        ' The default -100, and any value not above -1, skips the percentage filter, while 0
        ' filters for 0. The invariant culture writes 12.5 as "12.5" even under a culture that
        ' uses a decimal comma.
        If Porcentaje > -1 Then
            SQL.Append(" And Historiales.Porcentaje=" & Porcentaje.ToString(CultureInfo.InvariantCulture) & " ")
        End If

        If Mutua.Length > 0 Then
            SQL.Append(" And Historiales.Mutua='" & TextoSQL(Mutua) & "' ")
        End If

        Return SQL.ToString
    End Function

    ''' <summary>
    ''' Produces one row per patient and history with counts and sums over the period. SR1..SR2
    ''' bounds the remaining sessions and DV1..DV2 bounds the days since the last visit, both
    ''' inclusive.
    ''' </summary>
    Public Shared Function SQL_ListadoVisitasAgrupado(ByVal Desde As Date, ByVal Hasta As Date, ByVal Paciente As String, ByVal SoloPendientes As Boolean, ByVal SR1 As Integer, ByVal SR2 As Integer, ByVal DV1 As Integer, ByVal DV2 As Integer, Optional ByVal TipoVis As String = "", Optional ByVal TipoHist As String = "", Optional ByVal Mutua As String = "", Optional ByVal Porcentaje As Double = -100, Optional ByVal CodClasifPac As Integer = -1) As String
        Dim SQL As New StringBuilder

        SQL.Append("select (Clientes.Apellidos+', '+Clientes.Nombre) as Paciente,Historiales.Tipo as TipoHistorial,Historiales.Descripcion as Historial,Historiales.Mutua as Mutua, Count(visitas.CodVisita) as Realizadas,Historiales.Mutua_NumSesiones as Asignadas,")
        ' Restantes is assigned sessions minus visits counted in the date range, e.g. 10 assigned
        ' and 7 found gives 3. A NULL Mutua_NumSesiones gives NULL, and the HAVING clause then
        ' drops that group.
        SQL.Append(" (Historiales.Mutua_NumSesiones-Count(visitas.CodVisita)) as Restantes, ")
        ' DiasUltimaVisita is measured against the server's Getdate() at query time, not against
        ' Hasta.
        SQL.Append(" MAX(Visitas.Fecha) as FechaUltimaVisita,datediff(d,MAX(Visitas.Fecha),Getdate()) as DiasUltimaVisita, ")
        SQL.Append(" Sum(Visitas.Total) as TOTAL,Sum(Visitas.Pagado) as Pagado,(Sum(Visitas.Total)-Sum(visitas.Pagado)) as Pendiente ")
        SQL.Append(" from Visitas, Historiales, Clientes ")
        SQL.Append(" Where Visitas.CodHistorial = Historiales.CodHistorial And Historiales.CodPaciente = Clientes.CodCliente ")
        SQL.Append(" And dbo.DateOnly(Visitas.Fecha) between " & Desde.ToString("\'yyyyMMdd\'") & " AND " & Hasta.ToString("\'yyyyMMdd\'"))

        If Paciente.Length > 0 Then
            SQL.Append(" And Historiales.CodPaciente='" & TextoSQL(Paciente) & "' ")
        End If

        If TipoVis.Length > 0 Then
            SQL.Append(" And TipoDeVisita=" & EnteroSQL(TipoVis) & " ")
        End If

        If TipoHist.Length > 0 Then
            SQL.Append(" And Historiales.Tipo='" & TextoSQL(TipoHist) & "' ")
        End If

        If CodClasifPac > -1 Then
            SQL.Append(" And Historiales.ClasificacionPaciente=" & CodClasifPac.ToString & " ")
        End If

        If Porcentaje > -1 Then
            SQL.Append(" And Historiales.Porcentaje=" & Porcentaje.ToString(CultureInfo.InvariantCulture) & " ")
        End If

        If Mutua.Length > 0 Then
            SQL.Append(" And Historiales.Mutua='" & TextoSQL(Mutua) & "' ")
        End If

        ' Grouping by Tipo and Mutua as well as description and session count keeps histories that
        ' differ only in those columns as separate rows.
        SQL.Append(" group by (Clientes.Apellidos+', '+Clientes.Nombre),Historiales.Tipo,Historiales.Descripcion,Historiales.Mutua,Historiales.Mutua_NumSesiones ")
        ' If SR1 is greater than SR2, BETWEEN matches nothing and the result is empty; the same
        ' holds for DV1 and DV2.
        SQL.Append(" Having ((Historiales.Mutua_NumSesiones-Count(visitas.CodVisita)) between " & SR1.ToString & " And " & SR2.ToString & ") ")
        SQL.Append(" and (datediff(d,MAX(Visitas.Fecha),Getdate()) between " & DV1.ToString & " AND " & DV2.ToString & ") ")

        ' The pending filter compares aggregates, so it is placed in HAVING after the GROUP BY
        ' rather than in WHERE.
        If SoloPendientes Then
            SQL.Append(" And (Sum(Visitas.Total)-Sum(visitas.Pagado))>0 ")
        End If

        Return SQL.ToString
    End Function

    ''' <summary>
    ''' Builds exactly the text of SQL_ListadoVisitas and runs it through ConsultaSQL, returning
    ''' that call's Boolean. On success the rows are loaded into this instance.
    ''' </summary>
    Public Function ListadoVisitas(ByVal Desde As Date, ByVal Hasta As Date, ByVal Paciente As String, ByVal Profesional As String, ByVal SoloPendientes As Boolean, Optional ByVal TipoVis As String = "", Optional ByVal TipoHist As String = "", Optional ByVal Porcentaje As Double = -100, Optional ByVal CodClasifPac As Integer = -1, Optional ByVal Mutua As String = "") As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("SELECT Visitas.CodVisita,Visitas.Fecha,(Clientes.Nombre+' '+Clientes.Apellidos) as Paciente,(Profesionales.Nombre+' '+Profesionales.Apellidos) as NombreProfesional,Visitas.Total,Visitas.Pagado,(Visitas.Total-Visitas.Pagado)  as Pendiente ,Historiales.Descripcion as Historial,Historiales.Tipo as TipoHistorial,Historiales.Mutua,Historiales.ClasificacionPaciente as Clasificacion,IsNull(Historiales.Porcentaje,0) as Porcentaje,((Visitas.TOTAL*Historiales.Porcentaje)/100) As ImportePorcentaje,Historiales.HorarioAsitenciaMT as HoPref ")
        SQL.Append(" from Historiales,Visitas,Profesionales,Clientes ")
        SQL.Append(" Where Visitas.CodHistorial=Historiales.CodHistorial and Profesionales.CodProfesional=Visitas.Profesional and Clientes.CodCliente=Historiales.CodPaciente")
        SQL.Append(" And dbo.DateOnly(Visitas.Fecha) between " & Desde.ToString("\'yyyyMMdd\'") & " AND " & Hasta.ToString("\'yyyyMMdd\'"))

        ' Criterios de filtrado
        If Paciente.Length > 0 Then
            SQL.Append(" And Historiales.CodPaciente='" & TextoSQL(Paciente) & "' ")
        End If

        If Profesional.Length > 0 Then
            SQL.Append(" And Visitas.Profesional='" & TextoSQL(Profesional) & "' ")
        End If

        If SoloPendientes Then
            SQL.Append(" And (Visitas.Total-Visitas.Pagado)>0 ")
        End If

        If TipoVis.Length > 0 Then
            SQL.Append(" And TipoDeVisita=" & EnteroSQL(TipoVis) & " ")
        End If

        If TipoHist.Length > 0 Then
            SQL.Append(" And Historiales.Tipo='" & TextoSQL(TipoHist) & "' ")
        End If

        If CodClasifPac > -1 Then
            SQL.Append(" And Historiales.ClasificacionPaciente=" & CodClasifPac.ToString & " ")
        End If

        If Porcentaje > -1 Then
            SQL.Append(" And Historiales.Porcentaje=" & Porcentaje.ToString(CultureInfo.InvariantCulture) & " ")
        End If

        If Mutua.Length > 0 Then
            SQL.Append(" And Historiales.Mutua='" & TextoSQL(Mutua) & "' ")
        End If

        Return MyBase.ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Has no date range: every visit matching the optional patient and professional filters is
    ''' returned. The CodVisita default 0 and any negative value skip the single-visit filter.
    ''' </summary>
    Public Function ListadoVisitas(ByVal Paciente As String, ByVal Profesional As String, ByVal SoloPendientes As Boolean, Optional ByVal CodVisita As Int32 = 0) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("SELECT Visitas.CodVisita,Visitas.Fecha,(Clientes.Nombre+' '+Clientes.Apellidos) as Paciente,(Profesionales.Nombre+' '+Profesionales.Apellidos) as NombreProfesional,Visitas.Total,Visitas.Pagado,(Visitas.Total-Visitas.Pagado) as Pendiente ")
        SQL.Append(" from Historiales,Visitas,Profesionales,Clientes")
        SQL.Append(" Where Historiales.CodHistorial=Visitas.CodHistorial and Profesionales.CodProfesional=Visitas.Profesional and Clientes.CodCliente=Historiales.CodPaciente")
        SQL.Append(" ")

        If Paciente.Length > 0 Then
            SQL.Append(" And Historiales.CodPaciente='" & TextoSQL(Paciente) & "' ")
        End If

        If Profesional.Length > 0 Then
            SQL.Append(" And Visitas.Profesional='" & TextoSQL(Profesional) & "' ")
        End If

        If SoloPendientes Then
            SQL.Append(" And (Visitas.Total-Visitas.Pagado)>0 ")
        End If


        If CodVisita > 0 Then
            SQL.Append(" And Visitas.CodVisita=" & CodVisita.ToString & " ")
        End If

        Return MyBase.ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Keeps only unbilled visits (Facturada=0) in the inclusive date range. The history filter is
    ''' always applied, so an empty Historial matches only rows whose CodHistorial is ''.
    ''' </summary>
    Public Function ListadoVisitasSinFacturar(ByVal Desde As Date, ByVal Hasta As Date, ByVal Paciente As String, ByVal Historial As String) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("SELECT Visitas.CodVisita,Visitas.Fecha,(Clientes.Nombre+' '+Clientes.Apellidos) as Paciente,(Profesionales.Nombre+' '+Profesionales.Apellidos) as NombreProfesional,Visitas.Total,Visitas.Pagado,(Visitas.Total-Visitas.Pagado) as Pendiente ")
        SQL.Append(" from Historiales,Visitas,Profesionales,Clientes")
        SQL.Append(" Where Historiales.CodHistorial=Visitas.CodHistorial and Profesionales.CodProfesional=Visitas.Profesional and Clientes.CodCliente=Historiales.CodPaciente")

        SQL.Append(" And Visitas.Facturada=0 ")

        SQL.Append(" And Dbo.DateOnly(Visitas.Fecha) between " & Desde.ToString("\'yyyyMMdd\'") & " And " & Hasta.ToString("\'yyyyMMdd\'"))

        SQL.Append(" ")

        If Paciente.Length > 0 Then
            SQL.Append(" And Historiales.CodPaciente='" & TextoSQL(Paciente) & "' ")
        End If

        SQL.Append(" And Historiales.CodHistorial='" & TextoSQL(Historial) & "' ")

        Return ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' A shorter variant of SQL_ListadoVisitasAgrupado that runs the query itself. It lacks the
    ''' history-type, mutua, percentage and classification filters and writes the patient as Nombre
    ''' Apellidos.
    ''' </summary>
    Public Function ListadoVisitasAgrupado(ByVal Desde As Date, ByVal Hasta As Date, ByVal Paciente As String, ByVal SoloPendientes As Boolean, ByVal SR1 As Integer, ByVal SR2 As Integer, ByVal DV1 As Integer, ByVal DV2 As Integer, Optional ByVal TipoVis As String = "") As Object
        Dim SQL As New StringBuilder

        SQL.Append("select (Clientes.Nombre+' '+Clientes.Apellidos) as Paciente,Historiales.Descripcion as Historial, Count(visitas.CodVisita) as Realizadas,Historiales.Mutua_NumSesiones as Asignadas,")
        SQL.Append(" (Historiales.Mutua_NumSesiones-Count(visitas.CodVisita)) as Restantes, ")
        SQL.Append(" MAX(Visitas.Fecha) as FechaUltimaVisita,datediff(d,MAX(Visitas.Fecha),Getdate()) as DiasUltimaVisita, ")
        SQL.Append(" Sum(Visitas.Total) as TOTAL,Sum(Visitas.Pagado) as Pagado,(Sum(Visitas.Total)-Sum(visitas.Pagado)) as Pendiente ")
        SQL.Append(" from Visitas, Historiales, Clientes ")
        SQL.Append(" Where Visitas.CodHistorial = Historiales.CodHistorial And Historiales.CodPaciente = Clientes.CodCliente ")
        SQL.Append(" And dbo.DateOnly(Visitas.Fecha) between " & Desde.ToString("\'yyyyMMdd\'") & " AND " & Hasta.ToString("\'yyyyMMdd\'"))

        If Paciente.Length > 0 Then
            SQL.Append(" And Historiales.CodPaciente='" & TextoSQL(Paciente) & "' ")
        End If

        If TipoVis.Length > 0 Then
            SQL.Append(" And TipoDeVisita=" & EnteroSQL(TipoVis) & " ")
        End If

        ' Grouping only by name, description and session count merges two histories of the same
        ' patient that share those values into one row.
        SQL.Append(" group by (Clientes.Nombre+' '+Clientes.Apellidos),Historiales.Descripcion,Historiales.Mutua_NumSesiones ")
        SQL.Append(" Having ((Historiales.Mutua_NumSesiones-Count(visitas.CodVisita)) between " & SR1.ToString & " And " & SR2.ToString & ") ")
        SQL.Append(" and (datediff(d,MAX(Visitas.Fecha),Getdate()) between " & DV1.ToString & " AND " & DV2.ToString & ") ")

        If SoloPendientes Then
            SQL.Append(" And (Sum(Visitas.Total)-Sum(visitas.Pagado))>0 ")
        End If

        ' The Boolean from ConsultaSQL is returned boxed as Object; the aggregated rows stay
        ' loaded in this instance.
        Return CType(ConsultaSQL(SQL.ToString), Object)
    End Function

    ''' <summary>
    ''' Genera un registro donde se almacenan los campos de la visita pasada.
    ''' </summary>
    ''' <returns>El registro con los campos de la visita.</returns>
    ''' <remarks>La visita se debe a haber seleccionado su registro con la instruccion BuscarPorCP.</remarks>
    Public Function ObtenerRegistro() As Registros.Visita
        ' Every value is read from the row currently positioned in this instance, so a query or
        ' BuscarPorCP must run first. TipoDeVisita, PlantillaTratamiento, CodEmpresa, the document
        ' fields and Almacen are not copied.
        Dim Reg As Registros.Visita

        Reg.CodVisita = CodVisita
        Reg.Fecha = Fecha
        Reg.Exploracion = Exploracion
        Reg.Tratamiento = Tratamiento
        Reg.Observaciones = Observaciones
        Reg.CodHistorial = CodHistorial
        Reg.CodCita = CodCita
        Reg.TOTAL = TOTAL
        Reg.Facturada = Facturada
        Reg.CodFactura = CodFactura
        Reg.Pagado = Pagado
        Reg.Tarjeta = Tarjeta
        Reg.VisitaDeCorte = VisitaDeCorte
        Reg.Profesional = Profesional
        ' The visit columns do not hold the professional's name, so it is left empty here for the
        ' caller to fill.
        Reg.NombreProfesional = ""

        Return Reg
    End Function

    ''' <summary>
    ''' The inner join to Visitas_Tipos drops visits whose TipoDeVisita has no matching CodTipo,
    ''' including NULL types. The result is ordered by date, and Tipo -1 means every type.
    ''' </summary>
    Public Function VisitasDelHistorial(ByVal CodHistorial As String, Optional ByVal Tipo As Int32 = -1) As Boolean
        Dim Sql As New StringBuilder

        Sql.Append("Select Visitas.*,(Profesionales.Nombre+' '+Profesionales.Apellidos) as NombreProfesional,Visitas_Tipos.DescripcionTipo from ")
        Sql.Append(ObtenerNombreTabla & ",Profesionales,Visitas_Tipos Where Visitas.Profesional=Profesionales.CodProfesional and Visitas.TipoDeVisita=Visitas_Tipos.CodTipo ")
        Sql.Append(" And CodHistorial='" & TextoSQL(CodHistorial) & "'  ")

        If Tipo > -1 Then
            Sql.Append(" And TipoDeVisita=" & Tipo.ToString)
        End If

        Sql.Append(" Order by Fecha ")

        Return ConsultaSQL(Sql.ToString)

    End Function

    Public Function VisitaAnteriorA(ByVal CodHistorial As String, ByVal FechaVisita As Date) As Int32
        Dim SQL As New StringBuilder

        SQL.Append("Select CodVisita from ")
        SQL.Append(ObtenerNombreTabla)
        ' The literal is midnight of FechaVisita, so only visits on earlier days qualify and
        ' another visit earlier that same day is excluded.
        SQL.Append(" Where CodHistorial='" & TextoSQL(CodHistorial) & "' And Fecha<" & FechaVisita.ToString("\'yyyyMMdd\'"))
        SQL.Append(" Order by Fecha")

        ' Returns the CodVisita of the last row, the latest earlier visit, and 0 when ConsultaSQL
        ' reports false.
        If ConsultaSQL(SQL.ToString) Then
            ' Ascending order by Fecha means MoverUltimo lands on the most recent qualifying
            ' visit.
            MoverUltimo()
            Return CodVisita
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Loads every visit linked to the given appointment code; the Boolean comes from ConsultaSQL.
    ''' </summary>
    Public Function SeleccionarVisitaDeCita(ByVal Cita As Int32) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodCita=" & Cita.ToString)

        Return ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Select * over the join returns the Historiales columns alongside the visit columns. An empty
    ''' Historial widens the search to all of the patient's histories, and only unbilled visits are
    ''' kept, in date order.
    ''' </summary>
    Public Function VisitasNoFacturadas(ByVal Paciente As String, ByVal Historial As String) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(",Historiales Where Visitas.CodHistorial=Historiales.CodHistorial and Historiales.CodPaciente='" & TextoSQL(Paciente) & "' ")

        If Historial.Length > 0 Then
            SQL.Append(" And Historiales.CodHistorial='" & TextoSQL(Historial) & "' ")
        End If

        SQL.Append(" And Visitas.Facturada=0 Order by Visitas.Fecha ")

        Return ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Although the name only mentions the patient, the query also keeps only visits with
    ''' Facturada=0, across all of that patient's histories.
    ''' </summary>
    Public Function VisitasDelPaciente(ByVal Paciente As String) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(",Historiales Where Visitas.CodHistorial=Historiales.CodHistorial and Historiales.CodPaciente='" & TextoSQL(Paciente) & "' ")

        SQL.Append(" And Visitas.Facturada=0 Order by Visitas.Fecha ")

        Return ConsultaSQL(SQL.ToString)
    End Function

    Public Function VisitasHistorial(ByVal Historial As String) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select * from Visitas")
        SQL.Append(" Where CodHistorial='" & TextoSQL(Historial) & "'")
        ' CodVisita breaks ties between visits with the same Fecha, so the order is stable across
        ' calls.
        SQL.Append(" Order by Fecha,CodVisita")

        Return ConsultaSQL(SQL.ToString)
    End Function

    Public Function VisitasHistorial(ByVal Historial As String, ByVal Todas As Boolean) As Boolean
        Dim Sql As New StringBuilder

        Sql.Append("Select * from Visitas Where CodHistorial='" & TextoSQL(Historial) & "' ")

        ' Todas=True returns billed and unbilled visits; False keeps only Facturada=0.
        If Not Todas Then
            Sql.Append(" And Facturada=0")
        End If

        Sql.Append(" Order by Fecha,CodVisita")

        Return ConsultaSQL(Sql.ToString)
    End Function

    Public Function VisitasHistorialSinCortes(ByVal Historial As String, ByVal Todas As Boolean) As Boolean
        Dim Sql As New StringBuilder

        Sql.Append("Select * from Visitas Where CodHistorial='" & TextoSQL(Historial) & "'")
        ' Visits flagged VisitaDeCorte are always excluded; Todas then controls billing as in
        ' VisitasHistorial.
        Sql.Append(" And VisitaDeCorte=0 ")

        If Not Todas Then
            Sql.Append(" And Facturada=0")
        End If

        Sql.Append(" Order by Fecha,CodVisita")

        Return ConsultaSQL(Sql.ToString)
    End Function

    Public Sub ActualizarPagado(ByVal CodVisita As Int32)
        ' The update runs on a new Visitas instance, V, rather than on Me.
        Dim V As New Visitas

        Dim sql As New StringBuilder


        ' Pagado becomes the sum of every Visitas_Cobros Importe for the visit, whatever its
        ' Cobrado flag. Receipts of 30 and 20 give 50, and no receipts give 0 through Isnull.
        ' RecalcularCobrado counts only Cobrado=1 rows instead.
        sql.Append("Update Visitas Set Pagado=(Select Isnull(Sum(Importe),0) from Visitas_Cobros Where CodVisita=" & CodVisita.ToString & ") Where CodVisita=" & CodVisita)

        V.EjecutarSQL(sql.ToString)
    End Sub

    Public Sub ActualizarTotal(ByVal CodVisita As Int32)
        Dim V As New Visitas

        Dim sql As New StringBuilder

        ' TOTAL becomes the sum of the visit's Visitas_Lin TOTAL values, or 0 when it has no
        ' lines.
        sql.Append("Update Visitas Set TOTAL=(Select Isnull(Sum(TOTAL),0) from Visitas_Lin Where CodVisita=" & CodVisita.ToString & ") Where CodVisita=" & CodVisita)


        V.EjecutarSQL(sql.ToString)
    End Sub

    ''' <summary>
    ''' Inserts a visit in the order NuevoRegistro, then field assignments, then AñadirRegistro,
    ''' then GuardarNuevos. The new code comes from SiguienteCod converted with CInt. Amounts start
    ''' at 0, the visit is unbilled and unlinked to any document, and TOTAL and Pagado are left for
    ''' ActualizarTotal and ActualizarPagado.
    ''' </summary>
    Public Sub AñadirVisita(ByVal Fecha As Date, ByVal Cita As Int32, ByVal Historial As String, ByVal Profesional As String, ByVal TipoVisita As Int32, ByVal PlantillaTrat As Int32, ByVal Empresa As String, ByVal Almacen As String)

        Me.NuevoRegistro()

        Me.CodVisita = CInt(Me.SiguienteCod)
        Me.Fecha = Fecha
        Me.Exploracion = ""
        Me.Tratamiento = ""
        Me.Observaciones = ""
        Me.CodHistorial = Historial
        Me.CodCita = Cita
        Me.TOTAL = 0
        Me.Facturada = False
        Me.CodFactura = ""
        Me.Pagado = 0
        Me.Tarjeta = False
        Me.VisitaDeCorte = False
        Me.Profesional = Profesional
        Me.TipoDeVisita = TipoVisita
        Me.PlantillaTratamiento = PlantillaTrat
        Me.CodEmpresa = Empresa
        Me.Insertado_NumDoc = ""
        Me.Insertado_TipoDoc = ""
        Me.Almacen = Almacen

        Me.AñadirRegistro()
        Me.GuardarNuevos()

    End Sub

    ''' <summary>
    ''' Counts visits per year and month and pivots the months into twelve columns, Ene to Dic, with
    ''' one row per year. With 3 visits in February and 5 in March of one year, that row has Feb=3,
    ''' Mar=5 and NULL in the months with no visits.
    ''' </summary>
    Public Function ListadoDeVisitasPorMeses(ByVal Desde As Date, ByVal Hasta As Date) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append(" select Año, [1] Ene, [2] Feb, [3] Mar, [4] Abr, [5] May, [6] Jun,[7] Jul, [8] Ago, [9] Sep, [10] Oct, [11] Nov, [12] Dic  ")
        SQL.Append(" from ")
        ' Unlike the other range filters, Fecha is compared without dbo.DateOnly, so visits later
        ' than midnight on the Hasta day fall outside the range.
        SQL.Append(" ( select Year(Fecha) as Año,Mes=Month(Fecha),TotalVisitas=IsNull(Count(CodVisita),0)  from Visitas Where Fecha between " & Desde.ToString("\'yyyyMMdd\'") & " AND " & Hasta.ToString("\'yyyyMMdd\'"))
        SQL.Append(" group by Year(Fecha),Month(Fecha) ) ")
        SQL.Append(" V PIVOT (sum(TotalVisitas) for MES IN ([1], [2], [3], [4], [5], [6], [7], [8], [9], [10], [11], [12]) ) as PT ")

        Return ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Returns the same pivot text that ListadoDeVisitasPorMeses runs, and the two must stay
    ''' identical.
    ''' </summary>
    Public Shared Function SQL_ListadoDeVisitasPorMeses(ByVal Desde As Date, ByVal Hasta As Date) As String
        Dim SQL As New StringBuilder

        SQL.Append(" select Año, [1] Ene, [2] Feb, [3] Mar, [4] Abr, [5] May, [6] Jun,[7] Jul, [8] Ago, [9] Sep, [10] Oct, [11] Nov, [12] Dic  ")
        SQL.Append(" from ")
        SQL.Append(" ( select Year(Fecha) as Año,Mes=Month(Fecha),TotalVisitas=IsNull(Count(CodVisita),0)  from Visitas Where Fecha between " & Desde.ToString("\'yyyyMMdd\'") & " AND " & Hasta.ToString("\'yyyyMMdd\'"))
        SQL.Append(" group by Year(Fecha),Month(Fecha) ) ")
        SQL.Append(" V PIVOT (sum(TotalVisitas) for MES IN ([1], [2], [3], [4], [5], [6], [7], [8], [9], [10], [11], [12]) ) as PT ")

        Return SQL.ToString
    End Function

    ''' <summary>
    ''' The previous visit is judged by code, not by date. No MoverUltimo call is made, because the
    ''' descending order already puts the wanted row first.
    ''' </summary>
    Public Function VisitaAnterior(ByVal Historial As String, ByVal CodVisita As Integer) As Integer
        Dim SQL As New StringBuilder

        ' The descending order puts the highest code of the same history below CodVisita first. The
        ' method returns that code, or -1 when ConsultaSQL reports false.
        SQL.Append(" Select CodVisita,Fecha from Visitas Where Codvisita<" & CodVisita)
        SQL.Append(" And CodHistorial='" & TextoSQL(Historial) & "'")
        SQL.Append(" Order by codVisita DESC")

        If Me.ConsultaSQL(SQL.ToString) Then
            Return Me.CodVisita
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Joins the collection items with commas using VB's 1-based indexing: items 4, 7 and 9 give
    ''' "4,7,9", and an empty collection gives "".
    ''' </summary>
    Public Shared Function VisitasACadena(ByVal Visitas As Collection) As String
        Dim Cadena As New StringBuilder
        Dim Contador As Integer

        For Contador = 1 To Visitas.Count
            Cadena.Append(Visitas.Item(Contador).ToString)
            If Contador < Visitas.Count Then
                Cadena.Append(",")
            End If
        Next

        Return Cadena.ToString
    End Function

    ''' <summary>
    ''' Reverses VisitasACadena: each comma-separated piece is added as a string and also used as
    ''' its own key. A repeated piece such as "4,4" makes Collection.Add throw ArgumentException.
    ''' Spaces are kept, so "4, 7" stores " 7", and an empty string yields one empty item.
    ''' </summary>
    Public Shared Function VisitasAColeccion(ByVal Visitas As String) As Collection
        Dim Contador As Integer
        Dim aux() As String
        Dim Coleccion As Collection

        Coleccion = New Collection

        aux = Visitas.Split(","c)

        For Contador = 0 To aux.Length - 1
            Coleccion.Add(aux(Contador).ToString, aux(Contador).ToString)
        Next

        Return Coleccion
    End Function

    ''' <summary>
    ''' Moves every visit from one professional code to another and returns whatever EjecutarSQL
    ''' returns.
    ''' </summary>
    Public Function ActualizarProfesional(ByVal Actual As String, ByVal Nuevo As String) As Integer
        Dim SQL As New StringBuilder

        SQL.Append("Update visitas Set Profesional='" & TextoSQL(Nuevo) & "' Where Profesional='" & TextoSQL(Actual) & "' ")

        Return EjecutarSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Counts the visits of one type. The ConsultaSQL result is not checked, and the count is read
    ''' from column 0 of the loaded row.
    ''' </summary>
    Public Function SeleccionarDelTipo(ByVal Tipo As Int32) As Int32
        Dim SQL As New StringBuilder

        SQL.Append("Select ISNull(count(*),0) from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where TipoDeVisita=" & Tipo.ToString)

        ConsultaSQL(SQL.ToString)

        Return (Convert.ToInt32(Campo(0)))
    End Function

    ''' <summary>
    ''' Moves stock for the lines of visit Codigo. It exits silently if the visit or its Visitas_Lin
    ''' rows are not found by BuscarPorCP. Quantities go to the warehouse stored on the visit,
    ''' V.Almacen, and the Almacen argument does not take part.
    ''' </summary>
    Public Shared Sub ProcesarExistencias(ByVal Codigo As Integer, ByVal Almacen As String, ByVal E_S As Char)
        Dim V As New Visitas
        Dim LV As New Visitas_Lin
        Dim AE As Almacenes_Existencias

        If Not V.BuscarPorCP(Codigo) Then
            Exit Sub
        End If

        If Not LV.BuscarPorCP(Codigo) Then
            Exit Sub
        End If

        AE = New Almacenes_Existencias

        While Not LV.EOF
            ' Lines already carried into a document (non-empty Insertado_NumDoc) are skipped, so
            ' their stock is not moved a second time.
            If LV.Insertado_NumDoc.Length = 0 Then
                If LV.CodProdServ.Trim.Length > 0 Then  'No realizas nada con los que no estan vinculados
                    ' "E" adds the line quantity and "S" removes it. Any other character walks the
                    ' lines without changing stock.
                    If E_S = "E"c Then ' Entrada Existencias
                        AE.AñadirExistencias(V.Almacen, LV.CodProdServ, LV.Cantidad, "")
                    ElseIf E_S = "S"c Then ' Salida Existencias
                        AE.EliminarExistencias(V.Almacen, LV.CodProdServ, LV.Cantidad, "")
                    End If
                End If
            End If

            ' The cursor must advance on every branch, including skipped lines, or the EOF loop
            ' would never end.
            LV.MoverSiguiente()
        End While

    End Sub

    ''' <summary>
    ''' Pagado is set to the sum of Visitas_Cobros with Cobrado=1, or 0 when there are none. A visit
    ''' linked to a document is then forced to Pagado=TOTAL. With TOTAL 80 and 30 collected, an
    ''' unlinked visit ends at 30 and a linked one at 80.
    ''' </summary>
    Public Sub RecalcularCobrado(ByVal Codigo As Integer)
        Dim SQL As New StringBuilder
        Dim V As Visitas

        SQL.Append("Update ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from Visitas_Cobros Where CodVisita=" & Codigo)
        SQL.Append(" And Cobrado=1) Where CodVisita=" & Codigo)
        SQL.Append(" ")

        EjecutarSQL(SQL.ToString)

        ' Si ha sido vinculada por una factura dejaremos que los cobros sean iguales al total
        V = New Visitas
        V.BuscarPorCP(Codigo)

        If V.Insertado_NumDoc.Length > 0 And V.Insertado_TipoDoc.Length > 0 Then
            V.ModificarRegistro()
            V.Pagado = V.TOTAL
            V.GuardarModificaciones()
        End If

    End Sub

    ''' <summary>
    ''' Sums TOTAL for one month and year, counting only visits whose Insertado_NumDoc is exactly
    ''' ''. Rows with a NULL value fail that comparison and are left out, and a month with no rows
    ''' gives 0.
    ''' </summary>
    Public Function TotalIngresos(ByVal Mes As Integer, ByVal Año As Integer) As Decimal
        Dim SQL As New StringBuilder

        SQL.Append("Select IsNull(Sum(TOTAL),0) from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where Month(Fecha)=" & Mes.ToString)
        SQL.Append(" And Year(fecha)=" & Año.ToString)
        SQL.Append(" And Insertado_NumDoc=''")

        ConsultaSQL(SQL.ToString)

        Return (Convert.ToDecimal(Campo(0)))
    End Function

    ''' <summary>
    ''' Lists unbilled visits matching an exact percentage, history type, classification and
    ''' inclusive date range, all of them required. What the Mutua argument filters depends on Tipo.
    ''' </summary>
    Public Function RelacionDeVisitas(ByVal Desde As Date, ByVal Hasta As Date, ByVal Porcentaje As Double, ByVal Clasificacion As Integer, ByVal Tipo As String, ByVal Mutua As String, Optional ByVal Orden As String = "") As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("select Visitas.* from Visitas,Historiales Where Visitas.CodHistorial=Historiales.CodHistorial and Visitas.Facturada=0 ")
        SQL.Append(" And Historiales.Porcentaje=" & Porcentaje.ToString(CultureInfo.InvariantCulture))
        SQL.Append(" And Historiales.Tipo='" & TextoSQL(Tipo) & "'")
        SQL.Append(" And Historiales.ClasificacionPaciente=" & Clasificacion.ToString)
        SQL.Append(" And Dbo.DateOnly(Visitas.Fecha) between " & Desde.ToString("\'yyyyMMdd\'") & " AND " & Hasta.ToString("\'yyyyMMdd\'") & " ")

        ' With MUTUA the argument is matched as the insurer name, and with PRIVADO the same
        ' argument is matched as the patient code. Any other Tipo, or an empty Mutua, adds no
        ' extra filter.
        If Tipo = "MUTUA" Then
            If Mutua.Length > 0 Then
                SQL.Append(" And Historiales.Mutua='" & TextoSQL(Mutua) & "' ")
            End If
        ElseIf Tipo = "PRIVADO" Then
            If Mutua.Length > 0 Then
                SQL.Append(" And Historiales.CodPaciente='" & TextoSQL(Mutua) & "' ") 'Paciente Privado
            End If
        End If

        ' An empty Orden sorts by visit date. Any other value must pass OrdenSQL, which throws
        ' ArgumentException before the query runs.
        If Orden.Length = 0 Then
            SQL.Append(" Order by Visitas.Fecha ")
        Else
            SQL.Append(" Order by ")
            SQL.Append(OrdenSQL(Orden))
        End If

        Return ConsultaSQL(SQL.ToString)
    End Function


    ''' <summary>
    ''' Finds the patient's visits on one calendar day by comparing dbo.DateOnly of the visit date
    ''' with the quoted yyyyMMdd literal. Several visits on that day all come back.
    ''' </summary>
    Public Function SeleccionarVisita(ByVal Paciente As String, ByVal Fecha As Date) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select Visitas.* from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(",Historiales Where Visitas.CodHistorial=Historiales.CodHistorial ")
        SQL.Append(" And dbo.DateOnly(Visitas.Fecha)=" & Fecha.ToString("\'yyyyMMdd\'"))
        SQL.Append(" And Historiales.CodPaciente='" & TextoSQL(Paciente) & "' ")

        Return ConsultaSQL(SQL.ToString)

    End Function

End Class

End Namespace
