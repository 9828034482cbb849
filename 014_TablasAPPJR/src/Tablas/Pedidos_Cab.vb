' Maps one row of the Pedidos_Cab order header table onto typed properties and builds the SQL text
' used to list, number and settle orders. Each property reads or writes its column by name through
' the inherited Campo accessor, so an instance carries the state of a single header row. The
' shared SQL_Listado builders only return query text for callers to run. SiguienteCodigo and
' RecalcularCobrado do run SQL. The first reads the highest existing code for a company and year.
' The second rewrites Pagado from Pedidos_Cobros, and the payment filters and the Pendiente column
' then read that Pagado value.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports ElreVo.BD
Imports System.Data
Imports System.Data.OleDb
Imports System.Text
Namespace Tablas
''' <summary>
''' CodPedido is a twelve-character key: two characters of company, four of year and six of
''' zero-padded number. Empresa, Año, Numero, the SUBSTRING filters in the listings and
''' SiguienteCodigo all depend on this layout.
''' </summary>
Public Class Pedidos_Cab
    Inherits ElreVo.BD.TablaBD_SQL

    Public Sub New()
        ' Binds the instance to table Pedidos_Cab on the shared FuncionesBD.ConexionSQL
        ' connection.
        MyBase.New("Pedidos_Cab", FuncionesBD.ConexionSQL)
    End Sub

#Region "PROPIEDADES\CAMPOS DE LA TABLA"
	
	'Codigo PEDIDO
	Public Property CodPedido() As String
		Get
			' Convert.ToString turns a DBNull column into an empty string, so the String getters
			' of this class return empty text for NULL columns instead of throwing.
			Return Convert.ToString(Campo("CodPedido"))
		End Get
		Set(ByVal Value As String)
			Campo("CodPedido") = Value
		End Set
	End Property
	'Codigo CLIENTE
	Public Property CodCliente() As String
		Get
			Return Convert.ToString(Campo("CodCliente"))
		End Get
		Set(ByVal Value As String)
            Campo("CodCliente") = Value
		End Set
	End Property
	'Usuario/Empleado que Realiza el Pedido
	Public Property RealizadoPor() As String
		Get
			Return Convert.ToString(Campo("RealizadoPor"))
		End Get
		Set(ByVal Value As String)
            Campo("RealizadoPor") = Value
		End Set
	End Property
	'Tecnico
	Public Property Tecnico() As String
		Get
			Return Convert.ToString(Campo("Tecnico"))
		End Get
		Set(ByVal Value As String)
            Campo("Tecnico") = Value
		End Set
	End Property
	'FECHA del pedido
	Public Property Fecha() As Date
		Get
			' Unlike the String getters, the Date, Double, Decimal and Boolean getters throw
			' InvalidCastException when their column is DBNull.
			Return Convert.ToDateTime(Campo("Fecha"))
		End Get
		Set(ByVal Value As Date)
            Campo("Fecha") = Value
		End Set
	End Property
	'Hora de entrada
	Public Property HoraEntrada() As Date
		Get
			' Throws when HoraEntrada is NULL, so test HayHoraEntrada before reading it.
			Return Convert.ToDateTime(Campo("HoraEntrada"))
		End Get
		Set(ByVal Value As Date)
            Campo("HoraEntrada") = Value
		End Set
	End Property
	'Hay Horaentrada
	Public ReadOnly Property HayHoraEntrada() As Boolean
		Get
			' Lets callers detect a NULL entry time before reading HoraEntrada, whose conversion
			' would throw on DBNull.
			Return (Not Convert.IsDBNull(Campo("HoraEntrada")))
		End Get
	End Property
	'Hora de salida
	Public Property HoraSalida() As Date
		Get
			' Throws when HoraSalida is NULL, so test HayHoraHoraSalida before reading it.
			Return Convert.ToDateTime(Campo("HoraSalida"))
		End Get
		Set(ByVal Value As Date)
            Campo("HoraSalida") = Value
		End Set
	End Property
	'Hay horasalida
	Public ReadOnly Property HayHoraHoraSalida() As Boolean
		Get
			' Guard for HoraSalida, with the same purpose as HayHoraEntrada.
			Return (Not Convert.IsDBNull(Campo("HoraSalida")))
		End Get
	End Property
	'Total Horas
	Public Property TotalHoras() As Double
		Get
			Return Convert.ToDouble(Campo("TotalHoras"))
		End Get
		Set(ByVal Value As Double)
            Campo("TotalHoras") = Value
		End Set
	End Property
	'Trabajos Realizados
    Public Property TrabajosRealizados() As String
        Get
            Return Convert.ToString(Campo("TrabajosRealizados"))
        End Get
        Set(ByVal Value As String)
            Campo("TrabajosRealizados") = Value
        End Set
    End Property
    'Parte Referencia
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
	'BaseImponible
	Public Property BaseImponible() As Decimal
		Get
			Return Convert.ToDecimal(Campo("BaseImponible"))
		End Get
		Set(ByVal Value As Decimal)
            Campo("BaseImponible") = Value
		End Set
	End Property
	'CuotaIVA
	Public Property CuotaIVA() As Decimal
		Get
			Return Convert.ToDecimal(Campo("CuotaIVA"))
		End Get
		Set(ByVal Value As Decimal)
            Campo("CuotaIVA") = Value
		End Set
	End Property
	'Cuota de recargo de equivalencia (R.E.)
	Public Property CuotaRE() As Decimal
		Get
			Return Convert.ToDecimal(Campo("CuotaRE"))
		End Get
		Set(ByVal Value As Decimal)
            Campo("CuotaRE") = Value
		End Set
    End Property
    'TipoRetencion
    Public Property TipoRetencion() As Double
        Get
            Return Convert.ToDouble(Campo("TipoRetencion"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoRetencion") = Value
        End Set
    End Property
    'Retencion
    Public Property Retencion() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Retencion"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Retencion") = Value
        End Set
    End Property
    'TOTAL
    Public Property TOTAL() As Decimal
        Get
            Return Convert.ToDecimal(Campo("TOTAL"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("TOTAL") = Value
        End Set
    End Property
    'Codigo de la empresa
    Public ReadOnly Property Empresa() As String
        Get
            ' Characters 0-1 of CodPedido. Substring throws ArgumentOutOfRangeException when
            ' CodPedido is shorter than two characters, which includes a NULL code that reads as
            ' an empty string.
            Return CodPedido.Substring(0, 2)
        End Get
    End Property
    'Año
    Public ReadOnly Property Año() As String
        Get
            ' Characters 2-5 of CodPedido, so the code must have at least six characters.
            Return CodPedido.Substring(2, 4)
        End Get
    End Property
    'Numero
    Public ReadOnly Property Numero() As String
        Get
            ' Characters 6-11, the zero-padded number, so the code needs the full twelve
            ' characters. SiguienteCodigo converts this text to Integer.
            Return CodPedido.Substring(6, 6)
        End Get
    End Property
    'Observaciones
    Public Property Observaciones() As String
        Get
            Return Convert.ToString(Campo("Observaciones"))
        End Get
        Set(ByVal Value As String)
            Campo("Observaciones") = Value
        End Set
    End Property
    'Garantia
    Public Property Garantia() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Garantia"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Garantia") = Value
        End Set
    End Property
    'Pagado
    Public Property Pagado() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Pagado"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Pagado") = Value
        End Set
    End Property
    'Almacen
    Public Property Almacen() As String
        Get
            Return Convert.ToString(Campo("Almacen"))
        End Get
        Set(ByVal Value As String)
            Campo("Almacen") = Value
        End Set
    End Property
    'Confirmado
    Public Property Confirmado() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Confirmado"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Confirmado") = Value
        End Set
    End Property
    'Insertado_NumDoc
    Public Property Insertado_NumDoc() As String
        Get
            Return Convert.ToString(Campo("Insertado_NumDoc"))
        End Get
        Set(ByVal Value As String)
            Campo("Insertado_NumDoc") = Value
        End Set
    End Property
    'Insertado_TipoDoc
    Public Property Insertado_TipoDoc() As String
        Get
            Return Convert.ToString(Campo("Insertado_TipoDoc"))
        End Get
        Set(ByVal Value As String)
            Campo("Insertado_TipoDoc") = Value
        End Set
    End Property
    'Estado
    Public Property Estado() As String
        Get
            ' A NULL Estado reads here as PEDIDO. The SQL Estado filters compare the stored
            ' column, though, so filtering a listing on Estado PEDIDO does not return rows whose
            ' Estado is NULL.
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

#End Region

#Region "FUNCIONES"

    ''' <summary>
    ''' Duplica las comillas simples de un valor para incluirlo en una sentencia SQL
    ''' </summary>
    Friend Shared Function EscaparSQL(ByVal Valor As String) As String
        ' Nothing becomes an empty string, so callers can pass unset values. Otherwise each single
        ' quote is doubled, for example a'b becomes a''b, which keeps the value inside one SQL
        ' string literal.
        If Valor Is Nothing Then
            Return ""
        End If
        Return Valor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Sentencia para obtener listado de pedidos
    ''' Para mostrar las columnas justas en el LISTADO
    ''' </summary>
    Public Shared Function SQL_Listado(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Estado As String) As String
        ' Every String argument must be non-Nothing because its Length is read, and an empty
        ' string means that field adds no condition.
        Dim SB As New StringBuilder
        ' SQL SUBSTRING is 1-based, so SUBSTRING(CodPedido,7,6) gives the same six digits as the
        ' Numero property's Substring(6,6). The Insertado_NumDoc column shows number/year taken
        ' from positions 7-12 and 3-6 of that code.
        SB.Append("SELECT CodPedido,SUBSTRING(CodPedido,7,6) AS Numero,Pedidos_Cab.Fecha,Pedidos_Cab.RealizadoPor,Pedidos_Cab.Estado,Clientes.CIF,Clientes.RazonSocial as Cliente,Clientes.Telefono1 as Telefono, ")
        SB.Append("Clientes.Movil1 as Movil,")
        SB.Append("Pedidos_Cab.BaseImponible,Pedidos_Cab.CuotaIVA,Pedidos_Cab.TOTAL,Pedidos_Cab.Insertado_TipoDoc as InsertadoEn,(SUBSTRING(Insertado_NumDoc,7,6)+'/'+SUBSTRING(Insertado_NumDoc,3,4)) as Insertado_NumDoc ")
        SB.Append(" from Pedidos_Cab, Clientes ")
        ' The comma join with this condition behaves as an inner join, so orders whose CodCliente
        ' has no row in Clientes are left out of the listing.
        SB.Append(" where Clientes.CodCliente=Pedidos_Cab.CodCliente  ")
        If Numero.Length > 0 Then
            ' Only a leading wildcard is added, so the match is on the end of the number: 23
            ' matches 000123 but not 002300.
            SB.Append(" And SUBSTRING(CodPedido,7,6) Like '%")
            SB.Append(EscaparSQL(Numero))
            SB.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            ' The year filter is an exact match on positions 3-6 of the code.
            SB.Append(" And SUBSTRING(CodPedido,3,4)='")
            SB.Append(EscaparSQL(Ejercicio))
            SB.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            SB.Append(" And Pedidos_Cab.Tecnico='")
            SB.Append(EscaparSQL(TecnicoInst))
            SB.Append("' ")
        End If
        If Estado.Length > 0 Then
            SB.Append(" And Pedidos_Cab.Estado='")
            SB.Append(EscaparSQL(Estado))
            SB.Append("' ")
        End If
        ' The date range and the Confirmado condition come from the TablaBD_SQL helpers, using the
        ' given column names and AND connector, and their text is appended exactly as returned.
        SB.Append(TablaBD_SQL.CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        SB.Append(TablaBD_SQL.CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        If RealizadoPor.Length > 0 Then
            ' The same ends-with match as the number filter applies here to RealizadoPor.
            SB.Append(" And RealizadoPor Like '%")
            SB.Append(EscaparSQL(RealizadoPor))
            SB.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            SB.Append(" And Clientes.TipoCliente='")
            SB.Append(EscaparSQL(TipoCLiente))
            SB.Append("' ")
        End If
        ' A single CodCliente takes precedence, and SQLCLiente is used only when CodCliente is
        ' empty. SQLCLiente is inserted verbatim between IN( and ), so it must already be valid
        ' SQL, such as a quoted list or a subquery.
        If CodCliente.Length > 0 Then
            SB.Append(" And Clientes.CodCliente='")
            SB.Append(EscaparSQL(CodCliente))
            SB.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            SB.Append(" And Clientes.CodCliente IN(")
            SB.Append(SQLCLiente)
            SB.Append(") ")
        End If
        Return SB.ToString
    End Function

    ''' <summary>
    ''' Sentencia para obtener listado de pedidos
    ''' Para mostrar las columnas justas en el LISTADO
    ''' </summary>
    Public Shared Function SQL_Listado_Seleccion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Empresa As String) As String
        Dim SB As New StringBuilder
        ' Uses the same filters as SQL_Listado with fewer columns and no Estado filter. It always
        ' restricts the rows to one company through the first two characters of CodPedido, and it
        ' also applies the Pagado filter.
        SB.Append("SELECT CodPedido,SUBSTRING(CodPedido,7,6) AS Numero,Pedidos_Cab.Fecha,Pedidos_Cab.RealizadoPor,Clientes.CIF,Clientes.RazonSocial as Cliente, ")
        SB.Append("")
        SB.Append("Pedidos_Cab.BaseImponible,Pedidos_Cab.CuotaIVA,Pedidos_Cab.TOTAL ")
        SB.Append(" from Pedidos_Cab, Clientes ")
        SB.Append(" where Clientes.CodCliente=Pedidos_Cab.CodCliente  ")
        SB.Append(" And SUBSTRING(CodPedido,1,2)='" & EscaparSQL(Empresa) & "' ")
        If Numero.Length > 0 Then
            SB.Append(" And SUBSTRING(CodPedido,7,6) Like '%")
            SB.Append(EscaparSQL(Numero))
            SB.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            SB.Append(" And SUBSTRING(CodPedido,3,4)='")
            SB.Append(EscaparSQL(Ejercicio))
            SB.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            SB.Append(" And Pedidos_Cab.Tecnico='")
            SB.Append(EscaparSQL(TecnicoInst))
            SB.Append("' ")
        End If
        SB.Append(TablaBD_SQL.CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        SB.Append(TablaBD_SQL.CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        ' A pending amount of up to one cent counts as paid. A pending amount above 0.01
        ' counts as unpaid. PARTE needs some payment and less than TOTAL, and any other value
        ' adds no payment filter.
        If Pagado = "SI" Then
            SB.Append(" And (Pedidos_Cab.TOTAL-Pedidos_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            SB.Append(" And (Pedidos_Cab.TOTAL-Pedidos_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            ' The NO and PARTE filters overlap. With TOTAL 50 and Pagado 20 an order matches both,
            ' while with Pagado 0 it matches NO only.
            SB.Append(" And (Pedidos_Cab.Pagado>0 and Pedidos_Cab.Pagado<Pedidos_Cab.TOTAL) ")
        End If
        If RealizadoPor.Length > 0 Then
            SB.Append(" And RealizadoPor Like '%")
            SB.Append(EscaparSQL(RealizadoPor))
            SB.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            SB.Append(" And Clientes.TipoCliente='")
            SB.Append(EscaparSQL(TipoCLiente))
            SB.Append("' ")
        End If
        If CodCliente.Length > 0 Then
            SB.Append(" And Clientes.CodCliente='")
            SB.Append(EscaparSQL(CodCliente))
            SB.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            SB.Append(" And Clientes.CodCliente IN(")
            SB.Append(SQLCLiente)
            SB.Append(") ")
        End If
        Return SB.ToString
    End Function

    ''' <summary>
    ''' Sentencia para obtener listado de pedidos
    ''' Para mostrar las columnas justas en el LISTADO
    ''' LO QUE SE VA A UTILIZAR PARA INSERTARLO EN LA GESTION DE PEDIDOS...
    ''' </summary>
    Public Shared Function SQL_Listado_Gestion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodCliente As String, ByVal TecnicoInst As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Confirmado As String, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal TipoCLiente As String, ByVal RealizadoPor As String, ByVal Empresa As String, ByVal Estado As String) As String
        Dim SB As New StringBuilder
        ' Combines the company restriction, the Estado filter and the Pagado filter, and adds
        ' ParteReferencia, Pagado and a computed Pendiente column. The fixed-width code makes
        ' ORDER BY CodPedido sort by company, then year, then number.
        SB.Append("SELECT CodPedido,SUBSTRING(CodPedido,7,6) AS Numero,Pedidos_Cab.Fecha,Pedidos_Cab.RealizadoPor,Pedidos_Cab.Estado,Pedidos_Cab.ParteReferencia as [NºParte / Ref],Clientes.CIF,Clientes.RazonSocial as Cliente,Clientes.Telefono1 as Telefono, ")
        SB.Append("Clientes.Movil1 as Movil,")
        ' Pendiente is TOTAL minus the stored Pagado, so it reflects whatever Pagado was last
        ' written, for example by RecalcularCobrado.
        SB.Append("Pedidos_Cab.BaseImponible,Pedidos_Cab.CuotaIVA,Pedidos_Cab.TOTAL,Pedidos_Cab.Pagado,(Pedidos_Cab.Total-Pedidos_Cab.Pagado) as Pendiente ")
        SB.Append(" from Pedidos_Cab, Clientes ")
        SB.Append(" where Clientes.CodCliente=Pedidos_Cab.CodCliente  ")
        SB.Append(" And SUBSTRING(CodPedido,1,2)='" & EscaparSQL(Empresa) & "' ")
        If Numero.Length > 0 Then
            SB.Append(" And SUBSTRING(CodPedido,7,6) Like '%")
            SB.Append(EscaparSQL(Numero))
            SB.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            SB.Append(" And SUBSTRING(CodPedido,3,4)='")
            SB.Append(EscaparSQL(Ejercicio))
            SB.Append("' ")
        End If
        If TecnicoInst.Length > 0 Then
            SB.Append(" And Pedidos_Cab.Tecnico='")
            SB.Append(EscaparSQL(TecnicoInst))
            SB.Append("' ")
        End If
        If Estado.Length > 0 Then
            SB.Append(" And Pedidos_Cab.Estado='")
            SB.Append(EscaparSQL(Estado))
            SB.Append("' ")
        End If
        SB.Append(TablaBD_SQL.CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        SB.Append(TablaBD_SQL.CreaSQL_SINO(Confirmado, "Confirmado", " AND"))
        ' Uses the same payment thresholds as SQL_Listado_Seleccion. For example, TOTAL 80 and
        ' Pagado 80 leave 0 pending, so the order passes SI and fails both NO and PARTE.
        If Pagado = "SI" Then
            SB.Append(" And (Pedidos_Cab.TOTAL-Pedidos_Cab.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            SB.Append(" And (Pedidos_Cab.TOTAL-Pedidos_Cab.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            SB.Append(" And (Pedidos_Cab.Pagado>0 and Pedidos_Cab.Pagado<Pedidos_Cab.TOTAL) ")
        End If
        If RealizadoPor.Length > 0 Then
            SB.Append(" And RealizadoPor Like '%")
            SB.Append(EscaparSQL(RealizadoPor))
            SB.Append("' ")
        End If
        If TipoCLiente.Length > 0 Then
            SB.Append(" And Clientes.TipoCliente='")
            SB.Append(EscaparSQL(TipoCLiente))
            SB.Append("' ")
        End If
        If CodCliente.Length > 0 Then
            SB.Append(" And Clientes.CodCliente='")
            SB.Append(EscaparSQL(CodCliente))
            SB.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            SB.Append(" And Clientes.CodCliente IN(")
            SB.Append(SQLCLiente)
            SB.Append(") ")
        End If
        SB.Append(" Order by Pedidos_Cab.CodPedido ")
        Return SB.ToString
    End Function


    ''' <summary>
    ''' Calcular siguiente codigo disponible
    ''' </summary>
    Function SiguienteCodigo(ByVal Empresa As String, ByVal Año As String) As String
        ' Returns the next free code for a company and year by finding the highest existing code
        ' with that six-character prefix and adding one to its number. The lookup uses its own
        ' Pedidos_Cab instance and reads the result from it.
        Dim Codigo As String = ""
        Dim PedidoMax As New Pedidos_Cab
        Dim Num As Integer

        Dim SB As New StringBuilder
        ' isNull(MAX,'') makes the query return one row with an empty code when the prefix has no
        ' orders, and that empty code is the test below. MAX on text finds the highest number only
        ' because the number part is zero-padded to a fixed width.
        SB.Append("Select isNull(MAX(CodPedido),'') AS CodPedido from ")
        SB.Append(Me.ObtenerNombreTabla)
        SB.Append(" Where subString(CodPedido,1,6)='")
        ' Empresa must be two characters and Año four, so that their concatenation lines up with
        ' subString(CodPedido,1,6).
        SB.Append(EscaparSQL(Empresa & Año))
        SB.Append("' ")
        PedidoMax.ConsultaSQL(SB.ToString)
        Num = 1
        ' For the first order under this prefix, numbering starts at the company's
        ' NumeroINI_PedidosEmi, which is used as is and not incremented.
        If PedidoMax.CodPedido.Trim.Length = 0 Then
            Dim Emp As New Empresas
            Emp.BuscarPorCP(Empresa)
            Num = Convert.ToInt32(Emp.NumeroINI_PedidosEmi)
            Codigo = Empresa & Año & Num.ToString.PadLeft(6, "0"c)
        Else
            ' For example, if the highest code ends in 000041, Numero gives 000041, Num becomes 42
            ' and the new code ends in 000042. PadLeft never truncates, so a number above 999999
            ' yields a code longer than twelve characters.
            Num = Convert.ToInt32(PedidoMax.Numero)
            Num = Num + 1
            Codigo = Empresa & Año & Num.ToString.PadLeft(6, "0"c)
        End If
        Return Codigo

    End Function

    ''' <summary>
    ''' Recalcular el COBRADO
    ''' </summary>
    Public Sub RecalcularCobrado(ByVal Codigo As String)
        ' Overwrites Pagado of order Codigo with the sum of Importe over its Pedidos_Cobros rows
        ' marked Cobrado=1, and IsNull gives 0 when there are no such rows. For example,
        ' collections of 30 with Cobrado=1 and 20 with Cobrado=0 set Pagado to 30.
        Dim SB As New StringBuilder
        SB.Append("Update ")
        SB.Append(Me.ObtenerNombreTabla)
        SB.Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from Pedidos_Cobros Where CodPedido='")
        SB.Append(EscaparSQL(Codigo))
        SB.Append("' And Cobrado=1) Where CodPedido='")
        SB.Append(EscaparSQL(Codigo))
        SB.Append("' ")
        EjecutarSQL(SB.ToString)
    End Sub

#End Region

End Class
End Namespace
