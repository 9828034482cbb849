' Wraps four SQL Server tables through the TablaBD_SQL base class: Bonos, plus three child tables
' keyed by CodBono and Linea that record payments (Bonos_Cobros), uses (Bonos_Usos) and extensions
' (Bonos_Ampliaciones). Each class passes its table name and FuncionesBD.ConexionSQL to the base
' constructor. Typed properties convert raw Campo values of the row currently loaded by a query,
' lookup or NuevoRegistro call. Queries are built as strings, and text arguments have their single
' quotes doubled. Two totals on Bonos are derived from child rows: Pagado is summed from
' Bonos_Cobros and SesionesUsadas from Bonos_Usos. These totals only change when RecalcularCobrado
' or ActualizarSesionesUsadas runs after child rows are added or removed.
Imports ElreVo.BD

Namespace Tablas
''' <summary>
''' Properties act on the current row of this instance's last result, so a query, BuscarPorCP or
''' NuevoRegistro must run before they are read or written.
''' </summary>
Public Class Bonos
    Inherits ElreVo.BD.TablaBD_SQL
    Public Sub New()
        MyBase.New("Bonos", FuncionesBD.ConexionSQL)
    End Sub
#Region "Propiedades"
#Region "Campos"
    ''' <summary>
    ''' Each getter converts the raw Campo value with Convert, so a DBNull in a column read this way
    ''' makes Convert.ToInt32, ToDateTime, ToDecimal or ToBoolean throw InvalidCastException; in
    ''' this class only SesionesUsadas and CodEmpresa test for NULL first.
    ''' </summary>
    Public Property CodBono() As Integer
        Get
            Return Convert.ToInt32(Me.Campo("CodBono"))
        End Get
        Set(ByVal value As Integer)
            Me.Campo("CodBono") = value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Me.Campo("Descripcion"))
        End Get
        Set(ByVal value As String)
            Me.Campo("Descripcion") = value
        End Set
    End Property
    Public Property Fecha() As Date
        Get
            Return Convert.ToDateTime(Me.Campo("Fecha"))
        End Get
        Set(ByVal value As Date)
            Me.Campo("Fecha") = value
        End Set
    End Property
    Public Property FechaCaducidad() As Date
        Get
            Return Convert.ToDateTime(Me.Campo("FechaCaducidad"))
        End Get
        Set(ByVal value As Date)
            Me.Campo("FechaCaducidad") = value
        End Set
    End Property
    Public Property Caduca() As Boolean
        Get
            Return Convert.ToBoolean(Me.Campo("Caduca"))
        End Get
        Set(ByVal value As Boolean)
            Me.Campo("Caduca") = value
        End Set
    End Property
    ''' <summary>
    ''' Held as Double so a bono can carry fractional session counts, for example 0.5 consumed by a
    ''' single use; ObtenerRegistro narrows it to an integer.
    ''' </summary>
    Public Property NumeroSesiones() As Double
        Get
            Return Convert.ToDouble(Me.Campo("NumeroSesiones"))
        End Get
        Set(ByVal value As Double)
            Me.Campo("NumeroSesiones") = value
        End Set
    End Property
    Public Property SesionesUsadas() As Double
        Get
            ' A NULL count is read as 0, so an unused bono gives NumeroSesiones - SesionesUsadas
            ' equal to its full session count instead of throwing.
            If Not Convert.IsDBNull(Me.Campo("SesionesUsadas")) Then
                Return Convert.ToDouble(Me.Campo("SesionesUsadas"))
            End If
            Return 0.0
        End Get
        Set(ByVal value As Double)
            Me.Campo("SesionesUsadas") = value
        End Set
    End Property
    Public Property Precio() As Decimal
        Get
            Return Convert.ToDecimal(Me.Campo("Precio"))
        End Get
        Set(ByVal value As Decimal)
            Me.Campo("Precio") = value
        End Set
    End Property
    Public Property Pagado() As Decimal
        Get
            Return Convert.ToDecimal(Me.Campo("Pagado"))
        End Get
        Set(ByVal value As Decimal)
            Me.Campo("Pagado") = value
        End Set
    End Property
    Public Property CodPaciente() As String
        Get
            Return Convert.ToString(Me.Campo("CodPaciente"))
        End Get
        Set(ByVal value As String)
            Me.Campo("CodPaciente") = value
        End Set
    End Property
    Public Property CodTipoBono() As String
        Get
            Return Convert.ToString(Me.Campo("CodTipoBono"))
        End Get
        Set(ByVal value As String)
            Me.Campo("CodTipoBono") = value
        End Set
    End Property
    Public Property CodArticulo() As String
        Get
            Return Convert.ToString(Me.Campo("CodArticulo"))
        End Get
        Set(ByVal value As String)
            Me.Campo("CodArticulo") = value
        End Set
    End Property
    Public Property TarjetaGrabada() As Boolean
        Get
            Return Convert.ToBoolean(Me.Campo("TarjetaGrabada"))
        End Get
        Set(ByVal value As Boolean)
            Me.Campo("TarjetaGrabada") = value
        End Set
    End Property
    Public Property CodigoDeTarjeta() As String
        Get
            Return Convert.ToString(Me.Campo("CodigoDeTarjeta"))
        End Get
        Set(ByVal value As String)
            Me.Campo("CodigoDeTarjeta") = value
        End Set
    End Property

    Public Property Insertado_NumDoc() As String
        Get
            Return Convert.ToString(Me.Campo("Insertado_NumDoc"))
        End Get
        Set(ByVal value As String)
            Me.Campo("Insertado_NumDoc") = value
        End Set
    End Property
    Public Property Insertado_TipoDoc() As String
        Get
            Return Convert.ToString(Me.Campo("Insertado_TipoDoc"))
        End Get
        Set(ByVal value As String)
            Me.Campo("Insertado_TipoDoc") = value
        End Set
    End Property
    Public Property CodEmpresa() As String
        Get
            ' A NULL company code is reported as "01" rather than as the empty string that
            ' Convert.ToString would give.
            If Not Convert.IsDBNull(Me.Campo("CodEmpresa")) Then
                Return Convert.ToString(Me.Campo("CodEmpresa"))
            End If
            Return "01"
        End Get
        Set(ByVal value As String)
            Me.Campo("CodEmpresa") = value
        End Set
    End Property

#End Region
#End Region
#Region "Consultas"
    ''' <summary>
    ''' The query ends inside its Where clause, which joins Bonos to Clientes by patient code, so
    ''' every caller adds filters starting with " And ". Pendiente is computed per row, for example
    ''' Precio 100 and Pagado 40 give 60. Under SQL Server's default settings, a NULL Nombre or
    ''' Apellidos makes Paciente NULL.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim sSQL As String
        sSQL = "Select " _
            & "Bonos.CodBono as Codigo," _
            & "Bonos.Descripcion," _
            & "Bonos.Fecha," _
            & "(Clientes.Nombre+' '+Clientes.Apellidos) as Paciente," _
            & "Bonos.Caduca," _
            & "Bonos.FechaCaducidad," _
            & "Bonos.NumeroSesiones as NumSesiones," _
            & "Bonos.SesionesUsadas as Usadas," _
            & "Bonos.TarjetaGrabada," _
            & "Bonos.Precio," _
            & "Bonos.Pagado," _
            & "(Bonos.Precio-Bonos.Pagado) as Pendiente " _
            & "From Bonos,Clientes " _
            & "Where Clientes.CodCliente=Bonos.CodPaciente "

        Return sSQL
    End Function

    ''' <summary>
    ''' Returns the same filtered query that the first ListadoDeBonos overload runs, with ordering
    ''' by CodBono added. Between is inclusive at both ends.
    ''' </summary>
    Public Shared Function SQL_Listado(ByVal Desde As Date, ByVal Hasta As Date, ByVal Paciente As String, ByVal SoloVigentes As Boolean, ByVal SoloPendientes As Boolean) As String
        Dim sSQL As Text.StringBuilder


        sSQL = New Text.StringBuilder()
        sSQL.Append(SQL_Listado())
        sSQL.Append(" And Fecha between ")
        ' The backslashes make the single quotes literal, so the date becomes an eight-digit
        ' year-month-day string in quotes, a form SQL Server parses regardless of its language
        ' settings.
        sSQL.Append(Desde.ToString("\'yyyyMMdd\'"))
        sSQL.Append(" AND ")
        sSQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
        ' An empty Paciente means no patient filter; a Nothing value would throw on .Length.
        If (Paciente.Length > 0) Then
            sSQL.Append(" And CodPaciente='")
            ' Doubling quotes keeps the literal intact: a code such as A'B is sent as 'A''B'.
            sSQL.Append(Replace(Paciente, "'", "''"))
            sSQL.Append("' ")
        End If
        If SoloVigentes Then
            ' Keeps bonos with sessions left: 10 bought and 10 used gives 0 and is dropped, while
            ' 10 and 9.5 gives 0.5 and is kept.
            sSQL.Append(" And (NumeroSesiones-SesionesUsadas)>0 ")
        End If
        If SoloPendientes Then
            sSQL.Append(" And (Pagado<Precio) ")
        End If
        sSQL.Append(" Order by CodBono")
        Return sSQL.ToString()
    End Function

    ''' <summary>
    ''' Filter builder for the management listing. A positive Codigo replaces every other filter.
    ''' Otherwise a date range and a company filter are always applied, and the remaining arguments
    ''' add conditions only when they hold one of the recognised values.
    ''' </summary>
    Public Shared Function SQL_Listado_Gestion(ByVal Desde As Date, ByVal Hasta As Date, ByVal Paciente As String, _
                                               ByVal Cobrado As String, ByVal SoloVigentes As Boolean, _
                                               ByVal TipoBono As String, ByVal Empresa As String, ByVal Codigo As Integer, _
                                               ByVal Año As String, ByVal TGrabada As String) As String
        Dim sSQL As Text.StringBuilder


        sSQL = New Text.StringBuilder()
        sSQL.Append(SQL_Listado)

        ' This early return yields the base query plus the code condition only, without date,
        ' company, payment filters or the Order by clause.
        If Codigo > 0 Then
            sSQL.Append(" And CodBono=")
            sSQL.Append(Codigo.ToString)
            Return sSQL.ToString
        End If
        ' The base helper is given "AND" as the connector for the Fecha range, and its text is
        ' appended as is, before the company condition.
        sSQL.Append(TablaBD_SQL.CreaSQLFechas(Desde, Hasta, "Fecha", "AND") & " ")
        ' In this path the company condition is always present, so an empty Empresa matches only
        ' rows whose CodEmpresa is empty.
        sSQL.Append(" And Bonos.CodEmpresa='")
        sSQL.Append(Replace(Empresa, "'", "''"))
        sSQL.Append("' ")
        If SoloVigentes Then
            sSQL.Append(" And (NumeroSesiones-SesionesUsadas)>0 ")
        End If
        ' With Precio 100: Pagado 100 passes "SI"; Pagado 40 passes both "NO" and "PARTE"; Pagado
        ' 0 passes "NO" only. Any other value, including "", adds no payment condition.
        Select Case Cobrado
            Case "SI"
                sSQL.Append(" And (Pagado>=Precio) ")
            Case "NO"
                sSQL.Append(" And (Pagado<Precio) ")

            Case "PARTE"
                sSQL.Append(" And ((Pagado<Precio) And (Pagado>0)) ")

        End Select
        ' "SI" and "NO" map to the bit values 1 and 0; any other value leaves the card state
        ' unfiltered.
        Select Case TGrabada
            Case "SI"
                sSQL.Append(" And TarjetaGrabada=1 ")
            Case "NO"
                sSQL.Append(" And tarjetaGrabada=0 ")
        End Select

        If Paciente.Length > 0 Then
            sSQL.Append(" And Bonos.CodPaciente='")
            sSQL.Append(Replace(Paciente, "'", "''"))
            sSQL.Append("' ")
        End If
        ' Year() returns an integer, so SQL Server converts the quoted Año value, which therefore
        ' has to contain only digits.
        If Año.Length > 0 Then
            sSQL.Append(" And Year(fecha)='")
            sSQL.Append(Replace(Año, "'", "''"))
            sSQL.Append("' ")
        End If
        sSQL.Append(" Order by CodBono")
        Return sSQL.ToString()
    End Function

    ''' <summary>
    ''' Builds the same conditions as SQL_Listado with dates but without ordering. It runs the query
    ''' on this instance, so the joined listing becomes its current result, and it returns whatever
    ''' ConsultaSQL returns.
    ''' </summary>
    Public Function ListadoDeBonos(ByVal Desde As Date, ByVal Hasta As Date, ByVal Paciente As String, ByVal SoloVigentes As Boolean, ByVal SoloPendientes As Boolean) As Boolean
        Dim sSQL As Text.StringBuilder


        sSQL = New Text.StringBuilder()
        sSQL.Append(SQL_Listado)
        sSQL.Append(" And Fecha between ")
        sSQL.Append(Desde.ToString("\'yyyyMMdd\'"))
        sSQL.Append(" AND ")
        sSQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
        If (Paciente.Length > 0) Then
            sSQL.Append(" And CodPaciente='")
            sSQL.Append(Replace(Paciente, "'", "''"))
            sSQL.Append("' ")
        End If
        If SoloVigentes Then
            sSQL.Append(" And (NumeroSesiones-SesionesUsadas)>0 ")
        End If
        If SoloPendientes Then
            sSQL.Append(" And (Pagado<Precio) ")
        End If
        Return Me.ConsultaSQL(sSQL.ToString)
    End Function

    ''' <summary>
    ''' No date range is applied here. Codigo defaults to 0, meaning no code condition. A positive
    ''' Codigo is added on top of the other filters, unlike SQL_Listado_Gestion, where it replaces
    ''' them.
    ''' </summary>
    Public Function ListadoDeBonos(ByVal Paciente As String, ByVal SoloVigentes As Boolean, ByVal SoloPendientes As Boolean, Optional ByVal Codigo As Integer = 0) As Boolean
        Dim sSQL As Text.StringBuilder

        sSQL = New Text.StringBuilder()
        sSQL.Append(SQL_Listado)

        If (Paciente.Length > 0) Then
            sSQL.Append(" And CodPaciente='")
            sSQL.Append(Replace(Paciente, "'", "''"))
            sSQL.Append("' ")
        End If
        If SoloVigentes Then
            sSQL.Append(" And (NumeroSesiones-SesionesUsadas)>0 ")
        End If
        If SoloPendientes Then
            sSQL.Append(" And (Pagado<Precio) ")
        End If
        If Codigo > 0 Then
            sSQL.Append(" And CodBono=" & Codigo.ToString)
        End If


        Return Me.ConsultaSQL(sSQL.ToString)
    End Function

    ''' <summary>
    ''' Copies the current row into a Registros.Bono. CInt rounds the Double session counts half to
    ''' even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.Bono
        Dim reg As Registros.Bono

        With reg
            .CodBono = Me.CodBono
            .Descripcion = Me.Descripcion
            .Fecha = Me.Fecha
            .FechaCaducidad = Me.FechaCaducidad
            .Caduca = Me.Caduca
            .NumeroSesiones = CInt(Me.NumeroSesiones)
            .SesionesUsadas = CInt(Me.SesionesUsadas)
            .Precio = Me.Precio
            .Pagado = Me.Pagado
            .CodPaciente = Me.CodPaciente
            .CodTipoBono = Me.CodTipoBono
            .CodArticulo = Me.CodArticulo
            .TarjetaGrabada = Me.TarjetaGrabada
            .CodigoDeTarjeta = Me.CodigoDeTarjeta


        End With
        Return reg
    End Function
    ''' <summary>
    ''' Loads only the CodPaciente column for the given code and reads it by position. The
    ''' instance's current result then holds just that column. Returns "" when ConsultaSQL returns
    ''' False.
    ''' </summary>
    Public Function SeleccionarPaciente(ByVal Codigo As Integer) As String
        Dim sSQL As System.Text.StringBuilder
        sSQL = New Text.StringBuilder()

        sSQL.Append("Select CodPaciente from ")
        sSQL.Append(Me.ObtenerNombreTabla)
        sSQL.Append(" Where codBono=")
        sSQL.Append(Codigo.ToString)

        If Me.ConsultaSQL(sSQL.ToString) Then
            Return Me.Campo(0).ToString
        Else
            Return ""
        End If

    End Function


    ''' <summary>
    ''' Selects every column, ordered by Fecha, so the typed properties can be read on each row of
    ''' the result.
    ''' </summary>
    Public Function BonosDelPaciente(ByVal Paciente As String) As Boolean
        Dim sSQL As Text.StringBuilder
        sSQL = New Text.StringBuilder
        sSQL.Append("Select * from ")
        sSQL.Append(Me.ObtenerNombreTabla)
        sSQL.Append(" Where CodPaciente='")
        sSQL.Append(Replace(Paciente, "'", "''"))
        sSQL.Append("' Order by Fecha ")
        Return Me.ConsultaSQL(sSQL.ToString)
    End Function

    ''' <summary>
    ''' Same shape as BonosDelPaciente, filtered on CodTipoBono instead.
    ''' </summary>
    Public Function BonosDelTipo(ByVal Tipo As String) As Boolean
        Dim sSQL As Text.StringBuilder
        sSQL = New Text.StringBuilder
        sSQL.Append("Select * from ")
        sSQL.Append(Me.ObtenerNombreTabla)
        sSQL.Append(" Where CodTipoBono='")
        sSQL.Append(Replace(Tipo, "'", "''"))
        sSQL.Append("' Order by Fecha ")
        Return Me.ConsultaSQL(sSQL.ToString)
    End Function


    ''' <summary>
    ''' Recomputes Pagado as the sum of Importe over this bono's Bonos_Cobros rows that have
    ''' Cobrado=1. Lines of 30 (collected) and 20 (not collected) give 30. With no matching rows,
    ''' IsNull turns the NULL sum into 0. Call it after any change to the payment lines.
    ''' </summary>
    Public Sub RecalcularCobrado(ByVal Codigo As Integer)
        Dim sSQL As System.Text.StringBuilder

        sSQL = New Text.StringBuilder()

        sSQL.Append("Update ")
        sSQL.Append(Me.ObtenerNombreTabla)
        sSQL.Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from ")
        sSQL.Append("Bonos_Cobros Where CodBono=")
        sSQL.Append(Codigo.ToString)
        sSQL.Append(" And Cobrado=1)")
        sSQL.Append(" Where CodBono=")
        sSQL.Append(Codigo.ToString)
        sSQL.Append(" ")
        Me.EjecutarSQL(sSQL.ToString)

    End Sub

    ''' <summary>
    ''' Recomputes SesionesUsadas as the sum of NumeroSesiones over this bono's Bonos_Usos rows, so
    ''' uses of 1, 1 and 0.5 give 2.5, and no uses give 0 through IsNull. Call it after adding or
    ''' deleting uses.
    ''' </summary>
    Public Sub ActualizarSesionesUsadas(ByVal Bono As Integer)
        Dim sSQL As Text.StringBuilder
        sSQL = New Text.StringBuilder()
        sSQL.Append("Update Bonos Set SesionesUsadas=(Select IsNull(Sum(NumeroSesiones),0) from Bonos_Usos Where CodBono=")
        sSQL.Append(Bono.ToString)
        sSQL.Append(") Where CodBono=")
        sSQL.Append(Bono.ToString)
        Me.EjecutarSQL(sSQL.ToString)

    End Sub
    ''' <summary>
    ''' Resolves the visit to a bono through Bonos_Usos.BonoDeLaVisita, where 0 means no use was
    ''' found. It then loads that bono into this instance with BuscarPorCP, which replaces the
    ''' current row. The result is the price per session, for example Precio 120 over 8 sessions
    ''' gives 15. It returns -100 when no bono is found, so callers must test for that value rather
    ''' than for 0.
    ''' </summary>
    Public Function ImporteBonoVisita(ByVal CodVisita As Integer) As Decimal
        Dim usos As Bonos_Usos
        usos = New Bonos_Usos
        Dim i As Integer

        i = usos.BonoDeLaVisita(CodVisita)
        If i > 0 Then
            If Me.BuscarPorCP(i) Then
                ' Decimal divided by Double is evaluated as Double in VB and converted back to
                ' Decimal on return, so 100 over 3 sessions comes back with about 15 significant
                ' digits.
                Return Me.Precio / Me.NumeroSesiones
            Else
                Return -100
            End If
        Else
            Return -100
        End If

    End Function

    ''' <summary>
    ''' Runs the count on a fresh Bonos instance so no caller's loaded rows are touched. It reads
    ''' the count from the first column and returns True when at least one bono has the given
    ''' CodTipoBono.
    ''' </summary>
    Public Shared Function HayBonosDelTipo(ByVal Tipo As String) As Boolean
        Dim sSQL As Text.StringBuilder

        sSQL = New Text.StringBuilder()
        sSQL.Append("Select Isnull(Count(*),0) from ")
        sSQL.Append(" bonos ")
        sSQL.Append(" Where CodTipoBono='")
        sSQL.Append(Replace(Tipo, "'", "''"))
        sSQL.Append("' ")
        Dim b As New Bonos
        b.ConsultaSQL(sSQL.ToString)
        Dim i As Integer
        i = Convert.ToInt32(b.Campo(0))
        If i > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Adds an extension from a bono type in a fixed order. First it looks up the type, then it
    ''' saves a Bonos_Ampliaciones line. Only after that save succeeds does it load the bono and add
    ''' the type's sessions and price to it. The return value is a Boolean boxed as Object.
    ''' </summary>
    Public Function AmpliarBono(ByVal CodigoBono As Integer, ByVal TipoBono As Integer) As Object
        Dim T As New TiposBono
        Dim amp As New Bonos_Ampliaciones

        ' When the type key is not found, nothing is written and False is returned.
        If T.BuscarPorCP(TipoBono) Then
            amp.NuevoRegistro()
            amp.CodBono = CodigoBono
            ' The line number comes from the base SiguienteLinea for this bono, so each extension
            ' of the same bono gets its own Linea.
            amp.Linea = amp.SiguienteLinea(CodigoBono)
            amp.Descripcion = T.Descripcion
            amp.Fecha = Date.Today
            amp.NumeroSesiones = T.NumeroSesiones
            amp.Precio = T.Precio
            amp.CodTipoBono = T.CodTipoBono
            amp.Observaciones = ""
            amp.AñadirRegistro()
            If amp.GuardarNuevos() Then
                ' The bono is loaded and put into edit mode before its fields change. A bono of 10
                ' sessions at 100, extended by a type of 5 sessions at 40, ends with 15 sessions
                ' at 140.
                Me.BuscarPorCP(CodigoBono)
                Me.ModificarRegistro()
                Me.NumeroSesiones = Me.NumeroSesiones + T.NumeroSesiones
                Me.Precio += amp.Precio
                ' The expiry is recomputed from today, not from the old FechaCaducidad: with
                ' DiasValidez 30 it becomes today plus 30 days. For a type that does not expire,
                ' FechaCaducidad is left unchanged.
                If T.Caduca Then
                    Me.FechaCaducidad = Date.Today.AddDays(T.DiasValidez)
                End If
                ' True only when GuardarModificaciones reports RegistroCorrecto.
                Return (Me.GuardarModificaciones = ElreVo.Enums.Modificacion.RegistroCorrecto)
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function
#End Region
End Class
''' <summary>
''' Payment lines of a bono, keyed by CodBono and Linea. Importe on rows with Cobrado set is what
''' Bonos.RecalcularCobrado sums into Bonos.Pagado.
''' </summary>
Public Class Bonos_Cobros
    Inherits ElreVo.BD.TablaBD_SQL
    Public Sub New()
        MyBase.New("Bonos_Cobros", FuncionesBD.ConexionSQL)
    End Sub
#Region "Propiedades"
#Region "Campos"
    Public Property CodBono() As Integer
        Get
            Return Convert.ToInt32(Me.Campo("CodBono"))
        End Get
        Set(ByVal value As Integer)
            Me.Campo("CodBono") = value
        End Set
    End Property
    Public Property Linea() As Integer
        Get
            Return Convert.ToInt32(Me.Campo("Linea"))
        End Get
        Set(ByVal value As Integer)
            Me.Campo("Linea") = value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Me.Campo("Descripcion"))
        End Get
        Set(ByVal value As String)
            Me.Campo("Descripcion") = value
        End Set
    End Property
    Public Property FechaApunte() As Date
        Get
            Return Convert.ToDateTime(Me.Campo("FechaApunte"))
        End Get
        Set(ByVal value As Date)
            Me.Campo("FechaApunte") = value
        End Set
    End Property
    ''' <summary>
    ''' ImporteEntregado, ImporteCambio and Importe are stored independently; nothing in this class
    ''' derives one from another.
    ''' </summary>
    Public Property ImporteEntregado() As Decimal
        Get
            Return Convert.ToDecimal(Me.Campo("ImporteEntregado"))
        End Get
        Set(ByVal value As Decimal)
            Me.Campo("ImporteEntregado") = value
        End Set
    End Property
    Public Property ImporteCambio() As Decimal
        Get
            Return Convert.ToDecimal(Me.Campo("ImporteCambio"))
        End Get
        Set(ByVal value As Decimal)
            Me.Campo("ImporteCambio") = value
        End Set
    End Property
    Public Property Importe() As Decimal
        Get
            Return Convert.ToDecimal(Me.Campo("Importe"))
        End Get
        Set(ByVal value As Decimal)
            Me.Campo("Importe") = value
        End Set
    End Property
    Public Property TipoCobro() As Integer
        Get
            Return Convert.ToInt32(Me.Campo("TipoCobro"))
        End Get
        Set(ByVal value As Integer)
            Me.Campo("TipoCobro") = value
        End Set
    End Property
    ''' <summary>
    ''' A NULL column returns Nothing, which for Date is Date.MinValue; use HayFechaVencimiento to
    ''' tell a missing date from a real one.
    ''' </summary>
    Public Property FechaVencimiento() As Date
        Get
            If Not Convert.IsDBNull(Me.Campo("FechaVencimiento")) Then
                Return Convert.ToDateTime(Me.Campo("FechaVencimiento"))
            End If
            Return Nothing
        End Get
        Set(ByVal value As Date)
            Me.Campo("FechaVencimiento") = value
        End Set
    End Property
    Public ReadOnly Property HayFechaVencimiento() As Boolean
        Get
            If Not Convert.IsDBNull(Me.Campo("FechaVencimiento")) Then
                Return True
            End If
            Return False
        End Get
    End Property
    Public Property CuentaCli() As Integer
        Get
            Return Convert.ToInt32(Me.Campo("CuentaCli"))
        End Get
        Set(ByVal value As Integer)
            Me.Campo("CuentaCli") = value
        End Set
    End Property
    Public Property CuentaEmp() As Integer
        Get
            Return Convert.ToInt32(Me.Campo("CuentaEmp"))
        End Get
        Set(ByVal value As Integer)
            Me.Campo("CuentaEmp") = value
        End Set
    End Property
    Public Property Cobrado() As Boolean
        Get
            Return Convert.ToBoolean(Me.Campo("Cobrado"))
        End Get
        Set(ByVal value As Boolean)
            Me.Campo("Cobrado") = value
        End Set
    End Property
    ''' <summary>
    ''' As with FechaVencimiento, NULL comes back as Date.MinValue, but there is no matching Hay
    ''' property, so callers compare against Date.MinValue.
    ''' </summary>
    Public Property FechaCobroReal() As Date
        Get
            If Not Convert.IsDBNull(Me.Campo("FechaCobroReal")) Then
                Return Convert.ToDateTime(Me.Campo("FechaCobroReal"))
            End If
            Return Nothing
        End Get
        Set(ByVal value As Date)
            Me.Campo("FechaCobroReal") = value
        End Set
    End Property
    Public Property NumeroReferencia() As String
        Get
            Return Convert.ToString(Me.Campo("NumeroReferencia"))
        End Get
        Set(ByVal value As String)
            Me.Campo("NumeroReferencia") = value
        End Set
    End Property
    Public Property DocumentoOrigen() As String
        Get
            If Not Convert.IsDBNull(Me.Campo("DocumentoOrigen")) Then
                Return Convert.ToString(Me.Campo("DocumentoOrigen"))
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            Me.Campo("DocumentoOrigen") = value
        End Set
    End Property
    Public Property Observaciones() As String
        Get
            If Not Convert.IsDBNull(Me.Campo("Observaciones")) Then
                Return Convert.ToString(Me.Campo("Observaciones"))
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            Me.Campo("Observaciones") = value
        End Set
    End Property

#End Region
#End Region
#Region "Consultas"
    ''' <summary>
    ''' Unlike Bonos.SQL_Listado, this query has no Where clause, so any filter appended to it must
    ''' begin with " Where ".
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim sSQL As String
        sSQL = "Select Bonos_Cobros.CodBono," _
            & "Bonos_Cobros.Linea," _
            & "Bonos_Cobros.Descripcion," _
            & "Bonos_Cobros.FechaApunte," _
            & "Bonos_Cobros.ImporteEntregado," _
            & "Bonos_Cobros.ImporteCambio," _
            & "Bonos_Cobros.Importe," _
            & "Bonos_Cobros.TipoCobro," _
            & "Bonos_Cobros.FechaVencimiento," _
            & "Bonos_Cobros.CuentaCli," _
            & "Bonos_Cobros.CuentaEmp," _
            & "Bonos_Cobros.Cobrado," _
            & "Bonos_Cobros.FechaCobroReal," _
            & "Bonos_Cobros.NumeroReferencia," _
            & "Bonos_Cobros.DocumentoOrigen," _
            & "Bonos_Cobros.Observaciones" _
            & " From Bonos_Cobros"
        Return sSQL
    End Function
    ''' <summary>
    ''' Deletes a single payment line. Bonos.Pagado is not changed here until
    ''' Bonos.RecalcularCobrado runs for the same bono.
    ''' </summary>
    Public Sub BorrarPar(ByVal CodBono As Integer, ByVal Linea As Integer)
        Dim sSQL As Text.StringBuilder
        sSQL = New Text.StringBuilder()
        sSQL.Append("Delete from ")
        sSQL.Append(Me.ObtenerNombreTabla)
        sSQL.Append(" Where CodBono=")
        sSQL.Append(CodBono.ToString)
        sSQL.Append(" And Linea=")
        sSQL.Append(Linea.ToString)
        Me.EjecutarSQL(sSQL.ToString)
    End Sub
    ''' <summary>
    ''' Loads the line with all its columns, so the typed properties refer to it when this returns
    ''' True.
    ''' </summary>
    Public Function BuscarPar(ByVal CodBono As Integer, ByVal Linea As Integer) As Boolean
        Dim sSQL As Text.StringBuilder
        sSQL = New Text.StringBuilder()
        sSQL.Append("Select *  from ")
        sSQL.Append(Me.ObtenerNombreTabla)
        sSQL.Append(" Where CodBono=")
        sSQL.Append(CodBono.ToString)
        sSQL.Append(" And Linea=")
        sSQL.Append(Linea.ToString)

        Return Me.ConsultaSQL(sSQL.ToString)
    End Function

