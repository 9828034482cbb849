' Maps one row of the Tickets_Cobros table to typed properties, each of which reads or writes the
' column of the same name through the base class's Campo member. The constructor ties each
' instance to that table and to the shared SQL connection from FuncionesBD. Most getters convert
' the raw column value with CType and have no null check. HayFechaVencimiento, ImporteEntregado
' and ImporteCambio test for DBNull first. SQL_Listado is shared and returns the query text for
' listing rows, so callers can use it without creating an instance.
Imports ElreVo.BD

Namespace Tablas

Public Class Tickets_Cobros
    Inherits TablaBD_SQL
    Sub New()
        ' Passes the table name and FuncionesBD.ConexionSQL to TablaBD_SQL. The same table name is
        ' written into the query text of SQL_Listado, so a rename must change both places.
        MyBase.New("Tickets_Cobros", FuncionesBD.ConexionSQL)
    End Sub
#Region " Campos "

    ''' <summary>
    ''' This getter and the other unguarded getters convert with CType, so a DBNull value in the
    ''' column raises an InvalidCastException instead of giving a default value.
    ''' </summary>
    Public Property CodTicket() As String
        Get
            Return CType(Campo("CodTicket"), String)
        End Get
        Set(ByVal Value As String)
            Campo("CodTicket") = Value
        End Set
    End Property

    Public Property Linea() As Integer
        Get
            Return CType(Campo("Linea"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Campo("Linea") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return CType(Campo("Descripcion"), String)
        End Get
        Set(ByVal Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property

    Public Property FechaApunte() As Date
        Get
            Return CType(Campo("FechaApunte"), Date)
        End Get
        Set(ByVal Value As Date)
            Campo("FechaApunte") = Value
        End Set
    End Property

    Public Property Importe() As Decimal
        Get
            Return CType(Campo("Importe"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            Campo("Importe") = Value
        End Set
    End Property

    Public Property TipoCobro() As Integer
        Get
            Return CType(Campo("TipoCobro"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Campo("TipoCobro") = Value
        End Set
    End Property

    Public Property FechaVencimiento() As Date
        Get
            Return CType(Campo("FechaVencimiento"), Date)
        End Get
        Set(ByVal Value As Date)
            Campo("FechaVencimiento") = Value
        End Set
    End Property
    ''' <summary>
    ''' Is True only when FechaVencimiento holds a non-null value. Callers can check it before they
    ''' read FechaVencimiento, whose getter has no null check.
    ''' </summary>
    Public ReadOnly Property HayFechaVencimiento() As Boolean
        Get
            If Not System.Convert.IsDBNull(Campo("FechaVencimiento")) Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Property CuentaCli() As Integer
        Get
            Return CType(Campo("CuentaCli"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Campo("CuentaCli") = Value
        End Set
    End Property

    Public Property CuentaEmp() As Integer
        Get
            Return CType(Campo("CuentaEmp"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Campo("CuentaEmp") = Value
        End Set
    End Property

    Public Property Cobrado() As Boolean
        Get
            Return CType(Campo("Cobrado"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Campo("Cobrado") = Value
        End Set
    End Property

    Public Property FechaCobroReal() As Date
        Get
            Return CType(Campo("FechaCobroReal"), Date)
        End Get
        Set(ByVal Value As Date)
            Campo("FechaCobroReal") = Value
        End Set
    End Property

    Public Property NumeroReferencia() As String
        Get
            Return CType(Campo("NumeroReferencia"), String)
        End Get
        Set(ByVal Value As String)
            Campo("NumeroReferencia") = Value
        End Set
    End Property

    Public Property DocumentoOrigen() As String
        Get
            Return CType(Campo("DocumentoOrigen"), String)
        End Get
        Set(ByVal Value As String)
            Campo("DocumentoOrigen") = Value
        End Set
    End Property

    Public Property ImporteEntregado() As Decimal
        Get
            ' A DBNull column reads as 0. For example, a row whose ImporteEntregado is null and a
            ' row that stores 0 both return 0, so callers cannot tell the two apart through this
            ' property.
            If Not System.Convert.IsDBNull(Campo("ImporteEntregado")) Then Return CType(Campo("ImporteEntregado"), Decimal) Else Return 0
        End Get
        Set(ByVal Value As Decimal)
            Campo("ImporteEntregado") = Value
        End Set
    End Property

    Public Property ImporteCambio() As Decimal
        Get
            ' Follows the same rule as ImporteEntregado: a DBNull ImporteCambio reads as 0. The
            ' setter always writes a Decimal and never stores null.
            If Not System.Convert.IsDBNull(Campo("ImporteCambio")) Then Return CType(Campo("ImporteCambio"), Decimal) Else Return 0
        End Get
        Set(ByVal Value As Decimal)
            Campo("ImporteCambio") = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Returns twelve columns, from CodTicket through NumeroReferencia. DocumentoOrigen,
    ''' ImporteEntregado and ImporteCambio are not selected. The query has no WHERE or ORDER BY
    ''' clause, so it covers every row in the table in whatever order the server returns them.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim Temp As String
        Temp = "Select" & _
            " Tickets_Cobros.CodTicket" & _
            ",Tickets_Cobros.Linea" & _
            ",Tickets_Cobros.Descripcion" & _
            ",Tickets_Cobros.FechaApunte" & _
            ",Tickets_Cobros.Importe" & _
            ",Tickets_Cobros.TipoCobro" & _
            ",Tickets_Cobros.FechaVencimiento" & _
            ",Tickets_Cobros.CuentaCli" & _
            ",Tickets_Cobros.CuentaEmp" & _
            ",Tickets_Cobros.Cobrado" & _
            ",Tickets_Cobros.FechaCobroReal" & _
            ",Tickets_Cobros.NumeroReferencia" & _
            " From" & _
            " Tickets_Cobros"

        Return Temp
    End Function


End Class

End Namespace
