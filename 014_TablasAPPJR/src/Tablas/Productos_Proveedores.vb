' Maps the Productos_Proveedores table, which links a product to a supplier with that supplier's
' reference, prices and discount. Lookups by pair or by supplier reference load matching rows into
' the instance. InsertarModificar chains a pair lookup with either an update or an insert on a
' separate instance. CalculaPrecioCompraMedio averages the last purchase price across all
' suppliers of a product. Each instance query replaces the rows the object holds, so the
' properties then describe the loaded row.
Imports System.Text
Imports ElreVo.BD
Imports TablasAPP.JR.Registros

Namespace Tablas
Public Class Productos_Proveedores
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("Productos_Proveedores", FuncionesBD.ConexionSQL)
    End Sub
    Public Property CodProducto() As String
        Get
            Return Convert.ToString(Campo("CodProducto"))
        End Get
        Set(ByVal Value As String)
            Campo("CodProducto") = Value
        End Set
    End Property

    Public Property CodProveedor() As String
        Get
            Return Convert.ToString(Campo("CodProveedor"))
        End Get
        Set(ByVal Value As String)
            Campo("CodProveedor") = Value
        End Set
    End Property

    Public Property ReferenciaProveedor() As String
        Get
            Return Convert.ToString(Campo("ReferenciaProveedor"))
        End Get
        Set(ByVal Value As String)
            Campo("ReferenciaProveedor") = Value
        End Set
    End Property

    Public Property PrecioCompraMedio() As Decimal
        Get
            Return Convert.ToDecimal(Campo("PrecioCompraMedio"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("PrecioCompraMedio") = Value
        End Set
    End Property
    Public Property PrecioUltimaCompra() As Decimal
        Get
            Return Convert.ToDecimal(Campo("PrecioUltimaCompra"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("PrecioUltimaCompra") = Value
        End Set
    End Property
    Public Property Descuento() As Double
        Get
            ' A missing discount reads as 0 rather than throwing.
            If Not Convert.IsDBNull(Campo("Descuento")) Then
                Return Convert.ToDouble(Campo("Descuento"))
            Else
                Return 0
            End If

        End Get
        Set(ByVal Value As Double)
            Campo("Descuento") = Value
        End Set
    End Property
    Public Property Descatalogado() As Boolean
        Get
            ' AndAlso keeps DBNull away from Convert.ToBoolean, so a null column means the item is
            ' not discontinued.
            Return Convert.IsDBNull(Campo("Descatalogado")) = False AndAlso Convert.ToBoolean(Campo("Descatalogado"))

        End Get
        Set(ByVal Value As Boolean)
            Campo("Descatalogado") = Value
        End Set
    End Property


    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        ' The listing text leaves out Descuento and Descatalogado.
        SQL = "Select Productos_Proveedores.CodProducto,Productos_Proveedores.CodProveedor,Productos_Proveedores.ReferenciaProveedor,Productos_Proveedores.PrecioCompraMedio,Productos_Proveedores.PrecioUltimaCompra From Productos_Proveedores"
        Return SQL
    End Function

    ''' <summary>
    ''' Copies the key, reference and both prices into a Producto_Proveedor record. Descuento and
    ''' Descatalogado are not included.
    ''' </summary>
    Public Function ObtenerRegistro() As Producto_Proveedor
        Dim R As Producto_Proveedor
        R.CodProducto = CodProducto
        R.CodProveedor = CodProveedor
        R.ReferenciaProveedor = ReferenciaProveedor
        R.PrecioCompraMedio = PrecioCompraMedio
        R.PrecioUltimaCompra = PrecioUltimaCompra
        Return R
    End Function

    Public Function ProveedoresProducto(ByVal Producto As String) As Boolean
        Dim SQL As New Text.StringBuilder
        SQL.Append("Select Proveedores.RazonSocial as Proveedor,Productos_Proveedores.* from ")
        SQL.Append(Me.ObtenerNombreTabla())
        ' The join adds the supplier's RazonSocial as Proveedor ahead of all link columns. Links
        ' whose supplier is missing from Proveedores are not returned.
        SQL.Append(",Proveedores Where Productos_Proveedores.CodProveedor=Proveedores.CodProveedor and CodProducto='" & Replace(Producto, "'", "''") & "' ")
        Return Me.ConsultaSQL(SQL.ToString)
    End Function
    ''' <summary>
    ''' The parameters are supplier first, then product, which is the reverse of the column order in
    ''' the WHERE clause. Callers such as InsertarModificar must pass them in that order.
    ''' </summary>
    Public Function BuscarPar(ByVal Proveedor As String, ByVal Producto As String) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodProducto='")
        SQL.Append(Replace(Producto, "'", "''"))
        SQL.Append("' And CodProveedor='")
        SQL.Append(Replace(Proveedor, "'", "''"))
        SQL.Append("' ")
        Return ConsultaSQL(SQL.ToString)
    End Function
    Public Function BuscarRefPro(ByVal Ref As String, ByVal Proveedor As String) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where ReferenciaProveedor='")
        SQL.Append(Replace(Ref, "'", "''"))
        SQL.Append("' And CodProveedor='")
        SQL.Append(Replace(Proveedor, "'", "''"))
        SQL.Append("' ")
        Return ConsultaSQL(SQL.ToString)
    End Function
    ''' <summary>
    ''' Works on a fresh instance T rather than on Me, so any rows loaded into this object are left
    ''' untouched. Note that BuscarPar takes supplier before product.
    ''' </summary>
    Public Sub InsertarModificar(ByVal Producto As String, ByVal Proveedor As String, ByVal RefPro As String, ByVal Precio As Decimal, ByVal Descuento As Double)
        Dim T As New Productos_Proveedores
        If T.BuscarPar(Proveedor, Producto) Then
            ' For an existing pair, ModificarRegistro comes before the assignments and
            ' GuardarModificaciones after them. The keys and PrecioCompraMedio keep their stored
            ' values.
            T.ModificarRegistro()
            T.ReferenciaProveedor = RefPro
            T.PrecioUltimaCompra = Precio
            T.Descuento = Descuento
            T.GuardarModificaciones()
        Else
            ' A new pair starts with PrecioCompraMedio set to 0. It is then passed through
            ' AñadirRegistro and GuardarNuevos, in that order.
            T.NuevoRegistro()
            T.CodProveedor = Proveedor
            T.CodProducto = Producto
            T.ReferenciaProveedor = RefPro
            T.PrecioCompraMedio = 0
            T.PrecioUltimaCompra = Precio
            T.Descuento = Descuento
            T.AñadirRegistro()
            T.GuardarNuevos()
        End If
    End Sub
    Public Function CalculaPrecioCompraMedio(ByVal Codigo As String) As Decimal
        Dim SQL As New StringBuilder
        ' AVG ignores NULL prices, and isNull returns 0 when the product has no suppliers. For
        ' example, prices 10 and 14 give 12.
        SQL.Append(" Select isNull(AVG(PrecioUltimaCompra),0) from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodProducto='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' ")
        ' The result of ConsultaSQL is not checked, and Campo(0) is read straight after it.
        Me.ConsultaSQL(SQL.ToString)
        Return Convert.ToDecimal(Me.Campo(0))
    End Function
End Class
End Namespace
