' Maps one row of the Tickets_Lin detail table onto typed properties; each row carries a ticket's
' CodTicket, a Linea number, the product, quantity, prices, discount and tax amounts. Every
' property reads and writes its column through the inherited Campo accessor with a plain
' conversion, and none maps a database NULL to a default. Tickets_Cab.ProcesarExistencias reads
' CodProdServ, Cantidad and Insertado_NumDoc from these rows to decide which lines move stock and
' by how much. SQL_Listado returns a fixed SELECT over every line. CalcularIVASBASES groups one
' ticket's lines by TipoIVA.
Namespace Tablas

Public Class Tickets_Lin
    Inherits ElreVo.BD.TablaBD_SQL

    Sub New()
        ' Binds this instance to the Tickets_Lin table over the connection taken from
        ' FuncionesBD.ConexionSQL.
        MyBase.New("Tickets_Lin", ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub

#Region "PROPIEDADES FICHERO"

    Public Property CodTicket() As String
        Get
            ' Holds the header's code. Tickets_Cab.ProcesarExistencias loads a ticket's lines by
            ' passing that code to BuscarPorCP.
            Return CStr(Campo("CodTicket"))
        End Get
        Set(ByVal Value As String)
            Campo("CodTicket") = Value
        End Set
    End Property

    Public Property Linea() As Integer
        Get
            Return CInt(Campo("Linea"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Linea") = Value
        End Set
    End Property

    Public Property CodProdServ() As String
        Get
            ' A code that is blank after Trim makes ProcesarExistencias skip this line for stock.
            Return CStr(Campo("CodProdServ"))
        End Get
        Set(ByVal Value As String)
            Campo("CodProdServ") = Value
        End Set
    End Property

    Public Property Tipo() As String
        Get
            Return CStr(Campo("Tipo"))
        End Get
        Set(ByVal Value As String)
            Campo("Tipo") = Value
        End Set
    End Property

    Public Property TipoServicio() As String
        Get
            Return CStr(Campo("TipoServicio"))
        End Get
        Set(ByVal Value As String)
            Campo("TipoServicio") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return CStr(Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property

    Public Property NumeroSerie() As String
        Get
            Return CStr(Campo("NumeroSerie"))
        End Get
        Set(ByVal Value As String)
            Campo("NumeroSerie") = Value
        End Set
    End Property

    Public Property Cantidad() As Double
        Get
            ' Kept as a Double; this is the amount ProcesarExistencias adds to or removes from the
            ' header's warehouse.
            Return CDbl(Campo("Cantidad"))
        End Get
        Set(ByVal Value As Double)
            Campo("Cantidad") = Value
        End Set
    End Property

    Public Property Precio() As Decimal
        Get
            Return CDec(Campo("Precio"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Precio") = Value
        End Set
    End Property

    Public Property Importe() As Decimal
        Get
            Return CDec(Campo("Importe"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Importe") = Value
        End Set
    End Property

    Public Property TipoDto() As Double
        Get
            Return CDbl(Campo("TipoDto"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoDto") = Value
        End Set
    End Property

    Public Property Descuento() As Decimal
        Get
            Return CDec(Campo("Descuento"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Descuento") = Value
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

    Public Property TipoIVA() As Double
        Get
            Return CDbl(Campo("TipoIVA"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoIVA") = Value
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

    Public Property TipoRE() As Double
        Get
            Return CDbl(Campo("TipoRE"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoRE") = Value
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

    Public Property TOTAL() As Decimal
        Get
            Return CDec(Campo("TOTAL"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("TOTAL") = Value
        End Set
    End Property

    Public Property Garantia() As Boolean
        Get
            Return CBool(Campo("Garantia"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Garantia") = Value
        End Set
    End Property

    Public Property Imprimir() As Boolean
        Get
            Return CBool(Campo("Imprimir"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Imprimir") = Value
        End Set
    End Property

    Public Property ImprimirPrecios() As Boolean
        Get
            Return CBool(Campo("ImprimirPrecios"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("ImprimirPrecios") = Value
        End Set
    End Property

    Public Property Insertado_NumDoc() As String
        Get
            ' A non-empty value keeps this line out of stock movements in ProcesarExistencias,
            ' whatever the header holds.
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

#End Region

#Region "SQL Tabla"

    '-----------------------------------------------------------------------------------------------
    'Listado
    '-----------------------------------------------------------------------------------------------
    Public Shared Function SQL_Listado() As String
        '-----------------------------------------------------------------------------------------------
        Dim SQL As String
        ' There is no WHERE clause, so the query returns every line of every ticket unless a
        ' caller appends a condition. NumeroSerie, Imprimir, ImprimirPrecios and both Insertado
        ' fields are not selected.
        SQL = "Select Tickets_Lin.CodTicket,Tickets_Lin.Linea,Tickets_Lin.CodProdServ,Tickets_Lin.Tipo,Tickets_Lin.TipoServicio,Tickets_Lin.Descripcion,Tickets_Lin.Cantidad,Tickets_Lin.Precio,Tickets_Lin.Importe,Tickets_Lin.TipoDto,Tickets_Lin.Descuento,Tickets_Lin.BaseImponible,Tickets_Lin.TipoIVA,Tickets_Lin.CuotaIVA,Tickets_Lin.TipoRE,Tickets_Lin.CuotaRE,Tickets_Lin.TOTAL,Tickets_Lin.Garantia From Tickets_Lin"
        Return SQL
    End Function


#End Region

#Region "Funciones Públicas"

    Public Function CalcularIVASBASES(ByVal Codigo As String) As Boolean

        Dim SQL As New Text.StringBuilder

        ' Returns one row per distinct TipoIVA with summed base and quota. Example: lines at 21
        ' with bases 100 and 50 plus one line at 10 with base 20 give the rows (10, 20) and then
        ' (21, 150), in ascending TipoIVA order.
        SQL.Append("Select TipoIVA,Sum(baseImponible) as BaseImponible,Sum(CuotaIVA) as CuotaIVA from ")
        SQL.Append(ObtenerNombreTabla)
        ' The column name comes from ObtenerClavePrimaria, and quotes in Codigo are doubled before
        ' it goes into the literal.
        SQL.Append(" Where " & ObtenerClavePrimaria & "='" & Replace(Codigo, "'", "''") & "' ")
        SQL.Append(" Group by TipoIVA ")
        SQL.Append(" Order by TipoIVA ")

        ' Returns ConsultaSQL's Boolean; the grouped rows themselves are not part of the return
        ' value.
        Return ConsultaSQL(SQL.ToString)

    End Function

#End Region


End Class
End Namespace
