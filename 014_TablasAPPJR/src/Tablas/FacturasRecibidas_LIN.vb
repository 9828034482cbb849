Imports ElreVo.BD
Imports System.Text

Namespace Tablas
''' <summary>
''' Line row of a received invoice, mapped onto FacturasRecibidas_LIN. Several rows share one
''' CodFactura and are told apart by Linea; the header class walks them with BuscarPorCP, EOF and
''' MoverSiguiente.
''' </summary>
Public Class FacturasRecibidas_LIN
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("FacturasRecibidas_LIN", ConexionSQL)
    End Sub


    Public Property CodFactura() As String
        Get
            Return Convert.ToString(Campo("CodFactura"))
        End Get
        Set(ByVal value As String)
            Campo("CodFactura") = value
        End Set
    End Property


    ''' <summary>
    ''' Position within the invoice; together with CodFactura it distinguishes the lines of one
    ''' invoice.
    ''' </summary>
    Public Property Linea() As Integer
        Get
            Return Convert.ToInt32(Campo("Linea"))
        End Get
        Set(ByVal value As Integer)
            Campo("Linea") = value
        End Set
    End Property


    ''' <summary>
    ''' Internal product code. ProcesarExistencias moves stock only for lines where this is
    ''' non-blank after trimming, and PrecioMedioProducto aggregates by it.
    ''' </summary>
    Public Property CodProdServ() As String
        Get
            Return Convert.ToString(Campo("CodProdServ"))
        End Get
        Set(ByVal value As String)
            Campo("CodProdServ") = value
        End Set
    End Property

    Public Property CodProdServPro() As String
        Get
            Return Convert.ToString(Campo("CodProdServPro"))
        End Get
        Set(ByVal value As String)
            Campo("CodProdServPro") = value
        End Set
    End Property

    Public Property Tipo() As String
        Get
            Return Convert.ToString(Campo("Tipo"))
        End Get
        Set(ByVal value As String)
            Campo("Tipo") = value
        End Set
    End Property
    Public Property TipoServicio() As String
        Get
            Return Convert.ToString(Campo("TipoServicio"))
        End Get
        Set(ByVal value As String)
            Campo("TipoServicio") = value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal value As String)
            Campo("Descripcion") = value
        End Set
    End Property
    Public Property NumeroSerie() As String
        Get
            Return Convert.ToString(Campo("NumeroSerie"))
        End Get
        Set(ByVal value As String)
            Campo("NumeroSerie") = value
        End Set
    End Property

    ''' <summary>
    ''' A Double quantity, passed unchanged to the stock routines and used as the divisor in
    ''' PrecioMedioProducto.
    ''' </summary>
    Public Property Cantidad() As Double
        Get
            Return Convert.ToDouble(Campo("Cantidad"))
        End Get
        Set(ByVal value As Double)
            Campo("Cantidad") = value
        End Set
    End Property
    Public Property Precio() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Precio"))
        End Get
        Set(ByVal value As Decimal)
            Campo("Precio") = value
        End Set
    End Property
    Public Property Importe() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Importe"))
        End Get
        Set(ByVal value As Decimal)
            Campo("Importe") = value
        End Set
    End Property
    Public Property TipoDto() As Double
        Get
            Return Convert.ToDouble(Campo("TipoDto"))
        End Get
        Set(ByVal value As Double)
            Campo("TipoDto") = value
        End Set
    End Property
    Public Property Descuento() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Descuento"))
        End Get
        Set(ByVal value As Decimal)
            Campo("Descuento") = value
        End Set
    End Property

    Public Property BaseImponible() As Decimal
        Get
            Return Convert.ToDecimal(Campo("BaseImponible"))
        End Get
        Set(ByVal value As Decimal)
            Campo("BaseImponible") = value
        End Set
    End Property

    Public Property TipoIVA() As Double
        Get
            Return Convert.ToDouble(Campo("TipoIVA"))
        End Get
        Set(ByVal value As Double)
            Campo("TipoIVA") = value
        End Set
    End Property
    Public Property CuotaIVA() As Decimal
        Get
            Return Convert.ToDecimal(Campo("CuotaIVA"))
        End Get
        Set(ByVal value As Decimal)
            Campo("CuotaIVA") = value
        End Set
    End Property
    Public Property TipoRE() As Double
        Get
            Return Convert.ToDouble(Campo("TipoRE"))
        End Get
        Set(ByVal value As Double)
            Campo("TipoRE") = value
        End Set
    End Property
    Public Property CuotaRE() As Decimal
        Get
            Return Convert.ToDecimal(Campo("CuotaRE"))
        End Get
        Set(ByVal value As Decimal)
            Campo("CuotaRE") = value
        End Set
    End Property
    Public Property TOTAL() As Decimal
        Get
            Return Convert.ToDecimal(Campo("TOTAL"))
        End Get
        Set(ByVal value As Decimal)
            Campo("TOTAL") = value
        End Set
    End Property
    Public Property Garantia() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Garantia"))
        End Get
        Set(ByVal value As Boolean)
            Campo("Garantia") = value
        End Set
    End Property
    Public Property Imprimir() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Imprimir"))
        End Get
        Set(ByVal value As Boolean)
            Campo("Imprimir") = value
        End Set
    End Property
    Public Property ImprimirPrecios() As Boolean
        Get
            Return Convert.ToBoolean(Campo("ImprimirPrecios"))
        End Get
        Set(ByVal value As Boolean)
            Campo("ImprimirPrecios") = value
        End Set
    End Property
    ''' <summary>
    ''' Returned through implicit conversion of the raw field. ProcesarExistencias reads Length on
    ''' it, so lines are expected to store a non-null value; lines with a non-empty value are left
    ''' out of stock moves.
    ''' </summary>
    Public Property Insertado_NumDoc() As String
        Get
            Return (Campo("Insertado_NumDoc"))
        End Get
        Set(ByVal value As String)
            Campo("Insertado_NumDoc") = value
        End Set
    End Property
    Public Property Insertado_TipoDoc() As String
        Get
            Return (Campo("Insertado_TipoDoc"))
        End Get
        Set(ByVal value As String)
            Campo("Insertado_TipoDoc") = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the SELECT text with no WHERE or ORDER BY, so as returned it covers every line of
    ''' every invoice.
    ''' </summary>
    Shared Function SQL_Listado() As String
        Dim SQL As String = "Select FacturasRecibidas_Lin.CodFactura,FacturasRecibidas_Lin.Linea,FacturasRecibidas_Lin.CodProdServ,FacturasRecibidas_Lin.Tipo,FacturasRecibidas_Lin.TipoServicio,FacturasRecibidas_Lin.Descripcion,FacturasRecibidas_Lin.Cantidad,FacturasRecibidas_Lin.Precio,FacturasRecibidas_Lin.Importe,FacturasRecibidas_Lin.TipoDto,FacturasRecibidas_Lin.Descuento,FacturasRecibidas_Lin.BaseImponible,FacturasRecibidas_Lin.TipoIVA,FacturasRecibidas_Lin.CuotaIVA,FacturasRecibidas_Lin.TipoRE,FacturasRecibidas_Lin.CuotaRE,FacturasRecibidas_Lin.TOTAL,FacturasRecibidas_Lin.Garantia From FacturasRecibidas_Lin"


        Return SQL
    End Function
    ''' <summary>
    ''' Loads one row per VAT rate for invoice Codigo, filtering on the column named by
    ''' ObtenerClavePrimaria, with summed base and VAT amount ordered by rate. Example: lines at 21
    ''' with bases 100 and 50 plus one at 10 with base 20 give rows (10, 20) and (21, 150). Returns
    ''' ConsultaSQL's result, and the rows stay loaded on this instance.
    ''' </summary>
    Public Function CalcularIVASBASES(ByVal Codigo As String) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select TipoIVA,Sum(baseImponible) as Base,Sum(CuotaIVA) as CuotaIVA from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where " & ObtenerClavePrimaria & "='" & Replace(Codigo, "'", "''") & "' ")
        SQL.Append(" Group by TipoIVA ")
        SQL.Append(" Order by TipoIVA ")
        Return ConsultaSQL(SQL.ToString)
    End Function


    Function PrecioMedioProducto(ByVal Codigo As String) As Decimal
        ' Devuelve el precio medio al que se ha adquirido un producto

        Dim Sql As New StringBuilder

        ' Weighted average over every received line of the product: total base divided by total
        ' quantity. Example: 2 units with base 10 and 3 with base 20 give 30 / 5 = 6. With no
        ' lines both sums are NULL and isNull returns 0.
        Sql.Append("SELECT isNull(SUM(BaseImponible)/SUM(CANTIDAD),0) AS PrecioMedio ")
        Sql.Append("FROM  FacturasRecibidas_Lin ")
        Sql.Append("where codProdServ='")
        Sql.Append(Replace(Codigo, "'", "''"))
        Sql.Append("' ")

        Me.ConsultaSQL(Sql.ToString)

        ' The aggregate query always yields one row, so the first column is read directly.
        Return Convert.ToDecimal(Me.Campo(0))
    End Function
End Class
End Namespace
