Imports TablasAPP.JR.Tablas
Imports System.Text
Imports ElreVo.BD

Namespace Tablas
Public Class FacturasEmitidas_Cab
    Inherits TablaBD_SQL

    Public Sub New()
        ' Binds this instance to the table named FacturasEmitidas_Cab on the shared
        ' FuncionesBD.ConexionSQL connection. ObtenerNombreTabla, used by the query methods below,
        ' reads the table name back from the base class.
        MyBase.New("FacturasEmitidas_Cab", FuncionesBD.ConexionSQL)
    End Sub

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal; for example,
    ''' it's becomes it''s. Nothing is returned unchanged, and an empty string stays empty.
    ''' </summary>
    Private Shared Function SQLTexto(ByVal Valor As String) As String
        If Valor Is Nothing Then
            Return Valor
        End If
        Return Valor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' The property getters and setters in this class all read and write through the base class's
    ''' Campo indexer, keyed by column name. Convert.ToString turns a database NULL (DBNull) into an
    ''' empty string, so the string getters never return Nothing. By contrast, the DateTime,
    ''' Decimal, Double and Boolean getters that call Convert directly throw InvalidCastException on
    ''' a NULL column.
    ''' </summary>
    Public Property CodFactura() As String
        Get
            Return Convert.ToString(Campo("CodFactura"))
        End Get
        Set(ByVal Value As String)
            Campo("CodFactura") = Value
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
    ''' Throws if Fecha is NULL. FechaFormateada and the due-date arithmetic in CrearVencimientos
    ''' both read it without a guard.
    ''' </summary>
    Public Property Fecha() As DateTime
        Get
            Return Convert.ToDateTime(Campo("Fecha"))
        End Get
        Set(ByVal Value As DateTime)
            Campo("Fecha") = Value
        End Set
    End Property

    ''' <summary>
    ''' Throws InvalidCastException when the column is NULL, so callers should test HayHoraEntrada
    ''' first.
    ''' </summary>
    Public Property HoraEntrada() As DateTime
        Get
            Return Convert.ToDateTime(Campo("HoraEntrada"))
        End Get
        Set(ByVal Value As DateTime)
            Campo("HoraEntrada") = Value
        End Set
    End Property

    ''' <summary>
    ''' True only when HoraEntrada holds a value. This is the guard that makes reading the
    ''' HoraEntrada property safe to attempt.
    ''' </summary>
    Public ReadOnly Property HayHoraEntrada() As Boolean
        Get
            Return Not Convert.IsDBNull(Campo("HoraEntrada"))
        End Get
    End Property

    ''' <summary>
    ''' Throws when the column is NULL, so callers should test HayHoraHoraSalida first.
    ''' </summary>
    Public Property HoraSalida() As DateTime
        Get
            Return Convert.ToDateTime(Campo("HoraSalida"))
        End Get
        Set(ByVal Value As DateTime)
            Campo("HoraSalida") = Value
        End Set
    End Property
    Public ReadOnly Property HayHoraHoraSalida() As Boolean
        Get
            Return Not Convert.IsDBNull(Campo("HoraSalida"))
        End Get
    End Property

#Region " TotalHoras "

    Public Property TotalHoras() As Double
        Get
            Return Convert.ToDouble(Campo("TotalHoras"))
        End Get
        Set(ByVal Value As Double)
            Campo("TotalHoras") = Value
        End Set
    End Property

#End Region

    Public Property TrabajosRealizados() As String
        Get
            Return Convert.ToString(Campo("TrabajosRealizados"))
        End Get
        Set(ByVal Value As String)
            Campo("TrabajosRealizados") = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string for a NULL column instead of Nothing. The setter stores the given
    ''' value as is.
    ''' </summary>
    Public Property ParteReferencia() As String
        Get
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
    ''' The money columns map to Decimal, while TotalHoras, TipoRetencion and Porcentaje map to
    ''' Double. Any of these getters throws if the column is NULL.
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
    ''' TOTAL minus Pagado is the pending amount used by the listings and by the Pagado filters.
    ''' CrearVencimientos uses TOTAL as the starting amount for the instalments it creates.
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
    ''' CodFactura is read as a fixed 12-character layout: characters 0-1 are the company, 2-5 the
    ''' year, 6 the series and 7-11 a zero-padded five-digit number. For example, company 01, series
    ''' A and number 42 give 01, then the year, then A00042. A shorter code makes these Substring
    ''' calls throw ArgumentOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property Empresa() As String
        Get
            Return CodFactura.Substring(0, 2)
        End Get
    End Property


    ''' <summary>
    ''' Four characters starting at index 2. This is the same slice the listings filter with the SQL
    ''' expression SUBSTRING(CodFactura,3,4), because SQL counts positions from 1.
    ''' </summary>
    Public ReadOnly Property Año() As String
        Get
            Return CodFactura.Substring(2, 4)
        End Get
    End Property

    ''' <summary>
    ''' Five characters starting at index 7, after the series letter. SiguienteCodigo parses this
    ''' slice as an integer to find the next free number.
    ''' </summary>
    Public ReadOnly Property Numero() As String
        Get
            Return CodFactura.Substring(7, 5)
        End Get
    End Property

    ''' <summary>
    ''' The single character at index 6. It corresponds to SUBSTRING(CodFactura,7,1) in the SQL
    ''' filters.
    ''' </summary>
    Public ReadOnly Property Serie() As String
        Get
            Return CodFactura.Substring(6, 1)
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
    ''' Holds the amount collected so far. RecalcularCobrado rewrites it from the collected rows in
    ''' FacturasEmitidas_Cobros.
    ''' </summary>
    Public Property Pagado() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Pagado"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Pagado") = Value
        End Set
    End Property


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

    Public Property FormaDePago() As String
        Get
            Return Convert.ToString(Campo("FormaDePago"))
        End Get
        Set(ByVal Value As String)
            Campo("FormaDePago") = Value
        End Set
    End Property

    Public Property Paciente() As String
        Get
            If Not Convert.IsDBNull(Campo("Paciente")) Then
                Return Convert.ToString(Campo("Paciente"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("Paciente") = Value
        End Set
    End Property

    ''' <summary>
    ''' For a NULL column, Return Nothing yields 0 for an Integer. A stored 0 and a missing value
    ''' therefore read the same way.
    ''' </summary>
    Public Property Categoria() As Integer
        Get
            If Not Convert.IsDBNull(Campo("Categoria")) Then
                Return Convert.ToInt32(Campo("Categoria"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("Categoria") = Value
        End Set
    End Property

    ''' <summary>
    ''' As with Categoria, a NULL column reads as 0.
    ''' </summary>
    Public Property ClasificacionPaciente() As Integer
        Get
            If Not Convert.IsDBNull(Campo("ClasificacionPaciente")) Then
                Return Convert.ToInt32(Campo("ClasificacionPaciente"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("ClasificacionPaciente") = Value
        End Set
    End Property

    ''' <summary>
    ''' For a NULL column, Return Nothing yields 0.0 for a Double.
    ''' </summary>
    Public Property Porcentaje() As Double
        Get
            If Not Convert.IsDBNull(Campo("Porcentaje")) Then
                Return Convert.ToDouble(Campo("Porcentaje"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Double)
            Campo("Porcentaje") = Value
        End Set
    End Property

    ''' <summary>
    ''' A NULL column reads as an empty string. ActualizarFacturasHistorial clears this column in
    ''' bulk by matching on its value.
    ''' </summary>
    Public Property Historial() As String
        Get
            If Not Convert.IsDBNull(Campo("Historial")) Then
                Return Convert.ToString(Campo("Historial"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("Historial") = Value
        End Set
    End Property

    Public Shared Function SQL_Listado(ByVal Serie As String, ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As DateTime, ByVal FEHasta As DateTime, _
    ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Empresa As String) As String
        ' Builds an SQL text only; nothing is executed here. Every filter parameter must be
        ' non-Nothing, because each one is tested with .Length, and an empty string means the
        ' filter is left out. The query joins invoices to Clientes through CodCliente, and the
        ' Numero column is the six characters from the series letter onward.
        Dim Cad As New StringBuilder
        Cad.Append("SELECT CodFactura,SUBSTRING(CodFactura,7,6) AS Numero,FacturasEmitidas_Cab.Fecha,Clientes.DNI as CIF,(Clientes.RazonSocial+' '+Clientes.Nombre+' '+Clientes.Apellidos) as Cliente, ")
        Cad.Append("FacturasEmitidas_Cab.BaseImponible,FacturasEmitidas_Cab.CuotaIVA,FacturasEmitidas_Cab.TipoRetencion,FacturasEmitidas_Cab.Retencion,FacturasEmitidas_Cab.TOTAL,FacturasEmitidas_Cab.Pagado,(FacturasEmitidas_Cab.Total-FacturasEmitidas_Cab.Pagado) as Pendiente ")
        Cad.Append(" from FacturasEmitidas_Cab, Clientes ")
        Cad.Append(" where Clientes.CodCliente=FacturasEmitidas_Cab.CodCliente  ")
        ' The company filter is always present. It compares the first two characters of
        ' CodFactura, matching the Empresa property.
        Cad.Append(" And SUBSTRING(FacturasEmitidas_Cab.CodFactura,1,2)='" & SQLTexto(Empresa) & "' ")
        If Serie.Length > 0 Then
            Cad.Append(" And SUBSTRING(CodFactura,7,1)='")
            Cad.Append(SQLTexto(Serie))
            Cad.Append("' ")
        End If
        If Numero.Length > 0 Then
            ' The pattern has a leading wildcard only, so it matches numbers that end with the
            ' typed digits. For example, 42 matches both 00042 and 00142.
            Cad.Append(" And SUBSTRING(CodFactura,8,5) Like '%")
            Cad.Append(SQLTexto(Numero))
            Cad.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            Cad.Append(" And SUBSTRING(CodFactura,3,4)='")
            Cad.Append(SQLTexto(Ejercicio))
            Cad.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            Cad.Append(" And FacturasEmitidas_Cab.Tecnico='")
            Cad.Append(SQLTexto(TecnicoInst))
            Cad.Append("' ")
        End If

        ' Appends the date-range condition on Fecha built by CreaSQLFechas, joined to the rest
        ' with AND.
        Cad.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")

        ' The SI filter treats a difference of one cent or less as paid. For example, TOTAL 100.00
        ' with Pagado 99.995 leaves 0.005 and counts as paid, while NO needs more than 0.01
        ' outstanding. Any other value adds no payment filter.
        If Pagado = "SI" Then
            Cad.Append(" And (FacturasEmitidas_Cab.TOTAL-FacturasEmitidas_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            Cad.Append(" And (FacturasEmitidas_Cab.TOTAL-FacturasEmitidas_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            ' PARTE selects invoices with some money collected but less than TOTAL. It uses a
            ' plain comparison, without the one-cent tolerance.
            Cad.Append(" And (FacturasEmitidas_Cab.Pagado>0 and FacturasEmitidas_Cab.Pagado<FacturasEmitidas_Cab.TOTAL) ")
        End If


        If TipoCLiente.Length > 0 Then
            ' Filters on the first three characters of the client code, which is how TipoCLiente
            ' is matched.
            Cad.Append(" And SubString(Clientes.CodCliente,1,3)='")
            Cad.Append(SQLTexto(TipoCLiente))
            Cad.Append("' ")
        End If
        ' A specific CodCliente takes precedence. SQLCLiente is only used when CodCliente is
        ' empty.
        If CodCliente.Length > 0 Then
            Cad.Append(" And Clientes.CodCliente='")
            Cad.Append(SQLTexto(CodCliente))
            Cad.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            Cad.Append(" And Clientes.CodCliente IN(")
            ' SQLCLiente is inserted verbatim, without quote doubling, inside IN( ). It must
            ' already be a valid SQL list or subquery.
            Cad.Append(SQLCLiente)
            Cad.Append(") ")
        End If

        Return Cad.ToString
    End Function

    Public Shared Function SQL_Listado_Gestion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As DateTime, ByVal FEHasta As DateTime, _
ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Serie As String, ByVal Empresa As String) As String
        ' Returns the same filtering logic as SQL_Listado, with a different column set and some
        ' extra rules. It adds realizer, reference and phone columns, adds filters on Confirmado
        ' (via CreaSQL_SINO) and RealizadoPor, and sorts the result by CodFactura.
        Dim Cad As New StringBuilder
        ' This listing formats the client name as company name, then surnames, then a comma and
        ' the first name. SQL_Listado uses a different order.
        Cad.Append("SELECT CodFactura,SUBSTRING(CodFactura,7,6) AS Numero,FacturasEmitidas_Cab.Fecha,FacturasEmitidas_Cab.RealizadoPor,FacturasEmitidas_Cab.ParteReferencia,Clientes.DNI as DNICIF,(Clientes.RazonSocial+' '+Clientes.Apellidos+','+Clientes.Nombre) as Cliente,Clientes.TelefonoFijo, ")
        Cad.Append("Clientes.TelefonoMovil,")
        Cad.Append("FacturasEmitidas_Cab.BaseImponible,FacturasEmitidas_Cab.CuotaIVA,FacturasEmitidas_Cab.TOTAL,FacturasEmitidas_Cab.Pagado,(FacturasEmitidas_Cab.Total-FacturasEmitidas_Cab.Pagado) as Pendiente ")
        Cad.Append(" from FacturasEmitidas_Cab, Clientes ")
        Cad.Append(" where Clientes.CodCliente=FacturasEmitidas_Cab.CodCliente  ")
        Cad.Append(" And SUBSTRING(FacturasEmitidas_Cab.CodFactura,1,2)='" & SQLTexto(Empresa) & "' ")
        If Numero.Length > 0 Then
            Cad.Append(" And SUBSTRING(CodFactura,8,5) Like '%")
            Cad.Append(SQLTexto(Numero))
            Cad.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            Cad.Append(" And SUBSTRING(CodFactura,3,4)='")
            Cad.Append(SQLTexto(Ejercicio))
            Cad.Append("' ")
        End If

        If Serie.Length > 0 Then
            Cad.Append(" And SUBSTRING(CodFactura,7,1)='")
            Cad.Append(SQLTexto(Serie))
            Cad.Append("' ")
        End If

        If TecnicoInst.Length > 0 Then
            Cad.Append(" And FacturasEmitidas_Cab.Tecnico='")
            Cad.Append(SQLTexto(TecnicoInst))
            Cad.Append("' ")
        End If

        Cad.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        ' CreaSQL_SINO builds the Confirmado condition from the Confirmado parameter, with the
        ' leading AND passed in.
        Cad.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))

        If Pagado = "SI" Then
            Cad.Append(" And (FacturasEmitidas_Cab.TOTAL-FacturasEmitidas_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            Cad.Append(" And (FacturasEmitidas_Cab.TOTAL-FacturasEmitidas_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            Cad.Append(" And (FacturasEmitidas_Cab.Pagado>0 and FacturasEmitidas_Cab.Pagado<FacturasEmitidas_Cab.TOTAL) ")
        End If

        If RealizadoPor.Length > 0 Then
            ' As with the number filter, the wildcard is only at the start. The value therefore
            ' matches RealizadoPor entries that end with the given text.
            Cad.Append(" And RealizadoPor Like '%")
            Cad.Append(SQLTexto(RealizadoPor))
            Cad.Append("' ")
        End If

        If TipoCLiente.Length > 0 Then
            Cad.Append(" And SubString(Clientes.CodCliente,1,3)='")
            Cad.Append(SQLTexto(TipoCLiente))
            Cad.Append("' ")
        End If
        If CodCliente.Length > 0 Then
            Cad.Append(" And Clientes.CodCliente='")
            Cad.Append(SQLTexto(CodCliente))
            Cad.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            Cad.Append(" And Clientes.CodCliente IN(")
            Cad.Append(SQLCLiente)
            Cad.Append(") ")
        End If

        ' Sorting by the full code orders rows by company, year, series and number, because the
        ' code is fixed-width and zero-padded.
        Cad.Append(" Order by FacturasEmitidas_Cab.CodFactura ")

        Return Cad.ToString
    End Function

    Public Shared Function SQL_Listado_Gestion_Paciente(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As DateTime, ByVal FEHasta As DateTime, _
ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Serie As String, ByVal Empresa As String) As String
        ' Returns the same filters and ordering as SQL_Listado_Gestion. The only difference is
        ' that no Clientes columns are selected; the Clientes join is still used for the
        ' client-type and client filters.
        Dim Cad As New StringBuilder
        Cad.Append("SELECT CodFactura,SUBSTRING(CodFactura,7,6) AS Numero,FacturasEmitidas_Cab.Fecha,FacturasEmitidas_Cab.RealizadoPor,FacturasEmitidas_Cab.ParteReferencia, ")

        Cad.Append("FacturasEmitidas_Cab.BaseImponible,FacturasEmitidas_Cab.CuotaIVA,FacturasEmitidas_Cab.TOTAL,FacturasEmitidas_Cab.Pagado,(FacturasEmitidas_Cab.Total-FacturasEmitidas_Cab.Pagado) as Pendiente ")
        Cad.Append(" from FacturasEmitidas_Cab, Clientes ")
        Cad.Append(" where Clientes.CodCliente=FacturasEmitidas_Cab.CodCliente  ")
        Cad.Append(" And SUBSTRING(FacturasEmitidas_Cab.CodFactura,1,2)='" & SQLTexto(Empresa) & "' ")
        If Numero.Length > 0 Then
            Cad.Append(" And SUBSTRING(CodFactura,8,5) Like '%")
            Cad.Append(SQLTexto(Numero))
            Cad.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            Cad.Append(" And SUBSTRING(CodFactura,3,4)='")
            Cad.Append(SQLTexto(Ejercicio))
            Cad.Append("' ")
        End If

        If Serie.Length > 0 Then
            Cad.Append(" And SUBSTRING(CodFactura,7,1)='")
            Cad.Append(SQLTexto(Serie))
            Cad.Append("' ")
        End If

        If TecnicoInst.Length > 0 Then
            Cad.Append(" And FacturasEmitidas_Cab.Tecnico='")
            Cad.Append(SQLTexto(TecnicoInst))
            Cad.Append("' ")
        End If

        Cad.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        Cad.Append(CreaSQL_SINO(Confirmado, "Confirmado", " AND"))

        If Pagado = "SI" Then
            Cad.Append(" And (FacturasEmitidas_Cab.TOTAL-FacturasEmitidas_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            Cad.Append(" And (FacturasEmitidas_Cab.TOTAL-FacturasEmitidas_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            Cad.Append(" And (FacturasEmitidas_Cab.Pagado>0 and FacturasEmitidas_Cab.Pagado<FacturasEmitidas_Cab.TOTAL) ")
        End If

        If RealizadoPor.Length > 0 Then
            Cad.Append(" And RealizadoPor Like '%")
            Cad.Append(SQLTexto(RealizadoPor))
            Cad.Append("' ")
        End If

        If TipoCLiente.Length > 0 Then
            Cad.Append(" And SubString(Clientes.CodCliente,1,3)='")
            Cad.Append(SQLTexto(TipoCLiente))
            Cad.Append("' ")
        End If
        If CodCliente.Length > 0 Then
            Cad.Append(" And Clientes.CodCliente='")
            Cad.Append(SQLTexto(CodCliente))
            Cad.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            Cad.Append(" And Clientes.CodCliente IN(")
            Cad.Append(SQLCLiente)
            Cad.Append(") ")
        End If

        Cad.Append(" Order by FacturasEmitidas_Cab.CodFactura ")

        Return Cad.ToString
    End Function

    ''' <summary>
    ''' Computes the next invoice code for a company, year and series without reserving it. Empresa,
    ''' Año and Serie must add up to exactly seven characters, or the prefix comparison in the query
    ''' will not line up.
    ''' </summary>
    Public Function SiguienteCodigo(ByVal Empresa As String, ByVal Año As String, ByVal Serie As String) As String

        Dim Valor As String = ""
        ' Uses a separate instance for the lookup, so the row currently loaded in Me is left
        ' untouched.
        Dim tablaFac As New FacturasEmitidas_Cab
        Dim SQL As StringBuilder
        Dim MAX As Integer

        SQL = New StringBuilder
        ' MAX on a string column works here because the number part is zero-padded to a fixed
        ' width. IsNull turns the no-rows result into an empty string, which the check below
        ' detects.
        SQL.Append("Select isNull(MAX(CodFactura),'') AS CodFactura from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where subString(CodFactura,1,7)='")
        SQL.Append(SQLTexto(Empresa & Año & Serie))
        SQL.Append("' ")

        tablaFac.ConsultaSQL(SQL.ToString)

        MAX = 1
        ' An empty result means no invoice exists yet with this prefix. In that case the numbering
        ' starts from the company's configured initial number instead of from 1.
        If tablaFac.CodFactura.Trim.Length = 0 Then
            Dim tablaEMP As New Empresas
            tablaEMP.BuscarPorCP(Empresa)
            MAX = tablaEMP.NumeroINI_FacturasEmi 'Con esto le decimos donde iniciar la numeracion
            ' PadLeft adds leading zeros but never truncates. For example, 42 becomes 00042, while
            ' a value above 99999 produces six digits.
            Valor = Empresa & Año & Serie & MAX.ToString.PadLeft(5, "0"c)
        Else
            ' Parses the five-digit number of the highest existing code and adds one. For example,
            ' a highest code ending in A00041 yields A00042.
            MAX = Convert.ToInt32(tablaFac.Numero)
            MAX = MAX + 1
            Valor = Empresa & Año & Serie & MAX.ToString.PadLeft(5, "0"c)
        End If

        Return Valor
    End Function

    ''' <summary>
    ''' Rewrites Pagado for one invoice in a single UPDATE. The new value is the sum of Importe over
    ''' its FacturasEmitidas_Cobros rows flagged Cobrado=1, and IsNull makes it 0 when there are
    ''' none.
    ''' </summary>
    Public Sub RecalcularCobrado(ByVal Codigo As String)
        Dim SQL As StringBuilder

        SQL = New StringBuilder
        SQL.Append("Update ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from FacturasEmitidas_Cobros Where CodFactura='")
        SQL.Append(SQLTexto(Codigo))
        SQL.Append("' And Cobrado=1) Where CodFactura='")
        SQL.Append(SQLTexto(Codigo))
        SQL.Append("' ")

        Me.EjecutarSQL(SQL.ToString)
    End Sub

    ''' <summary>
    ''' SE MODIFICÓ EL NOMBRE DEL ALMACÉN POR EL CODIGO CP
    ''' </summary>
    ''' <param name="E_S">E entrada, S salida</param>
    ''' <remarks></remarks>
    Public Shared Sub ProcesarExistencias(ByVal Codigo As String, ByVal Almacen As String, ByVal E_S As Char)
        ' Runs as a shared method, so it works on fresh instances and needs no loaded row. Nothing
        ' happens unless both the header and at least one line are found for Codigo. The store
        ' used is the header's Almacen column, not the Almacen argument.
        Dim tabla As New FacturasEmitidas_Cab
        Dim tablaL As New FacturasEmitidas_Lin

        If tabla.BuscarPorCP(Codigo) = True AndAlso tablaL.BuscarPorCP(Codigo) = True Then
            Dim Exist As New Almacenes_Existencias

            ' Walks every line with MoverSiguiente until EOF. Lines already inserted into another
            ' document, or with no product code, are skipped.
            Do While tablaL.EOF = False
                'Si es una factura se hace caso al campo insertado
                'Si es alabarán se hace caso al campo confirmado

                'Si no esta insertado en una factura y hay articulo, se actualizan las existencias
                If tablaL.Insertado_NumDoc.Length = 0 AndAlso tablaL.CodProdServ.Trim.Length > 0 Then
                    ' E adds each line's quantity to stock and S subtracts it. Any other character
                    ' leaves stock unchanged.
                    If E_S = "E"c Then
                        Exist.AñadirExistencias(tabla.Almacen, tablaL.CodProdServ, tablaL.Cantidad, "")
                    ElseIf E_S = "S"c Then
                        Exist.EliminarExistencias(tabla.Almacen, tablaL.CodProdServ, tablaL.Cantidad, "")
                    End If
                End If
                tablaL.MoverSiguiente()
            Loop

        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the collection schedule of one invoice from a payment method. It removes the
    ''' existing rows through EliminarCobrosNC and spreads the amount still uncollected over the
    ''' method's instalments. The new rows are written to FacturasEmitidas_Cobros, carrying the
    ''' client's payment account and the CuentaCobros account.
    ''' </summary>
    Public Sub CrearVencimientos(ByVal NumDoc As String, ByVal ForPago As String, ByVal CuentaCobros As Integer)
        Dim LinCob As New FacturasEmitidas_Cobros 'Tabla Cobros
        Dim tablaFP As New FormasPago 'Tabla Formasdepago
        Dim tablaFat As New FacturasEmitidas_Cab 'Tabla Factura
        Dim ImporteCobrar As Decimal = 0 'Los importes restantes a cobrar
        Dim tablaClientes As New Clientes 'Necesario para los pagos de cliente
        Dim tablaCobros As New FacturasEmitidas_Cobros 'Los vencimientos de la factura
        Dim LineaCobros As Integer = 1

        tablaFat.BuscarPorCP(NumDoc)

        ' An unknown payment method leaves the invoice's existing collection rows as they are.
        If (tablaFP.BuscarPorCP(ForPago) = False) Then
            Exit Sub
        End If

        tablaClientes.BuscarPorCP(tablaFat.CodCliente)

        'Borramos todos los registros para recrearlos
        If tablaCobros.BuscarPorCP(NumDoc) Then
            tablaCobros.EliminarCobrosNC(NumDoc)
        End If

        'Calculamos los importes a cobrar
        ImporteCobrar = tablaFat.TOTAL - tablaCobros.TotalCobrosCobrados(NumDoc)
        'Comprobamos que existe importe pendiente de cobro
        If ImporteCobrar = 0 Then
            Exit Sub
        End If

        ' Reads the next line number after the deletion above, so new rows continue numbering
        ' after any kept rows.
        LineaCobros = LinCob.SiguienteLinea(tablaFat.CodFactura)

        'Si no hay plazos (Pago im o alb, insertamos uno solo de la misma día y importe de la factura
        If tablaFP.Plazos = 0 Then
            If ImporteCobrar > 0 Then
                LinCob.NuevoRegistro()
                LinCob.CodFactura = NumDoc
                LinCob.Linea = LineaCobros
                LinCob.Descripcion = "COBRO"
                LinCob.Importe = ImporteCobrar
                LinCob.FechaApunte = Date.Today()
                LinCob.FechaVencimiento = Date.Today()
                LinCob.TipoCobro = tablaFP.Tipo
                'Miramos si se debe marcar como cobrado 
                If tablaFP.MarcarCobrado = True Then
                    LinCob.Cobrado = True
                    LinCob.FechaCobroReal = Date.Today()
                Else
                    LinCob.Cobrado = False
                End If
                LinCob.CuentaCli = tablaClientes.CuentaBancariaPagos
                LinCob.CuentaEmp = CuentaCobros
                LinCob.DocumentoOrigen = ""
                LinCob.NumeroReferencia = ""
                LinCob.AñadirRegistro()
                ' Saves the single added row before leaving. The instalment path saves all of its
                ' rows with one call after the loop.
                LinCob.GuardarNuevos()
            End If
            Exit Sub
        End If

        'Si llega hasta este punto es que la forma de ago tiene plazos
        'Hay que crear un vencimiento por cada plazo de los que se indican en la forma de pago
        Dim PorcentajePlazo As Double
        Dim PlazoDias As Integer
        Dim ImportePlazo As Decimal
        Dim FechaPlazo As DateTime
        Dim NumPlazo As Integer
        Dim SumaTotalesCobros As Decimal = 0

        ' Instalments are numbered from 1 to Plazos. Each one reads its day offset and percentage
        ' from the payment method.
        For NumPlazo = 1 To tablaFP.Plazos
            PlazoDias = tablaFP.Plazo(NumPlazo)
            PorcentajePlazo = tablaFP.Plazo_Porcentaje(NumPlazo)
            'Calculamos el importe del plazo
            'Se calcula el tanto por ciento que supone
            If NumPlazo < tablaFP.Plazos Then
                ' Every instalment but the last takes its percentage share through
                ' Descuentos.ImporteDescuento. The last one takes whatever remains, so the rows
                ' always add up exactly to ImporteCobrar. For example, 100 split into three shares
                ' returned as 33.33 leaves 33.34 for the last.
                ImportePlazo = Descuentos.ImporteDescuento(ImporteCobrar, PorcentajePlazo)
            Else
                ImportePlazo = ImporteCobrar - SumaTotalesCobros
            End If
            'Ahora sumamos la fecha del plazo
            FechaPlazo = tablaFat.Fecha.AddDays(PlazoDias)
            ' Applies when the client has exactly one fixed day. An earlier day moves forward to
            ' the fixed day in the same month, a later day moves to the fixed day of the next
            ' month, and an equal day stays. For example, with fixed day 15, the 10th becomes the
            ' 15th and the 20th becomes the 15th of the following month.
            If tablaClientes.DiaFijoPago1 > 0 And tablaClientes.DiaFijoPago2 = 0 Then
                'tabla NO FUNDACION
                If FechaPlazo.Day < tablaClientes.DiaFijoPago1 Then
                    ' February cannot hold a fixed day above 28, so the date is set to the 28th.
                    If FechaPlazo.Month = 2 And tablaClientes.DiaFijoPago1 > 28 Then
                        FechaPlazo = New DateTime(FechaPlazo.Year, FechaPlazo.Month, 28)
                    Else
                        FechaPlazo = New DateTime(FechaPlazo.Year, FechaPlazo.Month, Math.Min(tablaClientes.DiaFijoPago1, Date.DaysInMonth(FechaPlazo.Year, FechaPlazo.Month)))
                    End If

                ElseIf FechaPlazo.Day > tablaClientes.DiaFijoPago1 Then
                    ' From January, a fixed day above 28 cannot fit in February, so the date moves
                    ' to 28 February.
                    If FechaPlazo.Month = 1 And tablaClientes.DiaFijoPago1 > 28 Then
                        FechaPlazo = New DateTime(FechaPlazo.Year, FechaPlazo.Month + 1, 28)
                    Else
                        FechaPlazo = New DateTime(FechaPlazo.AddMonths(1).Year, FechaPlazo.AddMonths(1).Month, tablaClientes.DiaFijoPago1)
                    End If
                End If

            ElseIf tablaClientes.DiaFijoPago1 > 0 And tablaClientes.DiaFijoPago2 > 0 Then
                'tabla  FUNDACION

                If FechaPlazo.Day <= tablaClientes.DiaFijoPago1 Then
                    If FechaPlazo.Month = 2 And tablaClientes.DiaFijoPago1 > 28 Then
                        FechaPlazo = New DateTime(FechaPlazo.Year, FechaPlazo.Month, 28)
                    Else
                        FechaPlazo = New DateTime(FechaPlazo.Year, FechaPlazo.Month, Math.Min(tablaClientes.DiaFijoPago1, Date.DaysInMonth(FechaPlazo.Year, FechaPlazo.Month)))
                    End If

                ElseIf FechaPlazo.Day <= tablaClientes.DiaFijoPago2 Then
                    ' Math.Min with DaysInMonth clamps a fixed day that the month does not have.
                    ' For example, day 31 in April becomes the 30th.
                    FechaPlazo = New DateTime(FechaPlazo.Year, FechaPlazo.Month, Math.Min(tablaClientes.DiaFijoPago2, Date.DaysInMonth(FechaPlazo.Year, FechaPlazo.Month)))

                ElseIf FechaPlazo.Day > tablaClientes.DiaFijoPago1 And FechaPlazo.Day < tablaClientes.DiaFijoPago2 Then
                    If FechaPlazo.Month = 1 And tablaClientes.DiaFijoPago2 < 28 Then
                        FechaPlazo = New DateTime(FechaPlazo.Year, FechaPlazo.Month, tablaClientes.DiaFijoPago2)
                    ElseIf FechaPlazo.Month = 1 And tablaClientes.DiaFijoPago2 > 28 Then
                        FechaPlazo = New DateTime(FechaPlazo.Year, FechaPlazo.Month + 1, tablaClientes.DiaFijoPago1)
                    Else
                        FechaPlazo = New DateTime(FechaPlazo.AddMonths(1).Year, FechaPlazo.AddMonths(1).Month, tablaClientes.DiaFijoPago1)
                    End If
                Else
                    ' Both the year and the month come from AddMonths(1), so a December date rolls
                    ' over into January of the next year.
                    FechaPlazo = New DateTime(FechaPlazo.AddMonths(1).Year, FechaPlazo.AddMonths(1).Month, Math.Min(tablaClientes.DiaFijoPago1, Date.DaysInMonth(FechaPlazo.AddMonths(1).Year, FechaPlazo.AddMonths(1).Month)))
                End If

            End If

            ' No fixed days, meaning DiaFijoPago1 is 0, leaves the plain offset date. Each
            ' instalment is queued with AddRegistro under its own line number.
            LinCob.NuevoRegistro()
            LinCob.CodFactura = NumDoc
            LinCob.Linea = LineaCobros
            LinCob.Descripcion = "COBRO"
            LinCob.Importe = ImportePlazo
            LinCob.FechaApunte = Date.Today()
            LinCob.FechaVencimiento = FechaPlazo
            LinCob.TipoCobro = tablaFP.Tipo
            'Miramos si se debe marcar como cobrado 
            If tablaFP.MarcarCobrado = True Then
                LinCob.Cobrado = True
                LinCob.FechaCobroReal = Date.Today()
            Else
                LinCob.Cobrado = False
            End If
            LinCob.CuentaCli = tablaClientes.CuentaBancariaPagos
            LinCob.CuentaEmp = CuentaCobros
            LinCob.DocumentoOrigen = ""
            LinCob.NumeroReferencia = ""
            LinCob.AñadirRegistro()
            ' The running total feeds the last instalment's remainder. The line counter gives each
            ' row a distinct number.
            SumaTotalesCobros += ImportePlazo
            LineaCobros = LineaCobros + 1
        Next
        'Al terminar guardamos los registros
        LinCob.GuardarNuevos()

    End Sub

    ''' <summary>
    ''' Loads every invoice whose series character matches the given series into this instance. It
    ''' returns whatever ConsultaSQL reports for that query.
    ''' </summary>
    Public Function FacturasDeLaSerie(ByVal Serie As String) As Boolean
        Dim SQL As StringBuilder
        SQL = New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where subString(CodFactura,7,1)='")
        SQL.Append(SQLTexto(Serie))
        SQL.Append("' ")
        Return Me.ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Composes the printed invoice number from the Año, Serie and Numero slices of CodFactura. For
    ''' example, series A and number 00042 give A-00042 for Serie_Numero, and the year followed by
    ''' /A/00042 for Año_Serie_Numero_Sep. Any format not listed prints the number alone.
    ''' </summary>
    Public Function NumeroFormateado(ByVal Formato As Enums.FormatoNumeroFacturaImpresion) As String


        Select Case Formato
            Case Enums.FormatoNumeroFacturaImpresion.Año_Numero_Sep
                Return Año & "/" & Numero
            Case Enums.FormatoNumeroFacturaImpresion.Año_Numero_SinSep
                Return Año & Numero
            Case Enums.FormatoNumeroFacturaImpresion.Año_Serie_Numero_Sep
                Return Año & "/" & Serie & "/" & Numero
            Case Enums.FormatoNumeroFacturaImpresion.Año_Serie_Numero_SinSep
                Return Año & Serie & Numero
            Case Enums.FormatoNumeroFacturaImpresion.Serie_Numero
                Return Serie & "-" & Numero
            Case Enums.FormatoNumeroFacturaImpresion.Serie_Numero_Año
                Return Serie & "-" & Numero & "/" & Año
            Case Enums.FormatoNumeroFacturaImpresion.SoloNumero
                Return Numero
            Case Else
                Return Numero
        End Select
    End Function

    ''' <summary>
    ''' Short and long date strings follow the current culture. Any other format falls back to the
    ''' short form.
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

    ''' <summary>
    ''' Clears Historial on every invoice whose Historial equals the given text exactly, in a single
    ''' UPDATE across the whole table.
    ''' </summary>
    Public Sub ActualizarFacturasHistorial(ByVal Historial As String)
        Dim SQL As New StringBuilder

        SQL.Append("Update FacturasEmitidas_Cab Set Historial='' Where Historial='")
        SQL.Append(SQLTexto(Historial))
        SQL.Append("' ")

        Me.EjecutarSQL(SQL.ToString)

    End Sub

    ''' <summary>
    ''' Sums TOTAL for one calendar month and year. Only rows with Insertado_NumDoc equal to '' are
    ''' counted, so rows where that column is NULL are left out. IsNull makes the result 0 when
    ''' nothing matches, and the integers go into the SQL without quotes.
    ''' </summary>
    Public Function TotalIngresos(ByVal Mes As Integer, ByVal Año As Integer) As Decimal
        Dim SQL As New StringBuilder

        SQL.Append("Select IsNull(Sum(TOTAL),0) from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where Month(Fecha)=")
        SQL.Append(Mes.ToString)
        SQL.Append(" And Year(fecha)=")
        SQL.Append(Año.ToString)
        SQL.Append(" And Insertado_NumDoc=''")

        Me.ConsultaSQL(SQL.ToString)

        ' Reads the aggregate from the first column of the loaded result row.
        Return Convert.ToDecimal(Campo(0))
    End Function

    ''' <summary>
    ''' Counts the invoices that carry this client code. A count above zero means the client has at
    ''' least one invoice.
    ''' </summary>
    Public Function HayFacturasCliente(ByVal Cliente As String) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append("Select count(*) from FacturasEmitidas_Cab where CodCliente='")
        SQL.Append(SQLTexto(Cliente))
        SQL.Append("' ")
        Me.ConsultaSQL(SQL.ToString)

        If Convert.ToInt32(Campo(0)) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the CodCliente stored on the given invoice. If ConsultaSQL reports no result, it
    ''' returns an empty string.
    ''' </summary>
    Public Function SeleccionarPaciente(ByVal Codigo As String) As String
        Dim SQL As New StringBuilder

        SQL.Append("Select CodCliente from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodFactura='")
        SQL.Append(SQLTexto(Codigo))
        SQL.Append("' ")

        If Me.ConsultaSQL(SQL.ToString) Then
            Return Campo(0).ToString
        Else
            Return ""
        End If
    End Function

End Class
End Namespace
