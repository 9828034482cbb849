' Maps one row of the Visitas_Lin table onto twenty-two typed properties, each reading or writing
' one column through the inherited Campo accessor over the ConexionSQL connection. No getter
' checks for DBNull. Integer, Double, Decimal and Boolean columns must therefore hold values on
' any row that is read, while text columns fall back to an empty string through Convert.ToString.
' Apart from the shared SQL_Listado text, the class holds no query of its own. It also computes
' nothing between the quantity, price, discount, tax and total columns: each is stored exactly as
' the caller sets it.
Imports System.Text

Namespace Tablas


''' -----------------------------------------------------------------------------
''' <summary>
''' Clase que mapea la tabla [Visitas_Lin] 
''' </summary>
''' -----------------------------------------------------------------------------
Public Class Visitas_Lin
    Inherits ElreVo.BD.TablaBD_SQL

#Region "Miembros"


    ''' <summary>
    ''' Gives the base class this table's name and the ConexionSQL connection.
    ''' </summary>
    Public Sub New()
        MyBase.New(NombreTablaBD, ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub


    ''' <summary>
    ''' Integer key column. Convert.ToInt32 throws InvalidCastException if the column holds DBNull;
    ''' Linea has the same rule.
    ''' </summary>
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

    ''' <summary>
    ''' CodProdServ and the text columns after it need no null check, because Convert.ToString maps
    ''' DBNull to an empty string.
    ''' </summary>
    Public Property CodProdServ() As String
        Get
            Return System.Convert.ToString(Me.Campo("CodProdServ"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("CodProdServ") = Value
        End Set
    End Property

    Public Property Tipo() As String
        Get
            Return System.Convert.ToString(Me.Campo("Tipo"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("Tipo") = Value
        End Set
    End Property

    Public Property TipoServicio() As String
        Get
            Return System.Convert.ToString(Me.Campo("TipoServicio"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("TipoServicio") = Value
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

    Public Property NumeroSerie() As String
        Get
            Return System.Convert.ToString(Me.Campo("NumeroSerie"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("NumeroSerie") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cantidad is a Double, while Precio and Importe are Decimal. A quantity such as 0.1 is
    ''' therefore held in binary floating point and may not be exact when a caller multiplies it by
    ''' a Decimal price.
    ''' </summary>
    Public Property Cantidad() As Double
        Get
            Return System.Convert.ToDouble(Me.Campo("Cantidad"))
        End Get
        Set(ByVal Value As Double)
            Me.Campo("Cantidad") = Value
        End Set
    End Property

    Public Property Precio() As [Decimal]
        Get
            Return System.Convert.ToDecimal(Me.Campo("Precio"))
        End Get
        Set(ByVal Value As [Decimal])
            Me.Campo("Precio") = Value
        End Set
    End Property

    ''' <summary>
    ''' Importe is not computed from Cantidad and Precio here. The getter returns the stored column,
    ''' and the setter writes whatever it is given.
    ''' </summary>
    Public Property Importe() As [Decimal]
        Get
            Return System.Convert.ToDecimal(Me.Campo("Importe"))
        End Get
        Set(ByVal Value As [Decimal])
            Me.Campo("Importe") = Value
        End Set
    End Property

    ''' <summary>
    ''' The rate columns TipoDto, TipoIVA and TipoRE are Double, while the matching amount columns
    ''' Descuento, CuotaIVA and CuotaRE are Decimal. Each column is read and written on its own.
    ''' </summary>
    Public Property TipoDto() As Double
        Get
            Return System.Convert.ToDouble(Me.Campo("TipoDto"))
        End Get
        Set(ByVal Value As Double)
            Me.Campo("TipoDto") = Value
        End Set
    End Property

    Public Property Descuento() As [Decimal]
        Get
            Return System.Convert.ToDecimal(Me.Campo("Descuento"))
        End Get
        Set(ByVal Value As [Decimal])
            Me.Campo("Descuento") = Value
        End Set
    End Property

    ''' <summary>
    ''' BaseImponible is only stored; nothing here recalculates it when Importe or Descuento
    ''' changes.
    ''' </summary>
    Public Property BaseImponible() As [Decimal]
        Get
            Return System.Convert.ToDecimal(Me.Campo("BaseImponible"))
        End Get
        Set(ByVal Value As [Decimal])
            Me.Campo("BaseImponible") = Value
        End Set
    End Property

    Public Property TipoIVA() As Double
        Get
            Return System.Convert.ToDouble(Me.Campo("TipoIVA"))
        End Get
        Set(ByVal Value As Double)
            Me.Campo("TipoIVA") = Value
        End Set
    End Property

    Public Property CuotaIVA() As [Decimal]
        Get
            Return System.Convert.ToDecimal(Me.Campo("CuotaIVA"))
        End Get
        Set(ByVal Value As [Decimal])
            Me.Campo("CuotaIVA") = Value
        End Set
    End Property

    Public Property TipoRE() As Double
        Get
            Return System.Convert.ToDouble(Me.Campo("TipoRE"))
        End Get
        Set(ByVal Value As Double)
            Me.Campo("TipoRE") = Value
        End Set
    End Property

    Public Property CuotaRE() As [Decimal]
        Get
            Return System.Convert.ToDecimal(Me.Campo("CuotaRE"))
        End Get
        Set(ByVal Value As [Decimal])
            Me.Campo("CuotaRE") = Value
        End Set
    End Property

    ''' <summary>
    ''' TOTAL is written and read as given, with no check against the base and tax amounts.
    ''' </summary>
    Public Property TOTAL() As [Decimal]
        Get
            Return System.Convert.ToDecimal(Me.Campo("TOTAL"))
        End Get
        Set(ByVal Value As [Decimal])
            Me.Campo("TOTAL") = Value
        End Set
    End Property

    ''' <summary>
    ''' Both print flags go through Convert.ToBoolean, which throws on DBNull, so they must be set
    ''' on each row that is read.
    ''' </summary>
    Public Property Imprimir() As [Boolean]
        Get
            Return System.Convert.ToBoolean(Me.Campo("Imprimir"))
        End Get
        Set(ByVal Value As [Boolean])
            Me.Campo("Imprimir") = Value
        End Set
    End Property

    Public Property ImprimirPrecios() As [Boolean]
        Get
            Return System.Convert.ToBoolean(Me.Campo("ImprimirPrecios"))
        End Get
        Set(ByVal Value As [Boolean])
            Me.Campo("ImprimirPrecios") = Value
        End Set
    End Property

    ''' <summary>
    ''' Insertado_NumDoc and Insertado_TipoDoc are plain text. Convert.ToString turns DBNull into an
    ''' empty string.
    ''' </summary>
    Public Property Insertado_NumDoc() As String
        Get
            Return System.Convert.ToString(Me.Campo("Insertado_NumDoc"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("Insertado_NumDoc") = Value
        End Set
    End Property

    Public Property Insertado_TipoDoc() As String
        Get
            Return System.Convert.ToString(Me.Campo("Insertado_TipoDoc"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("Insertado_TipoDoc") = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Shared, unfiltered query text selecting all twenty-two mapped columns qualified by the table
    ''' name, in the same order as the properties, for example "Select
    ''' Visitas_Lin.CodVisita,Visitas_Lin.Linea,... From Visitas_Lin".
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim strSQL As String = ""

        strSQL = strSQL & "Select " & NombreTablaBD
        strSQL = strSQL & ".CodVisita"
        strSQL = strSQL & "," & NombreTablaBD & ".Linea"
        strSQL = strSQL & "," & NombreTablaBD & ".CodProdServ"
        strSQL = strSQL & "," & NombreTablaBD & ".Tipo"
        strSQL = strSQL & "," & NombreTablaBD & ".TipoServicio"
        strSQL = strSQL & "," & NombreTablaBD & ".Descripcion"
        strSQL = strSQL & "," & NombreTablaBD & ".NumeroSerie"
        strSQL = strSQL & "," & NombreTablaBD & ".Cantidad"
        strSQL = strSQL & "," & NombreTablaBD & ".Precio"
        strSQL = strSQL & "," & NombreTablaBD & ".Importe"
        strSQL = strSQL & "," & NombreTablaBD & ".TipoDto"
        strSQL = strSQL & "," & NombreTablaBD & ".Descuento"
        strSQL = strSQL & "," & NombreTablaBD & ".BaseImponible"
        strSQL = strSQL & "," & NombreTablaBD & ".TipoIVA"
        strSQL = strSQL & "," & NombreTablaBD & ".CuotaIVA"
        strSQL = strSQL & "," & NombreTablaBD & ".TipoRE"
        strSQL = strSQL & "," & NombreTablaBD & ".CuotaRE"
        strSQL = strSQL & "," & NombreTablaBD & ".TOTAL"
        strSQL = strSQL & "," & NombreTablaBD & ".Imprimir"
        strSQL = strSQL & "," & NombreTablaBD & ".ImprimirPrecios"
        strSQL = strSQL & "," & NombreTablaBD & ".Insertado_NumDoc"
        strSQL = strSQL & "," & NombreTablaBD & ".Insertado_TipoDoc"

        strSQL = strSQL & " From " & NombreTablaBD

        Return strSQL
    End Function

#Region " Nombre Tabla "

    ''' <summary>
    ''' The single table name, used by the constructor and SQL_Listado.
    ''' </summary>
    Private Const NombreTablaBD As String = "Visitas_Lin"

#End Region


End Class
End Namespace
