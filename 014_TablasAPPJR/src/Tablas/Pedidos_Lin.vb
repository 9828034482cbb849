' Maps one row of the Pedidos_Lin order line table onto typed properties and supplies SQL for
' listing lines and for totalling them by VAT rate. Lines belong to a header through CodPedido and
' are numbered by Linea. CalcularIVASBASES quotes the order code with Pedidos_Cab.EscaparSQL,
' passes its grouped query to the inherited ConsultaSQL and returns that call's Boolean.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports ElreVo.BD
Imports System.Data.OleDb
Imports System.Text
Namespace Tablas
''' <summary>
''' Each property goes through the inherited Campo accessor by column name. String getters turn
''' DBNull into an empty string, while the Integer, Double, Decimal and Boolean getters throw
''' InvalidCastException on DBNull.
''' </summary>
Public Class Pedidos_Lin
    Inherits ElreVo.BD.TablaBD_SQL

    Public Sub New()
        ' Binds the instance to table Pedidos_Lin on the shared FuncionesBD.ConexionSQL
        ' connection.
        MyBase.New("Pedidos_Lin", FuncionesBD.ConexionSQL)
    End Sub

#Region "PROPIEDADES\CAMPOS DE LA TABLA"
	
	'Codigo PEDIDO
	Public Property CodPedido() As String
		Get
			Return Convert.ToString(Campo("CodPedido"))
		End Get
		Set(ByVal Value As String)
			Campo("CodPedido") = Value
		End Set
	End Property
	'Codigo LINEA
	Public Property Linea() As Integer
		Get
			' Throws on a NULL Linea because Convert.ToInt32 cannot convert DBNull.
			Return Convert.ToInt32(Campo("Linea"))
		End Get
		Set(ByVal Value As Integer)
            Campo("Linea") = Value
		End Set
	End Property
	'Codigo PRODSERV
	Public Property CodProdServ() As String
		Get
			Return Convert.ToString(Campo("CodProdServ"))
		End Get
		Set(ByVal Value As String)
            Campo("CodProdServ") = Value
		End Set
	End Property
	'Tipo
	Public Property Tipo() As String
		Get
			Return Convert.ToString(Campo("Tipo"))
		End Get
		Set(ByVal Value As String)
            Campo("Tipo") = Value
		End Set
	End Property
	'Tipo Servicio
	Public Property TipoServicio() As String
		Get
			Return Convert.ToString(Campo("TipoServicio"))
		End Get
		Set(ByVal Value As String)
            Campo("TipoServicio") = Value
		End Set
	End Property
	'Descripcion
	Public Property Descripcion() As String
		Get
			Return Convert.ToString(Campo("Descripcion"))
		End Get
		Set(ByVal Value As String)
            Campo("Descripcion") = Value
		End Set
	End Property
	'Numero de serie
	Public Property NumeroSerie() As String
		Get
			Return Convert.ToString(Campo("NumeroSerie"))
		End Get
		Set(ByVal Value As String)
            Campo("NumeroSerie") = Value
		End Set
	End Property
	'Cantidad	
	Public Property Cantidad() As Double
		Get
			Return Convert.ToDouble(Campo("Cantidad"))
		End Get
		Set(ByVal Value As Double)
            Campo("Cantidad") = Value
		End Set
	End Property
	'PreciodeVENTA	
	Public Property Precio() As Decimal
		Get
			Return Convert.ToDecimal(Campo("Precio"))
		End Get
		Set(ByVal Value As Decimal)
            Campo("Precio") = Value
		End Set
	End Property
	'Importe	
	Public Property Importe() As Decimal
		Get
			Return Convert.ToDecimal(Campo("Importe"))
		End Get
		Set(ByVal Value As Decimal)
            Campo("Importe") = Value
		End Set
    End Property
    'TipoDto 
    Public Property TipoDto() As Double
        Get
            Return Convert.ToDouble(Campo("TipoDto"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoDto") = Value
        End Set
    End Property
    'Descuento 
    Public Property Descuento() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Descuento"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Descuento") = Value
        End Set
    End Property
    'Base Imponible
    Public Property BaseImponible() As Decimal
        Get
            Return Convert.ToDecimal(Campo("BaseImponible"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("BaseImponible") = Value
        End Set
    End Property
    'Tipo IVA
    Public Property TipoIVA() As Double
        Get
            Return Convert.ToDouble(Campo("TipoIVA"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoIVA") = Value
        End Set
    End Property
    'Cuota IVA
    Public Property CuotaIVA() As Decimal
        Get
            Return Convert.ToDecimal(Campo("CuotaIVA"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaIVA") = Value
        End Set
    End Property
    'Tipo RE
    Public Property TipoRE() As Double
        Get
            Return Convert.ToDouble(Campo("TipoRE"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoRE") = Value
        End Set
    End Property
    'Cuota RE
    Public Property CuotaRE() As Decimal
        Get
            Return Convert.ToDecimal(Campo("CuotaRE"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaRE") = Value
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
    'Garantia 
    Public Property Garantia() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Garantia"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Garantia") = Value
        End Set
    End Property
    'Imprimir
    Public Property Imprimir() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Imprimir"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Imprimir") = Value
        End Set
    End Property
    'ImprimirPrecios
    Public Property ImprimirPrecios() As Boolean
        Get
            Return Convert.ToBoolean(Campo("ImprimirPrecios"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("ImprimirPrecios") = Value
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

#End Region

#Region "FUNCIONES"

    ''' <summary>
    ''' Sentencia para obtener listado de lineas de pedidos
    ''' Para mostrar las columnas justas en el LISTADO
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        ' Returns every line of every order with no WHERE clause, so any filtering is left to the
        ' caller. NumeroSerie, Imprimir, ImprimirPrecios and the Insertado_ columns are not
        ' selected.
        SQL = "Select Pedidos_Lin.CodPedido,Pedidos_Lin.Linea,Pedidos_Lin.CodProdServ,Pedidos_Lin.Tipo,Pedidos_Lin.TipoServicio,Pedidos_Lin.Descripcion,Pedidos_Lin.Cantidad,Pedidos_Lin.Precio,Pedidos_Lin.Importe,Pedidos_Lin.TipoDto,Pedidos_Lin.Descuento,Pedidos_Lin.BaseImponible,Pedidos_Lin.TipoIVA,Pedidos_Lin.CuotaIVA,Pedidos_Lin.TipoRE,Pedidos_Lin.CuotaRE,Pedidos_Lin.TOTAL,Pedidos_Lin.Garantia From Pedidos_Lin"
        Return SQL
    End Function


    ''' <summary>
    ''' CalcularIVASBASES
    ''' </summary>
    Public Function CalcularIVASBASES(ByVal Codigo As String) As Boolean
        ' Produces one row per VAT rate of order Codigo, with the summed base and the summed VAT
        ' amount, ordered by rate ascending. For example, lines at rate 21 with bases 100 and 50
        ' plus a line at rate 10 with base 20 give two rows: 10 with base 20, then 21 with base
        ' 150.
        Dim SB As New StringBuilder
        SB.Append("Select TipoIVA,Sum(baseImponible) as Base,Sum(CuotaIVA) as CuotaIVA from ")
        SB.Append(Me.ObtenerNombreTabla)
        ' The order code is compared with the column named by ObtenerClavePrimaria, so the query
        ' relies on that name being the order code column. Quotes in Codigo are doubled, and
        ' Nothing becomes an empty string.
        SB.Append(" Where " & ObtenerClavePrimaria & "='" & Pedidos_Cab.EscaparSQL(Codigo) & "' ")
        SB.Append(" Group by TipoIVA ")
        SB.Append(" Order by TipoIVA ")
        ' Returns ConsultaSQL's Boolean unchanged. The summed base comes back under the alias
        ' Base, which differs from the BaseImponible column that the property of that name reads.
        Return ConsultaSQL(SB.ToString)
    End Function

#End Region

End Class
End Namespace
