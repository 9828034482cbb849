' Maps rows of FacturasEmitidas_Lin onto typed properties that read and write the inherited campo
' value by column name. Each row is one line of an issued invoice, holding quantity, price,
' discount, tax base, VAT and RE rates and their amounts. SQL_Listado only returns a fixed query
' text. CalcularIVASBASES runs a grouped query through the base class's ConsultaSQL and leaves the
' grouped rows for the caller to read. The amount columns are stored as given; nothing here
' derives Importe, BaseImponible, CuotaIVA or TOTAL from the other columns.
Imports ElreVo.BD
Imports System.Data.SqlClient
Imports System.Text

Namespace Tablas

Public Class FacturasEmitidas_Lin
    Inherits TablaBD_SQL


    Public Sub New()
        MyBase.New("FacturasEmitidas_Lin", ConexionSQL)

    End Sub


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

    Public Property CodProdServ() As String
        Get
            Return campo("CodProdServ")
        End Get
        Set(ByVal Value As String)
            campo("CodProdServ") = Value
        End Set
    End Property

    Public Property Tipo() As String
        Get
            Return campo("Tipo")
        End Get
        Set(ByVal Value As String)
            campo("Tipo") = Value
        End Set
    End Property

    Public Property TipoServicio() As String
        Get
            Return campo("TipoServicio")
        End Get
        Set(ByVal Value As String)
            campo("TipoServicio") = Value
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

    Public Property NumeroSerie() As String
        Get
            Return campo("NumeroSerie")
        End Get
        Set(ByVal Value As String)
            campo("NumeroSerie") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cantidad and the rate columns TipoDto, TipoIVA and TipoRE are Double, while the money
    ''' columns are Decimal.
    ''' </summary>
    Public Property Cantidad() As Double
        Get
            Return campo("Cantidad")
        End Get
        Set(ByVal Value As Double)
            campo("Cantidad") = Value
        End Set
    End Property

    Public Property Precio() As Decimal
        Get
            Return campo("Precio")
        End Get
        Set(ByVal Value As Decimal)
            campo("Precio") = Value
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

    Public Property TipoDto() As Double
        Get
            Return campo("TipoDto")
        End Get
        Set(ByVal Value As Double)
            campo("TipoDto") = Value
        End Set
    End Property

    Public Property Descuento() As Decimal
        Get
            Return campo("Descuento")
        End Get
        Set(ByVal Value As Decimal)
            campo("Descuento") = Value
        End Set
    End Property

    Public Property BaseImponible() As Decimal
        Get
            Return campo("BaseImponible")
        End Get
        Set(ByVal Value As Decimal)
            campo("BaseImponible") = Value
        End Set
    End Property

    Public Property TipoIVA() As Double
        Get
            Return campo("TipoIVA")
        End Get
        Set(ByVal Value As Double)
            campo("TipoIVA") = Value
        End Set
    End Property

    Public Property CuotaIVA() As Decimal
        Get
            Return campo("CuotaIVA")
        End Get
        Set(ByVal Value As Decimal)
            campo("CuotaIVA") = Value
        End Set
    End Property

    Public Property TipoRE() As Double
        Get
            Return campo("TipoRE")
        End Get
        Set(ByVal Value As Double)
            campo("TipoRE") = Value
        End Set
    End Property

    Public Property CuotaRE() As Decimal
        Get
            Return campo("CuotaRE")
        End Get
        Set(ByVal Value As Decimal)
            campo("CuotaRE") = Value
        End Set
    End Property


    Public Property TOTAL() As Decimal
        Get
            Return campo("TOTAL")
        End Get
        Set(ByVal Value As Decimal)
            campo("TOTAL") = Value
        End Set
    End Property

    Public Property Garantia() As Boolean
        Get
            Return campo("Garantia")
        End Get
        Set(ByVal Value As Boolean)
            campo("Garantia") = Value
        End Set
    End Property

    Public Property Imprimir() As Boolean
        Get
            Return campo("Imprimir")
        End Get
        Set(ByVal Value As Boolean)
            campo("Imprimir") = Value
        End Set
    End Property

    Public Property ImprimirPrecios() As Boolean
        Get
            Return campo("ImprimirPrecios")
        End Get
        Set(ByVal Value As Boolean)
            campo("ImprimirPrecios") = Value
        End Set
    End Property

    Public Property Insertado_NumDoc() As String
        Get
            Return campo("Insertado_NumDoc")
        End Get
        Set(ByVal Value As String)
            campo("Insertado_NumDoc") = Value
        End Set
    End Property

    Public Property Insertado_TipoDoc() As String
        Get
            Return campo("Insertado_TipoDoc")
        End Get
        Set(ByVal Value As String)
            campo("Insertado_TipoDoc") = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other getters, a DBNull FechaCadena comes back as an empty string instead of
    ''' failing the String conversion.
    ''' </summary>
    Public Property FechaCadena() As String
        Get
            If Not IsDBNull(campo("FechaCadena")) Then Return campo("FechaCadena")
            Return ""
        End Get
        Set(ByVal Value As String)
            campo("FechaCadena") = Value
        End Set
    End Property



    '' Select para RECORD REAL
    Public Shared Function SQL_Listado() As String
        ' Returns every line of every invoice, with no WHERE clause. It lists 18 columns and
        ' leaves out NumeroSerie, Imprimir, ImprimirPrecios, Insertado_NumDoc, Insertado_TipoDoc
        ' and FechaCadena, so those columns are absent from its rows.
        Dim sql As String = "Select FacturasEmitidas_Lin.CodFactura,FacturasEmitidas_Lin.Linea,FacturasEmitidas_Lin.CodProdServ,FacturasEmitidas_Lin.Tipo,FacturasEmitidas_Lin.TipoServicio,FacturasEmitidas_Lin.Descripcion,FacturasEmitidas_Lin.Cantidad,FacturasEmitidas_Lin.Precio,FacturasEmitidas_Lin.Importe,FacturasEmitidas_Lin.TipoDto,FacturasEmitidas_Lin.Descuento,FacturasEmitidas_Lin.BaseImponible,FacturasEmitidas_Lin.TipoIVA,FacturasEmitidas_Lin.CuotaIVA,FacturasEmitidas_Lin.TipoRE,FacturasEmitidas_Lin.CuotaRE,FacturasEmitidas_Lin.TOTAL,FacturasEmitidas_Lin.Garantia From FacturasEmitidas_Lin"
        Return sql
    End Function


    ''' <summary>
    ''' Runs a query that returns one row per VAT rate among the rows whose primary-key column
    ''' equals Codigo, with the summed base and VAT amount, ordered by rate. The Boolean returned is
    ''' whatever ConsultaSQL reports. Example: two lines at rate 21 with bases 100 and 50, plus one
    ''' at rate 10 with base 30, give two rows: 10/30 first, then 21/150.
    ''' </summary>
    Public Function CalcularIVASBASES(ByVal Codigo As String) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append("Select TipoIVA,Sum(baseImponible) as Base,Sum(CuotaIVA) as CuotaIVA from ")
        SQL.Append(ObtenerNombreTabla)
        ' The filter column comes from ObtenerClavePrimaria rather than a fixed name, and Codigo
        ' has its quotes doubled so it stays inside the literal.
        SQL.Append(" Where " & ObtenerClavePrimaria & "='" & Replace(Codigo, "'", "''") & "' ")
        SQL.Append(" Group by TipoIVA ")
        SQL.Append(" Order by TipoIVA ")
        Return ConsultaSQL(SQL.ToString)

    End Function

End Class

End Namespace
