Imports elreVo.BD
Namespace Tablas
''' <summary>
''' Maps each column of Gastos_Lin to a typed property through Campo. Each row carries the CodGasto
''' of its Gastos expense and a Linea number. String getters return an empty string for DBNull,
''' while the numeric getters throw InvalidCastException.
''' </summary>
Public Class Gastos_Lin
    Inherits TablaBD_SQL
    Public Sub New()
        ' Binds the instance to the Gastos_Lin table on the ConexionSQL connection.
        MyBase.New("Gastos_Lin", ConexionSQL)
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

    ''' <summary>
    ''' Linea distinguishes the rows that share one CodGasto.
    ''' </summary>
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

    Public Property CodTipoGasto() As Integer
        Get
            Dim vDev As Integer
            vDev = Convert.ToInt32(Campo("CodTipoGasto"))
            Return vDev
        End Get
        Set(ByVal Value As Integer)
            Campo("CodTipoGasto") = Value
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

    Public Property BaseImponible() As Decimal
        Get
            Dim vDev As Decimal
            vDev = Convert.ToDecimal(Campo("BaseImponible"))
            Return vDev
        End Get
        Set(ByVal Value As Decimal)
            Campo("BaseImponible") = Value
        End Set
    End Property

    ''' <summary>
    ''' TipoIVA is a Double rate while CuotaIVA and TOTAL are Decimal amounts. Nothing in this class
    ''' derives them from the rate and base; they are stored exactly as set.
    ''' </summary>
    Public Property TipoIVA() As Double
        Get
            Dim vDev As Double
            vDev = Convert.ToDouble(Campo("TipoIVA"))
            Return vDev
        End Get
        Set(ByVal Value As Double)
            Campo("TipoIVA") = Value
        End Set
    End Property

    Public Property CuotaIVA() As Decimal
        Get
            Dim vDev As Decimal
            vDev = Convert.ToDecimal(Campo("CuotaIVA"))
            Return vDev
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaIVA") = Value
        End Set
    End Property

    Public Property TOTAL() As Decimal
        Get
            Dim vDev As Decimal
            vDev = Convert.ToDecimal(Campo("TOTAL"))
            Return vDev
        End Get
        Set(ByVal Value As Decimal)
            Campo("TOTAL") = Value
        End Set
    End Property

#End Region


#Region "SQLs"

    ''' <summary>
    ''' Lists all eight columns with no WHERE or ORDER BY, so callers append any filter or sort
    ''' themselves.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select Gastos_Lin.CodGasto,Gastos_Lin.Linea,Gastos_Lin.CodTipoGasto,Gastos_Lin.Descripcion"
        SQL = SQL & ",Gastos_Lin.BaseImponible,Gastos_Lin.TipoIVA,Gastos_Lin.CuotaIVA,Gastos_Lin.TOTAL"
        SQL = SQL & " From Gastos_Lin"
        Return SQL
    End Function
#End Region
End Class
End Namespace
