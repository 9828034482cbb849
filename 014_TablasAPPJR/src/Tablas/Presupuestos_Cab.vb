Imports System.Text
Imports ElreVo.BD

Namespace Tablas

    ''' <summary>
    ''' Wraps Presupuestos_Cab. CodPresupuesto packs a 2-character company, a 4-character year and a
    ''' zero-padded 6-digit number. Empresa, Año and Numero slice that layout, the SQL builders
    ''' filter on the same positions with 1-based SUBSTRING, and SiguienteCodigo produces the next
    ''' code in it.
    ''' </summary>
    Public Class Presupuestos_Cab
        Inherits TablaBD_SQL

        Public Sub New()
            MyBase.New("Presupuestos_Cab", ConexionSQL)
        End Sub

        Public Property CodPresupuesto() As String
            Get
                ' Most getters convert Campo straight to the property type without a DBNull check;
                ' only ParteReferencia has a fallback, and the two hour columns have Hay...
                ' companions.
                Return Me.Campo("CodPresupuesto")
            End Get
            Set(ByVal Value As String)
                Me.Campo("CodPresupuesto") = Value
            End Set
        End Property

        Public Property CodCliente() As String
            Get
                Return Me.Campo("CodCliente")
            End Get
            Set(ByVal Value As String)
                Me.Campo("CodCliente") = Value
            End Set
        End Property

        Public Property RealizadoPor() As String
            Get
                Return Me.Campo("RealizadoPor")
            End Get
            Set(ByVal Value As String)
                Me.Campo("RealizadoPor") = Value
            End Set
        End Property

        Public Property Tecnico() As String
            Get
                Return Me.Campo("Tecnico")
            End Get
            Set(ByVal Value As String)
                Me.Campo("Tecnico") = Value
            End Set
        End Property

        Public Property Fecha() As Date
            Get
                Return Me.Campo("Fecha")
            End Get
            Set(ByVal Value As Date)
                Me.Campo("Fecha") = Value
            End Set
        End Property

        Public Property HoraEntrada() As Date
            Get
                ' HoraEntrada may be null; read HayHoraEntrada first, because converting DBNull to
                ' Date fails.
                Return Me.Campo("HoraEntrada")
            End Get
            Set(ByVal Value As Date)
                Me.Campo("HoraEntrada") = Value
            End Set
        End Property

        Public ReadOnly Property HayHoraEntrada() As Boolean
            Get
                ' True when the HoraEntrada column holds a value rather than DBNull.
                Return Not Convert.IsDBNull(Me.Campo("HoraEntrada"))
            End Get
        End Property

        Public Property HoraSalida() As Date
            Get
                ' The same rule applies as for HoraEntrada: check HayHoraHoraSalida before
                ' reading.
                Return Me.Campo("HoraSalida")
            End Get
            Set(ByVal Value As Date)
                Me.Campo("HoraSalida") = Value
            End Set
        End Property

        Public ReadOnly Property HayHoraHoraSalida() As Boolean
            Get
                Return Not Convert.IsDBNull(Me.Campo("HoraSalida"))
            End Get
        End Property

        Public Property TotalHoras() As Double
            Get
                Return Me.Campo("TotalHoras")
            End Get
            Set(ByVal Value As Double)
                Me.Campo("TotalHoras") = Value
            End Set
        End Property

        Public Property TrabajosRealizados() As String
            Get
                Return Me.Campo("TrabajosRealizados")
            End Get
            Set(ByVal Value As String)
                Me.Campo("TrabajosRealizados") = Value
            End Set
        End Property

        Public Property ParteReferencia() As String
            Get
                ' A null ParteReferencia reads as "", so formatting it never fails.
                If Not Convert.IsDBNull(Me.Campo("ParteReferencia")) Then
                    Return Me.Campo("ParteReferencia")
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                Me.Campo("ParteReferencia") = Value
            End Set
        End Property

        Public Property BaseImponible() As Decimal
            Get
                Return Me.Campo("BaseImponible")
            End Get
            Set(ByVal Value As Decimal)
                Me.Campo("BaseImponible") = Value
            End Set
        End Property

        Public Property CuotaIVA() As Decimal
            Get
                Return Me.Campo("CuotaIVA")
            End Get
            Set(ByVal Value As Decimal)
                Me.Campo("CuotaIVA") = Value
            End Set
        End Property

        Public Property CuotaRE() As Decimal
            Get
                Return Me.Campo("CuotaRE")
            End Get
            Set(ByVal Value As Decimal)
                Me.Campo("CuotaRE") = Value
            End Set
        End Property

        Public Property TipoRetencion() As Double
            Get
                Return Me.Campo("TipoRetencion")
            End Get
            Set(ByVal Value As Double)
                Me.Campo("TipoRetencion") = Value
            End Set
        End Property

        Public Property Retencion() As Decimal
            Get
                Return Me.Campo("Retencion")
            End Get
            Set(ByVal Value As Decimal)
                Me.Campo("Retencion") = Value
            End Set
        End Property

        Public Property TOTAL() As Decimal
            Get
                Return Me.Campo("TOTAL")
            End Get
            Set(ByVal Value As Decimal)
                Me.Campo("TOTAL") = Value
            End Set
        End Property

        Public ReadOnly Property Empresa() As String
            Get
                ' Needs a CodPresupuesto of at least 2 characters, because .NET Substring throws
                ' when the range passes the end. With the number part "000042", the code is "01"
                ' plus four year characters plus "000042", and this returns "01".
                Return CodPresupuesto.Substring(0, 2)
            End Get
        End Property

        Public ReadOnly Property Año() As String
            Get
                ' Characters 3 to 6 of the code, the same span that SUBSTRING(CodPresupuesto,3,4)
                ' filters on in the SQL builders.
                Return CodPresupuesto.Substring(2, 4)
            End Get
        End Property

        Public ReadOnly Property Numero() As String
            Get
                ' The last six characters (positions 7 to 12), e.g. "000042"; a code shorter than
                ' 12 characters throws here.
                Return CodPresupuesto.Substring(6, 6)
            End Get
        End Property

        Public Property Observaciones() As String
            Get
                Return Me.Campo("Observaciones")
            End Get
            Set(ByVal Value As String)
                Me.Campo("Observaciones") = Value
            End Set
        End Property

        Public Property Garantia() As Boolean
            Get
                Return Me.Campo("Garantia")
            End Get
            Set(ByVal Value As Boolean)
                Me.Campo("Garantia") = Value
            End Set
        End Property

        Public Property Pagado() As Decimal
            Get
                Return Me.Campo("Pagado")
            End Get
            Set(ByVal Value As Decimal)
                Me.Campo("Pagado") = Value
            End Set
        End Property

        Public Property Almacen() As String
            Get
                Return Me.Campo("Almacen")
            End Get
            Set(ByVal Value As String)
                Me.Campo("Almacen") = Value
            End Set
        End Property

        Public Property Confirmado() As Boolean
            Get
                Return Me.Campo("Confirmado")
            End Get
            Set(ByVal Value As Boolean)
                Me.Campo("Confirmado") = Value
            End Set
        End Property

        Public Property Insertado_NumDoc() As String
            Get
                Return Me.Campo("Insertado_NumDoc")
            End Get
            Set(ByVal Value As String)
                Me.Campo("Insertado_NumDoc") = Value
            End Set
        End Property

        Public Property Insertado_TipoDoc() As String
            Get
                Return Me.Campo("Insertado_TipoDoc")
            End Get
            Set(ByVal Value As String)
                Me.Campo("Insertado_TipoDoc") = Value
            End Set
        End Property

        ''' <summary>
        ''' Builds the main budget list joined to Clientes. The fixed WHERE holds the join, and each
        ''' filter is appended as " And ..." only when its argument is non-empty, so empty strings
        ''' mean "no filter". There is no ORDER BY, so row order is up to the database.
        ''' </summary>
        Public Shared Function SQL_Listado(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, _
                                    ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, _
                                    ByVal TipoCLiente As String, ByVal RealizadoPor As String) As String
            Dim SQL As String

            Dim B As New StringBuilder
            B.Append("SELECT CodPresupuesto,SUBSTRING(CodPresupuesto,1,2) AS Empresa,SUBSTRING(CodPresupuesto,7,6) AS Numero,Presupuestos_Cab.Fecha,Presupuestos_Cab.RealizadoPor,Clientes.CIF,Clientes.RazonSocial as Cliente,Clientes.TelefonoFijo, ")
            B.Append("Clientes.TelefonoMovil,")
            ' Insertado_NumDoc is shown as number/year using the same code layout, e.g. a document
            ' number part "000042" becomes "000042/" followed by its year.
            B.Append("Presupuestos_Cab.BaseImponible,Presupuestos_Cab.CuotaIVA,Presupuestos_Cab.TOTAL,Presupuestos_Cab.Confirmado,Presupuestos_Cab.Insertado_TipoDoc as InsertadoEn,(SUBSTRING(Insertado_NumDoc,7,6)+'/'+SUBSTRING(Insertado_NumDoc,3,4)) as Insertado_NumDoc ")

            ' The comma join with its condition in WHERE acts as an inner join, so budgets whose
            ' CodCliente has no Clientes row are not listed.
            B.Append(" from Presupuestos_Cab, Clientes ")
            B.Append(" where Clientes.CodCliente=Presupuestos_Cab.CodCliente  ")
            If Numero.Length > 0 Then
                ' Only a leading wildcard is used, so this matches numbers ending in the text:
                ' "42" matches "000042" and "000142" but not "000420".
                B.Append(" And SUBSTRING(CodPresupuesto,7,6) Like '%")
                ' Doubling single quotes keeps the value inside the SQL string literal.
                B.Append(Numero.Replace("'", "''"))
                B.Append("' ")
            End If
            If Ejercicio.Length > 0 Then
                B.Append(" And SUBSTRING(CodPresupuesto,3,4)='")
                B.Append(Ejercicio.Replace("'", "''"))
                B.Append("' ")
            End If
            If TecnicoInst.Length > 0 Then
                B.Append(" And Presupuestos_Cab.Tecnico='")
                B.Append(TecnicoInst.Replace("'", "''"))
                B.Append("' ")
            End If

            ' The date range and the Confirmado filter come from TablaBD_SQL helpers; the added
            ' space keeps the next clause separated from the date clause.
            B.Append(TablaBD_SQL.CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
            B.Append(TablaBD_SQL.CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
            If RealizadoPor.Length > 0 Then
                ' Like Numero, this matches RealizadoPor values that end with the given text.
                B.Append(" And RealizadoPor Like '%")
                B.Append(RealizadoPor.Replace("'", "''"))
                B.Append("' ")
            End If

            If TipoCLiente.Length > 0 Then
                B.Append(" And Clientes.TipoCliente='")
                B.Append(TipoCLiente.Replace("'", "''"))
                B.Append("' ")
            End If
            ' A specific CodCliente takes precedence; SQLCLiente is used only when CodCliente is
            ' empty.
            If CodCliente.Length > 0 Then
                B.Append(" And Clientes.CodCliente='")
                B.Append(CodCliente.Replace("'", "''"))
                B.Append("' ")
            Else
                If SQLCLiente.Length > 0 Then
                    B.Append(" And Clientes.CodCliente IN(")
                    ' Inserted verbatim inside IN(...) with no quoting or escaping, so it must
                    ' already be a valid SQL list or subquery of client codes.
                    B.Append(SQLCLiente)
                    B.Append(") ")
                End If
            End If


            SQL = B.ToString
            Return SQL
        End Function

        ''' <summary>
        ''' A variant of SQL_Listado with the same filters and precedence rules. It adds the
        ''' reference, the DNI and the full client name, drops the confirmation and insertion
        ''' columns, and sorts the result.
        ''' </summary>
        Public Shared Function SQL_Listado_Gestion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, _
                                    ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, _
                                    ByVal TipoCLiente As String, ByVal RealizadoPor As String) As String
            Dim SQL As String

            Dim B As New StringBuilder
            ' In SQL Server, + with any NULL part yields NULL under default settings, so Cliente
            ' is NULL when any of the three name columns is null.
            B.Append("SELECT CodPresupuesto,SUBSTRING(CodPresupuesto,1,2) AS Empresa,SUBSTRING(CodPresupuesto,7,6) AS Numero,Presupuestos_Cab.Fecha,Presupuestos_Cab.RealizadoPor,Presupuestos_Cab.ParteReferencia as Referencia,Clientes.DNI,(Clientes.RazonSocial+' '+Clientes.Nombre+' '+Clientes.Apellidos) as Cliente,Clientes.TelefonoFijo, ")
            B.Append("Clientes.TelefonoMovil,")
            B.Append("Presupuestos_Cab.BaseImponible,Presupuestos_Cab.CuotaIVA,Presupuestos_Cab.TOTAL ")

            B.Append(" from Presupuestos_Cab, Clientes ")
            B.Append(" where Clientes.CodCliente=Presupuestos_Cab.CodCliente  ")
            If Numero.Length > 0 Then
                B.Append(" And SUBSTRING(CodPresupuesto,7,6) Like '%")
                B.Append(Numero.Replace("'", "''"))
                B.Append("' ")
            End If
            If Ejercicio.Length > 0 Then
                B.Append(" And SUBSTRING(CodPresupuesto,3,4)='")
                B.Append(Ejercicio.Replace("'", "''"))
                B.Append("' ")
            End If
            If TecnicoInst.Length > 0 Then
                B.Append(" And Presupuestos_Cab.Tecnico='")
                B.Append(TecnicoInst.Replace("'", "''"))
                B.Append("' ")
            End If

            B.Append(TablaBD_SQL.CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
            B.Append(TablaBD_SQL.CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
            If RealizadoPor.Length > 0 Then
                B.Append(" And RealizadoPor Like '%")
                B.Append(RealizadoPor.Replace("'", "''"))
                B.Append("' ")
            End If
            If TipoCLiente.Length > 0 Then
                B.Append(" And Clientes.TipoCliente='")
                B.Append(TipoCLiente.Replace("'", "''"))
                B.Append("' ")
            End If
            If CodCliente.Length > 0 Then
                B.Append(" And Clientes.CodCliente='")
                B.Append(CodCliente.Replace("'", "''"))
                B.Append("' ")
            Else
                If SQLCLiente.Length > 0 Then
                    B.Append(" And Clientes.CodCliente IN(")
                    B.Append(SQLCLiente)
                    B.Append(") ")
                End If
            End If

            ' Because of the fixed code layout, ordering by CodPresupuesto sorts by company, then
            ' year, then number.
            B.Append(" Order by Presupuestos_Cab.CodPresupuesto ")

            SQL = B.ToString
            Return SQL
        End Function

        ''' <summary>
        ''' A lighter variant with the same filters, returning only identification, client and
        ''' amount columns, unordered.
        ''' </summary>
        Public Shared Function SQL_Listado_Seleccion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, _
                            ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, _
                            ByVal TipoCLiente As String, ByVal RealizadoPor As String) As String
            Dim SQL As String

            Dim B As New StringBuilder
            B.Append("SELECT CodPresupuesto,SUBSTRING(CodPresupuesto,1,2) AS Empresa,SUBSTRING(CodPresupuesto,7,6) AS Numero,Presupuestos_Cab.Fecha,Clientes.DNI,Clientes.RazonSocial as Cliente, ")
            B.Append("")
            B.Append("Presupuestos_Cab.BaseImponible,Presupuestos_Cab.CuotaIVA,Presupuestos_Cab.TOTAL ")

            B.Append(" from Presupuestos_Cab, Clientes ")
            B.Append(" where Clientes.CodCliente=Presupuestos_Cab.CodCliente  ")
            If Numero.Length > 0 Then
                B.Append(" And SUBSTRING(CodPresupuesto,7,6) Like '%")
                B.Append(Numero.Replace("'", "''"))
                B.Append("' ")
            End If
            If Ejercicio.Length > 0 Then
                B.Append(" And SUBSTRING(CodPresupuesto,3,4)='")
                B.Append(Ejercicio.Replace("'", "''"))
                B.Append("' ")
            End If
            If TecnicoInst.Length > 0 Then
                B.Append(" And Presupuestos_Cab.Tecnico='")
                B.Append(TecnicoInst.Replace("'", "''"))
                B.Append("' ")
            End If

            B.Append(TablaBD_SQL.CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
            B.Append(TablaBD_SQL.CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
            If RealizadoPor.Length > 0 Then
                B.Append(" And RealizadoPor Like '%")
                B.Append(RealizadoPor.Replace("'", "''"))
                B.Append("' ")
            End If
            If TipoCLiente.Length > 0 Then
                B.Append(" And Clientes.TipoCliente='")
                B.Append(TipoCLiente.Replace("'", "''"))
                B.Append("' ")
            End If
            If CodCliente.Length > 0 Then
                B.Append(" And Clientes.CodCliente='")
                B.Append(CodCliente.Replace("'", "''"))
                B.Append("' ")
            Else
                If SQLCLiente.Length > 0 Then
                    B.Append(" And Clientes.CodCliente IN(")
                    B.Append(SQLCLiente)
                    B.Append(") ")
                End If
            End If


            SQL = B.ToString
            Return SQL
        End Function

        ''' <summary>
        ''' Returns the next budget code for a company and year: one past the highest existing
        ''' number, or the company's configured starting number when none exist yet.
        ''' </summary>
        Public Function SiguienteCodigo(ByVal Empresa As String, ByVal Año As String) As String
            Dim Codigo As String = ""

            ' The query runs on a separate instance, so the row held by Me is not replaced.
            Dim PresCab As New Presupuestos_Cab
            Dim NumIni As Integer
            Dim B As New StringBuilder
            ' MAX over strings gives the highest number only because numbers are zero-padded to
            ' six digits. IsNull turns "no matches" into a single row holding "", so
            ' CodPresupuesto reads as "" instead of DBNull.
            B.Append("Select isNull(MAX(CodPresupuesto),'') AS CodPresupuesto from ")
            B.Append(Me.ObtenerNombreTabla)
            B.Append(" Where subString(CodPresupuesto,1,6)='")
            B.Append((Empresa & Año).Replace("'", "''"))
            B.Append("' ")
            PresCab.ConsultaSQL(B.ToString)

            NumIni = 1
            ' There is no budget yet for this company and year, so numbering starts from the value
            ' stored for the company in Empresas.
            If PresCab.CodPresupuesto.Trim.Length = 0 Then
                'Buscar Numero Inicial
                Dim Emp As New Empresas
                Emp.BuscarPorCP(Empresa)
                ' CInt throws if the stored starting number is not numeric.
                NumIni = CInt(Emp.NumeroINI_PresupuestosEmi)
                Codigo = Empresa & Año & NumIni.ToString.PadLeft(6, "0"c)
            Else
                ' Worked example: if the highest code ends in "000041", then NumIni becomes 41,
                ' then 42, and the code ends in "000042".
                NumIni = CInt(PresCab.Numero)
                NumIni = NumIni + 1
                Codigo = Empresa & Año & NumIni.ToString.PadLeft(6, "0"c)
            End If

            Return Codigo
        End Function


        ''' <summary>
        ''' Sets Pagado on the budget to the sum of Importe over its cobros marked Cobrado=1,
        ''' matching PartesTrabajo_Cobros.CodParte against this budget code.
        ''' </summary>
        Public Sub RecalcularCobrado(ByVal Codigo As String)
            Dim B As New StringBuilder
            B.Append("Update ")
            B.Append(Me.ObtenerNombreTabla)
            ' SUM over no rows is NULL, so IsNull makes Pagado 0 when there are no collected
            ' payments.
            B.Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from PartesTrabajo_Cobros Where CodParte='")
            B.Append(Codigo.Replace("'", "''"))
            B.Append("' And Cobrado=1) Where CodPresupuesto='")
            B.Append(Codigo.Replace("'", "''"))
            B.Append("' ")

            Me.EjecutarSQL(B.ToString)
        End Sub

        ''' <summary>
        ''' Builds the printed budget number from the Año and Numero slices. The Serie formats give
        ''' the same text as their counterparts without a series, and unlisted formats fall back to
        ''' the bare number, e.g. Serie_Numero_Año gives "000042/" followed by the year.
        ''' </summary>
        Public Function NumeroFormateado(ByVal Formato As Enums.FormatoNumeroFacturaImpresion) As String
            Select Case Formato
                Case Enums.FormatoNumeroFacturaImpresion.Año_Numero_Sep
                    Return Año & "/" & Numero
                Case Enums.FormatoNumeroFacturaImpresion.Año_Numero_SinSep
                    Return Año & Numero
                Case Enums.FormatoNumeroFacturaImpresion.Año_Serie_Numero_Sep
                    Return Año & "/" & Numero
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
        ''' Short and long forms follow the current culture; any other format falls back to the
        ''' short date.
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
