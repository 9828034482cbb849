' Maps one row of the supplier-order header table and builds the SQL that lists, numbers and
' recalculates those orders. Each property reads or writes one column through Campo and converts
' it with System.Convert. The read-only Empresa, Año and Numero cut the 12-character CodPedido
' into 2+4+6 characters, the same way the SQL cuts it with SUBSTRING at 1-based positions 1, 3 and
' 7. The three shared SQL_Listado builders take the same parameters and return query text for the
' caller to run. SiguienteCodigo derives the next CodPedido from the highest one stored, and
' RecalcularCobrado rewrites Pagado from Pedidos_Cobros, which the Gestion listing then filters
' on.
Option Strict Off
Option Explicit On 

Imports ElreVo.BD
Imports System.Text

Namespace Tablas
Public Class PedidosProveedores_Cab
    Inherits TablaBD_SQL

#Region "  Propiedades "
    ''' <summary>
    ''' The layout is fixed: two characters of company, four of Año, then six zero-padded digits of
    ''' number. Empresa, Año, Numero, SiguienteCodigo and every listing query cut it by position, so
    ''' codes must keep exactly this width.
    ''' </summary>
    Public Property CodPedido() As String
        Get
            Return System.Convert.ToString(Campo("CodPedido"))
        End Get
        Set(ByVal Value As String)
            Campo("CodPedido") = Value
        End Set
    End Property

    Public Property CodProveedor() As String
        Get
            Return System.Convert.ToString(Campo("CodProveedor"))
        End Get
        Set(ByVal Value As String)
            Campo("CodProveedor") = Value
        End Set
    End Property

    Public Property RealizadoPor() As String
        Get
            Return System.Convert.ToString(Campo("RealizadoPor"))
        End Get
        Set(ByVal Value As String)
            Campo("RealizadoPor") = Value
        End Set
    End Property

    ''' <summary>
    ''' A NULL column makes this getter throw, because Convert.ToDateTime cannot convert DBNull. The
    ''' same holds for the other date, numeric and Boolean getters that have no IsDBNull check
    ''' before them.
    ''' </summary>
    Public Property Fecha() As System.DateTime
        Get
            Return System.Convert.ToDateTime(Campo("Fecha"))
        End Get
        Set(ByVal Value As System.DateTime)
            Campo("Fecha") = Value
        End Set
    End Property

    Public Property NumeroProveedor() As String
        Get
            Return System.Convert.ToString(Campo("NumeroProveedor"))
        End Get
        Set(ByVal Value As String)
            Campo("NumeroProveedor") = Value
        End Set
    End Property

    ''' <summary>
    ''' SQL_Listado_Gestion applies its date range to this column; the other two listings apply
    ''' theirs to Fecha.
    ''' </summary>
    Public Property FechaProveedor() As System.DateTime
        Get
            Return System.Convert.ToDateTime(Campo("FechaProveedor"))
        End Get
        Set(ByVal Value As System.DateTime)
            Campo("FechaProveedor") = Value
        End Set
    End Property

    ''' <summary>
    ''' A NULL column reads as an empty string here. SQL_Listado_Gestion shows this column under the
    ''' alias [NºParte / Ref].
    ''' </summary>
    Public Property ParteReferencia() As String
        Get
            If Convert.IsDBNull(Campo("ParteReferencia")) = False Then
                Return System.Convert.ToString(Campo("ParteReferencia"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("ParteReferencia") = Value
        End Set
    End Property

    Public Property BaseImponible() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("BaseImponible"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("BaseImponible") = Value
        End Set
    End Property

    Public Property CuotaIVA() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("CuotaIVA"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaIVA") = Value
        End Set
    End Property

    Public Property CuotaRE() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("CuotaRE"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaRE") = Value
        End Set
    End Property

    Public Property TipoRetencion() As Double
        Get
            Return System.Convert.ToDouble(Campo("TipoRetencion"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoRetencion") = Value
        End Set
    End Property

    Public Property Retencion() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("Retencion"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Retencion") = Value
        End Set
    End Property

    Public Property TOTAL() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("TOTAL"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("TOTAL") = Value
        End Set
    End Property
    ''' <summary>
    ''' Substring throws ArgumentOutOfRangeException when CodPedido is shorter than the slice end: 2
    ''' characters here, 6 for Año and 12 for Numero.
    ''' </summary>
    Public ReadOnly Property Empresa() As String
        Get
            Return CodPedido.Substring(0, 2)
        End Get
    End Property

    Public ReadOnly Property Año() As String
        Get
            Return CodPedido.Substring(2, 4)
        End Get
    End Property

    Public ReadOnly Property Numero() As String
        Get
            ' SiguienteCodigo parses this six-digit slice as an integer to get the next code, so
            ' it must hold digits only.
            Return CodPedido.Substring(6, 6)
        End Get
    End Property
    Public Property Observaciones() As String
        Get
            Return System.Convert.ToString(Campo("Observaciones"))
        End Get
        Set(ByVal Value As String)
            Campo("Observaciones") = Value
        End Set
    End Property

    ''' <summary>
    ''' RecalcularCobrado overwrites this value with the sum of the collected Pedidos_Cobros rows,
    ''' so a value set here holds only until that method runs for the order.
    ''' </summary>
    Public Property Pagado() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("Pagado"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Pagado") = Value
        End Set
    End Property

    Public Property Almacen() As String
        Get
            Return System.Convert.ToString(Campo("Almacen"))
        End Get
        Set(ByVal Value As String)
            Campo("Almacen") = Value
        End Set
    End Property

    Public Property Confirmado() As Boolean
        Get
            Return System.Convert.ToBoolean(Campo("Confirmado"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Confirmado") = Value
        End Set
    End Property

    Public Property Recibido() As Boolean
        Get
            Return System.Convert.ToBoolean(Campo("Recibido"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Recibido") = Value
        End Set
    End Property

    ''' <summary>
    ''' SQL_Listado displays this as number/year by taking positions 7-12 and 3-6, which reads it
    ''' with the same layout as CodPedido.
    ''' </summary>
    Public Property Insertado_NumDoc() As String
        Get
            Return System.Convert.ToString(Campo("Insertado_NumDoc"))
        End Get
        Set(ByVal Value As String)
            Campo("Insertado_NumDoc") = Value
        End Set
    End Property

    Public Property Insertado_TipoDoc() As String
        Get
            Return System.Convert.ToString(Campo("Insertado_TipoDoc"))
        End Get
        Set(ByVal Value As String)
            Campo("Insertado_TipoDoc") = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike Confirmado and Recibido, a NULL column here reads as False instead of reaching
    ''' Convert.ToBoolean, which throws on DBNull.
    ''' </summary>
    Public Property NoImprimirTotales() As Boolean
        Get
            If Convert.IsDBNull(Campo("NoImprimirTotales")) = False Then
                Return System.Convert.ToBoolean(Campo("NoImprimirTotales"))
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("NoImprimirTotales") = Value
        End Set
    End Property

#End Region

#Region "  Constructor   "
    ''' <summary>
    ''' The table name given to the base class here is also written literally in the listing queries
    ''' below, so the two must stay in step.
    ''' </summary>
    Public Sub New()
        MyBase.New("PedidosProveedores_Cab", FuncionesBD.ConexionSQL)
    End Sub
#End Region

#Region "  Métodos Generador "
    ''' <summary>
    ''' Builds a supplier-joined order listing. The join is written as a WHERE equality between the
    ''' two tables, so an order whose CodProveedor has no Proveedores row is left out.
    ''' </summary>
    Public Shared Function SQL_Listado(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodProveedor As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Empresa As String) As String
        Dim pSQL As New StringBuilder
        pSQL.Append("SELECT CodPedido,SUBSTRING(CodPedido,7,6) AS Numero,PedidosProveedores_Cab.Fecha,PedidosProveedores_Cab.RealizadoPor,Proveedores.CIF,Proveedores.RazonSocial as Proveedor,Proveedores.Telefono1 as Telefono, ")
        pSQL.Append("Proveedores.Movil1 as Movil,")
        pSQL.Append("PedidosProveedores_Cab.BaseImponible,PedidosProveedores_Cab.CuotaIVA,PedidosProveedores_Cab.TOTAL,PedidosProveedores_Cab.Insertado_TipoDoc as InsertadoEn,(SUBSTRING(Insertado_NumDoc,7,6)+'/'+SUBSTRING(Insertado_NumDoc,3,4)) as Insertado_NumDoc ")
        pSQL.Append(" from PedidosProveedores_Cab, Proveedores ")
        pSQL.Append(" where Proveedores.CodProveedor=PedidosProveedores_Cab.CodProveedor  ")
        ' The company prefix is the only unconditional filter; each other filter is added only
        ' when its argument is non-empty.
        pSQL.Append(" And SUBSTRING(CodPedido,1,2)='" & Replace(Empresa, "'", "''") & "' ")
        If Numero.Length > 0 Then
            ' The pattern has a leading wildcard only, so the match is on the ending: "15" finds
            ' numbers 000015 and 000115 but not 000150.
            pSQL.Append(" And SUBSTRING(CodPedido,7,6) Like '%")
            pSQL.Append(Replace(Numero, "'", "''"))
            pSQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            pSQL.Append(" And SUBSTRING(CodPedido,3,4)='")
            pSQL.Append(Replace(Ejercicio, "'", "''"))
            pSQL.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            pSQL.Append(" And PedidosProveedores_Cab.Tecnico='")
            pSQL.Append(Replace(TecnicoInst, "'", "''"))
            pSQL.Append("' ")
        End If
        ' The date-range and Confirmado conditions come from CreaSQLFechas and CreaSQL_SINO. The
        ' connector is passed to them rather than written here, and their text is appended as
        ' returned.
        pSQL.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        pSQL.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        If RealizadoPor.Length > 0 Then
            pSQL.Append(" And RealizadoPor Like '%")
            pSQL.Append(Replace(RealizadoPor, "'", "''"))
            pSQL.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            pSQL.Append(" And Proveedores.TipoCliente='")
            pSQL.Append(Replace(TipoCLiente, "'", "''"))
            pSQL.Append("' ")
        End If
        ' A single CodProveedor takes precedence over SQLCLiente. SQLCLiente goes verbatim inside
        ' IN(...), so the caller must pass it as a ready SQL list or subquery.
        If CodProveedor.Length > 0 Then
            pSQL.Append(" And Proveedores.CodProveedor='")
            pSQL.Append(Replace(CodProveedor, "'", "''"))
            pSQL.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            pSQL.Append(" And Proveedores.CodProveedor IN(")
            pSQL.Append(SQLCLiente)
            pSQL.Append(") ")
        End If
        Return pSQL.ToString
    End Function
    ''' <summary>
    ''' Applies the same filters as SQL_Listado apart from the technician one, but selects fewer
    ''' columns: no phones and no Insertado columns.
    ''' </summary>
    Public Shared Function SQL_Listado_Seleccion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodProveedor As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Empresa As String) As String
        Dim pSQL As New StringBuilder
        pSQL.Append("SELECT CodPedido,SUBSTRING(CodPedido,7,6) AS Numero,PedidosProveedores_Cab.Fecha,PedidosProveedores_Cab.RealizadoPor,Proveedores.CIF,Proveedores.RazonSocial as Proveedor, ")
        pSQL.Append("")
        pSQL.Append("PedidosProveedores_Cab.BaseImponible,PedidosProveedores_Cab.CuotaIVA,PedidosProveedores_Cab.TOTAL ")
        pSQL.Append(" from PedidosProveedores_Cab, Proveedores ")
        pSQL.Append(" where Proveedores.CodProveedor=PedidosProveedores_Cab.CodProveedor  ")
        pSQL.Append(" And SUBSTRING(CodPedido,1,2)='" & Replace(Empresa, "'", "''") & "' ")
        If Numero.Length > 0 Then
            pSQL.Append(" And SUBSTRING(CodPedido,7,6) Like '%")
            pSQL.Append(Replace(Numero, "'", "''"))
            pSQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            pSQL.Append(" And SUBSTRING(CodPedido,3,4)='")
            pSQL.Append(Replace(Ejercicio, "'", "''"))
            pSQL.Append("' ")
        End If
        pSQL.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        pSQL.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        If RealizadoPor.Length > 0 Then
            pSQL.Append(" And RealizadoPor Like '%")
            pSQL.Append(Replace(RealizadoPor, "'", "''"))
            pSQL.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            pSQL.Append(" And Proveedores.TipoCliente='")
            pSQL.Append(Replace(TipoCLiente, "'", "''"))
            pSQL.Append("' ")
        End If
        If CodProveedor.Length > 0 Then
            pSQL.Append(" And Proveedores.CodProveedor='")
            pSQL.Append(Replace(CodProveedor, "'", "''"))
            pSQL.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            pSQL.Append(" And Proveedores.CodProveedor IN(")
            pSQL.Append(SQLCLiente)
            pSQL.Append(") ")
        End If
        Return pSQL.ToString
    End Function
    ''' <summary>
    ''' Differs from SQL_Listado in four ways: the number filter is on the supplier's own number,
    ''' the date range is on FechaProveedor, there is a Pagado filter, and there is no TipoCliente
    ''' filter.
    ''' </summary>
    Public Shared Function SQL_Listado_Gestion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodProveedor As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Empresa As String) As String
        Dim pSQL As New StringBuilder
        pSQL.Append("SELECT CodPedido,SUBSTRING(CodPedido,7,6) AS Numero,PedidosProveedores_Cab.Fecha,PedidosProveedores_Cab.RealizadoPor,PedidosProveedores_Cab.ParteReferencia as [NºParte / Ref],Proveedores.CIF,Proveedores.RazonSocial as Proveedor,Proveedores.Telefono1 as Telefono, ")
        pSQL.Append("Proveedores.Movil1 as Movil,")
        pSQL.Append("PedidosProveedores_Cab.BaseImponible,PedidosProveedores_Cab.CuotaIVA,PedidosProveedores_Cab.TOTAL ")
        pSQL.Append(" from PedidosProveedores_Cab, Proveedores ")
        pSQL.Append(" where Proveedores.CodProveedor=PedidosProveedores_Cab.CodProveedor  ")
        pSQL.Append(" And SUBSTRING(CodPedido,1,2)='" & Replace(Empresa, "'", "''") & "' ")
        If Numero.Length > 0 Then
            ' Here Numero is matched against NumeroProveedor, not against the order-number slice
            ' of CodPedido, still as a suffix pattern.
            pSQL.Append(" And NumeroProveedor Like '%")
            pSQL.Append(Replace(Numero, "'", "''"))
            pSQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            pSQL.Append(" And SUBSTRING(CodPedido,3,4)='")
            pSQL.Append(Replace(Ejercicio, "'", "''"))
            pSQL.Append("' ")
        End If
        pSQL.Append(CreaSQLFechas(FEDesde, FEHasta, "FechaProveedor", "AND") & " ")
        pSQL.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        ' Pagado must be exactly "SI", "NO" or "PARTE"; any other value adds no filter. "SI"
        ' treats an outstanding amount of up to 0.01 as paid. So TOTAL 100.00 with Pagado 99.99
        ' appears under "SI" only. "PARTE" matches any payment above zero and below TOTAL.
        If Pagado = "SI" Then
            pSQL.Append(" And (PedidosProveedores_Cab.TOTAL-PedidosProveedores_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            pSQL.Append(" And (PedidosProveedores_Cab.TOTAL-PedidosProveedores_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            pSQL.Append(" And (PedidosProveedores_Cab.Pagado>0 and PedidosProveedores_Cab.Pagado<PedidosProveedores_Cab.TOTAL) ")
        End If
        If RealizadoPor.Length > 0 Then
            pSQL.Append(" And RealizadoPor Like '%")
            pSQL.Append(Replace(RealizadoPor, "'", "''"))
            pSQL.Append("' ")
        End If
        If CodProveedor.Length > 0 Then
            pSQL.Append(" And Proveedores.CodProveedor='")
            pSQL.Append(Replace(CodProveedor, "'", "''"))
            pSQL.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            pSQL.Append(" And Proveedores.CodProveedor IN(")
            pSQL.Append(SQLCLiente)
            pSQL.Append(") ")
        End If
        Return pSQL.ToString
    End Function
#End Region

#Region " Funciones "
    ''' <summary>
    ''' Returns Empresa &amp; Año followed by a six-digit number. The number is one past the highest
    ''' stored code with that prefix, or the company's configured starting number when none exists
    ''' yet.
    ''' </summary>
    Function SiguienteCodigo(ByVal Empresa As String, ByVal Año As String) As String
        Dim pLinea As String = ""
        Dim li As New PedidosProveedores_Cab
        Dim sql As New System.Text.StringBuilder
        Dim Num As Int32
        ' MAX on text gives the highest number only because the codes are fixed-width and
        ' zero-padded. isNull turns the NULL from an empty match into '', which the test below
        ' detects.
        sql.Append("Select isNull(MAX(CodPedido),'') AS CodPedido from ")
        sql.Append(Me.ObtenerNombreTabla)
        ' Empresa and Año must be 2 and 4 characters long for this six-character prefix comparison
        ' to line up with CodPedido.
        sql.Append(" Where subString(CodPedido,1,6)='" & Replace(Empresa & Año, "'", "''") & "' ")
        li.ConsultaSQL(sql.ToString)
        Num = 1
        ' With no code yet for this company and year, numbering starts at the company's
        ' NumeroINI_PedidosPro value, read via BuscarPorCP, rather than at 1.
        If li.CodPedido.Trim.Length = 0 Then
            Dim fdSerie As New Empresas
            fdSerie.BuscarPorCP(Empresa)
            Num = Convert.ToInt32(fdSerie.NumeroINI_PedidosPro)
            pLinea = Empresa & Año & Num.ToString.PadLeft(6, "0")
        Else
            ' If the highest stored code ends in 000041, Num becomes 42 and the result ends in
            ' 000042. PadLeft only pads, so a number above 999999 would produce seven digits.
            Num = Convert.ToInt32(li.Numero)
            Num = Num + 1
            pLinea = Empresa & Año & Num.ToString.PadLeft(6, "0")
        End If
        Return pLinea
    End Function

    ''' <summary>
    ''' Sets Pagado for one order to the sum of Importe over its Pedidos_Cobros rows with Cobrado=1.
    ''' It must be called after those rows change for Pagado and the Gestion paid filter to reflect
    ''' them.
    ''' </summary>
    Public Sub RecalcularCobrado(ByVal Codigo As String)
        Dim sql As New StringBuilder
        sql.Append("Update ")
        sql.Append(Me.ObtenerNombreTabla)
        ' For collected rows of 40 and 25 plus an uncollected row of 30, Pagado becomes 65. With
        ' no collected rows, IsNull makes it 0 rather than NULL.
        sql.Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from Pedidos_Cobros Where CodPedido='")
        sql.Append(Replace(Codigo, "'", "''"))
        sql.Append("' And Cobrado=1) Where CodPedido='")
        sql.Append(Replace(Codigo, "'", "''"))
        sql.Append("' ")
        Me.EjecutarSQL(sql.ToString)
    End Sub

#End Region

End Class
End Namespace