#End Region
End Class

''' <summary>
''' Use lines of a bono. Each row ties a bono to a visit and a client and records the sessions
''' consumed; Bonos.ActualizarSesionesUsadas sums these into Bonos.SesionesUsadas.
''' </summary>
Public Class Bonos_Usos
    Inherits ElreVo.BD.TablaBD_SQL
    Public Sub New()
        MyBase.New("Bonos_Usos", FuncionesBD.ConexionSQL)
    End Sub
#Region "Propiedades"
#Region "Campos"
    Public Property CodBono() As Integer
        Get
            Return Convert.ToInt32(Me.Campo("CodBono"))
        End Get
        Set(ByVal value As Integer)
            Me.Campo("CodBono") = value
        End Set
    End Property
    Public Property Linea() As Integer
        Get
            Return Convert.ToInt32(Me.Campo("Linea"))
        End Get
        Set(ByVal value As Integer)
            Me.Campo("Linea") = value
        End Set
    End Property
    Public Property Fecha() As Date
        Get
            Return Convert.ToDateTime(Me.Campo("Fecha"))
        End Get
        Set(ByVal value As Date)
            Me.Campo("Fecha") = value
        End Set
    End Property
    Public Property CodCliente() As String
        Get
            Return Convert.ToString(Me.Campo("CodCliente"))
        End Get
        Set(ByVal value As String)
            Me.Campo("CodCliente") = value
        End Set
    End Property
    Public Property CodVisita() As Integer
        Get
            Return Convert.ToInt32(Me.Campo("CodVisita"))
        End Get
        Set(ByVal value As Integer)
            Me.Campo("CodVisita") = value
        End Set
    End Property
    Public Property TarjetaActualizada() As Boolean
        Get
            Return Convert.ToBoolean(Me.Campo("TarjetaActualizada"))
        End Get
        Set(ByVal value As Boolean)
            Me.Campo("TarjetaActualizada") = value
        End Set
    End Property
    ''' <summary>
    ''' Fractional values are allowed and are summed as they are, so a 0.5 use counts as half a
    ''' session on the bono.
    ''' </summary>
    Public Property NumeroSesiones() As Double
        Get
            Return Convert.ToDouble(Me.Campo("NumeroSesiones"))
        End Get
        Set(ByVal value As Double)
            Me.Campo("NumeroSesiones") = value
        End Set
    End Property

