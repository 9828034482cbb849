' Maps rows of Pedidos_Estados, a table holding only state descriptions, and supplies the query
' that reads them. SQL_Listado returns DescripcionEstado for every row, unfiltered and in no set
' order.
Option Strict Off
Option Explicit On 

Imports ElreVo.BD
Imports System.Text
Namespace Tablas
Public Class Pedidos_Estados
  Inherits TablaBD_SQL

#Region "  Propiedades "
    Public Property DescripcionEstado() As String
        Get
            Return System.Convert.ToString(Campo("DescripcionEstado"))
        End Get
        Set(ByVal Value As String)
            Campo("DescripcionEstado") = Value
        End Set
    End Property
#End Region

#Region "  Constructor   "
    Public Sub New()
        MyBase.New("Pedidos_Estados", FuncionesBD.ConexionSQL)
    End Sub
#End Region

#Region "  Métodos Generador "
     Public Shared Function SQL_Listado() As String
        Dim pSQL As String
        pSQL = "Select Pedidos_Estados.DescripcionEstado From Pedidos_Estados"
        Return pSQL
    End Function 
#End Region

#Region " Sql "
#End Region

End Class
End Namespace
