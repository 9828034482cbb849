' Maps two SQL Server tables, the albarán headers (Albaranes_Cab) and their lines (Albaranes_Lin),
' onto typed properties over the TablaBD_SQL base, and builds the SQL text for the albarán
' listings. Every property reads and writes a column through the inherited Campo indexer,
' converting with the Convert class, so a NULL column raises an error in most getters unless a
' guard property or default is shown. The header code CodAlbaran packs company (2 chars), year (4)
' and a zero-padded number (6), and the substring properties, the listing filters and
' SiguienteCodigo all depend on that layout. Text values go into SQL literals through Comillas,
' while the header also rewrites Pagado from Albaranes_Cobros and moves stock from its lines
' through Almacenes_Existencias.
Imports System.Text
Imports ElreVo.BD

Namespace Tablas

    ''' <summary>
    ''' Helper module visible only inside this assembly, shared by the SQL builders below that embed
    ''' user text in quoted literals.
    ''' </summary>
    Friend Module TextoSQL
        ' Duplica las comillas simples para usar el valor dentro de un literal SQL
        Friend Function Comillas(ByVal Valor As String) As String
            ' A missing value becomes empty text instead of failing on Replace. Example: O'Brien
            ' becomes O''Brien, which SQL reads back as O'Brien.
            If Valor Is Nothing Then Return ""
            Return Valor.Replace("'", "''")
        End Function
    End Module

    ''' <summary>
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''   T a b l a   A l b a r a n e s _ C a b
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
    ''' </summary>
    Public Class Albaranes_Cab
        Inherits TablaBD_SQL

        ''' <summary>
        ''' Binds this object to the Albaranes_Cab table over the shared connection, so Campo,
        ''' ConsultaSQL, EjecutarSQL and ObtenerNombreTabla all work against that table.
        ''' </summary>
        Sub New()
            Call MyBase.New("Albaranes_Cab", FuncionesBD.ConexionSQL)
        End Sub


        ''' <summary>
        ''' Twelve-character key: chars 1-2 company, 3-6 year, 7-12 six-digit number. Empresa, Año,
        ''' Numero, SiguienteCodigo and the SQL SUBSTRING filters all rely on this layout.
        ''' </summary>
        Public Property CodAlbaran() As String
            Get
                Return Convert.ToString(Campo("CodAlbaran"))
            End Get
            Set(ByVal Value As String)
                Campo("CodAlbaran") = Value
            End Set
        End Property


        Public Property CodCliente() As String
            Get
                Return Convert.ToString(Campo("CodCliente"))
            End Get
            Set(ByVal Value As String)
                Campo("CodCliente") = Value
            End Set
        End Property


        Public Property RealizadoPor() As String
            Get
                Return Convert.ToString(Campo("RealizadoPor"))
            End Get
            Set(ByVal Value As String)
                Campo("RealizadoPor") = Value
            End Set
        End Property


        Public Property Tecnico() As String
            Get
                Return Convert.ToString(Campo("Tecnico"))
            End Get
            Set(ByVal Value As String)
                Campo("Tecnico") = Value
            End Set
        End Property


        ''' <summary>
        ''' Convert.ToDateTime cannot convert a database NULL and throws, so a row without a date
        ''' fails here.
        ''' </summary>
        Public Property Fecha() As Date
            Get
                Return Convert.ToDateTime(Campo("Fecha"))
            End Get
            Set(ByVal Value As Date)
                Campo("Fecha") = Value
            End Set
        End Property


        Public Property HoraEntrada() As Date
            Get
                ' Throws on a NULL column; check HayHoraEntrada before reading.
                Return Convert.ToDateTime(Campo("HoraEntrada"))
            End Get
            Set(ByVal Value As Date)
                Campo("HoraEntrada") = Value
            End Set
        End Property
        ''' <summary>
        ''' Guard for HoraEntrada: true only when the column holds a value, letting callers skip the
        ''' throwing getter on open entries.
        ''' </summary>
        Public ReadOnly Property HayHoraEntrada() As Boolean
            Get
                Return Not Convert.IsDBNull(Campo("HoraEntrada"))
            End Get
        End Property


        Public Property HoraSalida() As Date
            Get
                ' Throws on a NULL column; check HayHoraHoraSalida before reading.
                Return Convert.ToDateTime(Campo("HoraSalida"))
            End Get
            Set(ByVal Value As Date)
                Campo("HoraSalida") = Value
            End Set
        End Property
        ''' <summary>
        ''' Guard for HoraSalida, same rule as HayHoraEntrada.
        ''' </summary>
        Public ReadOnly Property HayHoraHoraSalida() As Boolean
            Get
                Return Not Convert.IsDBNull(Campo("HoraSalida"))
            End Get
        End Property


        Public Property TotalHoras() As Double
            Get
                Return Convert.ToDouble(Campo("TotalHoras"))
            End Get
            Set(ByVal Value As Double)
                Campo("TotalHoras") = Value
            End Set
        End Property


        Public Property TrabajosRealizados() As String
            Get
                Return Convert.ToString(Campo("TrabajosRealizados"))
            End Get
            Set(ByVal Value As String)
                Campo("TrabajosRealizados") = Value
            End Set
        End Property


        Public Property ParteReferencia() As String
            Get
                ' A NULL reference reads as empty text instead of reaching the caller as DBNull.
                If Not Convert.IsDBNull(Campo("ParteReferencia")) Then
                    Return Convert.ToString(Campo("ParteReferencia"))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                Campo("ParteReferencia") = Value
            End Set
        End Property


        ''' <summary>
        ''' BaseImponible, CuotaIVA, CuotaRE, Retencion and TOTAL are Decimal money columns, and
        ''' Convert.ToDecimal throws if any of them is NULL.
        ''' </summary>
        Public Property BaseImponible() As Decimal
            Get
                Return Convert.ToDecimal(Campo("BaseImponible"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("BaseImponible") = Value
            End Set
        End Property


        Public Property CuotaIVA() As Decimal
            Get
                Return Convert.ToDecimal(Campo("CuotaIVA"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("CuotaIVA") = Value
            End Set
        End Property


        Public Property CuotaRE() As Decimal
            Get
                Return Convert.ToDecimal(Campo("CuotaRE"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("CuotaRE") = Value
            End Set
        End Property

        Public Property TipoRetencion() As Double
            Get
                Return Convert.ToDouble(Campo("TipoRetencion"))
            End Get
            Set(ByVal Value As Double)
                Campo("TipoRetencion") = Value
            End Set
        End Property

        Public Property Retencion() As Decimal
            Get
                Return Convert.ToDecimal(Campo("Retencion"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("Retencion") = Value
            End Set
        End Property


        ''' <summary>
        ''' TOTAL is compared with Pagado in the SQL payment filters, so both must be kept in the
        ''' same currency units.
        ''' </summary>
        Public Property TOTAL() As Decimal
            Get
                Return Convert.ToDecimal(Campo("TOTAL"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("TOTAL") = Value
            End Set
        End Property

        ''' <summary>
        ''' Characters 1-2 of CodAlbaran. Substring throws if the code is shorter than the layout
        ''' needs.
        ''' </summary>
        Public ReadOnly Property Empresa() As String
            Get
                Return Me.CodAlbaran.Substring(0, 2)
            End Get
        End Property

        ''' <summary>
        ''' Characters 3-6 of CodAlbaran. Example: code EEAAAA000123 gives AAAA.
        ''' </summary>
        Public ReadOnly Property Año() As String
            Get
                Return Me.CodAlbaran.Substring(2, 4)
            End Get
        End Property

        ''' <summary>
        ''' Characters 7-12 of CodAlbaran, still zero-padded text. Example: EEAAAA000123 gives
        ''' 000123. SiguienteCodigo converts this to an integer to compute the next code.
        ''' </summary>
        Public ReadOnly Property Numero() As String
            Get
                Return Me.CodAlbaran.Substring(6, 6)
            End Get
        End Property

        Public Property Observaciones() As String
            Get
                Return Convert.ToString(Campo("Observaciones"))
            End Get
            Set(ByVal Value As String)
                Campo("Observaciones") = Value
            End Set
        End Property


        Public Property Garantia() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Garantia"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("Garantia") = Value
            End Set
        End Property


        ''' <summary>
        ''' Amount collected so far. RecalcularCobrado overwrites it in the database with the sum of
        ''' collected rows in Albaranes_Cobros.
        ''' </summary>
        Public Property Pagado() As Decimal
            Get
                Return Convert.ToDecimal(Campo("Pagado"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("Pagado") = Value
            End Set
        End Property

        ''' <summary>
        ''' Warehouse used by ProcesarExistencias for every stock movement of this albarán's lines.
        ''' </summary>
        Public Property Almacen() As String
            Get
                Return Convert.ToString(Campo("Almacen"))
            End Get
            Set(ByVal Value As String)
                Campo("Almacen") = Value
            End Set
        End Property

        Public Property Confirmado() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Confirmado"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("Confirmado") = Value
            End Set
        End Property

        ''' <summary>
        ''' Code of the document this albarán was inserted into. The listing reformats it as
        ''' number/year using the same 2+4+6 layout.
        ''' </summary>
        Public Property Insertado_NumDoc() As String
            Get
                Return Convert.ToString(Campo("Insertado_NumDoc"))
            End Get
            Set(ByVal Value As String)
                Campo("Insertado_NumDoc") = Value
            End Set
        End Property

        Public Property Insertado_TipoDoc() As String
            Get
                Return Convert.ToString(Campo("Insertado_TipoDoc"))
            End Get
            Set(ByVal Value As String)
                Campo("Insertado_TipoDoc") = Value
            End Set
        End Property


        Public Property Estado() As String
            Get
                ' A NULL state reads as PEDIDO. The default is only returned, never written back
                ' to the column.
                If Not Convert.IsDBNull(Campo("Estado")) Then
                    Return Convert.ToString(Campo("Estado"))
                Else
                    Return "PEDIDO"
                End If
            End Get
            Set(ByVal Value As String)
                Campo("Estado") = Value
            End Set
        End Property

        ''' <summary>
        ''' Builds the general listing SELECT. Each text filter is added only when non-empty, so an
        ''' empty argument means no filter, but a Nothing argument throws on .Length. This variant
        ''' has no company restriction and no ORDER BY.
        ''' </summary>
        Public Shared Function SQL_Listado(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Estado As String) As String

            Dim Sql As New Text.StringBuilder
            ' The table pair is joined by the WHERE clause on CodCliente, so albaranes whose
            ' customer is missing from Clientes never appear.
            Sql.Append("SELECT CodAlbaran,SUBSTRING(CodAlbaran,7,6) AS Numero,Albaranes_Cab.Fecha,Albaranes_Cab.RealizadoPor,Albaranes_Cab.Estado,Clientes.CIF,Clientes.RazonSocial as Cliente,Clientes.Telefono1 as Telefono, ")
            Sql.Append("Clientes.Movil1 as Movil,")
            ' Shows the inserted-document code as number/year. Example: EEAAAA000123 becomes
            ' 000123/AAAA.
            Sql.Append("Albaranes_Cab.TOTAL,Albaranes_Cab.Insertado_TipoDoc as InsertadoEn,(SUBSTRING(Insertado_NumDoc,7,6)+'/'+SUBSTRING(Insertado_NumDoc,3,4)) as Insertado_NumDoc ")
            Sql.Append(" from Albaranes_Cab, Clientes ")
            Sql.Append(" where Clientes.CodCliente=Albaranes_Cab.CodCliente  ")
            ' The pattern has a leading % only, so it matches numbers ending in the text. Example:
            ' 23 matches 000123 and 000023 but not 002300.
            If Numero.Length > 0 Then
                Sql.Append(" And SUBSTRING(CodAlbaran,7,6) Like '%")
                Sql.Append(Comillas(Numero))
                Sql.Append("' ")
            End If
            ' SQL SUBSTRING is 1-based, so positions 3-6 here equal Año's Substring(2, 4).
            If Ejercicio.Length > 0 Then
                Sql.Append(" And SUBSTRING(CodAlbaran,3,4)='")
                Sql.Append(Comillas(Ejercicio))
                Sql.Append("' ")
            End If
            If TecnicoInst.Length > 0 Then
                Sql.Append(" And Albaranes_Cab.Tecnico='")
                Sql.Append(Comillas(TecnicoInst))
                Sql.Append("' ")
            End If
            If Estado.Length > 0 Then
                Sql.Append(" And Albaranes_Cab.Estado='")
                Sql.Append(Comillas(Estado))
                Sql.Append("' ")
            End If
            ' The date range and the Confirmado filter come as SQL fragments from CreaSQLFechas
            ' and CreaSQL_SINO. The appended space keeps the next condition from running into the
            ' date fragment.
            Sql.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
            Sql.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))

            If RealizadoPor.Length > 0 Then
                Sql.Append(" And RealizadoPor Like '%")
                Sql.Append(Comillas(RealizadoPor))
                Sql.Append("' ")
            End If
            If TipoCLiente.Length > 0 Then
                Sql.Append(" And Clientes.TipoCliente='")
                Sql.Append(Comillas(TipoCLiente))
                Sql.Append("' ")
            End If
            ' A single customer code takes precedence, and the SQLCLiente list is applied only
            ' when no code is given.
            If CodCliente.Length > 0 Then
                Sql.Append(" And Clientes.CodCliente='")
                Sql.Append(Comillas(CodCliente))
                Sql.Append("' ")
            Else
                ' SQLCLiente goes into IN(...) verbatim, without Comillas, so the caller must pass
                ' a ready SQL value list or subquery.
                If SQLCLiente.Length > 0 Then
                    Sql.Append(" And Clientes.CodCliente IN(")
                    Sql.Append(SQLCLiente)
                    Sql.Append(") ")
                End If
            End If

            Return Sql.ToString

        End Function
        ''' <summary>
        ''' Selection listing with amounts (base, IVA, total) instead of contact data. Unlike
        ''' SQL_Listado, it always restricts to one company through the first two characters of
        ''' CodAlbaran and supports the Pagado filter.
        ''' </summary>
        Public Shared Function SQL_Listado_Seleccion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Empresa As String) As String

            Dim Sql As New Text.StringBuilder
            Sql.Append("SELECT CodAlbaran,SUBSTRING(CodAlbaran,7,6) AS Numero,Albaranes_Cab.Fecha,Albaranes_Cab.RealizadoPor,Clientes.CIF,Clientes.RazonSocial as Cliente, ")
            Sql.Append("")
            Sql.Append("Albaranes_Cab.BaseImponible,Albaranes_Cab.CuotaIVA,Albaranes_Cab.TOTAL ")
            Sql.Append(" from Albaranes_Cab, Clientes ")
            Sql.Append(" where Clientes.CodCliente=Albaranes_Cab.CodCliente  ")
            ' Applied unconditionally. An empty Empresa produces a comparison with empty text.
            Sql.Append(" And SUBSTRING(CodAlbaran,1,2)='" & Comillas(Empresa) & "' ")
            If Numero.Length > 0 Then
                Sql.Append(" And SUBSTRING(CodAlbaran,7,6) Like '%")
                Sql.Append(Comillas(Numero))
                Sql.Append("' ")
            End If
            If Ejercicio.Length > 0 Then
                Sql.Append(" And SUBSTRING(CodAlbaran,3,4)='")
                Sql.Append(Comillas(Ejercicio))
                Sql.Append("' ")
            End If
            If TecnicoInst.Length > 0 Then
                Sql.Append(" And Albaranes_Cab.Tecnico='")
                Sql.Append(Comillas(TecnicoInst))
                Sql.Append("' ")
            End If

            Sql.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
            Sql.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
            ' SI allows up to 0.01 pending, to absorb cent rounding. NO is any pending amount above
            ' 0.01. PARTE needs some payment and less than TOTAL. Any other value adds no filter.
            If Pagado = "SI" Then
                Sql.Append(" And (Albaranes_Cab.TOTAL-Albaranes_Cab.Pagado)<=0.01 ")
            ElseIf Pagado = "NO" Then
                Sql.Append(" And (Albaranes_Cab.TOTAL-Albaranes_Cab.Pagado)>0.01 ")
            ElseIf Pagado = "PARTE" Then
                Sql.Append(" And (Albaranes_Cab.Pagado>0 and Albaranes_Cab.Pagado<Albaranes_Cab.TOTAL) ")
            End If
            If RealizadoPor.Length > 0 Then
                Sql.Append(" And RealizadoPor Like '%")
                Sql.Append(Comillas(RealizadoPor))
                Sql.Append("' ")
            End If
            If TipoCLiente.Length > 0 Then
                Sql.Append(" And Clientes.TipoCliente='")
                Sql.Append(Comillas(TipoCLiente))
                Sql.Append("' ")
            End If
            If CodCliente.Length > 0 Then
                Sql.Append(" And Clientes.CodCliente='")
                Sql.Append(Comillas(CodCliente))
                Sql.Append("' ")
            Else
                If SQLCLiente.Length > 0 Then
                    Sql.Append(" And Clientes.CodCliente IN(")
                    Sql.Append(SQLCLiente)
                    Sql.Append(") ")
                End If
            End If

            Return Sql.ToString

        End Function

        ''' <summary>
        ''' Management listing: company-restricted like SQL_Listado_Seleccion, adds the state
        ''' filter, the part reference and the payment columns, and is the only builder that sorts.
        ''' </summary>
        Public Shared Function SQL_Listado_Gestion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Empresa As String, ByVal Estado As String) As String

            Dim Sql As New Text.StringBuilder
            ' The alias contains a space and a slash, so it needs square brackets to be a valid
            ' column name.
            Sql.Append("SELECT CodAlbaran,SUBSTRING(CodAlbaran,7,6) AS Numero,Albaranes_Cab.Fecha,Albaranes_Cab.RealizadoPor,Albaranes_Cab.Estado,Albaranes_Cab.ParteReferencia as [NºParte / Ref],Clientes.CIF,Clientes.RazonSocial as Cliente,Clientes.Telefono1 as Telefono, ")
            Sql.Append("Clientes.Movil1 as Movil,")
            ' Pending amount is computed per row as TOTAL minus Pagado. Example: TOTAL 100, Pagado
            ' 40 gives Pendiente 60.
            Sql.Append("Albaranes_Cab.TOTAL,Albaranes_Cab.Pagado,(Albaranes_Cab.Total-Albaranes_Cab.Pagado) as Pendiente ")
            Sql.Append(" from Albaranes_Cab, Clientes ")
            Sql.Append(" where Clientes.CodCliente=Albaranes_Cab.CodCliente  ")
            Sql.Append(" And SUBSTRING(CodAlbaran,1,2)='" & Comillas(Empresa) & "' ")
            If Numero.Length > 0 Then
                Sql.Append(" And SUBSTRING(CodAlbaran,7,6) Like '%")
                Sql.Append(Comillas(Numero))
                Sql.Append("' ")
            End If
            If Ejercicio.Length > 0 Then
                Sql.Append(" And SUBSTRING(CodAlbaran,3,4)='")
                Sql.Append(Comillas(Ejercicio))
                Sql.Append("' ")
            End If
            If TecnicoInst.Length > 0 Then
                Sql.Append(" And Albaranes_Cab.Tecnico='")
                Sql.Append(Comillas(TecnicoInst))
                Sql.Append("' ")
            End If
            If Estado.Length > 0 Then
                Sql.Append(" And Albaranes_Cab.Estado='")
                Sql.Append(Comillas(Estado))
                Sql.Append("' ")
            End If

            Sql.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
            Sql.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
            ' Same three payment filters as SQL_Listado_Seleccion. Example: TOTAL 100 with Pagado
            ' 40 matches both NO and PARTE, while Pagado 0 matches NO but not PARTE.
            If Pagado = "SI" Then
                Sql.Append(" And (Albaranes_Cab.TOTAL-Albaranes_Cab.Pagado)<=0.01 ")
            ElseIf Pagado = "NO" Then
                Sql.Append(" And (Albaranes_Cab.TOTAL-Albaranes_Cab.Pagado)>0.01 ")
            ElseIf Pagado = "PARTE" Then
                Sql.Append(" And (Albaranes_Cab.Pagado>0 and Albaranes_Cab.Pagado<Albaranes_Cab.TOTAL) ")
            End If
            If RealizadoPor.Length > 0 Then
                Sql.Append(" And RealizadoPor Like '%")
                Sql.Append(Comillas(RealizadoPor))
                Sql.Append("' ")
            End If
            If TipoCLiente.Length > 0 Then
                Sql.Append(" And Clientes.TipoCliente='")
                Sql.Append(Comillas(TipoCLiente))
                Sql.Append("' ")
            End If
            If CodCliente.Length > 0 Then
                Sql.Append(" And Clientes.CodCliente='")
                Sql.Append(Comillas(CodCliente))
                Sql.Append("' ")
            Else
                If SQLCLiente.Length > 0 Then
                    Sql.Append(" And Clientes.CodCliente IN(")
                    Sql.Append(SQLCLiente)
                    Sql.Append(") ")
                End If
            End If

            ' Sorting by the full code orders by company, then year, then number, because all
            ' three parts have fixed width.
            Sql.Append(" Order by Albaranes_Cab.CodAlbaran ")

            Return Sql.ToString

        End Function

        ''' <summary>
        ''' Returns the next free CodAlbaran for a company and year without reserving it. Two
        ''' callers running it before either saves can receive the same code.
        ''' </summary>
        Public Function SiguienteCodigo(ByVal Empresa As String, ByVal Año As String) As String
            Dim Codigo As String = ""
            ' A separate instance runs the lookup, so the current record loaded in this object is
            ' left untouched.
            Dim ConsultaNumero As New Albaranes_Cab
            With ConsultaNumero
                Dim i As Integer
                Dim Sql As New Text.StringBuilder
                ' MAX over the fixed-width codes returns the highest number for that company and
                ' year. IsNull turns the no-rows result into empty text so the branch below can
                ' test it.
                Sql.Append("Select isNull(MAX(CodAlbaran),'') AS CodAlbaran from ")
                Sql.Append(ObtenerNombreTabla)
                ' Matches the first six characters, meaning company plus year, so numbering
                ' restarts for each year.
                Sql.Append(" Where subString(CodAlbaran,1,6)='")
                Sql.Append(Comillas(Empresa & Año))
                Sql.Append("' ")
                .ConsultaSQL(Sql.ToString)
                i = 1
                ' After ConsultaSQL, the single result row is read through CodAlbaran, and empty
                ' means this company has no albarán for that year yet.
                If .CodAlbaran.Trim.Length = 0 Then
                    ' El contador CodAlbaran está vacio coge el primer numero de la ficha de empresas
                    Dim Emp As New Empresas
                    Emp.BuscarPorCP(Empresa)
                    ' The first number of the year comes from the company record instead of
                    ' starting at 1. The initial i = 1 is replaced in both branches.
                    i = Convert.ToInt32(Emp.NumeroINI_AlbaranesEmi)
                    Codigo = Empresa & Año & i.ToString.PadLeft(6, "0"c)
                Else
                    ' Example: highest code EEAAAA000041 gives Numero 000041, i becomes 42, and
                    ' the new code is EEAAAA000042.
                    i = Convert.ToInt32(.Numero)
                    i = i + 1
                    ' PadLeft only pads and never truncates, so a number above 999999 yields seven
                    ' digits and breaks the 2+4+6 layout.
                    Codigo = Empresa & Año & i.ToString.PadLeft(6, "0"c)
                End If
            End With
            Return Codigo
        End Function

        ' Actualiza el importe pagado con la suma de los cobros cobrados del albarán
        Public Sub RecalcularCobrado(ByVal Codigo As String)
            Dim sql As New StringBuilder
            With sql
                .Append("Update ")
                .Append(ObtenerNombreTabla)
                ' Sums only rows with Cobrado=1. IsNull sets Pagado to 0 rather than NULL when the
                ' albarán has no collected rows, which keeps the Decimal getter of Pagado from
                ' throwing.
                .Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from Albaranes_Cobros Where CodAlbaran='")
                .Append(Comillas(Codigo))
                .Append("' And Cobrado=1) Where CodAlbaran='")
                .Append(Comillas(Codigo))
                .Append("' ")
            End With
            ' Writes straight to the database. A Pagado value already loaded in memory is not
            ' refreshed by this call.
            EjecutarSQL(sql.ToString)
        End Sub


        ''' <summary>
        ''' Walks the lines of one albarán and adds stock for E_S = E or removes it for S. Any other
        ''' character walks the lines without moving stock. Nothing happens if the header or its
        ''' lines are not found.
        ''' </summary>
        Public Shared Sub ProcesarExistencias(ByVal Codigo As String, ByVal Almacen As String, ByVal E_S As Char)

            Dim Cab As New Albaranes_Cab
            Dim Lin As New Albaranes_Lin
            ' The header is loaded first because the warehouse for every movement is taken from
            ' Cab.Almacen.
            If Cab.BuscarPorCP(Codigo) Then
                If Lin.BuscarPorCP(Codigo) Then
                    ' A single stock object is reused for all lines.
                    Dim Exi As New Almacenes_Existencias
                    ' Iterates the rows loaded by Lin.BuscarPorCP. MoverSiguiente at the end of
                    ' each pass is what advances toward EOF.
                    While Not Lin.EOF
                        ' Lines already inserted into another document, and lines with no product
                        ' code (text-only lines), are skipped, so they never move stock.
                        If Lin.Insertado_NumDoc.Length = 0 AndAlso Lin.CodProdServ.Trim.Length > 0 Then
                            If E_S = "E"c Then
                                '  Entrada de Existencias
                                Exi.AñadirExistencias(Cab.Almacen, Lin.CodProdServ, Lin.Cantidad, "")
                            ElseIf E_S = "S"c Then
                                '  Salida de Existencias
                                Exi.EliminarExistencias(Cab.Almacen, Lin.CodProdServ, Lin.Cantidad, "")
                            End If
                        End If
                        ' Must run for skipped lines too, otherwise the loop would stay on the
                        ' same row.
                        Lin.MoverSiguiente()
                    End While
                End If
            End If


        End Sub
    End Class

    ''' <summary>
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''   T a b l a   A l b a r a n e s _ L i n
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
    ''' </summary>
    Public Class Albaranes_Lin
        Inherits TablaBD_SQL

        ''' <summary>
        ''' Binds this object to the Albaranes_Lin table over the same shared connection as the
        ''' header.
        ''' </summary>
        Sub New()
            Call MyBase.New("Albaranes_Lin", FuncionesBD.ConexionSQL)
        End Sub


        Public Property CodAlbaran() As String
            Get
                Return Convert.ToString(Campo("CodAlbaran"))
            End Get
            Set(ByVal Value As String)
                Campo("CodAlbaran") = Value
            End Set
        End Property


        ''' <summary>
        ''' Line number within an albarán. Lines are linked to their header through CodAlbaran.
        ''' </summary>
        Public Property Linea() As Integer
            Get
                Return Convert.ToInt32(Campo("Linea"))
            End Get
            Set(ByVal Value As Integer)
                Campo("Linea") = Value
            End Set
        End Property


        Public Property CodProdServ() As String
            Get
                Return Convert.ToString(Campo("CodProdServ"))
            End Get
            Set(ByVal Value As String)
                Campo("CodProdServ") = Value
            End Set
        End Property


        Public Property Tipo() As String
            Get
                Return Convert.ToString(Campo("Tipo"))
            End Get
            Set(ByVal Value As String)
                Campo("Tipo") = Value
            End Set
        End Property

        Public Property TipoServicio() As String
            Get
                Return Convert.ToString(Campo("TipoServicio"))
            End Get
            Set(ByVal Value As String)
                Campo("TipoServicio") = Value
            End Set
        End Property


        Public Property Descripcion() As String
            Get
                Return Convert.ToString(Campo("Descripcion"))
            End Get
            Set(ByVal Value As String)
                Campo("Descripcion") = Value
            End Set
        End Property


        Public Property NumeroSerie() As String
            Get
                Return Convert.ToString(Campo("NumeroSerie"))
            End Get
            Set(ByVal Value As String)
                Campo("NumeroSerie") = Value
            End Set
        End Property


        ''' <summary>
        ''' Double quantity, passed as-is to the stock routines in ProcesarExistencias.
        ''' </summary>
        Public Property Cantidad() As Double
            Get
                Return Convert.ToDouble(Campo("Cantidad"))
            End Get
            Set(ByVal Value As Double)
                Campo("Cantidad") = Value
            End Set
        End Property


        Public Property Precio() As Decimal
            Get
                Return Convert.ToDecimal(Campo("Precio"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("Precio") = Value
            End Set
        End Property


        Public Property Importe() As Decimal
            Get
                Return Convert.ToDecimal(Campo("Importe"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("Importe") = Value
            End Set
        End Property


        Public Property TipoDto() As Double
            Get
                Return Convert.ToDouble(Campo("TipoDto"))
            End Get
            Set(ByVal Value As Double)
                Campo("TipoDto") = Value
            End Set
        End Property


        Public Property Descuento() As Decimal
            Get
                Return Convert.ToDecimal(Campo("Descuento"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("Descuento") = Value
            End Set
        End Property


        Public Property BaseImponible() As Decimal
            Get
                Return Convert.ToDecimal(Campo("BaseImponible"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("BaseImponible") = Value
            End Set
        End Property


        Public Property TipoIVA() As Double
            Get
                Return Convert.ToDouble(Campo("TipoIVA"))
            End Get
            Set(ByVal Value As Double)
                Campo("TipoIVA") = Value
            End Set
        End Property


        Public Property CuotaIVA() As Decimal
            Get
                Return Convert.ToDecimal(Campo("CuotaIVA"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("CuotaIVA") = Value
            End Set
        End Property


        Public Property TipoRE() As Double
            Get
                Return Convert.ToDouble(Campo("TipoRE"))
            End Get
            Set(ByVal Value As Double)
                Campo("TipoRE") = Value
            End Set
        End Property


        Public Property CuotaRE() As Decimal
            Get
                Return Convert.ToDecimal(Campo("CuotaRE"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("CuotaRE") = Value
            End Set
        End Property

        Public Property TOTAL() As Decimal
            Get
                Return Convert.ToDecimal(Campo("TOTAL"))
            End Get
            Set(ByVal Value As Decimal)
                Campo("TOTAL") = Value
            End Set
        End Property


        Public Property Garantia() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Garantia"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("Garantia") = Value
            End Set
        End Property


        Public Property Imprimir() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Imprimir"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("Imprimir") = Value
            End Set
        End Property


        Public Property ImprimirPrecios() As Boolean
            Get
                Return Convert.ToBoolean(Campo("ImprimirPrecios"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("ImprimirPrecios") = Value
            End Set
        End Property


        ''' <summary>
        ''' When filled, ProcesarExistencias ignores the line for stock movements.
        ''' </summary>
        Public Property Insertado_NumDoc() As String
            Get
                Return Convert.ToString(Campo("Insertado_NumDoc"))
            End Get
            Set(ByVal Value As String)
                Campo("Insertado_NumDoc") = Value
            End Set
        End Property


        Public Property Insertado_TipoDoc() As String
            Get
                Return Convert.ToString(Campo("Insertado_TipoDoc"))
            End Get
            Set(ByVal Value As String)
                Campo("Insertado_TipoDoc") = Value
            End Set
        End Property


        ''' <summary>
        ''' Returns a fixed SELECT with no WHERE clause, so as written it covers every line of every
        ''' albarán. NumeroSerie, Imprimir, ImprimirPrecios and the Insertado columns are not in the
        ''' column list.
        ''' </summary>
        Public Shared Function SQL_Listado() As String
            Dim Sql As String = ""

            Sql = "Select Albaranes_Lin.CodAlbaran,Albaranes_Lin.Linea,Albaranes_Lin.CodProdServ,"
            Sql += "Albaranes_Lin.Tipo,Albaranes_Lin.TipoServicio,Albaranes_Lin.Descripcion,"
            Sql += "Albaranes_Lin.Cantidad,Albaranes_Lin.Precio,"
            Sql += "Albaranes_Lin.Importe,Albaranes_Lin.TipoDto,Albaranes_Lin.Descuento,"
            Sql += "Albaranes_Lin.BaseImponible,"
            Sql += "Albaranes_Lin.TipoIVA,"
            Sql += "Albaranes_Lin.CuotaIVA,Albaranes_Lin.TipoRE,Albaranes_Lin.CuotaRE,"
            Sql += "Albaranes_Lin.TOTAL,Albaranes_Lin.Garantia "
            Sql += "From Albaranes_Lin"

            Return Sql
        End Function

        ''' <summary>
        ''' Loads one summary row per IVA rate for one albarán, with bases and quotas summed.
        ''' Example: lines at 21 with bases 100 and 50 and a line at 10 with base 30 give rows (10,
        ''' 30) and (21, 150). Returns whatever ConsultaSQL reports, and the rows are read through
        ''' this object afterwards.
        ''' </summary>
        Public Function CalcularIVASBASES(ByVal Codigo As String) As Boolean
            Dim Sql As New StringBuilder
            Sql.Append("Select TipoIVA,Sum(baseImponible) as Base,Sum(CuotaIVA) as CuotaIVA from ")
            Sql.Append(ObtenerNombreTabla)
            Sql.Append(" Where ")
            ' Filters on the column named by ObtenerClavePrimaria, compared with the albarán code
            ' given.
            Sql.Append(ObtenerClavePrimaria)
            Sql.Append("='")
            Sql.Append(Comillas(Codigo))
            Sql.Append("' ")
            ' Grouping by TipoIVA gives one row per rate, and the ORDER BY returns them from the
            ' lowest rate up.
            Sql.Append(" Group by TipoIVA ")
            Sql.Append(" Order by TipoIVA ")
            Return ConsultaSQL(Sql.ToString)
        End Function

    End Class

End Namespace
