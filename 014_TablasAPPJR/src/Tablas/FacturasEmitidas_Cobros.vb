' Maps rows of FacturasEmitidas_Cobros, the payments recorded against issued invoices, onto typed
' properties that read and write the inherited campo value for each column name. The shared
' SQL_Listado only builds a query string: it joins payments to the invoice header, the client and
' the payment type, and adds one filter for each non-empty argument. It runs nothing itself.
' EliminarCobrosNC and TotalCobrosCobrados build statements on this table's name for one invoice
' code and run them through the base class's EjecutarSQL and ConsultaSQL.
Imports ElreVo.BD
Imports System.Text
Imports System.Data.SqlClient
Namespace Tablas
Public Class FacturasEmitidas_Cobros
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("FacturasEmitidas_Cobros", ConexionSQL)
    End Sub

#Region "Propiedades de la Tabla"

    Public Property CodFactura() As String
        Get
            Return campo("CodFactura")
        End Get
        Set(ByVal Value As String)
            campo("CodFactura") = Value
        End Set
    End Property

    Public Property Linea() As Integer
        Get
            Return campo("Linea")
        End Get
        Set(ByVal Value As Integer)
            campo("Linea") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return campo("Descripcion")
        End Get
        Set(ByVal Value As String)
            campo("Descripcion") = Value
        End Set
    End Property

    Public Property FechaApunte() As Date
        Get
            Return campo("FechaApunte")
        End Get
        Set(ByVal Value As Date)
            campo("FechaApunte") = Value
        End Set
    End Property

    Public Property Importe() As Decimal
        Get
            Return campo("Importe")
        End Get
        Set(ByVal Value As Decimal)
            campo("Importe") = Value
        End Set
    End Property

    Public Property TipoCobro() As Integer
        Get
            Return campo("TipoCobro")
        End Get
        Set(ByVal Value As Integer)
            campo("TipoCobro") = Value
        End Set
    End Property

    Public Property FechaVencimiento() As Date
        Get
            Return campo("FechaVencimiento")
        End Get
        Set(ByVal Value As Date)
            campo("FechaVencimiento") = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns True only when FechaVencimiento does not hold DBNull. The FechaVencimiento getter
    ''' converts the value to Date, which fails on DBNull, so check this first when a payment may
    ''' have no due date.
    ''' </summary>
    Public ReadOnly Property HayFechaVencimiento() As Boolean
        Get
            If Not IsDBNull(campo("FechaVencimiento")) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property CuentaCli() As Integer
        Get
            Return campo("CuentaCli")
        End Get
        Set(ByVal Value As Integer)
            campo("CuentaCli") = Value
        End Set
    End Property

    Public Property CuentaEmp() As Integer
        Get
            Return campo("CuentaEmp")
        End Get
        Set(ByVal Value As Integer)
            campo("CuentaEmp") = Value
        End Set
    End Property

    Public Property Cobrado() As Boolean
        Get
            Return campo("Cobrado")
        End Get
        Set(ByVal Value As Boolean)
            campo("Cobrado") = Value
        End Set
    End Property

    Public Property FechaCobroReal() As Date
        Get
            Return campo("FechaCobroReal")
        End Get
        Set(ByVal Value As Date)
            campo("FechaCobroReal") = Value
        End Set
    End Property

    Public Property NumeroReferencia() As String
        Get
            Return campo("NumeroReferencia")
        End Get
        Set(ByVal Value As String)
            campo("NumeroReferencia") = Value
        End Set
    End Property

    Public Property DocumentoOrigen() As String
        Get
            Return campo("DocumentoOrigen")
        End Get
        Set(ByVal Value As String)
            campo("DocumentoOrigen") = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds the listing query without running it. CodFactura is read by position: characters 1–2
    ''' hold the company, 3–6 the year, 7 the series and 8–12 the number, so the Numero column (7,6)
    ''' shows the series plus the number. Each text filter is added only when its argument is
    ''' non-empty. Single quotes are doubled so the value stays inside its SQL literal; for example,
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Public Shared Function SQL_Listado(ByVal Serie As String,
            ByVal Numero As String, ByVal Ejercicio As String, ByVal TipoCliente As String, ByVal CodCliente As String,
            ByVal Desde As Date, ByVal Hasta As Date, ByVal DesdeV As Date, ByVal HastaV As Date, ByVal TipoCobro As String, ByVal Referencia As String, ByVal Cobrado As String, Empresa As String) As String

        Dim SQL As New StringBuilder
        SQL.Append("SELECT SUBSTRING(FacturasEmitidas_Cab.CodFactura,7,6) AS Numero,FacturasEmitidas_Cab.Fecha as FechaFactura,Clientes.CodCliente,Clientes.DNI as CIF,(Clientes.RazonSocial+' '+Clientes.Nombre+' '+Clientes.Apellidos) as Cliente, ")
        SQL.Append("FacturasEmitidas_Cab.TOTAL,FacturasEmitidas_Cobros.FechaApunte,FacturasEmitidas_Cobros.Descripcion,FacturasEmitidas_Cobros.Importe,FormasPago_Tipos.DescripcionTipoPago as TipoCobro,FacturasEmitidas_Cobros.FechaVencimiento,FacturasEmitidas_Cobros.Cobrado,FacturasEmitidas_Cobros.NumeroReferencia ")
        SQL.Append(" from FacturasEmitidas_Cab,FacturasEmitidas_Cobros, Clientes,FormasPago_Tipos ")
        ' The joins are written in WHERE, so a payment appears only when its invoice header,
        ' client and payment type all exist.
        SQL.Append(" where FacturasEmitidas_Cab.CodFactura=FacturasEmitidas_Cobros.CodFactura and FacturasEmitidas_Cobros.TipoCobro=FormasPago_Tipos.CodTipoPago and Clientes.CodCliente=FacturasEmitidas_Cab.CodCliente  ")

        ' The company filter is always added, unlike the optional filters that follow.
        SQL.Append(" And SUBSTRING(FacturasEmitidas_Cab.CodFactura,1,2)='" & Replace(Empresa, "'", "''") & "' ")

        If Serie.Length > 0 Then
            SQL.Append(" And SUBSTRING(FacturasEmitidas_Cab.CodFactura,7,1)='")
            SQL.Append(Replace(Serie, "'", "''"))
            SQL.Append("' ")

        End If
        If Numero.Length > 0 Then
            ' The % is only at the start, so this matches numbers ending in the given text: Numero
            ' "15" matches "00015" and also "00115".
            SQL.Append(" And SUBSTRING(FacturasEmitidas_Cab.CodFactura,8,5) Like '%")
            SQL.Append(Replace(Numero, "'", "''"))
            SQL.Append("' ")

        End If
        If Ejercicio.Length > 0 Then
            SQL.Append(" And SUBSTRING(FacturasEmitidas_Cab.CodFactura,3,4)='")
            SQL.Append(Replace(Ejercicio, "'", "''"))
            SQL.Append("' ")
        End If
        ' The two date ranges and the Cobrado choice become conditions through CreaSQLFechas and
        ' CreaSQL_SINO, each given " AND " as its connector so they chain onto the WHERE clause.
        SQL.Append(CreaSQLFechas(Desde, Hasta, "FechaApunte", " AND "))
        SQL.Append(" ")
        SQL.Append(CreaSQLFechas(DesdeV, HastaV, "FechaVencimiento", " AND "))
        SQL.Append(" ")

        SQL.Append(CreaSQL_SINO(Cobrado, "Cobrado", " AND "))

        If TipoCliente.Length > 0 Then
            ' TipoCliente is compared with the first three characters of the client code.
            SQL.Append(" And SubString(Clientes.CodCliente,1,3)='")
            SQL.Append(Replace(TipoCliente, "'", "''"))
            SQL.Append("' ")
        End If


        If CodCliente.Length > 0 Then
            SQL.Append(" And Clientes.CodCliente='")
            SQL.Append(Replace(CodCliente, "'", "''"))
            SQL.Append("' ")
        End If
        If Referencia.Length > 0 Then
            ' Here % is on both sides, so any reference containing the text matches.
            SQL.Append(" And NumeroReferencia Like '%")
            SQL.Append(Replace(Referencia, "'", "''"))
            SQL.Append("%' ")
        End If

        If TipoCobro.Length > 0 Then
            SQL.Append(" And FacturasEmitidas_Cobros.TipoCobro=")
            ' TipoCobro is inserted as a bare number. Val reads the leading digits, so "12x" gives
            ' 12 and text with no leading digits gives 0.
            SQL.Append(CInt(Val(TipoCobro)))
            SQL.Append(" ")

        End If

        Return SQL.ToString
    End Function

    ''' <summary>
    ''' Se Borran de la tabla los cobros de esta Factura 
    ''' que esten por Cobrar
    ''' </summary>
    Public Sub EliminarCobrosNC(ByVal CodFactura As String)
        ' Only this invoice's payments still at Cobrado=0 are deleted, so payments already
        ' collected are kept.
        Dim SQL As New StringBuilder
        SQL.Append("Delete from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodFactura='")
        SQL.Append(Replace(CodFactura, "'", "''"))
        SQL.Append("' And Cobrado=0 ")
        EjecutarSQL(SQL.ToString)
    End Sub

    ''' <summary>
    ''' Sums Importe over the invoice's payments with Cobrado=1. ISNULL turns the SUM over no rows
    ''' into 0, so an invoice with nothing collected returns 0 rather than failing the Decimal
    ''' conversion.
    ''' </summary>
    Public Function TotalCobrosCobrados(ByVal CodFactura As String) As Decimal
        Dim tot As Decimal
        Dim SQL As New StringBuilder
        SQL.Append("Select ISnull(Sum(importe),0) from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodFactura='")
        SQL.Append(Replace(CodFactura, "'", "''"))
        SQL.Append("' And Cobrado=1 ")
        ' ConsultaSQL must run first; the single total is then taken from the first column through
        ' campo(0).
        ConsultaSQL(SQL.ToString)
        tot = campo(0)
        Return tot
    End Function


End Class
End Namespace
