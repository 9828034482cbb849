' Maps one row of Pedidos_Cobros, the amount lines attached to an order through CodPedido, and
' supplies a query that lists them. PedidosProveedores_Cab.RecalcularCobrado sums Importe over the
' rows with Cobrado set and stores that total as the order's Pagado. Editing Importe or Cobrado
' here therefore leaves Pagado stale until that method runs for the same CodPedido.
Option Strict Off
Option Explicit On 

Imports ElreVo.BD
Imports System.Text

Namespace Tablas
Public Class Pedidos_Cobros
  Inherits TablaBD_SQL

#Region "  Propiedades "
    Public Property CodPedido() As String
        Get
            Return System.Convert.ToString(Campo("CodPedido"))
        End Get
        Set(ByVal Value As String)
            Campo("CodPedido") = Value
        End Set
    End Property

    Public Property Linea() As Integer
        Get
            Return System.Convert.ToInt32(Campo("Linea"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Linea") = Value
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

    Public Property FechaApunte() As System.DateTime
        Get
            Return System.Convert.ToDateTime(Campo("FechaApunte"))
        End Get
        Set(ByVal Value As System.DateTime)
            Campo("FechaApunte") = Value
        End Set
    End Property

    ''' <summary>
    ''' This amount counts toward the order's Pagado only while Cobrado is true. For example, rows
    ''' of 40 collected and 30 uncollected give Pagado 40.
    ''' </summary>
    Public Property Importe() As Decimal
        Get
            Return System.Convert.ToDecimal(Campo("Importe"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Importe") = Value
        End Set
    End Property

    Public Property TipoCobro() As Integer
        Get
            Return System.Convert.ToInt32(Campo("TipoCobro"))
        End Get
        Set(ByVal Value As Integer)
            Campo("TipoCobro") = Value
        End Set
    End Property

    ''' <summary>
    ''' Convert.ToDateTime throws on a NULL column, so callers test HayFechaVencimiento before
    ''' reading this property.
    ''' </summary>
    Public Property FechaVencimiento() As System.DateTime
        Get
            Return System.Convert.ToDateTime(Campo("FechaVencimiento"))
        End Get
        Set(ByVal Value As System.DateTime)
            Campo("FechaVencimiento") = Value
        End Set
    End Property
    ''' <summary>
    ''' Reports whether FechaVencimiento holds a value, letting callers avoid the exception its
    ''' getter raises on NULL.
    ''' </summary>
    Public ReadOnly Property HayFechaVencimiento() As Boolean
        Get
            If Convert.IsDBNull(Campo("FechaVencimiento")) = False Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property CuentaCli() As Integer
        Get
            Return System.Convert.ToInt32(Campo("CuentaCli"))
        End Get
        Set(ByVal Value As Integer)
            Campo("CuentaCli") = Value
        End Set
    End Property

    Public Property CuentaEmp() As Integer
        Get
            Return System.Convert.ToInt32(Campo("CuentaEmp"))
        End Get
        Set(ByVal Value As Integer)
            Campo("CuentaEmp") = Value
        End Set
    End Property

    ''' <summary>
    ''' RecalcularCobrado selects rows with Cobrado=1, so setting this property decides whether
    ''' Importe is added to the order's Pagado.
    ''' </summary>
    Public Property Cobrado() As Boolean
        Get
            Return System.Convert.ToBoolean(Campo("Cobrado"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Cobrado") = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike FechaVencimiento, this date has no companion NULL test, so a NULL column makes the
    ''' getter throw.
    ''' </summary>
    Public Property FechaCobroReal() As System.DateTime
        Get
            Return System.Convert.ToDateTime(Campo("FechaCobroReal"))
        End Get
        Set(ByVal Value As System.DateTime)
            Campo("FechaCobroReal") = Value
        End Set
    End Property

    Public Property NumeroReferencia() As String
        Get
            Return System.Convert.ToString(Campo("NumeroReferencia"))
        End Get
        Set(ByVal Value As String)
            Campo("NumeroReferencia") = Value
        End Set
    End Property

    Public Property DocumentoOrigen() As String
        Get
            Return System.Convert.ToString(Campo("DocumentoOrigen"))
        End Get
        Set(ByVal Value As String)
            Campo("DocumentoOrigen") = Value
        End Set
    End Property

#End Region

#Region "  Constructor   "
    Public Sub New()
        MyBase.New("Pedidos_Cobros", FuncionesBD.ConexionSQL)
    End Sub
#End Region

#Region "  Métodos Generador "
     ''' <summary>
     ''' Returns every row with no WHERE or ORDER BY, selecting every mapped column except
     ''' DocumentoOrigen.
     ''' </summary>
     Public Shared Function SQL_Listado() As String
        Dim pSQL As String
        pSQL = "Select Pedidos_Cobros.CodPedido,Pedidos_Cobros.Linea,Pedidos_Cobros.Descripcion,Pedidos_Cobros.FechaApunte,Pedidos_Cobros.Importe,Pedidos_Cobros.TipoCobro,Pedidos_Cobros.FechaVencimiento,Pedidos_Cobros.CuentaCli,Pedidos_Cobros.CuentaEmp,Pedidos_Cobros.Cobrado,Pedidos_Cobros.FechaCobroReal,Pedidos_Cobros.NumeroReferencia From Pedidos_Cobros"
        Return pSQL
    End Function 
#End Region

#Region " Sql "
#End Region

End Class
End Namespace
