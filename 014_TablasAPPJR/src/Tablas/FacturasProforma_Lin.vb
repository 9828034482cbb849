Imports Microsoft.VisualBasic
Imports System
Imports ElreVo.BD
Imports System.Text
Namespace Tablas
''' <summary>
''' Each instance wraps one row of FacturasProforma_Lin. Typed properties read and write the columns
''' through Campo, and CalcularIVASBASES loads per-rate VAT totals for one code.
''' </summary>
Public Class FacturasProforma_Lin
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("FacturasProforma_Lin", ConexionSQL)
    End Sub

    ''' <summary>
    ''' Doubles single quotes so that Codigo stays inside its quoted literal in CalcularIVASBASES.
    ''' Nothing comes back unchanged.
    ''' </summary>
    Private Shared Function EscaparSQL(ByVal Valor As String) As String
        If Valor Is Nothing Then Return Valor
        Return Valor.Replace("'", "''")
    End Function

#Region "PROPIEDADES"
    Public Property CodProforma() As String
        Get
            Return Convert.ToString(Campo("CodProforma"))
        End Get
        Set(ByVal value As String)
            Campo("CodProforma") = value
        End Set
    End Property
    ''' <summary>
    ''' Convert.ToInt32 throws on DBNull, so reading Linea on a row without a line number fails.
    ''' </summary>
    Public Property Linea() As Integer
        Get
            Return Convert.ToInt32(Campo("Linea"))
        End Get
        Set(ByVal value As Integer)
            Campo("Linea") = value
        End Set
    End Property
    Public Property CodProdServ() As String
        Get
            Return Convert.ToString(Campo("CodProdServ"))
        End Get
        Set(ByVal value As String)
            Campo("CodProdServ") = value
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
    Public Property NumeroSerie() As String
        Get
            Return Convert.ToString(Campo("NumeroSerie"))
        End Get
        Set(ByVal value As String)
            Campo("NumeroSerie") = value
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
    ''' <summary>
    ''' Cantidad and the rate properties (TipoDto, TipoIVA, TipoRE) are Double, while the money
    ''' amounts are Decimal. Any arithmetic mixing them needs an explicit conversion.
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
    ''' <summary>
    ''' The numeric getters in this region use Convert directly, so a null column throws instead of
    ''' reading as zero.
    ''' </summary>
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
    ''' <summary>
    ''' The Boolean getters, including Imprimir and ImprimirPrecios, throw on DBNull because of
    ''' Convert.ToBoolean.
    ''' </summary>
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

#End Region

    ''' <summary>
    ''' Returns a fixed SELECT over every line row, with no WHERE or ORDER BY. NumeroSerie, Imprimir
    ''' and ImprimirPrecios are not among its columns.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim sSQL As String = "Select FacturasProforma_Lin.CodProforma,FacturasProforma_Lin.Linea,FacturasProforma_Lin.CodProdServ,FacturasProforma_Lin.Tipo,FacturasProforma_Lin.TipoServicio,FacturasProforma_Lin.Descripcion,FacturasProforma_Lin.Cantidad,FacturasProforma_Lin.Precio,FacturasProforma_Lin.Importe,FacturasProforma_Lin.TipoDto,FacturasProforma_Lin.Descuento,FacturasProforma_Lin.BaseImponible,FacturasProforma_Lin.TipoIVA,FacturasProforma_Lin.CuotaIVA,FacturasProforma_Lin.TipoRE,FacturasProforma_Lin.CuotaRE,FacturasProforma_Lin.TOTAL,FacturasProforma_Lin.Garantia From FacturasProforma_Lin"
        Return sSQL
    End Function

    ''' <summary>
    ''' Groups the lines matching Codigo by VAT rate and sums base and VAT for each rate. For
    ''' example, two lines at one rate with bases 100 and 50 give a single row with Base 150, and a
    ''' second rate gives a second row.
    ''' </summary>
    Public Function CalcularIVASBASES(ByVal Codigo As String) As Boolean
        Dim sSQL As New StringBuilder
        sSQL.Append("Select TipoIVA,Sum(baseImponible) as Base,Sum(CuotaIVA) as CuotaIVA from ")
        sSQL.Append(ObtenerNombreTabla)
        ' The filter compares the column named by ObtenerClavePrimaria with Codigo.
        sSQL.Append(" Where " & ObtenerClavePrimaria & "='" & EscaparSQL(Codigo) & "' ")
        sSQL.Append(" Group by TipoIVA ")
        ' Ordering by TipoIVA returns the rate rows in ascending rate order.
        sSQL.Append(" Order by TipoIVA ")
        ' The grouped rows go into this object through ConsultaSQL, and its Boolean result is
        ' returned unchanged, so afterwards the object holds aggregate rows rather than a single
        ' line.
        Return ConsultaSQL(sSQL.ToString)
    End Function

End Class
End Namespace