#End Region
#End Region
#Region "Consultas"
    ''' <summary>
    ''' This query has no Where clause, so any filter added to it must begin with " Where ".
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim sSQL As String
        sSQL = "Select Bonos_Usos.CodBono," _
            & "Bonos_Usos.Linea," _
            & "Bonos_Usos.Fecha," _
            & "Bonos_Usos.CodCliente," _
            & "Bonos_Usos.CodVisita," _
            & "Bonos_Usos.TarjetaActualizada" _
            & " From Bonos_Usos"
        Return sSQL
    End Function
    ''' <summary>
    ''' Copies the current row's key, date, client, visit and card flag into a Registros.Bonos_Uso.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.Bonos_Uso
        Dim reg As Registros.Bonos_Uso
        With reg
            .CodBono = Me.CodBono
            .Linea = Me.Linea
            .Fecha = Me.Fecha
            .CodCliente = Me.CodCliente
            .CodVisita = Me.CodVisita
            .TarjetaActualizada = Me.TarjetaActualizada

        End With
        Return reg
    End Function
    ''' <summary>
    ''' NuevoRegistro runs first so that the setters fill the new row. Linea is taken from
    ''' SiguienteLinea before the row is added and saved. Returns that Linea on success, or -1 when
    ''' GuardarNuevos fails. The bono's SesionesUsadas is not updated here.
    ''' </summary>
    Public Function AñadirUso(ByVal Bono As Integer, ByVal Fecha As Date, ByVal Cliente As String, ByVal Visita As Integer, ByVal Sesiones As Double) As Integer
        Me.NuevoRegistro()
        Me.CodBono = Bono
        Me.Linea = Me.SiguienteLinea(Bono)
        Me.Fecha = Fecha
        Me.CodCliente = Cliente
        Me.CodVisita = Visita
        Me.TarjetaActualizada = False
        Me.NumeroSesiones = Sesiones
        Me.AñadirRegistro()
        If Me.GuardarNuevos Then
            Return Me.Linea
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Deletes a single use. The bono's SesionesUsadas stays as it was until
    ''' Bonos.ActualizarSesionesUsadas runs.
    ''' </summary>
    Public Sub BorrarPar(ByVal CodBono As Integer, ByVal Linea As Integer)
        Dim sSQL As Text.StringBuilder
        sSQL = New Text.StringBuilder()
        sSQL.Append("Delete from Bonos_Usos Where CodBono=")
        sSQL.Append(CodBono.ToString)
        sSQL.Append(" And Linea=")
        sSQL.Append(Linea.ToString)
        Me.EjecutarSQL(sSQL.ToString)
    End Sub
    ''' <summary>
    ''' Only the CodBono column is selected, and it is read through the typed property of the
    ''' current row. Returns 0 when ConsultaSQL returns False, which Bonos.ImporteBonoVisita treats
    ''' as no bono.
    ''' </summary>
    Public Function BonoDeLaVisita(ByVal Visita As Integer) As Integer
        Dim sSQL As Text.StringBuilder
        sSQL = New Text.StringBuilder()
        sSQL.Append("Select CodBono from ")
        sSQL.Append(Me.ObtenerNombreTabla)
        sSQL.Append(" Where CodVisita=")
        sSQL.Append(Visita.ToString)

        If Me.ConsultaSQL(sSQL.ToString) Then
            Return Me.CodBono
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Loads every use of the bono, ordered by Fecha, with all columns available to the typed
    ''' properties.
    ''' </summary>
    Public Function SeleccionarUsos(ByVal Bono As Integer) As Boolean
        Dim sSQL As Text.StringBuilder
        sSQL = New Text.StringBuilder
        sSQL.Append("Select * from ")
        sSQL.Append(Me.ObtenerNombreTabla)
        sSQL.Append(" Where CodBono=")
        sSQL.Append(Bono.ToString)
        sSQL.Append(" Order by Fecha ")
        Return Me.ConsultaSQL(sSQL.ToString)
    End Function
    ''' <summary>
    ''' Loads the full use rows for a visit, so the properties read the first matching use
    ''' afterwards.
    ''' </summary>
    Public Function SeleccionarUsoDeVisita(ByVal CodVisita As Integer) As Boolean
        Dim sSQL As Text.StringBuilder
        sSQL = New Text.StringBuilder
        sSQL.Append("Select * from ")
        sSQL.Append(Me.ObtenerNombreTabla)
        sSQL.Append(" Where codVisita=")
        sSQL.Append(CodVisita.ToString)
        Return Me.ConsultaSQL(sSQL.ToString)
    End Function

