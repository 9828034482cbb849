' Maps one row of the Visitas_Cobros table onto sixteen typed properties, each reading or writing
' one column through the inherited Campo accessor over the ConexionSQL connection. Most getters
' convert the raw value directly. FechaVencimiento, FechaCobroReal, DocumentoOrigen and
' Observaciones turn a DBNull into a default date or an empty string. SQL_Listado returns shared
' query text for all sixteen columns. SeleccionarCobrosConBono runs a query through ConsultaSQL on
' this instance for the rows whose TipoCobro is 8.
Namespace Tablas


''' -----------------------------------------------------------------------------
''' <summary>
''' Clase que mapea la tabla [Visitas_Cobros] 
''' </summary>
''' -----------------------------------------------------------------------------
Public Class Visitas_Cobros
    Inherits ElreVo.BD.TablaBD_SQL

#Region "Miembros"

    ''' <summary>
    ''' Gives the base class this table's name and the ConexionSQL connection.
    ''' </summary>
    Public Sub New()
        MyBase.New(NombreTablaBD, ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodVisita() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("CodVisita"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("CodVisita") = Value
        End Set
    End Property

    Public Property Linea() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("Linea"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("Linea") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return System.Convert.ToString(Me.Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("Descripcion") = Value
        End Set
    End Property

    ''' <summary>
    ''' FechaApunte is read without a null check. Convert.ToDateTime throws InvalidCastException on
    ''' DBNull, unlike FechaVencimiento and FechaCobroReal below.
    ''' </summary>
    Public Property FechaApunte() As Date
        Get
            Return System.Convert.ToDateTime(Me.Campo("FechaApunte"))
        End Get
        Set(ByVal Value As Date)
            Me.Campo("FechaApunte") = Value
        End Set
    End Property

    ''' <summary>
    ''' The three amounts are stored independently. No property derives Importe or ImporteCambio
    ''' from the others, so callers must set each one themselves.
    ''' </summary>
    Public Property ImporteEntregado() As [Decimal]
        Get
            Return System.Convert.ToDecimal(Me.Campo("ImporteEntregado"))
        End Get
        Set(ByVal Value As [Decimal])
            Me.Campo("ImporteEntregado") = Value
        End Set
    End Property

    Public Property ImporteCambio() As [Decimal]
        Get
            Return System.Convert.ToDecimal(Me.Campo("ImporteCambio"))
        End Get
        Set(ByVal Value As [Decimal])
            Me.Campo("ImporteCambio") = Value
        End Set
    End Property

    Public Property Importe() As [Decimal]
        Get
            Return System.Convert.ToDecimal(Me.Campo("Importe"))
        End Get
        Set(ByVal Value As [Decimal])
            Me.Campo("Importe") = Value
        End Set
    End Property

    ''' <summary>
    ''' A plain integer code. SeleccionarCobrosConBono filters on the value 8 of this column.
    ''' </summary>
    Public Property TipoCobro() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("TipoCobro"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("TipoCobro") = Value
        End Set
    End Property

    ''' <summary>
    ''' A null column reads as the default Date, DateTime.MinValue. The setter always writes a real
    ''' date, so saving back a value read from a null row stores that minimum date, not a null.
    ''' </summary>
    Public Property FechaVencimiento() As Date
        Get
            'Gestinamos el Valor Nulo

            If Not System.Convert.IsDBNull(Me.Campo("FechaVencimiento")) Then
                Return System.Convert.ToDateTime(Me.Campo("FechaVencimiento"))
            Else
                Dim fecha As New Date
                Return fecha
            End If

        End Get
        Set(ByVal Value As Date)
            Me.Campo("FechaVencimiento") = Value
        End Set
    End Property

    Public Property CuentaCli() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("CuentaCli"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("CuentaCli") = Value
        End Set
    End Property

    Public Property CuentaEmp() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("CuentaEmp"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("CuentaEmp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Convert.ToBoolean throws on DBNull, so Cobrado must hold a value on any row read through
    ''' this property.
    ''' </summary>
    Public Property Cobrado() As [Boolean]
        Get
            Return System.Convert.ToBoolean(Me.Campo("Cobrado"))
        End Get
        Set(ByVal Value As [Boolean])
            Me.Campo("Cobrado") = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same null rule as FechaVencimiento: DBNull reads as DateTime.MinValue.
    ''' </summary>
    Public Property FechaCobroReal() As Date
        Get
            'Gestinamos el Valor Nulo
            If Not System.Convert.IsDBNull(Me.Campo("FechaCobroReal")) Then
                Return System.Convert.ToDateTime(Me.Campo("FechaCobroReal"))
            Else
                Dim Fecha As New Date
                Return Fecha
            End If

        End Get
        Set(ByVal Value As Date)
            Me.Campo("FechaCobroReal") = Value
        End Set
    End Property

    ''' <summary>
    ''' Convert.ToString already returns an empty string for DBNull. That is the same result the
    ''' explicit checks in the next two properties produce.
    ''' </summary>
    Public Property NumeroReferencia() As String
        Get
            Return System.Convert.ToString(Me.Campo("NumeroReferencia"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("NumeroReferencia") = Value
        End Set
    End Property

    Public Property DocumentoOrigen() As String
        Get
            'Gestionamos el valor Nulo
            If Not System.Convert.IsDBNull(Me.Campo("DocumentoOrigen")) Then
                Return System.Convert.ToString(Me.Campo("DocumentoOrigen"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Me.Campo("DocumentoOrigen") = Value
        End Set
    End Property

    Public Property Observaciones() As String
        Get
            'Gestinamos el Valor Nulo
            If Not System.Convert.IsDBNull(Me.Campo("Observaciones")) Then
                Return System.Convert.ToString(Me.Campo("Observaciones"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Me.Campo("Observaciones") = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Shared query text naming each mapped column qualified by the table name, for example "Select
    ''' Visitas_Cobros.CodVisita,Visitas_Cobros.Linea,... From Visitas_Cobros". It has no filter or
    ''' ordering.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim strSQL As String = ""

        strSQL = strSQL & "Select " & NombreTablaBD
        strSQL = strSQL & ".CodVisita"
        strSQL = strSQL & "," & NombreTablaBD & ".Linea"
        strSQL = strSQL & "," & NombreTablaBD & ".Descripcion"
        strSQL = strSQL & "," & NombreTablaBD & ".FechaApunte"
        strSQL = strSQL & "," & NombreTablaBD & ".ImporteEntregado"
        strSQL = strSQL & "," & NombreTablaBD & ".ImporteCambio"
        strSQL = strSQL & "," & NombreTablaBD & ".Importe"
        strSQL = strSQL & "," & NombreTablaBD & ".TipoCobro"
        strSQL = strSQL & "," & NombreTablaBD & ".FechaVencimiento"
        strSQL = strSQL & "," & NombreTablaBD & ".CuentaCli"
        strSQL = strSQL & "," & NombreTablaBD & ".CuentaEmp"
        strSQL = strSQL & "," & NombreTablaBD & ".Cobrado"
        strSQL = strSQL & "," & NombreTablaBD & ".FechaCobroReal"
        strSQL = strSQL & "," & NombreTablaBD & ".NumeroReferencia"
        strSQL = strSQL & "," & NombreTablaBD & ".DocumentoOrigen"
        strSQL = strSQL & "," & NombreTablaBD & ".Observaciones"

        strSQL = strSQL & " From " & NombreTablaBD

        Return strSQL
    End Function

#Region " Nombre Tabla "

    ''' <summary>
    ''' Table name used by the constructor and SQL_Listado. The query method gets its table through
    ''' ObtenerNombreTabla instead.
    ''' </summary>
    Private Const NombreTablaBD As String = "Visitas_Cobros"

#Region "Propiedades Estaticas"

    ''' <summary>
    ''' Selects every column of the rows whose TipoCobro equals 8 and returns what ConsultaSQL
    ''' reports. The filter value is fixed, and the method takes no parameter.
    ''' </summary>
    Public Function SeleccionarCobrosConBono() As Boolean

        Dim sql As New System.Text.StringBuilder

        sql.Append("Select * from ")
        sql.Append(ObtenerNombreTabla)
        sql.Append(" Where TipoCobro=8 ")

        Return ConsultaSQL(sql.ToString)

    End Function

#End Region


#End Region

End Class
End Namespace
