' Maps one row of the Presupuestos_Lin table to typed properties, with a shared query text for
' listings and a per-code summary grouped by VAT rate. Each property reads or writes the named
' column of the current row through the inherited Campo indexer and converts it with Convert, so a
' row must already be loaded or created before any property is touched. The amounts (Importe,
' Descuento, BaseImponible, CuotaIVA, CuotaRE, TOTAL) are only stored here. Nothing in this class
' derives one from another, so callers must keep them consistent. CalcularIVASBASES replaces the
' loaded rows with aggregated ones, after which only its result columns can be read.
Imports ElreVo.BD

Namespace Tablas
Public Class Presupuestos_Lin
    Inherits TablaBD_SQL
    Public Sub New()
        ' Binds the instance to the Presupuestos_Lin table on the shared SQL connection from
        ' FuncionesBD. Every query and property below runs against that table.
        MyBase.New("Presupuestos_Lin", FuncionesBD.ConexionSQL)
    End Sub
    Public Property CodPresupuesto() As String
        Get
            Return Convert.ToString(Campo("CodPresupuesto"))
        End Get
        Set(ByVal Value As String)
            Campo("CodPresupuesto") = Value
        End Set
    End Property

    Public Property Linea() As Integer
        Get
            Return Convert.ToInt32(Campo("Linea"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Linea") = Value
        End Set
    End Property

    Public Property CodProdServ() As String
        Get
            Return Convert.ToString(Campo("CodProdServ"))
        End Get
        Set(ByVal Value As String)
            Campo("CodProdServ") = Value
        End Set
    End Property

    Public Property Tipo() As String
        Get
            Return Convert.ToString(Campo("Tipo"))
        End Get
        Set(ByVal Value As String)
            Campo("Tipo") = Value
        End Set
    End Property
    Public Property TipoServicio() As String
        Get
            Return Convert.ToString(Campo("TipoServicio"))
        End Get
        Set(ByVal Value As String)
            Campo("TipoServicio") = Value
        End Set
    End Property
    Public Property NumeroSerie() As String
        Get
            Return Convert.ToString(Campo("NumeroSerie"))
        End Get
        Set(ByVal Value As String)
            Campo("NumeroSerie") = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property

    Public Property Cantidad() As Double
        Get
            Return Convert.ToDouble(Campo("Cantidad"))
        End Get
        Set(ByVal Value As Double)
            Campo("Cantidad") = Value
        End Set
    End Property

    Public Property Precio() As Decimal
        Get
            ' Money amounts use Decimal, while the rate columns TipoDto, TipoIVA and TipoRE are
            ' Double. Keep those types when adding columns so that grouping and sums match
            ' existing data.
            Return Convert.ToDecimal(Campo("Precio"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Precio") = Value
        End Set
    End Property

    Public Property Importe() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Importe"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Importe") = Value
        End Set
    End Property

    Public Property TipoDto() As Double
        Get
            Return Convert.ToDouble(Campo("TipoDto"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoDto") = Value
        End Set
    End Property

    Public Property Descuento() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Descuento"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("Descuento") = Value
        End Set
    End Property

    Public Property BaseImponible() As Decimal
        Get
            Return Convert.ToDecimal(Campo("BaseImponible"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("BaseImponible") = Value
        End Set
    End Property

    Public Property TipoIVA() As Double
        Get
            Return Convert.ToDouble(Campo("TipoIVA"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoIVA") = Value
        End Set
    End Property

    Public Property CuotaIVA() As Decimal
        Get
            Return Convert.ToDecimal(Campo("CuotaIVA"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaIVA") = Value
        End Set
    End Property

    Public Property TipoRE() As Double
        Get
            Return Convert.ToDouble(Campo("TipoRE"))
        End Get
        Set(ByVal Value As Double)
            Campo("TipoRE") = Value
        End Set
    End Property

    Public Property CuotaRE() As Decimal
        Get
            Return Convert.ToDecimal(Campo("CuotaRE"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaRE") = Value
        End Set
    End Property

    Public Property TOTAL() As Decimal
        Get
            Return Convert.ToDecimal(Campo("TOTAL"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("TOTAL") = Value
        End Set
    End Property


    Public Property Garantia() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Garantia"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Garantia") = Value
        End Set
    End Property
    Public Property Imprimir() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Imprimir"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Imprimir") = Value
        End Set
    End Property
    Public Property ImprimirPrecios() As Boolean
        Get
            Return Convert.ToBoolean(Campo("ImprimirPrecios"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("ImprimirPrecios") = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns the query text only and does not run it. The column list covers every property
    ''' except Imprimir and ImprimirPrecios, so a grid built from this text has no columns for those
    ''' two flags.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select Presupuestos_Lin.CodPresupuesto,Presupuestos_Lin.Linea,Presupuestos_Lin.CodProdServ,Presupuestos_Lin.Tipo,Presupuestos_Lin.TipoServicio,Presupuestos_Lin.NumeroSerie,Presupuestos_Lin.Descripcion,Presupuestos_Lin.Cantidad,Presupuestos_Lin.Precio,"
        SQL &= "Presupuestos_Lin.Importe,Presupuestos_Lin.TipoDto,Presupuestos_Lin.Descuento,Presupuestos_Lin.BaseImponible,Presupuestos_Lin.TipoIVA,Presupuestos_Lin.CuotaIVA,"
        SQL &= "Presupuestos_Lin.TipoRE,Presupuestos_Lin.CuotaRE,Presupuestos_Lin.TOTAL,Presupuestos_Lin.Garantia "
        SQL &= "From Presupuestos_Lin"
        Return SQL
    End Function

    ''' <summary>
    ''' Returns one row per distinct TipoIVA for the budget identified by Codigo, with its base and
    ''' tax summed. For example, two lines at rate 21 with bases 100 and 50 yield a single row:
    ''' TipoIVA 21, Base 150, CuotaIVA 31.5, provided the stored CuotaIVA values are 21 and 10.5.
    ''' The result is whatever ConsultaSQL reports.
    ''' </summary>
    Public Function CalcularIVASBASES(ByVal Codigo As String) As Boolean
        Dim SQL As New Text.StringBuilder
        SQL.Append("Select TipoIVA,Sum(baseImponible) as Base,Sum(CuotaIVA) as CuotaIVA from ")
        SQL.Append(ObtenerNombreTabla)
        ' Compares the column named by ObtenerClavePrimaria with Codigo. Single quotes are doubled
        ' so a code such as A'1 becomes 'A''1' and stays inside the literal.
        SQL.Append(" Where " & ObtenerClavePrimaria() & "='" & Replace(Codigo, "'", "''") & "' ")
        SQL.Append(" Group by TipoIVA ")
        ' Ordering by rate lets callers print the summary rows from the lowest rate to the highest
        ' without sorting them again.
        SQL.Append(" Order by TipoIVA ")
        Return ConsultaSQL(SQL.ToString)
    End Function


End Class
End Namespace
