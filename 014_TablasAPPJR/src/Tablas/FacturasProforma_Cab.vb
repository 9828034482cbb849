Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Text
Imports ElreVo.BD
Namespace Tablas
''' <summary>
''' Each instance wraps one row of the FacturasProforma_Cab table. Its properties read and write
''' that row's columns through Campo. The shared SQL_Listado functions return filter strings built
''' from search criteria, and SiguienteCodigo and RecalcularCobrado run their own queries against
''' the table.
''' </summary>
Public Class FacturasProforma_Cab
    Inherits TablaBD_SQL
    Public Sub New()
        ' The table name passed here is also written literally into the FROM and WHERE clauses of
        ' the listing queries, so renaming the table means changing both places.
        MyBase.New("FacturasProforma_Cab", ConexionSQL)
    End Sub

    ''' <summary>
    ''' Doubles every single quote so that a value placed between quotes in the built SQL stays one
    ''' string literal. Nothing comes back unchanged. The LIKE wildcards % and _ are not touched, so
    ''' in LIKE filters they still act as wildcards.
    ''' </summary>
    Private Shared Function EscaparSQL(ByVal Valor As String) As String
        If Valor Is Nothing Then Return Valor
        Return Valor.Replace("'", "''")
    End Function

#Region "PROPIEDADES"

    ''' <summary>
    ''' The code is read by position: characters 1-2 are the company, 3-6 the year and 7-12 the
    ''' zero-padded number. Empresa, Año, Numero, SiguienteCodigo and the SUBSTRING filters all
    ''' depend on this layout.
    ''' </summary>
    Public Property CodProforma() As String
        Get
            Return Convert.ToString(Campo("CodProforma"))
        End Get
        Set(ByVal value As String)
            Campo("CodProforma") = value
        End Set
    End Property
    Public Property CodCliente() As String
        Get
            Return Convert.ToString(Campo("CodCliente"))
        End Get
        Set(ByVal value As String)
            Campo("CodCliente") = value
        End Set
    End Property
    Public Property RealizadoPor() As String
        Get
            Return Convert.ToString(Campo("RealizadoPor"))
        End Get
        Set(ByVal value As String)
            Campo("RealizadoPor") = value
        End Set
    End Property
    Public Property Tecnico() As String
        Get
            Return Convert.ToString(Campo("Tecnico"))
        End Get
        Set(ByVal value As String)
            Campo("Tecnico") = value
        End Set
    End Property
    ''' <summary>
    ''' Convert.ToDateTime throws InvalidCastException on DBNull, so this getter fails on a row with
    ''' a null Fecha.
    ''' </summary>
    Public Property Fecha() As Date
        Get
            Return Convert.ToDateTime(Campo("Fecha"))
        End Get
        Set(ByVal value As Date)
            Campo("Fecha") = value
        End Set
    End Property
    ''' <summary>
    ''' A null HoraEntrada makes this getter throw, so callers should check HayHoraEntrada first.
    ''' </summary>
    Public Property HoraEntrada() As Date
        Get
            Return Convert.ToDateTime(Campo("HoraEntrada"))
        End Get
        Set(ByVal value As Date)
            Campo("HoraEntrada") = value
        End Set
    End Property
    ''' <summary>
    ''' Reports whether the column holds a value, so callers can avoid the throwing HoraEntrada
    ''' getter.
    ''' </summary>
    Public ReadOnly Property HayHoraEntrada() As Boolean
        Get
            Return Not (Convert.IsDBNull(Campo("HoraEntrada")))
        End Get
    End Property
    Public Property HoraSalida() As Date
        Get
            Return Convert.ToDateTime(Campo("HoraSalida"))
        End Get
        Set(ByVal value As Date)
            Campo("HoraSalida") = value
        End Set
    End Property
    ''' <summary>
    ''' Plays the same guarding role for HoraSalida that HayHoraEntrada plays for HoraEntrada.
    ''' </summary>
    Public ReadOnly Property HayHoraHoraSalida() As Boolean
        Get
            Return Not (Convert.IsDBNull(Campo("HoraSalida")))
        End Get
    End Property
    Public Property TotalHoras() As Double
        Get
            Return Convert.ToDouble(Campo("TotalHoras"))
        End Get
        Set(ByVal value As Double)
            Campo("TotalHoras") = value
        End Set
    End Property
    Public Property TrabajosRealizados() As String
        Get
            Return Convert.ToString(Campo("TrabajosRealizados"))
        End Get
        Set(ByVal value As String)
            Campo("TrabajosRealizados") = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other string properties, this one tests for DBNull explicitly and returns an
    ''' empty string for it.
    ''' </summary>
    Public Property ParteReferencia() As String
        Get
            If Not (Convert.IsDBNull(Campo("ParteReferencia"))) Then
                Return Convert.ToString(Campo("ParteReferencia"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            Campo("ParteReferencia") = value
        End Set
    End Property
    ''' <summary>
    ''' The Decimal and Double getters from here down call Convert directly, so a null amount column
    ''' throws instead of reading as zero.
    ''' </summary>
    Public Property BaseImponible() As Decimal
        Get
            Return Convert.ToDecimal(Campo("BaseImponible"))
        End Get
        Set(ByVal value As Decimal)
            Campo("BaseImponible") = value
        End Set
    End Property
    Public Property CuotaIVA() As Decimal
        Get
            Return Convert.ToDecimal(Campo("CuotaIVA"))
        End Get
        Set(ByVal value As Decimal)
            Campo("CuotaIVA") = value
        End Set
    End Property
    Public Property CuotaRE() As Decimal
        Get
            Return Convert.ToDecimal(Campo("CuotaRE"))
        End Get
        Set(ByVal value As Decimal)
            Campo("CuotaRE") = value
        End Set
    End Property
    Public Property TipoRetencion() As Double
        Get
            Return Convert.ToDouble(Campo("TipoRetencion"))
        End Get
        Set(ByVal value As Double)
            Campo("TipoRetencion") = value
        End Set
    End Property
    Public Property Retencion() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Retencion"))
        End Get
        Set(ByVal value As Decimal)
            Campo("Retencion") = value
        End Set
    End Property
    Public Property TOTAL() As Decimal
        Get
            Return Convert.ToDecimal(Campo("TOTAL"))
        End Get
        Set(ByVal value As Decimal)
            Campo("TOTAL") = value
        End Set
    End Property
    ''' <summary>
    ''' Substring throws ArgumentOutOfRangeException when CodProforma is shorter than the range
    ''' asked for. That applies here and in Año and Numero.
    ''' </summary>
    Public ReadOnly Property Empresa() As String
        Get
            Return CodProforma.Substring(0, 2)
        End Get
    End Property
    Public ReadOnly Property Año() As String
        Get
            Return CodProforma.Substring(2, 4)
        End Get
    End Property
    ''' <summary>
    ''' For a code made of "01", a four-digit year and "000045", Numero is "000045", with its
    ''' leading zeros kept.
    ''' </summary>
    Public ReadOnly Property Numero() As String
        Get
            Return CodProforma.Substring(6, 6)
        End Get
    End Property

    Public Property Observaciones() As String
        Get
            Return Convert.ToString(Campo("Observaciones"))
        End Get
        Set(ByVal value As String)
            Campo("Observaciones") = value
        End Set
    End Property
    ''' <summary>
    ''' Convert.ToBoolean accepts a bit column's Boolean value but throws on DBNull.
    ''' </summary>
    Public Property Garantia() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Garantia"))
        End Get
        Set(ByVal value As Boolean)
            Campo("Garantia") = value
        End Set
    End Property
    Public Property Pagado() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Pagado"))
        End Get
        Set(ByVal value As Decimal)
            Campo("Pagado") = value
        End Set
    End Property
    Public Property Almacen() As String
        Get
            Return Convert.ToString(Campo("Almacen"))
        End Get
        Set(ByVal value As String)
            Campo("Almacen") = value
        End Set
    End Property
    Public Property Confirmado() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Confirmado"))
        End Get
        Set(ByVal value As Boolean)
            Campo("Confirmado") = value
        End Set
    End Property

    ''' <summary>
    ''' SQL_Listado slices this column as if it had the same 12-character layout as CodProforma and
    ''' shows it as number/year.
    ''' </summary>
    Public Property Insertado_NumDoc() As String
        Get
            Return Convert.ToString(Campo("Insertado_NumDoc"))
        End Get
        Set(ByVal value As String)
            Campo("Insertado_NumDoc") = value
        End Set
    End Property

    Public Property Insertado_TipoDoc() As String
        Get
            Return Convert.ToString(Campo("Insertado_TipoDoc"))
        End Get
        Set(ByVal value As String)
            Campo("Insertado_TipoDoc") = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns a SELECT joining headers with Clientes. Filters are added only for criteria that are
    ''' non-empty, so every string argument must be non-Nothing or .Length throws.
    ''' SQL_Listado_Gestion and SQL_Listado_Seleccion share the same filter logic.
    ''' </summary>
    Public Shared Function SQL_Listado(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String) As String
        Dim sSQL As New StringBuilder
        ' SQL SUBSTRING is 1-based, so SUBSTRING(CodProforma,7,6) is the same slice as the .NET
        ' Substring(6,6) in Numero.
        sSQL.Append("SELECT CodProforma,SUBSTRING(CodProforma,1,2) AS Empresa,SUBSTRING(CodProforma,7,6) AS Numero,FacturasProforma_Cab.Fecha,FacturasProforma_Cab.RealizadoPor,Clientes.CIF,Clientes.RazonSocial as Cliente,Clientes.Telefono1 as Telefono, ")
        sSQL.Append("Clientes.Movil1 as Movil,")
        ' For an Insertado_NumDoc of "01", a year and "000045", the column shows "000045/"
        ' followed by the year.
        sSQL.Append("FacturasProforma_Cab.BaseImponible,FacturasProforma_Cab.CuotaIVA,FacturasProforma_Cab.TOTAL,FacturasProforma_Cab.Confirmado as Confirmada,FacturasProforma_Cab.Insertado_TipoDoc as InsertadoEn,(SUBSTRING(Insertado_NumDoc,7,6)+'/'+SUBSTRING(Insertado_NumDoc,3,4)) as Insertado_NumDoc ")
        ' The comma join with the WHERE equality is an inner join, so a header whose CodCliente
        ' has no row in Clientes is left out.
        sSQL.Append(" from FacturasProforma_Cab, Clientes ")
        sSQL.Append(" where Clientes.CodCliente=FacturasProforma_Cab.CodCliente  ")
        ' The pattern is '%' plus the value with no trailing %, which makes this an ends-with
        ' match. For example, "45" matches both "000045" and "000145".
        If Numero.Length > 0 Then
            sSQL.Append(" And SUBSTRING(CodProforma,7,6) Like '%")
            sSQL.Append(EscaparSQL(Numero))
            sSQL.Append("' ")
        End If
        ' This is an exact match on the four year characters, so Ejercicio must be given with all
        ' four characters.
        If Ejercicio.Length > 0 Then
            sSQL.Append(" And SUBSTRING(CodProforma,3,4)='")
            sSQL.Append(EscaparSQL(Ejercicio))
            sSQL.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            sSQL.Append(" And FacturasProforma_Cab.Tecnico='")
            sSQL.Append(EscaparSQL(TecnicoInst))
            sSQL.Append("' ")
        End If
        ' The trailing space keeps whatever the helper returns apart from the next " And" clause.
        sSQL.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        sSQL.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        ' Another ends-with match. The column is left unqualified, so it resolves to the header's
        ' RealizadoPor only while Clientes has no column with that name.
        If RealizadoPor.Length > 0 Then
            sSQL.Append(" And RealizadoPor Like '%")
            sSQL.Append(EscaparSQL(RealizadoPor))
            sSQL.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            sSQL.Append(" And Clientes.TipoCliente='")
            sSQL.Append(EscaparSQL(TipoCLiente))
            sSQL.Append("' ")
        End If
        ' A single CodCliente takes precedence, and SQLCLiente is then ignored even if it is
        ' filled.
        If CodCliente.Length > 0 Then
            sSQL.Append(" And Clientes.CodCliente='")
            sSQL.Append(EscaparSQL(CodCliente))
            sSQL.Append("' ")
        Else
            If SQLCLiente.Length > 0 Then
                sSQL.Append(" And Clientes.CodCliente IN(")
                ' SQLCLiente is placed inside IN( ) without escaping, so it must already be a
                ' valid list of quoted codes or a subquery.
                sSQL.Append(SQLCLiente)
                sSQL.Append(") ")
            End If
        End If
        Return sSQL.ToString
    End Function
    ''' <summary>
    ''' Applies the same filters as SQL_Listado but selects a different set of columns and sorts by
    ''' CodProforma.
    ''' </summary>
    Public Shared Function SQL_Listado_Gestion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String) As String
        Dim sSQL As New StringBuilder
        ' The client name is built with '+'. In SQL Server's default setting, a NULL in any of the
        ' three parts makes the whole Cliente value NULL.
        sSQL.Append("SELECT CodProforma,SUBSTRING(CodProforma,1,2) AS Empresa,SUBSTRING(CodProforma,7,6) AS Numero,FacturasProforma_Cab.Fecha,FacturasProforma_Cab.RealizadoPor,FacturasProforma_Cab.ParteReferencia as Referencia,Clientes.DNI,(Clientes.RazonSocial+' '+Clientes.Nombre+' '+Clientes.Apellidos) as Cliente,Clientes.TelefonoFijo, ")
        sSQL.Append("Clientes.TelefonoMovil,")
        sSQL.Append("FacturasProforma_Cab.BaseImponible,FacturasProforma_Cab.CuotaIVA,FacturasProforma_Cab.TOTAL ")
        sSQL.Append(" from FacturasProforma_Cab, Clientes ")
        sSQL.Append(" where Clientes.CodCliente=FacturasProforma_Cab.CodCliente  ")
        If Numero.Length > 0 Then
            sSQL.Append(" And SUBSTRING(CodProforma,7,6) Like '%")
            sSQL.Append(EscaparSQL(Numero))
            sSQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            sSQL.Append(" And SUBSTRING(CodProforma,3,4)='")
            sSQL.Append(EscaparSQL(Ejercicio))
            sSQL.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            sSQL.Append(" And FacturasProforma_Cab.Tecnico='")
            sSQL.Append(EscaparSQL(TecnicoInst))
            sSQL.Append("' ")
        End If
        sSQL.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        sSQL.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        If RealizadoPor.Length > 0 Then
            sSQL.Append(" And RealizadoPor Like '%")
            sSQL.Append(EscaparSQL(RealizadoPor))
            sSQL.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            sSQL.Append(" And Clientes.TipoCliente='")
            sSQL.Append(EscaparSQL(TipoCLiente))
            sSQL.Append("' ")
        End If
        If CodCliente.Length > 0 Then
            sSQL.Append(" And Clientes.CodCliente='")
            sSQL.Append(EscaparSQL(CodCliente))
            sSQL.Append("' ")
        Else
            If SQLCLiente.Length > 0 Then
                sSQL.Append(" And Clientes.CodCliente IN(")
                sSQL.Append(SQLCLiente)
                sSQL.Append(") ")
            End If
        End If
        ' The number part is zero-padded, so text ordering of CodProforma groups rows by company
        ' and year and then by numeric order.
        sSQL.Append(" Order by FacturasProforma_Cab.CodProforma ")
        Return sSQL.ToString
    End Function
    ''' <summary>
    ''' Uses the same filters with a shorter column list and no ORDER BY, so the row order is left
    ''' to the server.
    ''' </summary>
    Public Shared Function SQL_Listado_Seleccion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String) As String
        Dim sSQL As New StringBuilder
        sSQL.Append("SELECT CodProforma,SUBSTRING(CodProforma,1,2) AS Empresa,SUBSTRING(CodProforma,7,6) AS Numero,FacturasProforma_Cab.Fecha,Clientes.DNI,Clientes.RazonSocial as Cliente, ")
        sSQL.Append("")
        sSQL.Append("FacturasProforma_Cab.BaseImponible,FacturasProforma_Cab.CuotaIVA,FacturasProforma_Cab.TOTAL ")
        sSQL.Append(" from FacturasProforma_Cab, Clientes ")
        sSQL.Append(" where Clientes.CodCliente=FacturasProforma_Cab.CodCliente  ")
        If Numero.Length > 0 Then
            sSQL.Append(" And SUBSTRING(CodProforma,7,6) Like '%")
            sSQL.Append(EscaparSQL(Numero))
            sSQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            sSQL.Append(" And SUBSTRING(CodProforma,3,4)='")
            sSQL.Append(EscaparSQL(Ejercicio))
            sSQL.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            sSQL.Append(" And FacturasProforma_Cab.Tecnico='")
            sSQL.Append(EscaparSQL(TecnicoInst))
            sSQL.Append("' ")
        End If
        sSQL.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        sSQL.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        If RealizadoPor.Length > 0 Then
            sSQL.Append(" And RealizadoPor Like '%")
            sSQL.Append(EscaparSQL(RealizadoPor))
            sSQL.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            sSQL.Append(" And Clientes.TipoCliente='")
            sSQL.Append(EscaparSQL(TipoCLiente))
            sSQL.Append("' ")
        End If
        If CodCliente.Length > 0 Then
            sSQL.Append(" And Clientes.CodCliente='")
            sSQL.Append(EscaparSQL(CodCliente))
            sSQL.Append("' ")
        Else
            If SQLCLiente.Length > 0 Then
                sSQL.Append(" And Clientes.CodCliente IN(")
                sSQL.Append(SQLCLiente)
                sSQL.Append(") ")
            End If
        End If
        Return sSQL.ToString
    End Function
    ''' <summary>
    ''' Builds the next code for a company and year. It takes the highest existing code with that
    ''' 6-character prefix and adds one to its number, or starts from the company's configured first
    ''' number when none exists yet. Empresa must be 2 characters and Año 4, or the prefix
    ''' comparison and Numero slicing will not line up.
    ''' </summary>
    Public Function SiguienteCodigo(ByVal Empresa As String, ByVal Año As String) As String
        Dim Codigo As String = ""
        ' The query runs on a separate instance so that the row currently loaded in this object is
        ' not replaced.
        Dim FCP As New FacturasProforma_Cab
        Dim i As Integer
        Dim sSQL As New StringBuilder
        ' MAX compares the codes as text, which gives the numeric maximum only because the numbers
        ' are zero-padded to a fixed width. isNull turns the empty result into '' so the branch
        ' below can test for it.
        sSQL.Append("Select isNull(MAX(CodProforma),'') AS CodProforma from ")
        sSQL.Append(ObtenerNombreTabla)
        sSQL.Append(" Where subString(CodProforma,1,6)='")
        sSQL.Append(EscaparSQL(Empresa & Año))
        sSQL.Append("' ")

        FCP.ConsultaSQL(sSQL.ToString)
        i = 1
        ' An empty result means the company has no proforma for this year yet.
        If FCP.CodProforma.Trim.Length = 0 Then
            Dim E As New Empresas
            E.BuscarPorCP(Empresa)
            ' The first number comes from the Empresas row found by BuscarPorCP. With an initial
            ' value of 1, the code ends in "000001".
            i = Convert.ToInt32(E.NumeroINI_FacturasEmi)
            Codigo = Empresa & Año & i.ToString.PadLeft(6, "0"c)
        Else
            ' If the maximum code ends in "000041", this produces "000042". PadLeft never
            ' truncates, so any result above 999999 gets seven digits and breaks the fixed layout.
            i = Convert.ToInt32(FCP.Numero)
            i = i + 1
            Codigo = Empresa & Año & i.ToString.PadLeft(6, "0"c)
        End If
        Return Codigo
    End Function
    ''' <summary>
    ''' Overwrites Pagado on the header with the total of the collected payments recorded for this
    ''' code. The update affects only rows whose CodProforma equals Codigo.
    ''' </summary>
    Public Sub RecalcularCobrado(ByVal Codigo As String)
        Dim sSQL As New StringBuilder
        sSQL.Append("Update ")
        sSQL.Append(ObtenerNombreTabla)
        ' Only rows with Cobrado=1 are summed. IsNull turns an empty sum into 0, so a proforma
        ' with no collected payments gets Pagado = 0 rather than NULL.
        sSQL.Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from PartesTrabajo_Cobros Where CodParte='")
        sSQL.Append(EscaparSQL(Codigo))
        sSQL.Append("' And Cobrado=1) Where CodProforma='")
        sSQL.Append(EscaparSQL(Codigo))
        sSQL.Append("' ")

        EjecutarSQL(sSQL.ToString)
    End Sub
    ''' <summary>
    ''' Composes the printed number from the Año and Numero slices of CodProforma. For number
    ''' "000045", Serie_Numero_Año gives "000045/" followed by the year.
    ''' </summary>
    Public Function NumeroFormateado(ByVal Formato As Enums.FormatoNumeroFacturaImpresion) As String
        Select Case Formato
            Case Enums.FormatoNumeroFacturaImpresion.Año_Numero_Sep
                Return Año & "/" & Numero
            Case Enums.FormatoNumeroFacturaImpresion.Año_Numero_SinSep
                Return Año & Numero
            ' The three cases from here down return the same text as Año_Numero_SinSep.
            Case Enums.FormatoNumeroFacturaImpresion.Año_Serie_Numero_Sep
                Return Año & Numero
            Case Enums.FormatoNumeroFacturaImpresion.Año_Serie_Numero_SinSep
                Return Año & Numero
            Case Enums.FormatoNumeroFacturaImpresion.Serie_Numero
                Return Numero
            Case Enums.FormatoNumeroFacturaImpresion.Serie_Numero_Año
                Return Numero & "/" & Año
            Case Enums.FormatoNumeroFacturaImpresion.SoloNumero
                Return Numero
            Case Else
                Return Numero
        End Select
    End Function

    ''' <summary>
    ''' ToShortDateString and ToLongDateString follow the current thread culture, so the printed
    ''' date depends on the machine's regional settings.
    ''' </summary>
    Public Function FechaFormateada(ByVal Formato As Enums.FormatoFechaFacturaImpresion) As String
        Select Case Formato
            Case Enums.FormatoFechaFacturaImpresion.FechaCorta
                Return Fecha.ToShortDateString
            Case Enums.FormatoFechaFacturaImpresion.FechaLarga
                Return Fecha.ToLongDateString
            Case Else
                Return Fecha.ToShortDateString
        End Select
    End Function


End Class
End Namespace
