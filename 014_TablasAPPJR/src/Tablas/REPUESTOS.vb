' Maps the REPUESTOS table to typed properties over the current row and supplies the listing query
' text. ID and Unidades go through Convert.ToInt32, which throws on DBNull, while the text columns
' read DBNull as an empty string.
Imports ElreVo.BD

Namespace Tablas

Public Class REPUESTOS
    Inherits TablaBD_SQL

    Public Sub New()
        ' Binds the instance to the REPUESTOS table on the same shared connection the other table
        ' classes use.
        MyBase.New("REPUESTOS", FuncionesBD.ConexionSQL)
    End Sub

    Public Property ID() As Integer
        Get
            Return Convert.ToInt32(Campo("ID"))
        End Get
        Set(ByVal Value As Integer)
            Campo("ID") = Value
        End Set
    End Property

    Public Property RefFabricante() As String
        Get
            Return Convert.ToString(Campo("RefFabricante"))
        End Get
        Set(ByVal Value As String)
            Campo("RefFabricante") = Value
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

    Public Property Unidades() As Integer
        Get
            Return Convert.ToInt32(Campo("Unidades"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Unidades") = Value
        End Set
    End Property

    Public Property DescripcionLarga() As String
        Get
            Return Convert.ToString(Campo("DescripcionLarga"))
        End Get
        Set(ByVal Value As String)
            Campo("DescripcionLarga") = Value
        End Set
    End Property

    Public Property Marca() As String
        Get
            Return Convert.ToString(Campo("Marca"))
        End Get
        Set(ByVal Value As String)
            Campo("Marca") = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns the text of a query that selects all six mapped columns from REPUESTOS with no
    ''' filter or ordering. The caller runs the query, so row order is whatever the database
    ''' returns.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select REPUESTOS.ID,REPUESTOS.RefFabricante,REPUESTOS.Descripcion,REPUESTOS.Unidades,REPUESTOS.DescripcionLarga,REPUESTOS.Marca" _
                 & " From REPUESTOS"
        Return SQL
    End Function
End Class
End Namespace
