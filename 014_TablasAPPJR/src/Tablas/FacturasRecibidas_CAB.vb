Imports ElreVo.BD
Imports System.Text


Namespace Tablas
''' <summary>
''' Header row of a received invoice, mapped onto table FacturasRecibidas_CAB through the
''' TablaBD_SQL base. Each property reads or writes the current record's column through Campo. The
''' shared functions only build listing SQL text, which callers run elsewhere.
''' </summary>
Public Class FacturasRecibidas_CAB
    Inherits TablaBD_SQL

    Public Sub New()
        ' Binds this instance to the table name and the shared ConexionSQL connection, which every
        ' query below uses.
        MyBase.New("FacturasRecibidas_CAB", ConexionSQL)
    End Sub


    ''' <summary>
    ''' Composite key read by Empresa, Año, Serie and Numero below: two characters of company, four
    ''' of year, one of series and five of number, as in EE + AAAA + S + 00042. The SQL filters in
    ''' this class use the same offsets, one-based.
    ''' </summary>
    Public Property CodFactura() As String
        Get
            Return Convert.ToString(Campo("CodFactura"))
        End Get
        Set(ByVal value As String)
            Campo("CodFactura") = value
        End Set
    End Property
    Public Property CodProveedor() As String
        Get
            Return Convert.ToString(Campo("CodProveedor"))
        End Get
        Set(ByVal value As String)
            Campo("CodProveedor") = value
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
    ''' Convert.ToDateTime throws on a DBNull column, so the record must hold a date before this is
    ''' read; the Decimal and Double getters below behave the same way.
    ''' </summary>
    Public Property Fecha() As Date
        Get
            Return Convert.ToDateTime(Campo("Fecha"))
        End Get
        Set(ByVal value As Date)
            Campo("Fecha") = value
        End Set
    End Property
    Public Property NumeroProveedor() As String
        Get
            Return Convert.ToString(Campo("NumeroProveedor"))
        End Get
        Set(ByVal value As String)
            Campo("NumeroProveedor") = value
        End Set
    End Property
    ''' <summary>
    ''' FechaProveedor, not Fecha, is the date that both listings and FacturasDeFecha filter on;
    ''' Fecha is the starting point for due dates in CrearVencimientos.
    ''' </summary>
    Public Property FechaProveedor() As Date
        Get
            Return Convert.ToDateTime(Campo("FechaProveedor"))
        End Get
        Set(ByVal value As Date)
            Campo("FechaProveedor") = value
        End Set
    End Property
    Public Property ParteReferencia() As String
        Get
            ' A DBNull column yields an empty string here rather than being passed to Convert.
            If Convert.IsDBNull(Campo("ParteReferencia")) = False Then
                Return Convert.ToString(Campo("ParteReferencia"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            Campo("ParteReferencia") = value
        End Set
    End Property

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

    'CAMPOS EXTRAS
    Public ReadOnly Property Empresa() As String
        Get
            ' Substring offsets here are zero-based, while the SQL SUBSTRING calls are one-based,
            ' so index 0-1 here equals SUBSTRING(CodFactura,1,2). A CodFactura shorter than the
            ' requested range makes Substring throw ArgumentOutOfRangeException.
            Return CodFactura.Substring(0, 2)
        End Get
    End Property
    Public ReadOnly Property Año() As String
        Get
            Return CodFactura.Substring(2, 4)
        End Get
    End Property
    Public ReadOnly Property Numero() As String
        Get
            ' Skips the series character at index 6. For a code ending in S00042 this returns
            ' 00042, which SiguienteCodigo parses and increments.
            Return CodFactura.Substring(7, 5)
        End Get
    End Property
    Public ReadOnly Property Serie() As String
        Get
            Return CodFactura.Substring(6, 1)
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
    Public Property Garantia() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Garantia"))
        End Get
        Set(ByVal value As Boolean)
            Campo("Garantia") = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the sum of collected payments written by RecalcularCobrado; the listings derive
    ''' Pendiente as TOTAL minus this value.
    ''' </summary>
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
            ' Returns the raw field through VB implicit conversion rather than Convert.
            ' ProcesarExistencias uses this header value as the warehouse for every line.
            Return (Campo("Almacen"))
        End Get
        Set(ByVal value As String)
            Campo("Almacen") = value
        End Set
    End Property
    Public Property Confirmado() As Boolean
        Get
            Return (Campo("Confirmado"))
        End Get
        Set(ByVal value As Boolean)
            Campo("Confirmado") = value
        End Set
    End Property
    Public Property Insertado_NumDoc() As String
        Get
            Return (Campo("Insertado_NumDoc"))
        End Get
        Set(ByVal value As String)
            Campo("Insertado_NumDoc") = value
        End Set
    End Property
    Public Property Insertado_TipoDoc() As String
        Get
            Return (Campo("Insertado_TipoDoc"))
        End Get
        Set(ByVal value As String)
            Campo("Insertado_TipoDoc") = value
        End Set
    End Property
    Public Property FormaDePago() As String
        Get
            Return (Campo("FormaDePago"))
        End Get
        Set(ByVal value As String)
            Campo("FormaDePago") = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a SELECT of invoices joined to Proveedores by CodProveedor without running it, and
    ''' always restricts it to the company prefix. Each optional text filter is added only when its
    ''' argument is non-empty, and a Nothing argument throws on .Length. Quotes in values are
    ''' doubled before concatenation. No ORDER BY is appended.
    ''' </summary>
    Shared Function SQL_Listado(ByVal Serie As String, ByVal Numero As String, ByVal Ejercicio As String, ByVal CodProveedor As String, ByVal TecnicoInst As String, ByVal FEDesde As DateTime, ByVal _
    FEHasta As DateTime, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal _
    Empresa As String) As String
        Dim SQL As New StringBuilder

        ' SUBSTRING(CodFactura,7,6) returns the series plus the number, e.g. S00042.
        SQL.Append("SELECT CodFactura,SUBSTRING(CodFactura,7,6) AS Numero,FacturasRecibidas_Cab.NumeroProveedor,FacturasRecibidas_Cab.FechaProveedor,Proveedores.CIF,Proveedores.RazonSocial as Proveedor,Proveedores.Telefono1 as Telefono, ")
        SQL.Append("Proveedores.Movil1 as Movil,")
        SQL.Append("FacturasRecibidas_Cab.BaseImponible,FacturasRecibidas_Cab.CuotaIVA,FacturasRecibidas_Cab.TOTAL,FacturasRecibidas_Cab.Pagado,(FacturasRecibidas_Cab.Total-FacturasRecibidas_Cab.Pagado) as Pendiente ")
        SQL.Append(" from FacturasRecibidas_Cab, Proveedores ")
        SQL.Append(" where Proveedores.CodProveedor=FacturasRecibidas_Cab.CodProveedor  ")

        SQL.Append(" And SUBSTRING(FacturasRecibidas_Cab.CodFactura,1,2)='" & Replace(Empresa, "'", "''") & "' ")

        If Serie.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodFactura,7,1)='")
            SQL.Append(Replace(Serie, "'", "''"))
            SQL.Append("' ")
        End If
        ' The wildcard is leading only, so this is a suffix match: 42 matches 00042 and 00142 but
        ' not 00420.
        If Numero.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodFactura,8,5) Like '%")
            SQL.Append(Replace(Numero, "'", "''"))
            SQL.Append("' ")
        End If

        If Ejercicio.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodFactura,3,4)='")
            SQL.Append(Replace(Ejercicio, "'", "''"))
            SQL.Append("' ")
        End If

        If TecnicoInst.Length > 0 Then
            SQL.Append(" And FacturasRecibidas_Cab.Tecnico='")
            SQL.Append(Replace(TecnicoInst, "'", "''"))
            SQL.Append("' ")
        End If

        ' The base helper builds the date range on FechaProveedor, and its text is appended as
        ' returned, followed by a space.
        SQL.Append(TablaBD_SQL.CreaSQLFechas(FEDesde, FEHasta, "FechaProveedor", "AND") & " ")

        ' SI means fully paid: the remaining amount is at most 0.01, which absorbs rounding. NO
        ' means more than 0.01 remains, and PARTE means something is paid but less than TOTAL. Any
        ' other value adds no filter. Example: with TOTAL 100, Pagado 99.995 counts as SI, while
        ' Pagado 40 matches both NO and PARTE.
        If Pagado = "SI" Then
            SQL.Append(" And (FacturasRecibidas_Cab.TOTAL-FacturasRecibidas_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            SQL.Append(" And (FacturasRecibidas_Cab.TOTAL-FacturasRecibidas_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            SQL.Append(" And (FacturasRecibidas_Cab.Pagado>0 and FacturasRecibidas_Cab.Pagado<FacturasRecibidas_Cab.TOTAL) ")
        End If

        SQL.Append(TablaBD_SQL.CreaSQL_SINO(Confirmado, "Confirmado", " AND"))

        If RealizadoPor.Length > 0 Then
            SQL.Append(" And RealizadoPor Like '%")
            SQL.Append(Replace(RealizadoPor, "'", "''"))
            SQL.Append("' ")
        End If

        If TipoCLiente.Length > 0 Then
            SQL.Append(" And Proveedores.TipoCliente='")
            SQL.Append(Replace(TipoCLiente, "'", "''"))
            SQL.Append("' ")
        End If

        ' A specific supplier code takes precedence. SQLCLiente is used only when CodProveedor is
        ' empty and is placed verbatim inside IN(), so it must already be a valid list of quoted
        ' codes or a subquery.
        If CodProveedor.Length > 0 Then
            SQL.Append(" And Proveedores.CodProveedor='")
            SQL.Append(Replace(CodProveedor, "'", "''"))
            SQL.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            SQL.Append(" And Proveedores.CodProveedor IN(")
            SQL.Append(SQLCLiente)
            SQL.Append(") ")
        End If

        Return SQL.ToString
    End Function
    ''' <summary>
    ''' Variant for the management grid. Numero matches the supplier's own invoice number
    ''' (NumeroProveedor) by suffix, not the internal number. RealizadoPor and ParteReferencia are
    ''' added to the columns, and rows are ordered by CodFactura. The parameter order differs from
    ''' SQL_Listado, with Serie near the end.
    ''' </summary>
    Shared Function SQL_Listado_Gestion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodProveedor As String, ByVal TecnicoInst As String, ByVal FEDesde As DateTime, ByVal FEHasta As DateTime, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Serie As String, ByVal Empresa As String) As String
        Dim SQL As New StringBuilder

        ' The alias is bracketed because the column caption contains spaces, a slash and the º
        ' character.
        SQL.Append("SELECT CodFactura,NumeroProveedor,FacturasRecibidas_Cab.FechaProveedor,FacturasRecibidas_Cab.RealizadoPor,FacturasRecibidas_Cab.ParteReferencia as [NºParte / Ref],Proveedores.CIF,Proveedores.RazonSocial as Proveedor,Proveedores.Telefono1 as Telefono, ")
        SQL.Append("Proveedores.Movil1 as Movil,")
        SQL.Append("FacturasRecibidas_Cab.BaseImponible,FacturasRecibidas_Cab.CuotaIVA,FacturasRecibidas_Cab.TOTAL,FacturasRecibidas_Cab.Pagado,(FacturasRecibidas_Cab.Total-FacturasRecibidas_Cab.Pagado) as Pendiente ")
        SQL.Append(" from FacturasRecibidas_Cab, Proveedores ")
        SQL.Append(" where Proveedores.CodProveedor=FacturasRecibidas_Cab.CodProveedor  ")

        SQL.Append(" And SUBSTRING(FacturasRecibidas_Cab.CodFactura,1,2)='" & Replace(Empresa, "'", "''") & "' ")

        If Numero.Length > 0 Then
            SQL.Append(" And NumeroProveedor Like '%")
            SQL.Append(Replace(Numero, "'", "''"))
            SQL.Append("' ")
        End If

        If Ejercicio.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodFactura,3,4)='")
            SQL.Append(Replace(Ejercicio, "'", "''"))
            SQL.Append("' ")
        End If

        If Serie.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodFactura,7,1)='")
            SQL.Append(Replace(Serie, "'", "''"))
            SQL.Append("' ")
        End If

        If TecnicoInst.Length > 0 Then
            SQL.Append(" And FacturasRecibidas_Cab.Tecnico='")
            SQL.Append(Replace(TecnicoInst, "'", "''"))
            SQL.Append("' ")
        End If

        SQL.Append(TablaBD_SQL.CreaSQLFechas(FEDesde, FEHasta, "FechaProveedor", "AND") & " ")

        SQL.Append(TablaBD_SQL.CreaSQL_SINO(Confirmado, "Confirmado", " AND"))

        If Pagado = "SI" Then
            SQL.Append(" And (FacturasRecibidas_Cab.TOTAL-FacturasRecibidas_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            SQL.Append(" And (FacturasRecibidas_Cab.TOTAL-FacturasRecibidas_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            SQL.Append(" And (FacturasRecibidas_Cab.Pagado>0 and FacturasRecibidas_Cab.Pagado<FacturasRecibidas_Cab.TOTAL) ")
        End If

        If RealizadoPor.Length > 0 Then
            SQL.Append(" And RealizadoPor Like '%")
            SQL.Append(Replace(RealizadoPor, "'", "''"))
            SQL.Append("' ")
        End If

        If TipoCLiente.Length > 0 Then
            SQL.Append(" And Proveedores.TipoCliente='")
            SQL.Append(Replace(TipoCLiente, "'", "''"))
            SQL.Append("' ")
        End If

        If CodProveedor.Length > 0 Then
            SQL.Append(" And Proveedores.CodProveedor='")
            SQL.Append(Replace(CodProveedor, "'", "''"))
            SQL.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            SQL.Append(" And Proveedores.CodProveedor IN(")
            SQL.Append(SQLCLiente)
            SQL.Append(") ")
        End If

        SQL.Append(" Order by FacturasRecibidas_Cab.CodFactura ")
        Return SQL.ToString
    End Function
    ''' <summary>
    ''' Finds the next free code for a company, year and series. MAX over the seven-character prefix
    ''' works because numbers are zero-padded to a fixed width, so text order equals numeric order.
    ''' The query runs on a separate instance, FA, so the record loaded on this instance is
    ''' untouched.
    ''' </summary>
    Public Function SiguienteCodigo(ByVal Empresa As String, ByVal Año As String, ByVal Serie As String) As String
        Dim Cod As String = ""
        Dim FA As New FacturasRecibidas_CAB
        Dim N As Integer
        Dim Sql As New StringBuilder


        ' isNull turns the no-match NULL into an empty string, so FA.CodFactura can be tested by
        ' its length.
        Sql.Append("Select isNull(MAX(CodFactura),'') AS CodFactura from ")
        Sql.Append(ObtenerNombreTabla)
        Sql.Append(" Where subString(CodFactura,1,7)='")
        Sql.Append(Replace(Empresa & Año & Serie, "'", "''"))
        Sql.Append("' ")

        FA.ConsultaSQL(Sql.ToString)
        N = 1
        ' For the first invoice of a prefix, the start number comes from the company's
        ' NumeroINI_FacturasPro and is used as is, without adding one.
        If FA.CodFactura.Trim.Length = 0 Then
            Dim Emp As New Empresas
            Emp.BuscarPorCP(Empresa)
            N = Emp.NumeroINI_FacturasPro
            Cod = Empresa & Año & Serie & N.ToString.PadLeft(5, "0")
        Else
            ' Example: if the highest existing code ends in 00041, N becomes 42 and the result
            ' ends in 00042. PadLeft never truncates, so an N of 100000 yields six digits.
            N = Convert.ToInt32(FA.Numero)
            N = N + 1
            Cod = Empresa & Año & Serie & N.ToString.PadLeft(5, "0")
        End If
        Return Cod
    End Function
    ''' <summary>
    ''' Sets Pagado to the sum of Importe over this invoice's rows in FacturasRecibidas_Cobros with
    ''' Cobrado=1, or 0 when there are none. It must be rerun whenever those rows change, or the
    ''' Pagado listing filters go stale.
    ''' </summary>
    Public Overloads Sub RecalcularCobrado(ByVal Codigo As String)
        Dim SQL As New StringBuilder

        SQL.Append("Update ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from FacturasRecibidas_Cobros Where CodFactura='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' And Cobrado=1) Where CodFactura='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' ")

        EjecutarSQL(SQL.ToString)
    End Sub

    ''' <summary>
    ''' Moves stock for each line of invoice Codigo into or out of the header's warehouse: E adds
    ''' Cantidad, S removes it, and any other character changes nothing. Nothing happens if the
    ''' header or its lines are not found.
    ''' </summary>
    Public Shared Sub ProcesarExistencias(ByVal Codigo As String, ByVal Almacen As String, ByVal E_S As Char)
        Dim FRC As New FacturasRecibidas_CAB
        Dim FRL As New FacturasRecibidas_LIN
        Dim AE As Almacenes_Existencias
        If FRC.BuscarPorCP(Codigo) = True Then
            If FRL.BuscarPorCP(Codigo) = True Then
                AE = New Almacenes_Existencias
                Do While FRL.EOF = False
                    ' Lines that carry an Insertado_NumDoc, and lines without a product code, are
                    ' skipped, so they never touch stock.
                    If FRL.Insertado_NumDoc.Length = 0 AndAlso FRL.CodProdServ.Trim.Length > 0 Then

                        If E_S = "E" Then
                            AE.AñadirExistencias(FRC.Almacen, FRL.CodProdServ, FRL.Cantidad, "")
                        ElseIf E_S = "S" Then
                            AE.EliminarExistencias(FRC.Almacen, FRL.CodProdServ, FRL.Cantidad, "")
                        End If
                    End If
                    ' The cursor advances outside the condition, so skipped lines still move it;
                    ' without this the loop would never end.
                    FRL.MoverSiguiente()
                Loop
            End If
        End If
    End Sub
    ''' <summary>
    ''' Regenerates payment due entries for invoice NumDoc from payment method ForPago and the
    ''' supplier's fixed payment days. The amount not yet collected is split across the method's
    ''' installments.
    ''' </summary>
    Public Sub CrearVencimientos(ByVal NumDoc As String, ByVal ForPago As String)
        Dim FRE As New FacturasRecibidas_Cobros
        Dim FP As New FormasPago
        Dim FR As New FacturasRecibidas_CAB
        Dim I, Acumulado As Decimal
        Dim Pro As New Proveedores
        Dim FR_Cobros As New FacturasRecibidas_Cobros
        Dim Linea As Integer = 1
        Dim NV, Plazo As Integer
        Dim porcentaje As Double
        FR.BuscarPorCP(NumDoc)
        FP.BuscarPorCP(ForPago)
        Pro.BuscarPorCP(FR.CodProveedor)

        'BORRO LOS vENCIMIENTOS QUE HUBIERE 
        If FR_Cobros.BuscarPorCP(NumDoc) = True Then
            ' Existing entries are removed through EliminarCobrosNC before new ones are generated.
            ' The amount to split then excludes whatever TotalCobrosCobrados reports as already
            ' collected.
            FR_Cobros.EliminarCobrosNC(NumDoc)
        End If

        ' Example: a TOTAL of 500 with 200 already collected leaves 300 to spread over the
        ' installments.
        Acumulado = FR.TOTAL - FR_Cobros.TotalCobrosCobrados(NumDoc)
        ' New entries continue the numbering after the invoice's existing lines.
        Linea = FRE.SiguienteLinea(FR.CodFactura)
        'si no hay plazos lo saco sin hacer nada
        If FP.Plazos = 0 Then
            ' With no installments nothing is created. Leaving here also skips GuardarNuevos,
            ' which has nothing queued at this point.
            Exit Sub
        Else
            Dim ImporteAcumulado As Decimal = 0
            Dim PrimerDia As Date
            For NV = 1 To FP.Plazos
                Plazo = FP.Plazo_Dias(NV)
                porcentaje = FP.Plazo_Porcentaje(NV)

                ' Every installment except the last gets its share from
                ' Descuentos.ImporteDescuento, and the last takes whatever remains, so the entries
                ' add up to Acumulado. Example: if 300 is split 33/33/34 percent and the first two
                ' get 99 each, the last gets 300 - 198 = 102.
                If NV < FP.Plazos Then
                    I = Descuentos.ImporteDescuento(Acumulado, porcentaje)
                Else
                    I = Acumulado - ImporteAcumulado
                End If
                ' The due date starts as invoice Fecha plus the installment's days. It is then
                ' moved onto the supplier's fixed payment day or days when those are set; when
                ' both are zero it is kept.
                PrimerDia = FR.Fecha.AddDays(Plazo)
                ' With a single fixed day D1, an earlier day moves forward to D1 in the same
                ' month, capped at the month's length (28 in February). A later day moves to D1 of
                ' the next month, and a day equal to D1 stays.
                If Pro.DiaFijoPago1 > 0 And Pro.DiaFijoPago2 = 0 Then
                    If PrimerDia.Day < Pro.DiaFijoPago1 Then
                        If PrimerDia.Month = 2 And Pro.DiaFijoPago1 > 28 Then
                            PrimerDia = New Date(PrimerDia.Year, PrimerDia.Month, 28)
                        Else
                            PrimerDia = New Date(PrimerDia.Year, PrimerDia.Month, Math.Min(Pro.DiaFijoPago1, Date.DaysInMonth(PrimerDia.Year, PrimerDia.Month)))
                        End If
                    ElseIf PrimerDia.Day > Pro.DiaFijoPago1 Then
                        If PrimerDia.Month = 1 And Pro.DiaFijoPago1 > 28 Then
                            ' DateSerial rolls out-of-range values forward: month 13 becomes
                            ' January of the next year, and day 31 in a 30-day month becomes the
                            ' 1st of the following month. January with D1 above 28 is pinned to
                            ' February 28 to avoid that rollover.
                            PrimerDia = DateSerial(PrimerDia.Year, PrimerDia.Month + 1, 28)
                        Else
                            PrimerDia = DateSerial(PrimerDia.Year, PrimerDia.Month + 1, Pro.DiaFijoPago1)
                        End If
                    End If
                ElseIf Pro.DiaFijoPago1 > 0 And Pro.DiaFijoPago2 > 0 Then

                    ' With two fixed days D1 and D2, a day up to D1 moves to D1, and a day up to
                    ' D2 moves to D2, capped at the month's length. A later day moves to D1 of the
                    ' next month. Example with D1 5 and D2 20: day 12 becomes the 20th, and day 25
                    ' becomes the 5th of the next month.
                    If PrimerDia.Day <= Pro.DiaFijoPago1 Then
                        If PrimerDia.Month = 2 And Pro.DiaFijoPago1 > 28 Then
                            PrimerDia = New Date(PrimerDia.Year, PrimerDia.Month, 28)
                        Else
                            PrimerDia = New Date(PrimerDia.Year, PrimerDia.Month, Pro.DiaFijoPago1)
                        End If
                    ElseIf PrimerDia.Day <= Pro.DiaFijoPago2 Then
                        PrimerDia = New Date(PrimerDia.Year, PrimerDia.Month, Math.Min(Pro.DiaFijoPago2, Date.DaysInMonth(PrimerDia.Year, PrimerDia.Month)))
                    ElseIf PrimerDia.Day > Pro.DiaFijoPago1 And PrimerDia.Day < Pro.DiaFijoPago2 Then
                        If PrimerDia.Month = 1 And Pro.DiaFijoPago2 < 28 Then
                            PrimerDia = New Date(PrimerDia.Year, PrimerDia.Month, Pro.DiaFijoPago2)
                        ElseIf PrimerDia.Month = 1 And Pro.DiaFijoPago2 > 28 Then
                            PrimerDia = DateSerial(PrimerDia.Year, PrimerDia.Month + 1, Pro.DiaFijoPago1)
                        Else
                            PrimerDia = DateSerial(PrimerDia.Year, PrimerDia.Month + 1, Pro.DiaFijoPago1)
                        End If
                    Else
                        PrimerDia = DateSerial(PrimerDia.Year, PrimerDia.Month + 1, Pro.DiaFijoPago1)
                    End If


                End If
                ' NuevoRegistro must come before the field assignments and AñadirRegistro after
                ' them. Entries are only queued until GuardarNuevos runs after the loop.
                FRE.NuevoRegistro()
                FRE.CodFactura = NumDoc
                FRE.Linea = Linea
                FRE.Descripcion = "COBRO"
                FRE.Importe = I
                FRE.FechaApunte = Date.Today
                FRE.FechaVencimiento = PrimerDia
                FRE.TipoCobro = FP.Tipo

                ' Payment methods marked MarcarCobrado create entries that are already collected,
                ' dated today.
                If FP.MarcarCobrado = True Then
                    FRE.Cobrado = True
                    FRE.FechaCobroReal = Date.Today
                Else
                    FRE.Cobrado = False
                End If
                FRE.CuentaCli = 0
                FRE.CuentaEmp = 0
                FRE.DocumentoOrigen = ""
                FRE.NumeroReferencia = ""
                FRE.AñadirRegistro()
                ImporteAcumulado = ImporteAcumulado + I
                Linea = Linea + 1

            Next
        End If
        FRE.GuardarNuevos()
    End Sub
    ''' <summary>
    ''' Loads every invoice whose series character (SQL position 7) equals Serie, across all
    ''' companies and years, into this instance, and returns ConsultaSQL's result.
    ''' </summary>
    Public Function FacturasDeLaSerie(ByVal Serie As String) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where subString(CodFactura,7,1)='")
        SQL.Append(Replace(Serie, "'", "''"))
        SQL.Append("' ")

        Return Me.ConsultaSQL(SQL.ToString)
    End Function

    Public Function FacturasDeFecha(ByVal Fecha As Date) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        ' The date is formatted as an eight-digit yyyyMMdd literal in single quotes, which SQL
        ' Server reads the same way whatever the session language. It is compared against
        ' FechaProveedor passed through the database function dbo.DateOnly.
        SQL.Append(" Where Dbo.DateOnly(FechaProveedor)=")
        SQL.Append(Fecha.ToString("\'yyyyMMdd\'"))
        Return Me.ConsultaSQL(SQL.ToString)
    End Function
    Public Function HayDocumentosProveedor(ByVal Codigo As String) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select Count(*) from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodProveedor='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' ")

        Me.ConsultaSQL(SQL.ToString)

        ' Count(*) always returns one row, so Campo(0) is read without checking; any match gives
        ' True.
        If Convert.ToInt32(Me.Campo(0)) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
End Namespace
