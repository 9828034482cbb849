' Maps one row of the Tickets_Cab header table onto typed properties and adds the queries that
' list, number and settle those tickets. Every field property reads and writes through the
' inherited Campo accessor. Empresa, Año and Numero are cut from fixed positions of CodTicket: two
' company characters, four year characters, one series character, then a five-digit number. The
' three shared SQL_Listado functions only build SELECT text joined to Clientes for callers to run.
' SiguienteCodigo produces the next CodTicket, RecalcularCobrado rewrites Pagado from
' Tickets_Cobros, and ProcesarExistencias walks the Tickets_Lin rows of a ticket to move warehouse
' stock.
Namespace Tablas

Public Class Tickets_Cab
    Inherits ElreVo.BD.TablaBD_SQL

    Sub New()
        ' Binds this instance to the Tickets_Cab table over the connection taken from
        ' FuncionesBD.ConexionSQL.
        MyBase.New("Tickets_Cab", ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub

#Region "PROPIEDADES FICHERO"

    'Campos
    Public Property CodTicket() As String
        Get
            ' CodTicket carries the layout that Empresa, Año and Numero slice. For example,
            ' company 01, year YYYY, series A and number 42 give 01YYYYA00042.
            Return CStr(Campo("CodTicket"))
        End Get
        Set(ByVal Value As String)
            Campo("CodTicket") = Value
        End Set
    End Property

    Public Property CodCliente() As String
        Get
            Return CStr(Campo("CodCliente"))
        End Get
        Set(ByVal Value As String)
            Campo("CodCliente") = Value
        End Set
    End Property

    Public Property RealizadoPor() As String
        Get
            Return CStr(Campo("RealizadoPor"))
        End Get
        Set(ByVal Value As String)
            Campo("RealizadoPor") = Value
        End Set
    End Property

    Public Property Tecnico() As String
        Get
            Return CStr(Campo("Tecnico"))
        End Get
        Set(ByVal Value As String)
            Campo("Tecnico") = Value
        End Set
    End Property

    Public Property Fecha() As Date
        Get
            Return CDate(Campo("Fecha"))
        End Get
        Set(ByVal Value As Date)
            Campo("Fecha") = Value
        End Set
    End Property

    Public Property BaseImponible() As Decimal
        Get
            Return CDec(Campo("BaseImponible"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("BaseImponible") = Value
        End Set
    End Property

    Public Property CuotaIVA() As Decimal
        Get
            Return CDec(Campo("CuotaIVA"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaIVA") = Value
        End Set
    End Property

    Public Property CuotaRE() As Decimal
        Get
            Return CDec(Campo("CuotaRE"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaRE") = Value
        End Set
    End Property

    Public Property TipoRetencion() As Double
        Get
            Return CDbl(Campo("TipoRetencion"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoRetencion") = Value
        End Set
    End Property

    Public Property Retencion() As Decimal
        Get
            Return CDec(Campo("Retencion"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Retencion") = Value
        End Set
    End Property

    Public Property TOTAL() As Decimal
        Get
            Return CDec(Campo("TOTAL"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("TOTAL") = Value
        End Set
    End Property

    'Propiedades
    Public ReadOnly Property Empresa() As String
        Get
            ' Characters 0-1 of CodTicket. Like Año and Numero, this throws
            ' ArgumentOutOfRangeException when CodTicket is too short for the slice.
            Return CodTicket.Substring(0, 2)
        End Get
    End Property

    Public ReadOnly Property Año() As String
        Get
            ' Characters 2-5, the four-character year that SiguienteCodigo places right after the
            ' company.
            Return CodTicket.Substring(2, 4)
        End Get
    End Property

    Public ReadOnly Property Numero() As String
        Get
            ' Five characters from index 7, skipping the series character at index 6.
            ' SiguienteCodigo parses this with CInt, so for 01YYYYA00041 it gets 00041, which
            ' becomes 41.
            Return CodTicket.Substring(7, 5)
        End Get
    End Property

    Public Property Observaciones() As String
        Get
            Return CStr(Campo("Observaciones"))
        End Get
        Set(ByVal Value As String)
            Campo("Observaciones") = Value
        End Set
    End Property

    Public Property Pagado() As Decimal
        Get
            Return CDec(Campo("Pagado"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Pagado") = Value
        End Set
    End Property

    Public Property Almacen() As String
        Get
            Return CStr(Campo("Almacen"))
        End Get
        Set(ByVal Value As String)
            Campo("Almacen") = Value
        End Set
    End Property

    Public Property Insertado_NumDoc() As String
        Get
            Return CStr(Campo("Insertado_NumDoc"))
        End Get
        Set(ByVal Value As String)
            Campo("Insertado_NumDoc") = Value
        End Set
    End Property

    Public Property Insertado_TipoDoc() As String
        Get
            Return CStr(Campo("Insertado_TipoDoc"))
        End Get
        Set(ByVal Value As String)
            Campo("Insertado_TipoDoc") = Value
        End Set
    End Property

    Public Property Estado() As String
        Get
            ' Estado and Terminal are the only getters here that turn a database NULL into a
            ' default. A NULL Estado reads as PEDIDO, but nothing is written back to the row.
            If Not IsDBNull(Campo("Estado")) Then
                Return CStr(Campo("Estado"))
            Else
                Return "PEDIDO"
            End If
        End Get
        Set(ByVal Value As String)
            Campo("Estado") = Value
        End Set
    End Property

    Public Property CodCajaCab() As String
        Get
            Return CStr(Campo("CodCajaCab"))
        End Get
        Set(ByVal Value As String)
            Campo("CodCajaCab") = Value
        End Set
    End Property

    Public Property Terminal() As Integer
        Get
            ' A NULL Terminal reads as 0.
            If Not IsDBNull(Campo("Terminal")) Then
                Return CInt(Campo("Terminal"))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("Terminal") = Value
        End Set
    End Property

#End Region

#Region "SQL Tabla"

    '-----------------------------------------------------------------------------------------------
    'Listado
    '-----------------------------------------------------------------------------------------------
    Public Shared Function SQL_Listado(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Estado As String, ByVal Empresa As String) As String
        '-----------------------------------------------------------------------------------------------
        Dim SQL As New Text.StringBuilder

        ' SQL SUBSTRING counts from 1, so this Numero column is the series character plus the five
        ' digits, e.g. A00042. That is one character wider than the Numero property.
        SQL.Append("SELECT CodTicket,SUBSTRING(CodTicket,7,6) AS Numero,Tickets_Cab.Fecha,Tickets_Cab.RealizadoPor,Clientes.DNI,(Clientes.RazonSocial+' '+Clientes.Nombre+' '+Clientes.Apellidos) as Cliente,Clientes.TelefonoFijo, ")
        SQL.Append("Clientes.TelefonoMovil,")
        ' The linked document is shown as number/year, built from characters 7-12 and 3-6 of
        ' Insertado_NumDoc, so that value is read with the same layout as CodTicket.
        SQL.Append("Tickets_Cab.TOTAL,Tickets_Cab.Insertado_TipoDoc as InsertadoEn,(SUBSTRING(Insertado_NumDoc,7,6)+'/'+SUBSTRING(Insertado_NumDoc,3,4)) as Insertado_NumDoc ")
        SQL.Append(" from Tickets_Cab, Clientes ")
        SQL.Append(" where Clientes.CodCliente=Tickets_Cab.CodCliente  ")
        ' The company filter is always applied, and every other string filter is skipped when
        ' empty. Each string parameter is tested with .Length, so none may be Nothing.
        SQL.Append(" And SUBSTRING(Tickets_Cab.CodTicket,1,2)='" & Replace(Empresa, "'", "''") & "' ")
        If Estado.Length > 0 Then
            SQL.Append(" And Tickets_Cab.Estado='")
            SQL.Append(Replace(Estado, "'", "''"))
            SQL.Append("' ")
        End If
        If Numero.Length > 0 Then
            ' LIKE '%value' has no trailing wildcard, so it matches numbers that end with the
            ' text. For example, 42 matches A00042 and A00142 but not A00420.
            SQL.Append(" And SUBSTRING(CodTicket,7,6) Like '%")
            SQL.Append(Replace(Numero, "'", "''"))
            SQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodTicket,3,4)='")
            SQL.Append(Replace(Ejercicio, "'", "''"))
            SQL.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            SQL.Append(" And Tickets_Cab.Tecnico='")
            SQL.Append(Replace(TecnicoInst, "'", "''"))
            SQL.Append("' ")
        End If
        ' The date range and the Confirmado condition come from the shared helpers CreaSQLFechas
        ' and CreaSQL_SINO, each given its own connector text.
        SQL.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        SQL.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        ' SI allows up to 0.01 still owed; NO needs more than 0.01 owed. PARTE needs something paid
        ' and less than TOTAL. Any other value adds no payment filter.
        If Pagado = "SI" Then
            ' Example: TOTAL 100.00 with Pagado 99.995 leaves 0.005 owed, so the ticket counts as
            ' paid. With Pagado 99.98, 0.02 is owed and it counts as unpaid.
            SQL.Append(" And (Tickets_Cab.TOTAL-Tickets_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            SQL.Append(" And (Tickets_Cab.TOTAL-Tickets_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            ' A ticket with Pagado 0, with Pagado equal to TOTAL, or with Pagado above TOTAL fails
            ' this test.
            SQL.Append(" And (Tickets_Cab.Pagado>0 and Tickets_Cab.Pagado<Tickets_Cab.TOTAL) ")
        End If
        If RealizadoPor.Length > 0 Then
            ' This is a suffix match, the same as the Numero filter.
            SQL.Append(" And RealizadoPor Like '%")
            SQL.Append(Replace(RealizadoPor, "'", "''"))
            SQL.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            SQL.Append(" And Clientes.TipoCliente='")
            SQL.Append(Replace(TipoCLiente, "'", "''"))
            SQL.Append("' ")
        End If
        'Si nos mandan el cliente, se calcula con él. Sino se calcula con la consulta del Cliente.
        If CodCliente.Length > 0 Then
            SQL.Append(" And Clientes.CodCliente='")
            SQL.Append(Replace(CodCliente, "'", "''"))
            SQL.Append("' ")
        Else
            If SQLCLiente.Length > 0 Then
                SQL.Append(" And Clientes.CodCliente IN(")
                ' SQLCLiente goes in exactly as given, so it must already be SQL that yields
                ' CodCliente values, either a list or a subquery.
                SQL.Append(SQLCLiente)
                SQL.Append(") ")
            End If
        End If

        Return SQL.ToString

    End Function

    '-----------------------------------------------------------------------------------------------
    'Listado SELECCION
    '-----------------------------------------------------------------------------------------------
    Public Shared Function SQL_Listado_Seleccion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Empresa As String) As String
        '-----------------------------------------------------------------------------------------------
        Dim SQL As New Text.StringBuilder

        ' Uses the same filters as SQL_Listado except that there is no Estado condition. The
        ' columns swap contact data for CIF and the base, IVA and total amounts.
        SQL.Append("SELECT CodTicket,SUBSTRING(CodTicket,7,6) AS Numero,Tickets_Cab.Fecha,Tickets_Cab.RealizadoPor,Clientes.CIF,Clientes.RazonSocial as Cliente, ")
        SQL.Append("")
        SQL.Append("Tickets_Cab.BaseImponible,Tickets_Cab.CuotaIVA,Tickets_Cab.TOTAL ")
        SQL.Append(" from Tickets_Cab, Clientes ")
        SQL.Append(" where Clientes.CodCliente=Tickets_Cab.CodCliente  ")
        SQL.Append(" And SUBSTRING(CodTicket,1,2)='" & Replace(Empresa, "'", "''") & "' ")
        If Numero.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodTicket,7,6) Like '%")
            SQL.Append(Replace(Numero, "'", "''"))
            SQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodTicket,3,4)='")
            SQL.Append(Replace(Ejercicio, "'", "''"))
            SQL.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            SQL.Append(" And Tickets_Cab.Tecnico='")
            SQL.Append(Replace(TecnicoInst, "'", "''"))
            SQL.Append("' ")
        End If
        SQL.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        SQL.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        If Pagado = "SI" Then
            SQL.Append(" And (Tickets_Cab.TOTAL-Tickets_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            SQL.Append(" And (Tickets_Cab.TOTAL-Tickets_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            SQL.Append(" And (Tickets_Cab.Pagado>0 and Tickets_Cab.Pagado<Tickets_Cab.TOTAL) ")
        End If
        If RealizadoPor.Length > 0 Then
            SQL.Append(" And RealizadoPor Like '%")
            SQL.Append(Replace(RealizadoPor, "'", "''"))
            SQL.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            SQL.Append(" And Clientes.TipoCliente='")
            SQL.Append(Replace(TipoCLiente, "'", "''"))
            SQL.Append("' ")
        End If
        'Si nos mandan el cliente, se calcula con él. Sino se calcula con la consulta del Cliente.
        If CodCliente.Length > 0 Then
            SQL.Append(" And Clientes.CodCliente='")
            SQL.Append(Replace(CodCliente, "'", "''"))
            SQL.Append("' ")
        Else
            If SQLCLiente.Length > 0 Then
                SQL.Append(" And Clientes.CodCliente IN(")
                SQL.Append(SQLCLiente)
                SQL.Append(") ")
            End If
        End If

        Return SQL.ToString


    End Function

    '-----------------------------------------------------------------------------------------------
    'Listado POS
    '-----------------------------------------------------------------------------------------------
    Public Shared Function SQL_Listado_Gestion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Empresa As String, ByVal Estado As String, ByVal Serie As String, ByVal EnEspera As Boolean, ByVal CodCajaCab As String) As String
        '-----------------------------------------------------------------------------------------------
        Dim SQL As New Text.StringBuilder

        ' Fecha is selected twice, with the second copy aliased Hora. Pendiente, the amount still
        ' owed, is computed in the query as TOTAL minus Pagado.
        SQL.Append("SELECT CodTicket,SUBSTRING(CodTicket,7,6) AS Numero,Tickets_Cab.Fecha,Tickets_Cab.Fecha as Hora,Tickets_Cab.RealizadoPor,Clientes.RazonSocial as Cliente, ")
        SQL.Append("Tickets_Cab.TOTAL,Tickets_Cab.Pagado,(Tickets_Cab.Total-Tickets_Cab.Pagado) as Pendiente ")
        SQL.Append(" from Tickets_Cab, Clientes ")
        SQL.Append(" where Clientes.CodCliente=Tickets_Cab.CodCliente  ")
        SQL.Append(" And SUBSTRING(CodTicket,1,2)='" & Replace(Empresa, "'", "''") & "' ")
        ' Only this listing can be narrowed to one CodCajaCab.
        If CodCajaCab.Length > 0 Then
            SQL.Append(" And CodCajaCab='")
            SQL.Append(Replace(CodCajaCab, "'", "''"))
            SQL.Append("' ")
        End If
        If Numero.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodTicket,7,6) Like '%")
            SQL.Append(Replace(Numero, "'", "''"))
            SQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodTicket,3,4)='")
            SQL.Append(Replace(Ejercicio, "'", "''"))
            SQL.Append("' ")
        End If
        ' Series E is kept apart. With EnEspera False it is excluded, and Serie, if given, narrows
        ' to one other series. With EnEspera True only E rows return and Serie is ignored. Passing
        ' Serie E with EnEspera False returns no rows, because the two conditions contradict.
        If EnEspera = False Then
            SQL.Append(" And SUBSTRING(CodTicket,7,1)<>'E' ")
            If Serie.Length > 0 Then
                SQL.Append(" And SUBSTRING(CodTicket,7,1)='")
                SQL.Append(Replace(Serie, "'", "''"))
                SQL.Append("' ")
            End If
        Else
            SQL.Append(" And SUBSTRING(CodTicket,7,1)='")
            SQL.Append("E")
            SQL.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            SQL.Append(" And Tickets_Cab.Tecnico='")
            SQL.Append(Replace(TecnicoInst, "'", "''"))
            SQL.Append("' ")
        End If
        If Estado.Length > 0 Then
            SQL.Append(" And Tickets_Cab.Estado='")
            SQL.Append(Replace(Estado, "'", "''"))
            SQL.Append("' ")
        End If
        SQL.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        ' Same payment filter and thresholds as in SQL_Listado.
        If Pagado = "SI" Then
            SQL.Append(" And (Tickets_Cab.TOTAL-Tickets_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            SQL.Append(" And (Tickets_Cab.TOTAL-Tickets_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            SQL.Append(" And (Tickets_Cab.Pagado>0 and Tickets_Cab.Pagado<Tickets_Cab.TOTAL) ")
        End If
        If RealizadoPor.Length > 0 Then
            SQL.Append(" And RealizadoPor Like '%")
            SQL.Append(Replace(RealizadoPor, "'", "''"))
            SQL.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            SQL.Append(" And Clientes.TipoCliente='")
            SQL.Append(Replace(TipoCLiente, "'", "''"))
            SQL.Append("' ")
        End If
        'Si nos mandan el cliente, se calcula con él. Sino se calcula con la consulta del Cliente.
        If CodCliente.Length > 0 Then
            SQL.Append(" And Clientes.CodCliente='")
            SQL.Append(Replace(CodCliente, "'", "''"))
            SQL.Append("' ")
        Else
            If SQLCLiente.Length > 0 Then
                SQL.Append(" And Clientes.CodCliente IN(")
                SQL.Append(SQLCLiente)
                SQL.Append(") ")
            End If
        End If
        ' Sorting by the whole code orders the rows by company, year, series and then number.
        SQL.Append(" Order by Tickets_Cab.CodTicket ")

        Return SQL.ToString


    End Function

#End Region

#Region "Funciones Públicas"

    '-----------------------------------------------------------------------------------------------
    'SiguienteCodigo
    '-----------------------------------------------------------------------------------------------
    Public Function SiguienteCodigo(ByVal Empresa As String, ByVal Año As String, ByVal Serie As String) As String
        '-----------------------------------------------------------------------------------------------
        Dim CodAux As String = "", Tabla As New Tickets_Cab, Ultimo As Integer
        Dim SQL As New Text.StringBuilder

        ' MAX compares strings, but the number is zero-padded to a fixed width, so within one
        ' prefix the highest string is the highest number. isNull turns the no-match NULL into an
        ' empty string.
        SQL.Append("Select isNull(MAX(CodTicket),'') AS CodTicket from ")
        SQL.Append(ObtenerNombreTabla)
        ' Empresa, Año and Serie together must be exactly seven characters to line up with
        ' SUBSTRING(CodTicket,1,7).
        SQL.Append(" Where subString(CodTicket,1,7)='")
        SQL.Append(Replace(Empresa & Año & Serie, "'", "''"))
        SQL.Append("' ")
        ' The query runs on a separate Tickets_Cab, whose CodTicket and Numero properties then
        ' read the MAX result.
        Tabla.ConsultaSQL(SQL.ToString)
        Ultimo = 1
        ' When no ticket exists yet for this prefix, the start number comes from the company's
        ' NumeroINI_FacturasEmi and is used as it is, not incremented.
        If Tabla.CodTicket.Trim.Length = 0 Then 'Es el primero
            Dim objEmpr As New Empresas
            objEmpr.BuscarPorCP(Empresa)
            Ultimo = CInt(objEmpr.NumeroINI_FacturasEmi)
            CodAux = Empresa & Año & Serie & Ultimo.ToString.PadLeft(5, "0"c)
        Else
            ' Example: a highest code ending in 00041 makes Ultimo 42, so the new code ends 00042.
            ' Above 99999, PadLeft adds no zeros and cuts nothing, so the code grows past twelve
            ' characters.
            Ultimo = CInt(Tabla.Numero)
            Ultimo = Ultimo + 1
            CodAux = Empresa & Año & Serie & Ultimo.ToString.PadLeft(5, "0"c)
        End If

        Return CodAux

    End Function

    '-----------------------------------------------------------------------------------------------
    'Recalcular Pagado
    '-----------------------------------------------------------------------------------------------
    Public Sub RecalcularCobrado(ByVal Codigo As String)
        '-----------------------------------------------------------------------------------------------
        Dim SQL As New Text.StringBuilder

        SQL.Append("Update ")
        SQL.Append(ObtenerNombreTabla)
        ' Pagado becomes the sum of Importe over this ticket's Tickets_Cobros rows with Cobrado=1,
        ' or 0 when there are none. Rows not marked as collected are not counted.
        SQL.Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from Tickets_Cobros Where CodTicket='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' And Cobrado=1) Where CodTicket='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' ")
        EjecutarSQL(SQL.ToString)

        'Para actualizar el Cobrado del documento enlazado (si esta enlazado)   
        Dim aFactu As New Tickets_Cab
        ' The row is reloaded after the UPDATE. If it is linked to another document (both
        ' Insertado fields non-empty), Pagado is set to TOTAL, replacing the sum just written. The
        ' edit is opened with ModificarRegistro before the assignment and committed with
        ' GuardarModificaciones.
        If aFactu.BuscarPorCP(Codigo) Then
            If aFactu.Insertado_NumDoc.Length > 0 And aFactu.Insertado_TipoDoc.Length > 0 Then
                aFactu.ModificarRegistro()
                aFactu.Pagado = aFactu.TOTAL
                aFactu.GuardarModificaciones()
            End If
        End If


    End Sub

    '-----------------------------------------------------------------------------------------------
    'TotalIngresos
    '-----------------------------------------------------------------------------------------------
    Public Function TotalIngresos(ByVal Mes As Integer, ByVal Año As Integer) As Decimal
        '-----------------------------------------------------------------------------------------------
        Dim SQL As New Text.StringBuilder

        SQL.Append("Select IsNull(Sum(TOTAL),0) from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where Month(Fecha)=")
        SQL.Append(Mes.ToString)
        SQL.Append(" And Year(fecha)=")
        SQL.Append(Año.ToString)
        ' Only tickets not linked to another document are summed. In SQL a NULL Insertado_NumDoc
        ' does not equal '', so those rows are left out too.
        SQL.Append(" And Insertado_NumDoc=''")


        ConsultaSQL(SQL.ToString)

        ' IsNull makes the sum 0 when nothing matches, so column 0 always holds a number. Month
        ' and year come from integers and need no quoting.
        Return CDec(Campo(0))

    End Function

#End Region

#Region "Funciones Shared"

    '-----------------------------------------------------------------------------------------------
    'ProcesarExistencias
    '-----------------------------------------------------------------------------------------------
    Public Shared Sub ProcesarExistencias(ByVal Codigo As String, ByVal Almacen As String, ByVal E_S As Char)
        '-----------------------------------------------------------------------------------------------
        Dim Cab As New Tickets_Cab, Lin As New Tickets_Lin

        ' Nothing happens unless both the header and its lines are found for Codigo. Stock always
        ' moves in the header's Almacen.
        If Cab.BuscarPorCP(Codigo) Then
            If Lin.BuscarPorCP(Codigo) Then

                Dim ObjAE As New Almacenes_Existencias

                Do Until Lin.EOF

                    'Solo contabiliza las existencias de los que no tienen vinculado un documento en el INSERTADO_NUMDOC
                    'Significa que el documento no se ha pasado a Opciones de gestión.
                    'Cuando esté pasado, el documento se vinculará a este para no volver a afectar en existencias.
                    If Lin.Insertado_NumDoc.Length = 0 Then

                        ' Lines whose product code is blank after Trim never move stock. E_S 'E'
                        ' adds the line's Cantidad and 'S' removes it. Any other character leaves
                        ' stock unchanged.
                        If Lin.CodProdServ.Trim.Length > 0 Then
                            If E_S = "E"c Then
                                ObjAE.AñadirExistencias(Cab.Almacen, Lin.CodProdServ, Lin.Cantidad, "")
                            ElseIf E_S = "S"c Then
                                ObjAE.EliminarExistencias(Cab.Almacen, Lin.CodProdServ, Lin.Cantidad, "")
                            End If
                        End If

                    End If


                    ' Advancing on every pass, including skipped lines, is what lets the EOF test
                    ' end the loop.
                    Lin.MoverSiguiente()

                Loop

            End If

        End If

    End Sub

#End Region

End Class
End Namespace
