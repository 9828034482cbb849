Option Strict Off
Option Explicit On 
Imports ElreVo.BD
Imports System.Text
Namespace Tablas
''' <summary>
''' One line of a supplier order. Lines belong to a header through CodPedido.
''' </summary>
Public Class PedidosProveedores_Lin
    Inherits TablaBD_SQL

#Region "  Propiedades "
    ''' <summary>
    ''' CalcularIVASBASES compares the order code it is given against this column.
    ''' </summary>
    Public Property CodPedido() As String
        Get
            ' Each getter converts the raw Campo value with System.Convert. For string columns
            ' like this one, a Nothing or DBNull value reads back as an empty string instead of
            ' failing, so an unset order code reads as "".
            Return System.Convert.ToString(Campo("CodPedido"))
        End Get
        Set(ByVal Value As String)
            ' Each setter writes to the same Campo name that its getter reads. The two literals
            ' must stay identical, or a value that is written will not be read back.
            Campo("CodPedido") = Value
        End Set
    End Property

    Public Property Linea() As Integer
        Get
            ' Unlike the string properties, Convert.ToInt32 throws InvalidCastException on DBNull,
            ' so reading Linea fails on a row whose column is null. A Nothing value gives 0.
            Return System.Convert.ToInt32(Campo("Linea"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Linea") = Value
        End Set
    End Property

    Public Property CodProdServ() As String
        Get
            Return System.Convert.ToString(Campo("CodProdServ"))
        End Get
        Set(ByVal Value As String)
            Campo("CodProdServ") = Value
        End Set
    End Property

    Public Property CodProdServPro() As String
        Get
            Return System.Convert.ToString(Campo("CodProdServPro"))
        End Get
        Set(ByVal Value As String)
            Campo("CodProdServPro") = Value
        End Set
    End Property

    Public Property Tipo() As String
        Get
            Return System.Convert.ToString(Campo("Tipo"))
        End Get
        Set(ByVal Value As String)
            Campo("Tipo") = Value
        End Set
    End Property
    Public Property TipoServicio() As String
        Get
            Return System.Convert.ToString(Campo("TipoServicio"))
        End Get
        Set(ByVal Value As String)
            Campo("TipoServicio") = Value
        End Set
    End Property


    Public Property Descripcion() As String
        Get
            Return System.Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property

    Public Property NumeroSerie() As String
        Get
            Return System.Convert.ToString(Campo("NumeroSerie"))
        End Get
        Set(ByVal Value As String)
            Campo("NumeroSerie") = Value
        End Set
    End Property
    Public Property Cantidad() As Double
        Get
            ' Cantidad is stored as Double, so quantities carry binary floating-point rounding,
            ' unlike the Decimal amount fields around it, such as Precio and Importe.
            Return System.Convert.ToDouble(Campo("Cantidad"))
        End Get
        Set(ByVal Value As Double)
            Campo("Cantidad") = Value
        End Set
    End Property

    Public Property Precio() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("Precio"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Precio") = Value
        End Set
    End Property

    Public Property Importe() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("Importe"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Importe") = Value
        End Set
    End Property

    Public Property TipoDto() As Double
        Get
            ' TipoDto, TipoIVA and TipoRE are Double rates, while Descuento, CuotaIVA and CuotaRE
            ' are Decimal amounts. Nothing in this class derives one from the other, so each is
            ' stored exactly as it is set.
            Return System.Convert.ToDouble(Campo("TipoDto"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoDto") = Value
        End Set
    End Property

    Public Property Descuento() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("Descuento"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Descuento") = Value
        End Set
    End Property

    ''' <summary>
    ''' Summed per IVA rate by CalcularIVASBASES.
    ''' </summary>
    Public Property BaseImponible() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("BaseImponible"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("BaseImponible") = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the grouping key in CalcularIVASBASES. Every distinct stored value becomes its own
    ''' row.
    ''' </summary>
    Public Property TipoIVA() As Double
        Get
            Return System.Convert.ToDouble(Campo("TipoIVA"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoIVA") = Value
        End Set
    End Property

    ''' <summary>
    ''' Summed per IVA rate by CalcularIVASBASES and returned as that rate's amount.
    ''' </summary>
    Public Property CuotaIVA() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("CuotaIVA"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaIVA") = Value
        End Set
    End Property

    Public Property TipoRE() As Double
        Get
            Return System.Convert.ToDouble(Campo("TipoRE"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoRE") = Value
        End Set
    End Property

    Public Property CuotaRE() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("CuotaRE"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaRE") = Value
        End Set
    End Property

    Public Property TOTAL() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("TOTAL"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("TOTAL") = Value
        End Set
    End Property

    Public Property Garantia() As Boolean
        Get
            ' Convert.ToBoolean accepts a stored number, where any non-zero value is True, or the
            ' strings True and False, but it throws on DBNull. Garantia, Imprimir and
            ' ImprimirPrecios therefore need a value in every row that is read through them.
            Return System.Convert.ToBoolean(Campo("Garantia"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Garantia") = Value
        End Set
    End Property

    Public Property Imprimir() As Boolean
        Get
            Return System.Convert.ToBoolean(Campo("Imprimir"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Imprimir") = Value
        End Set
    End Property

    Public Property ImprimirPrecios() As Boolean
        Get
            Return System.Convert.ToBoolean(Campo("ImprimirPrecios"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("ImprimirPrecios") = Value
        End Set
    End Property

    Public Property Insertado_NumDoc() As String
        Get
            Return System.Convert.ToString(Campo("Insertado_NumDoc"))
        End Get
        Set(ByVal Value As String)
            Campo("Insertado_NumDoc") = Value
        End Set
    End Property

    Public Property Insertado_TipoDoc() As String
        Get
            Return System.Convert.ToString(Campo("Insertado_TipoDoc"))
        End Get
        Set(ByVal Value As String)
            Campo("Insertado_TipoDoc") = Value
        End Set
    End Property


#End Region

#Region "  Constructor   "
    Public Sub New()
        ' The table name given to the base class is the same literal used in SQL_Listado.
        ' FuncionesBD.ConexionSQL is evaluated once, when the object is constructed.
        MyBase.New("PedidosProveedores_Lin", FuncionesBD.ConexionSQL)
    End Sub
#End Region

#Region "  Métodos Generador "
    ''' <summary>
    ''' Takes no parameters, so the query returns every row with no filter.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        ' Because the function is Shared, the text can be built without an instance or a
        ' connection. It selects only some of the columns: CodProdServPro, NumeroSerie, Imprimir,
        ' ImprimirPrecios and the Insertado_ fields are not in it. There is no ORDER BY, so the
        ' database decides the row order.
        Dim pSQL As String
        pSQL = "Select PedidosProveedores_Lin.CodPedido,PedidosProveedores_Lin.Linea,PedidosProveedores_Lin.CodProdServ,PedidosProveedores_Lin.Tipo,PedidosProveedores_Lin.TipoServicio,PedidosProveedores_Lin.Descripcion,PedidosProveedores_Lin.Cantidad,PedidosProveedores_Lin.Precio,PedidosProveedores_Lin.Importe,PedidosProveedores_Lin.TipoDto,PedidosProveedores_Lin.Descuento,PedidosProveedores_Lin.BaseImponible,PedidosProveedores_Lin.TipoIVA,PedidosProveedores_Lin.CuotaIVA,PedidosProveedores_Lin.TipoRE,PedidosProveedores_Lin.CuotaRE,PedidosProveedores_Lin.TOTAL,PedidosProveedores_Lin.Garantia From PedidosProveedores_Lin"
        Return pSQL
    End Function
#End Region

#Region "  Otras Funciones "
    ''' <summary>
    ''' Loads one row per distinct TipoIVA, in ascending rate order, with summed BaseImponible and
    ''' CuotaIVA for the order. The IVA amount is the sum of the stored line amounts, not recomputed
    ''' from the base. For example, lines at 21% with bases 100 and 50 plus one at 10% with base 20
    ''' give the rows (10, 20, 2) and (21, 150, 31.5).
    ''' </summary>
    Function CalcularIVASBASES(ByVal Codigo As String) As Boolean
        ' The query is built in pieces, and each fragment starts or ends with a space so that
        ' keywords and names do not run together.
        Dim Sql As New System.Text.StringBuilder
        ' The aliases Base and CuotaIVA are the column names the result rows carry; the per-line
        ' BaseImponible name does not appear in the output.
        Sql.Append("Select TipoIVA,Sum(baseImponible) as Base,Sum(CuotaIVA) as CuotaIVA from ")
        ' The table name comes from the base class instead of being written as a literal, as it is
        ' in SQL_Listado. The WHERE fragment appended next doubles every single quote in Codigo,
        ' so a code such as AB'1 is sent as 'AB''1' and cannot close the literal early.
        Sql.Append(Me.ObtenerNombreTabla)
        ' ObtenerClavePrimaria goes straight into the WHERE clause. It must therefore name a
        ' single column that holds the order code.
        Sql.Append(" Where " & Me.ObtenerClavePrimaria & "='" & Replace(Codigo, "'", "''") & "' ")
        ' GROUP BY has to come before ORDER BY. An order with no matching lines returns no rows at
        ' all, not a row of zeros, and SUM skips NULL bases or amounts, so a line with a null
        ' CuotaIVA adds nothing to its rate's total.
        Sql.Append(" Group by TipoIVA ")
        Sql.Append(" Order by TipoIVA ")
        ' The Boolean is passed straight through from ConsultaSQL in the base class, and what it
        ' signals is decided there.
        Return Me.ConsultaSQL(Sql.ToString)
    End Function
#End Region

End Class
End Namespace
