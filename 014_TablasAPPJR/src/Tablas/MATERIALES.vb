Imports ElreVo.BD

Namespace Tablas
''' <summary>
''' Row accessor for the MATERIALES table. Property names mostly match their columns, except
''' StockProducto.
''' </summary>
Public Class MATERIALES
    Inherits TablaBD_SQL

    ''' <summary>
    ''' Binds the accessor to the MATERIALES table through the shared FuncionesBD.ConexionSQL
    ''' connection, and every property then reads or writes its value through Campo by column name.
    ''' </summary>
    Public Sub New()
        MyBase.New("MATERIALES", FuncionesBD.ConexionSQL)
    End Sub
    Public Property nomProducto() As String
        Get
            ' Convert.ToString turns a DBNull or Nothing value into an empty string, so the text
            ' properties never return Nothing.
            Return Convert.ToString(Campo("nomProducto"))
        End Get
        Set(ByVal Value As String)
            Campo("nomProducto") = Value
        End Set
    End Property

    Public Property infoProducto() As String
        Get
            Return Convert.ToString(Campo("infoProducto"))
        End Get
        Set(ByVal Value As String)
            Campo("infoProducto") = Value
        End Set
    End Property

    Public Property unidProducto() As String
        Get
            Return Convert.ToString(Campo("unidProducto"))
        End Get
        Set(ByVal Value As String)
            Campo("unidProducto") = Value
        End Set
    End Property

    Public Property minStockProducto() As Double
        Get
            Return Convert.ToDouble(Campo("minStockProducto"))
        End Get
        Set(ByVal Value As Double)
            Campo("minStockProducto") = Value
        End Set
    End Property
    ''' <summary>
    ''' Maps to the column Stock, not StockProducto. A null stock reads as 0.
    ''' </summary>
    Public Property StockProducto() As Double
        Get
            If Not Convert.IsDBNull(Campo("Stock")) Then
                Return Convert.ToDouble(Campo("Stock"))
            Else
                Return 0
            End If

        End Get
        Set(ByVal Value As Double)
            ' The getter returns 0 for a null Stock, so a stored 0 and a missing value read the
            ' same.
            Campo("Stock") = Value
        End Set
    End Property

    Public Property famProducto() As String
        Get
            Return Convert.ToString(Campo("famProducto"))
        End Get
        Set(ByVal Value As String)
            Campo("famProducto") = Value
        End Set
    End Property

    ''' <summary>
    ''' The listing leaves out the Stock column.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        ' The query has no WHERE or ORDER BY, so it returns every row in whatever order the server
        ' gives.
        SQL = "Select MATERIALES.nomProducto,MATERIALES.infoProducto,MATERIALES.unidProducto,MATERIALES.minStockProducto,MATERIALES.famProducto From MATERIALES"
        Return SQL
    End Function
End Class
End Namespace
