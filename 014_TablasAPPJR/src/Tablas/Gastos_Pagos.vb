Imports System.Text
Imports elreVo.BD
Namespace Tablas
''' <summary>
''' Holds the payment or instalment rows of an expense, which Gastos.CrearVencimientos creates. The
''' Cobrado flag decides which rows count as paid in RecalcularPagado and TotalCobrosCobrados, and
''' which rows EliminarCobrosNC removes.
''' </summary>
Public Class Gastos_Pagos
    Inherits TablaBD_SQL
    Public Sub New()
        ' Binds the instance to the Gastos_Pagos table on the ConexionSQL connection.
        MyBase.New("Gastos_Pagos", ConexionSQL)
    End Sub
#Region "PROPIEDADES"

    Public Property CodGasto() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("CodGasto"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("CodGasto") = Value
        End Set
    End Property

    Public Property Linea() As Integer
        Get
            Dim vDev As Integer
            vDev = Convert.ToInt32(Campo("Linea"))
            Return vDev
        End Get
        Set(ByVal Value As Integer)
            Campo("Linea") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("Descripcion"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property

    Public Property FechaApunte() As Date
        Get
            Dim vDev As Date
            vDev = Convert.ToDateTime(Campo("FechaApunte"))
            Return vDev
        End Get
        Set(ByVal Value As Date)
            Campo("FechaApunte") = Value
        End Set
    End Property

    Public Property Importe() As Decimal
        Get
            Dim vDev As Decimal
            vDev = Convert.ToDecimal(Campo("Importe"))
            Return vDev
        End Get
        Set(ByVal Value As Decimal)
            Campo("Importe") = Value
        End Set
    End Property

    Public Property TipoCobro() As Integer
        Get
            Dim vDev As Integer
            vDev = Convert.ToInt32(Campo("TipoCobro"))
            Return vDev
        End Get
        Set(ByVal Value As Integer)
            Campo("TipoCobro") = Value
        End Set
    End Property

    Public Property FechaVencimiento() As Date
        Get
            Dim vDev As Date
            vDev = Convert.ToDateTime(Campo("FechaVencimiento"))
            Return vDev
        End Get
        Set(ByVal Value As Date)
            Campo("FechaVencimiento") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lets callers test for a due date before reading FechaVencimiento, whose getter throws on
    ''' DBNull.
    ''' </summary>
    Public ReadOnly Property HayFechaVencimiento() As Boolean
        Get
            If Not Convert.IsDBNull(Campo("FechaVencimiento")) Then Return True
            Return False
        End Get
    End Property

    Public Property CuentaCli() As Integer
        Get
            Dim vDev As Integer
            vDev = Convert.ToInt32(Campo("CuentaCli"))
            Return vDev
        End Get
        Set(ByVal Value As Integer)
            Campo("CuentaCli") = Value
        End Set
    End Property

    Public Property CuentaEmp() As Integer
        Get
            Dim vDev As Integer
            vDev = Convert.ToInt32(Campo("CuentaEmp"))
            Return vDev
        End Get
        Set(ByVal Value As Integer)
            Campo("CuentaEmp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Only rows with Cobrado true count toward an expense's paid amount. Rows with it false are
    ''' the ones EliminarCobrosNC deletes.
    ''' </summary>
    Public Property Cobrado() As Boolean
        Get
            Dim vDev As Boolean
            vDev = Convert.ToBoolean(Campo("Cobrado"))
            Return vDev
        End Get
        Set(ByVal Value As Boolean)
            Campo("Cobrado") = Value
        End Set
    End Property

    ''' <summary>
    ''' CrearVencimientos sets this only on rows created as collected. On other rows the column may
    ''' be empty, and the getter then throws.
    ''' </summary>
    Public Property FechaCobroReal() As Date
        Get
            Dim vDev As Date
            vDev = Convert.ToDateTime(Campo("FechaCobroReal"))
            Return vDev
        End Get
        Set(ByVal Value As Date)
            Campo("FechaCobroReal") = Value
        End Set
    End Property

    Public Property NumeroReferencia() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("NumeroReferencia"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("NumeroReferencia") = Value
        End Set
    End Property

    Public Property DocumentoOrigen() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("DocumentoOrigen"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("DocumentoOrigen") = Value
        End Set
    End Property

#End Region


#Region "SQLs"

    ''' <summary>
    ''' Lists the payment columns with no filter. DocumentoOrigen is not selected.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select Gastos_Pagos.CodGasto,Gastos_Pagos.Linea,Gastos_Pagos.Descripcion"
        SQL = SQL & ",Gastos_Pagos.FechaApunte,Gastos_Pagos.Importe,Gastos_Pagos.TipoCobro"
        SQL = SQL & ",Gastos_Pagos.FechaVencimiento,Gastos_Pagos.CuentaCli,Gastos_Pagos.CuentaEmp"
        SQL = SQL & ",Gastos_Pagos.Cobrado,Gastos_Pagos.FechaCobroReal,Gastos_Pagos.NumeroReferencia"
        SQL = SQL & " From Gastos_Pagos"
        Return SQL
    End Function

#End Region

    ''' <summary>
    ''' Deletes only the uncollected rows of the given expense. Collected rows stay, so their
    ''' amounts still count in TotalCobrosCobrados and RecalcularPagado.
    ''' </summary>
    Public Sub EliminarCobrosNC(ByVal CodGasto As String)
        Dim SQL As New StringBuilder
        SQL.Append("Delete from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodGasto='")
        SQL.Append(Replace(CodGasto, "'", "''"))
        SQL.Append("' And Cobrado=0 ")
        EjecutarSQL(SQL.ToString)
    End Sub
    ''' <summary>
    ''' Sums the collected amounts for one expense. ISNULL turns an empty sum into 0, so
    ''' Convert.ToDecimal on the first result column receives a number rather than DBNull.
    ''' </summary>
    Public Function TotalCobrosCobrados(ByVal CodGasto As String) As Decimal
        Dim SQL As New StringBuilder
        Dim Total As Decimal
        SQL.Append("Select ISnull(Sum(importe),0) from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodGasto='")
        SQL.Append(Replace(CodGasto, "'", "''"))
        SQL.Append("' And Cobrado=1 ")
        ConsultaSQL(SQL.ToString)
        Total = Convert.ToDecimal(Campo(0))
        Return Total
    End Function

End Class
End Namespace
