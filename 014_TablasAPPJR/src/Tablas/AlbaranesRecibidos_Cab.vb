' Maps one header row of received delivery notes to typed properties, each reading or writing the
' current row through the base table's Campo accessor, and builds SQL for listings, numbering and
' stock movement. The 12-character CodAlbaran packs a 2-character company, a 4-character year and
' a 6-digit number. The Empresa, Año and Numero properties, the SUBSTRING filters in the listing
' queries and SiguienteCodigo all rely on that layout. The listing functions only return SQL text
' for the caller to run. SiguienteCodigo, RecalcularCobrado and ProcesarExistencias query or
' change data through the base table and the Empresas, AlbaranesRecibidos_Lin and
' Almacenes_Existencias classes.
Namespace Tablas
Public Class AlbaranesRecibidos_Cab
    Inherits ElreVo.BD.TablaBD_SQL

    Public Sub New()
        ' Binds the instance to the AlbaranesRecibidos_Cab table on the shared connection held by
        ' FuncionesBD.ConexionSQL.
        MyBase.New("AlbaranesRecibidos_Cab", ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodAlbaran() As String
        Get
            Return Convert.ToString(Campo("CodAlbaran"))
        End Get
        Set(Value As String)
            Campo("CodAlbaran") = Value
        End Set
    End Property

    Public Property CodProveedor() As String
        Get
            Return Convert.ToString(Campo("CodProveedor"))
        End Get
        Set(Value As String)
            Campo("CodProveedor") = Value
        End Set
    End Property

    Public Property RealizadoPor() As String
        Get
            Return Convert.ToString(Campo("RealizadoPor"))
        End Get
        Set(Value As String)
            Campo("RealizadoPor") = Value
        End Set
    End Property

    Public Property Fecha() As Date
        Get
            ' Convert.ToDateTime throws on a DBNull value, so reading Fecha on a row where the
            ' column is null fails; the Date, Decimal, Double and Boolean getters below behave the
            ' same way.
            Return Convert.ToDateTime(Campo("Fecha"))
        End Get
        Set(Value As Date)
            Campo("Fecha") = Value
        End Set
    End Property

    Public Property NumeroProveedor() As String
        Get
            Return Convert.ToString(Campo("NumeroProveedor"))
        End Get
        Set(Value As String)
            Campo("NumeroProveedor") = Value
        End Set
    End Property

    Public Property FechaProveedor() As Date
        Get
            Return Convert.ToDateTime(Campo("FechaProveedor"))
        End Get
        Set(Value As Date)
            Campo("FechaProveedor") = Value
        End Set
    End Property

    Public Property ParteReferencia() As String
        Get
            ' Unlike the other getters, this one checks for a null ParteReferencia and returns an
            ' empty string in that case.
            If Convert.IsDBNull(Campo("ParteReferencia")) = False Then
                Return Convert.ToString(Campo("ParteReferencia"))
            Else
                Return ""
            End If
        End Get
        Set(Value As String)
            Campo("ParteReferencia") = Value
        End Set
    End Property

    Public Property BaseImponible() As Decimal
        Get
            Return Convert.ToDecimal(Campo("BaseImponible"))
        End Get
        Set(Value As Decimal)
            Campo("BaseImponible") = Value
        End Set
    End Property

    Public Property CuotaIVA() As Decimal
        Get
            Return Convert.ToDecimal(Campo("CuotaIVA"))
        End Get
        Set(Value As Decimal)
            Campo("CuotaIVA") = Value
        End Set
    End Property


    Public Property CuotaRE() As Decimal
        Get
            Return Convert.ToDecimal(Campo("CuotaRE"))
        End Get
        Set(Value As Decimal)
            Campo("CuotaRE") = Value
        End Set
    End Property

    Public Property TipoRetencion() As Double
        Get
            Return Convert.ToDouble(Campo("TipoRetencion"))
        End Get
        Set(Value As Double)
            Campo("TipoRetencion") = Value
        End Set
    End Property

    Public Property Retencion() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Retencion"))
        End Get
        Set(Value As Decimal)
            Campo("Retencion") = Value
        End Set
    End Property

    Public Property TOTAL() As Decimal
        Get
            Return Convert.ToDecimal(Campo("TOTAL"))
        End Get
        Set(Value As Decimal)
            Campo("TOTAL") = Value
        End Set
    End Property

    Public ReadOnly Property Empresa() As String
        Get
            ' Substring here is 0-based while SQL SUBSTRING is 1-based, so Substring(0,2) matches
            ' SUBSTRING(CodAlbaran,1,2); a code shorter than 2 characters throws
            ' ArgumentOutOfRangeException.
            Return CodAlbaran.Substring(0, 2)
        End Get
    End Property

    Public ReadOnly Property Año() As String
        Get
            ' Year segment, characters 3 to 6; for "EEAAAA000042" it returns "AAAA".
            Return CodAlbaran.Substring(2, 4)
        End Get
    End Property

    Public ReadOnly Property Numero() As String
        Get
            ' Needs a code of at least 12 characters; for "EEAAAA000042" it returns "000042",
            ' which SiguienteCodigo parses as 42.
            Return CodAlbaran.Substring(6, 6)
        End Get
    End Property

    Public Property Observaciones() As String
        Get
            Return Convert.ToString(Campo("Observaciones"))
        End Get
        Set(Value As String)
            Campo("Observaciones") = Value
        End Set
    End Property

    Public Property Pagado() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Pagado"))
        End Get
        Set(Value As Decimal)
            Campo("Pagado") = Value
        End Set
    End Property

    Public Property Almacen() As String
        Get
            Return Convert.ToString(Campo("Almacen"))
        End Get
        Set(Value As String)
            Campo("Almacen") = Value
        End Set
    End Property

    Public Property Confirmado() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Confirmado"))
        End Get
        Set(Value As Boolean)
            Campo("Confirmado") = Value
        End Set
    End Property

    Public Property Recibido() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Recibido"))
        End Get
        Set(Value As Boolean)
            Campo("Recibido") = Value
        End Set
    End Property

    Public Property Insertado_NumDoc() As String
        Get
            Return Convert.ToString(Campo("Insertado_NumDoc"))
        End Get
        Set(Value As String)
            Campo("Insertado_NumDoc") = Value
        End Set
    End Property

    Public Property Insertado_TipoDoc() As String
        Get
            Return Convert.ToString(Campo("Insertado_TipoDoc"))
        End Get
        Set(Value As String)
            Campo("Insertado_TipoDoc") = Value
        End Set
    End Property

    Public Shared Function SQL_Listado(Numero As String, Ejercicio As String, CodProveedor As String, TecnicoInst As String, FEDesde As Date, FEHasta As Date, Confirmado As String, Pagado As String, SQLCLiente As String,
                                       TipoCLiente As String, RealizadoPor As String, Empresa As String) As String
        Dim SQL As New Text.StringBuilder
        ' SUBSTRING(CodAlbaran,7,6) is the SQL counterpart of the Numero property.
        SQL.Append("SELECT CodAlbaran,SUBSTRING(CodAlbaran,7,6) AS Numero,AlbaranesREcibidos_Cab.NumeroProveedor,AlbaranesREcibidos_Cab.Fecha,AlbaranesREcibidos_Cab.FechaProveedor,AlbaranesREcibidos_Cab.RealizadoPor,Proveedores.CIF,Proveedores.RazonSocial as Proveedor,Proveedores.Telefono1 as Telefono, ")
        SQL.Append("Proveedores.Movil1 as Movil,")
        ' Insertado_NumDoc is reshaped as number/year on the same 12-character layout, so
        ' "EEAAAA000042" is shown as "000042/AAAA".
        SQL.Append("AlbaranesREcibidos_Cab.BaseImponible,AlbaranesREcibidos_Cab.CuotaIVA,AlbaranesREcibidos_Cab.TOTAL,AlbaranesREcibidos_Cab.Insertado_TipoDoc as InsertadoEn,(SUBSTRING(Insertado_NumDoc,7,6)+'/'+SUBSTRING(Insertado_NumDoc,3,4)) as Insertado_NumDoc ")
        SQL.Append(" from AlbaranesREcibidos_Cab, Proveedores ") 'Modificado ClientesAxional por Proveedores cuando se cambio a Axional
        ' The comma join plus this condition acts as an inner join, so a header whose CodProveedor
        ' has no Proveedores row is left out.
        SQL.Append(" where Proveedores.CodProveedor=AlbaranesREcibidos_Cab.CodProveedor  ")
        ' Unlike the optional filters below, the company filter is added unconditionally.
        SQL.Append(" And SUBSTRING(CodAlbaran,1,2)='" & Replace(Empresa, "'", "''") & "' ")
        ' The pattern has a leading wildcard only, so it matches numbers ending in the given text:
        ' "42" matches "000042" and "000142" but not "000420".
        If Numero.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodAlbaran,7,6) Like '%")
            SQL.Append(Replace(Numero, "'", "''"))
            SQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodAlbaran,3,4)='")
            SQL.Append(Replace(Ejercicio, "'", "''"))
            SQL.Append("' ")
        End If
        ' Filters on the Tecnico column of the header table; an empty TecnicoInst adds no
        ' condition.
        If TecnicoInst.Length > 0 Then
            SQL.Append(" And AlbaranesREcibidos_Cab.Tecnico='")
            SQL.Append(Replace(TecnicoInst, "'", "''"))
            SQL.Append("' ")
        End If
        ' The date range and the yes/no Confirmado filter come from shared helpers on TablaBD_SQL,
        ' and the "AND" connector passed to each lets its fragment join the WHERE clause built so
        ' far.
        SQL.Append(ElreVo.BD.TablaBD_SQL.CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        SQL.Append(ElreVo.BD.TablaBD_SQL.CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        If RealizadoPor.Length > 0 Then
            ' Like '%x' matches names ending in the text, not names merely containing it.
            SQL.Append(" And RealizadoPor Like '%")
            SQL.Append(Replace(RealizadoPor, "'", "''"))
            SQL.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            SQL.Append(" And Proveedores.TipoCliente='")
            SQL.Append(Replace(TipoCLiente, "'", "''"))
            SQL.Append("' ")
        End If
        ' A specific CodProveedor takes precedence, and SQLCLiente is used only when CodProveedor
        ' is empty. SQLCLiente is inserted verbatim inside IN(...), so it must already be a valid
        ' value list or subquery.
        If CodProveedor.Length > 0 Then
            SQL.Append(" And Proveedores.CodProveedor='")
            SQL.Append(Replace(CodProveedor, "'", "''"))
            SQL.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            SQL.Append(" And Proveedores.CodProveedor IN(")
            SQL.Append(SQLCLiente)
            SQL.Append(") ")
        End If

        ' No ORDER BY is added, so the caller decides the row order or appends its own clause.
        Return SQL.ToString
    End Function

    ''' <summary>
    ''' Uses the same company, number, year, technician, date, confirmation, author, type and
    ''' supplier filters as SQL_Listado, with a narrower column list that aliases the supplier name
    ''' as Cliente, and adds the Pagado balance filter.
    ''' </summary>
    Public Shared Function SQL_Listado_Seleccion(Numero As String, Ejercicio As String, CodProveedor As String, TecnicoInst As String, FEDesde As Date, FEHasta As Date, Confirmado As String, Pagado As String, SQLCLiente As String, _
                                       TipoCLiente As String, RealizadoPor As String, Empresa As String) As String
        Dim SQL As New Text.StringBuilder
        SQL.Append("SELECT CodAlbaran,SUBSTRING(CodAlbaran,7,6) AS Numero,AlbaranesRecibidos_Cab.Fecha,AlbaranesRecibidos_Cab.RealizadoPor,Proveedores.CIF,Proveedores.RazonSocial as Cliente, ")
        SQL.Append("")
        SQL.Append("AlbaranesRecibidos_Cab.BaseImponible,AlbaranesRecibidos_Cab.CuotaIVA,AlbaranesRecibidos_Cab.TOTAL ")
        SQL.Append(" from AlbaranesRecibidos_Cab, Proveedores ") 'Modificado ClientesAxional por Proveedores cuando se cambio a Axional
        SQL.Append(" where Proveedores.CodProveedor=AlbaranesRecibidos_Cab.CodProveedor  ")
        SQL.Append(" And SUBSTRING(CodAlbaran,1,2)='" & Replace(Empresa, "'", "''") & "' ")
        If Numero.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodAlbaran,7,6) Like '%")
            SQL.Append(Replace(Numero, "'", "''"))
            SQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodAlbaran,3,4)='")
            SQL.Append(Replace(Ejercicio, "'", "''"))
            SQL.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            SQL.Append(" And AlbaranesRecibidos_Cab.Tecnico='")
            SQL.Append(Replace(TecnicoInst, "'", "''"))
            SQL.Append("' ")
        End If
        SQL.Append(ElreVo.BD.TablaBD_SQL.CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        SQL.Append(ElreVo.BD.TablaBD_SQL.CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        ' With "SI", a remaining balance of 0.01 or less counts as paid. "PARTE" keeps any note
        ' with some payment and less than TOTAL paid. Any other value adds no filter.
        If Pagado = "SI" Then
            SQL.Append(" And (AlbaranesRecibidos_Cab.TOTAL-AlbaranesRecibidos_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            SQL.Append(" And (AlbaranesRecibidos_Cab.TOTAL-AlbaranesRecibidos_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            SQL.Append(" And (AlbaranesRecibidos_Cab.Pagado>0 and AlbaranesRecibidos_Cab.Pagado<AlbaranesRecibidos_Cab.TOTAL) ")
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
        Return SQL.ToString
    End Function

    ''' <summary>
    ''' In this management listing, the Numero filter and the shown number come from NumeroProveedor
    ''' instead of the code, and dates are filtered on FechaProveedor. There are no Tecnico or
    ''' TipoCliente filters, and rows are ordered by CodAlbaran.
    ''' </summary>
    Public Shared Function SQL_Listado_Gestion(Numero As String, Ejercicio As String, CodProveedor As String, TecnicoInst As String, FEDesde As Date, FEHasta As Date, Confirmado As String, Pagado As String, SQLCLiente As String, _
                                       TipoCLiente As String, RealizadoPor As String, Empresa As String) As String
        Dim SQL As New Text.StringBuilder
        'Modificado ClientesAxional por Proveedores cuando se cambio a Axional
        SQL.Append("SELECT CodAlbaran,NumeroProveedor Numero,AlbaranesRecibidos_Cab.FechaProveedor,AlbaranesRecibidos_Cab.RealizadoPor,AlbaranesRecibidos_Cab.ParteReferencia as [NºParte / Ref],Proveedores.CIF,Proveedores.RazonSocial as Proveedor,Proveedores.Telefono1 as Telefono, ")
        SQL.Append("Proveedores.Movil1 as Movil,")
        SQL.Append("AlbaranesRecibidos_Cab.BaseImponible,AlbaranesRecibidos_Cab.CuotaIVA,AlbaranesRecibidos_Cab.TOTAL ")
        SQL.Append(" from AlbaranesRecibidos_Cab, Proveedores ") 'Modificado ClientesAxional por Proveedores cuando se cambio a Axional
        SQL.Append(" where Proveedores.CodProveedor=AlbaranesRecibidos_Cab.CodProveedor  ")
        SQL.Append(" And SUBSTRING(CodAlbaran,1,2)='" & Replace(Empresa, "'", "''") & "' ")
        If Numero.Length > 0 Then
            SQL.Append(" And NumeroProveedor Like '%")
            SQL.Append(Replace(Numero, "'", "''"))
            SQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodAlbaran,3,4)='")
            SQL.Append(Replace(Ejercicio, "'", "''"))
            SQL.Append("' ")
        End If
        SQL.Append(ElreVo.BD.TablaBD_SQL.CreaSQLFechas(FEDesde, FEHasta, "FechaProveedor", "AND") & " ")
        SQL.Append(ElreVo.BD.TablaBD_SQL.CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        ' Example of the tolerance: TOTAL 100.00 with Pagado 99.995 leaves 0.005, which "SI" keeps
        ' as paid and "NO" excludes. A note with Pagado 0 never matches "PARTE".
        If Pagado = "SI" Then
            SQL.Append(" And (AlbaranesRecibidos_Cab.TOTAL-AlbaranesRecibidos_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            SQL.Append(" And (AlbaranesRecibidos_Cab.TOTAL-AlbaranesRecibidos_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            SQL.Append(" And (AlbaranesRecibidos_Cab.Pagado>0 and AlbaranesRecibidos_Cab.Pagado<AlbaranesRecibidos_Cab.TOTAL) ")
        End If
        If RealizadoPor.Length > 0 Then
            SQL.Append(" And RealizadoPor Like '%")
            SQL.Append(Replace(RealizadoPor, "'", "''"))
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
        ' Ordering by the fixed-width code sorts by company, then year, then number.
        SQL.Append(" Order by AlbaranesRecibidos_Cab.CodAlbaran ")
        Return SQL.ToString
    End Function

    ''' <summary>
    ''' Builds the next CodAlbaran for Empresa and Año, which must be 2 and 4 characters long for
    ''' the 6-character prefix filter to line up.
    ''' </summary>
    Public Function SiguienteCodigo(Empresa As String, Año As String) As String
        Dim DatAux As String
        Dim Cod As Integer
        DatAux = ""
        Dim Pres As AlbaranesRecibidos_Cab
        Pres = New AlbaranesRecibidos_Cab
        Dim SQL2 As Text.StringBuilder
        Dim IniEm As Empresas
        SQL2 = New Text.StringBuilder
        ' MAX on the zero-padded, fixed-width codes picks the highest number even when comparing
        ' as text; isNull turns "no rows" into an empty string instead of NULL.
        SQL2.Append("Select isNull(MAX(CodAlbaran),'') AS CodAlbaran from ")
        SQL2.Append(ObtenerNombreTabla)
        SQL2.Append(" Where subString(CodAlbaran,1,6)='")
        SQL2.Append(Replace(Empresa & Año, "'", "''"))
        SQL2.Append("' ")
        ' The query runs on the separate Pres instance, so the row loaded in this instance is not
        ' replaced.
        Pres.ConsultaSQL(SQL2.ToString)
        Cod = 1
        ' For the first note of a company and year, the starting number comes from the company's
        ' NumeroINI_AlbaranesPro and is used as is, without adding 1.
        If Pres.CodAlbaran.Trim.Length = 0 Then
            IniEm = New Empresas
            IniEm.BuscarPorCP(Empresa)
            Cod = Convert.ToInt32(IniEm.NumeroINI_AlbaranesPro)
            DatAux = Empresa & Año & Cod.ToString.PadLeft(6, "0"c)
        Else
            ' Example: a highest existing code of "EEAAAA000042" gives 42, then 43, producing
            ' "EEAAAA000043". PadLeft never truncates, so a number above 999999 yields a
            ' 13-character code.
            Cod = Convert.ToInt32(Pres.Numero)
            Cod = Cod + 1
            DatAux = Empresa & Año & Cod.ToString.PadLeft(6, "0"c)
        End If

        Return DatAux
    End Function

    ''' <summary>
    ''' Sets Pagado to the sum of Importe over the Pedidos_Cobros rows for this code with Cobrado=1,
    ''' and IsNull gives 0 when there are none. Example: charges of 30 (collected) and 20 (not
    ''' collected) set Pagado to 30.
    ''' </summary>
    Public Sub RecalcularCobrado(Codigo As String)
        Dim SQL As Text.StringBuilder
        SQL = New Text.StringBuilder
        SQL.Append("Update ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from Pedidos_Cobros Where CodAlbaran='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' And Cobrado=1) Where CodAlbaran='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' ")
        EjecutarSQL(SQL.ToString)
    End Sub

    ''' <summary>
    ''' Moves stock for every line of a note in the header's Almacen: "E" adds and "S" removes each
    ''' line's Cantidad, and any other E_S walks the lines without changing stock.
    ''' </summary>
    Public Shared Sub ProcesarExistencias(Codigo As String, Almacen As String, E_S As Char)
        Dim Alb As New AlbaranesRecibidos_Cab
        Dim AlbL As New AlbaranesRecibidos_Lin
        Dim ExistAlm As Almacenes_Existencias
        ' Nothing happens unless both the header and at least one line are found for Codigo.
        If Alb.BuscarPorCP(Codigo) = True AndAlso AlbL.BuscarPorCP(Codigo) = True Then
            ExistAlm = New Almacenes_Existencias
            Do While AlbL.EOF = False
                ' Lines with a blank CodProdServ produce no stock movement.
                If AlbL.CodProdServ.Trim.Length > 0 Then
                    If E_S = "E"c Then
                        ExistAlm.AñadirExistencias(Alb.Almacen, AlbL.CodProdServ, AlbL.Cantidad, "")
                    ElseIf E_S = "S"c Then
                        ExistAlm.EliminarExistencias(Alb.Almacen, AlbL.CodProdServ, AlbL.Cantidad, "")
                    End If
                End If
                ' The advance runs on every pass, including skipped lines, so the loop reaches
                ' EOF.
                AlbL.MoverSiguiente()
            Loop
        End If
    End Sub

End Class
End Namespace
