' Maps the payable-invoice collections table and the invoice series table to typed objects, and
' builds the SQL text used to list and maintain collection lines. Each class passes its table name
' and the shared connection to TablaBD_SQL, and its properties read and write the current row
' through Campo, converting with CType. SQL_Listado is shared and only returns a query string,
' joining invoice headers, collection lines, providers and payment types. The instance methods run
' their statement through the inherited EjecutarSQL or ConsultaSQL. Filter values embedded in
' quoted SQL literals have single quotes doubled so they stay inside the literal.
Imports ElreVo.BD

Namespace Tablas

Public Class FacturasRecibidas_Cobros
    Inherits TablaBD_SQL

    Public Sub New()
        ' Binds this object to the FacturasRecibidas_Cobros table on the shared connection; all
        ' Campo reads and writes below go to that table's current row.
        MyBase.New("FacturasRecibidas_Cobros", FuncionesBD.ConexionSQL)
    End Sub

    ''' <summary>
    ''' The queries in this class treat the invoice code by position: characters 1-2 are matched
    ''' against Empresa, 3-6 against Ejercicio, 7 against Serie and 8-12 against Numero, so a code
    ''' laid out as EE+AAAA+S+NNNNN yields S+NNNNN as the listed Numero.
    ''' </summary>
    Public Property CodFactura() As String
        Get
            Return CType(MyBase.Campo("CodFactura"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("CodFactura") = Value
        End Set
    End Property
    Public Property Linea() As Integer
        Get
            Return CType(MyBase.Campo("Linea"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Linea") = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return CType(MyBase.Campo("Descripcion"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Descripcion") = Value
        End Set
    End Property
    Public Property FechaApunte() As Date
        Get
            Return CType(MyBase.Campo("FechaApunte"), Date)
        End Get
        Set(ByVal Value As Date)
            MyBase.Campo("FechaApunte") = Value
        End Set
    End Property
    Public Property Importe() As Decimal
        Get
            Return CType(MyBase.Campo("Importe"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Campo("Importe") = Value
        End Set
    End Property
    Public Property TipoCobro() As Integer
        Get
            Return CType(MyBase.Campo("TipoCobro"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("TipoCobro") = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter converts with CType, which throws when the column holds DBNull, so callers check
    ''' HayFechaVencimiento first.
    ''' </summary>
    Public Property FechaVencimiento() As Date
        Get
            Return CType(MyBase.Campo("FechaVencimiento"), Date)
        End Get
        Set(ByVal Value As Date)
            MyBase.Campo("FechaVencimiento") = Value
        End Set
    End Property
    ''' <summary>
    ''' True only when FechaVencimiento holds a value, which makes it the guard for reading
    ''' FechaVencimiento.
    ''' </summary>
    Public ReadOnly Property HayFechaVencimiento() As Boolean
        Get
            Return Not IsDBNull(MyBase.Campo("FechaVencimiento"))
        End Get
    End Property
    Public Property CuentaCli() As Integer
        Get
            Return CType(MyBase.Campo("CuentaCli"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("CuentaCli") = Value
        End Set
    End Property
    Public Property CuentaEmp() As Integer
        Get
            Return CType(MyBase.Campo("CuentaEmp"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("CuentaEmp") = Value
        End Set
    End Property
    Public Property Cobrado() As Boolean
        Get
            Return CType(MyBase.Campo("Cobrado"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Campo("Cobrado") = Value
        End Set
    End Property
    Public Property FechaCobroReal() As Date
        Get
            Return CType(MyBase.Campo("FechaCobroReal"), Date)
        End Get
        Set(ByVal Value As Date)
            MyBase.Campo("FechaCobroReal") = Value
        End Set
    End Property
    Public Property NumeroReferencia() As String
        Get
            Return CType(MyBase.Campo("NumeroReferencia"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("NumeroReferencia") = Value
        End Set
    End Property
    Public Property DocumentoOrigen() As String
        Get
            Return CType(MyBase.Campo("DocumentoOrigen"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("DocumentoOrigen") = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns SQL text only and runs nothing. Every string filter except Empresa is skipped when
    ''' its length is zero, and the optional filters are combined with AND.
    ''' </summary>
    Public Shared Function SQL_Listado(ByVal Serie As String, ByVal Numero As String, ByVal Ejercicio As String, ByVal TipoCliente As String, ByVal CodProveedor As String, ByVal Desde As Date, ByVal Hasta As Date, ByVal DesdeV As Date, ByVal HastaV As Date, ByVal TipoCobro As String, ByVal Referencia As String, ByVal Cobrado As String, ByVal Empresa As String) As String

        Dim SQL As New System.Text.StringBuilder
        ' Numero takes six characters from position 7, so it carries the series letter followed by
        ' the five-character number.
        SQL.Append("SELECT SUBSTRING(FacturasRecibidas_Cab.CodFactura,7,6) AS Numero,FacturasRecibidas_Cab.NumeroProveedor,FacturasRecibidas_Cab.Fecha,FacturasRecibidas_Cab.FechaProveedor,Proveedores.CIF,Proveedores.RazonSocial as Proveedor, ")
        SQL.Append("FacturasRecibidas_Cab.TOTAL,FacturasRecibidas_Cobros.FechaApunte,FacturasRecibidas_Cobros.Descripcion,FacturasRecibidas_Cobros.Importe,FormasPago_Tipos.DescripcionTipoPago as TipoCobro,FacturasRecibidas_Cobros.FechaVencimiento,FacturasRecibidas_Cobros.Cobrado,FacturasRecibidas_Cobros.NumeroReferencia ")
        ' The four tables are joined through the WHERE conditions below, so a collection line
        ' whose TipoCobro has no FormasPago_Tipos row, or whose invoice has no matching provider,
        ' is left out of the listing.
        SQL.Append(" from FacturasRecibidas_Cab,FacturasRecibidas_Cobros, Proveedores,FormasPago_Tipos ")
        SQL.Append(" where FacturasRecibidas_Cab.CodFactura=FacturasRecibidas_Cobros.CodFactura and FacturasRecibidas_Cobros.TipoCobro=FormasPago_Tipos.CodTipoPago and Proveedores.CodProveedor=FacturasRecibidas_Cab.CodProveedor  ")
        ' Unlike the other filters, the company prefix is always added, so every listing is
        ' limited to one company's invoices.
        SQL.Append(" And SUBSTRING(FacturasRecibidas_Cab.CodFactura,1,2)='" & Replace(Empresa, "'", "''") & "' ")
        If Serie.Length > 0 Then
            SQL.Append(" And SUBSTRING(FacturasRecibidas_Cab.CodFactura,7,1)='")
            SQL.Append(Serie.Replace("'", "''"))
            SQL.Append("' ")
        End If
        If Numero.Length > 0 Then
            ' The pattern has a leading % only, so the number matches codes whose five-character
            ' part ends with the given text; for example, 12 matches 00012 and 00112.
            SQL.Append(" And SUBSTRING(FacturasRecibidas_Cab.CodFactura,8,5) Like '%")
            SQL.Append(Numero.Replace("'", "''"))
            SQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            SQL.Append(" And SUBSTRING(FacturasRecibidas_Cab.CodFactura,3,4)='")
            SQL.Append(Ejercicio.Replace("'", "''"))
            SQL.Append("' ")
        End If
        ' The two date ranges and the Cobrado choice are turned into SQL by CreaSQLFechas and
        ' CreaSQL_SINO, whose output is appended with AND as the connector.
        SQL.Append(CreaSQLFechas(Desde, Hasta, "FechaApunte", " AND ") & " ")
        SQL.Append(CreaSQLFechas(DesdeV, HastaV, "FechaVencimiento", " AND ") & " ")
        SQL.Append(CreaSQL_SINO(Cobrado, "Cobrado", " AND "))
        If TipoCliente.Length > 0 Then
            SQL.Append(" And Proveedores.TipoCliente='")
            SQL.Append(TipoCliente.Replace("'", "''"))
            SQL.Append("' ")
        End If
        If CodProveedor.Length > 0 Then
            SQL.Append(" And Proveedores.CodProveedor='")
            SQL.Append(CodProveedor.Replace("'", "''"))
            SQL.Append("' ")
        End If
        If Referencia.Length > 0 Then
            ' Unlike Numero, Referencia is wrapped in % on both sides, so it matches the text
            ' anywhere in NumeroReferencia.
            SQL.Append(" And NumeroReferencia Like '%")
            SQL.Append(Referencia.Replace("'", "''"))
            SQL.Append("%' ")
        End If
        If TipoCobro.Length > 0 Then
            SQL.Append(" And FacturasRecibidas_Cobros.TipoCobro='")
            SQL.Append(TipoCobro.Replace("'", "''"))
            SQL.Append("' ")
        End If
        Return SQL.ToString

    End Function

    'Elimina todos los cobros no cobrados
    Public Sub EliminarCobrosNC(ByVal CodFactura As String)
        ' Deletes every line of the invoice with Cobrado=0 and keeps the collected lines, so
        ' pending lines can be rebuilt without touching collections already made.
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Delete from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodFactura='")
        SQL.Append(Replace(CodFactura, "'", "''"))
        SQL.Append("' And Cobrado=0 ")
        Me.EjecutarSQL(SQL.ToString)
    End Sub

    ''' <summary>
    ''' Sums Importe over the invoice's lines with Cobrado=1; ISNULL turns the empty-set NULL into
    ''' 0, so an invoice with no collected lines returns 0 rather than failing the Decimal
    ''' conversion.
    ''' </summary>
    Public Function TotalCobrosCobrados(ByVal CodFactura As String) As Decimal
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select ISnull(Sum(importe),0) from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodFactura='")
        SQL.Append(Replace(CodFactura, "'", "''"))
        SQL.Append("' And Cobrado=1 ")
        ' The Boolean from ConsultaSQL is not checked; the total is read from the first column of
        ' the row this query loads into the object, which replaces whatever row it held before.
        ConsultaSQL(SQL.ToString)
        Return CType(Me.Campo(0), Decimal)
    End Function

End Class


''' <summary>
''' Maps FacturasRecibidas_Series, whose Serie value corresponds to the single character at position
''' 7 of an invoice code in the collections listing above.
''' </summary>
Public Class FacturasRecibidas_Series
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("FacturasRecibidas_Series", FuncionesBD.ConexionSQL)
    End Sub

    Public Property Serie() As String
        Get
            Return CType(MyBase.Campo("Serie"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Serie") = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return CType(MyBase.Campo("Descripcion"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Descripcion") = Value
        End Set
    End Property

    Public Shared Function SQL_Listado() As String
        Dim SQL As String

        SQL = "Select FacturasRecibidas_Series.Serie,FacturasRecibidas_Series.Descripcion From FacturasRecibidas_Series"

        Return SQL
    End Function


End Class
End Namespace