#End Region

End Class


''' <summary>
''' Extension history of a bono. Rows are written by Bonos.AmpliarBono, which copies the type's
''' sessions and price into each line.
''' </summary>
Public Class Bonos_Ampliaciones
    Inherits ElreVo.BD.TablaBD_SQL
    Public Sub New()
        MyBase.New("Bonos_Ampliaciones", FuncionesBD.ConexionSQL)
    End Sub
#Region "Propiedades"
#Region "Campos"
    Public Property CodBono() As Integer
        Get
            Return Convert.ToInt32(Me.Campo("CodBono"))
        End Get
        Set(ByVal value As Integer)
            Me.Campo("CodBono") = value
        End Set
    End Property
    ''' <summary>
    ''' Linea is a String here, while the other child tables use Integer; the number from
    ''' SiguienteLinea is stored through this setter.
    ''' </summary>
    Public Property Linea() As String
        Get
            Return Convert.ToString(Me.Campo("Linea"))
        End Get
        Set(ByVal value As String)
            Me.Campo("Linea") = value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Me.Campo("Descripcion"))
        End Get
        Set(ByVal value As String)
            Me.Campo("Descripcion") = value
        End Set
    End Property
    Public Property Fecha() As Date
        Get
            Return Convert.ToDateTime(Me.Campo("Fecha"))
        End Get
        Set(ByVal value As Date)
            Me.Campo("Fecha") = value
        End Set
    End Property
    Public Property NumeroSesiones() As Double
        Get
            Return Convert.ToDouble(Me.Campo("NumeroSesiones"))
        End Get
        Set(ByVal value As Double)
            Me.Campo("NumeroSesiones") = value
        End Set
    End Property
    Public Property Precio() As Decimal
        Get
            Return Convert.ToDecimal(Me.Campo("Precio"))
        End Get
        Set(ByVal value As Decimal)
            Me.Campo("Precio") = value
        End Set
    End Property
    Public Property CodTipoBono() As String
        Get
            Return Convert.ToString(Me.Campo("CodTipoBono"))
        End Get
        Set(ByVal value As String)
            Me.Campo("CodTipoBono") = value
        End Set
    End Property
    ''' <summary>
    ''' NULL comments read as "", which AmpliarBono matches by writing an empty string explicitly.
    ''' </summary>
    Public Property Observaciones() As String
        Get
            If Not Convert.IsDBNull(Me.Campo("Observaciones")) Then
                Return Convert.ToString(Me.Campo("Observaciones"))
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            Me.Campo("Observaciones") = value
        End Set
    End Property

#End Region
#End Region
#Region "Consultas"
    ''' <summary>
    ''' This query has no Where clause, so any filter added to it must begin with " Where ".
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim sSQL As String
        sSQL = "Select Bonos_Ampliaciones.CodBono," _
            & "Bonos_Ampliaciones.Linea," _
            & "Bonos_Ampliaciones.Descripcion," _
            & "Bonos_Ampliaciones.Fecha," _
            & "Bonos_Ampliaciones.NumeroSesiones," _
            & "Bonos_Ampliaciones.Precio," _
            & "Bonos_Ampliaciones.CodTipoBono," _
            & "Bonos_Ampliaciones.Observaciones" _
            & " From Bonos_Ampliaciones"
        Return sSQL
    End Function
#End Region
End Class
End Namespace
