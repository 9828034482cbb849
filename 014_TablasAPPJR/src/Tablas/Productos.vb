' Maps a row of the Productos table to typed properties and gathers the queries used to list,
' search and delete products. Properties read and write the current row through Campo. Several
' getters swap a DBNull column for a fixed default so older rows stay readable. Shared functions
' only build SQL text. Instance functions run it with ConsultaSQL, which replaces the rows this
' object holds, so after BuscarEAN or BuscarCodigo_O_EAN the properties describe the row that was
' found. SeleccionarTamañoEtiqueta and ObtenerRegistro hand data to the EtiquetasBrother table and
' the Producto record type.
Imports System.Text
Imports ElreVo.BD
Imports TablasAPP.JR.Registros
Imports System.Drawing

Namespace Tablas
Public Class Productos
    Inherits TablaBD_SQL

    Public Sub New()
        ' Ties the instance to the Productos table on the shared connection. ObtenerNombreTabla in
        ' the queries below is expected to yield this table.
        MyBase.New("Productos", FuncionesBD.ConexionSQL)
    End Sub


    Public Property Codigo() As String
        Get
            Return Convert.ToString(Campo("Codigo"))
        End Get
        Set(ByVal Value As String)
            Campo("Codigo") = Value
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

    Public Property Familia() As String
        Get
            Return Convert.ToString(Campo("Familia"))
        End Get
        Set(ByVal Value As String)
            Campo("Familia") = Value
        End Set
    End Property

    Public Property CodigoEAN() As String
        Get
            Return Convert.ToString(Campo("CodigoEAN"))
        End Get
        Set(ByVal Value As String)
            Campo("CodigoEAN") = Value
        End Set
    End Property

    Public Property ReferenciaFabricante() As String
        Get
            ' A DBNull reference reads as an empty string. Convert.ToString would give the same
            ' result here, but the explicit check matches the other nullable columns.
            If Not Convert.IsDBNull(Campo("ReferenciaFabricante")) Then
                Return Convert.ToString(Campo("ReferenciaFabricante"))
            Else
                Return ""
            End If

        End Get
        Set(ByVal Value As String)
            Campo("ReferenciaFabricante") = Value
        End Set
    End Property

    Public Property DescripcionProducto() As String
        Get
            Return Convert.ToString(Campo("DescripcionProducto"))
        End Get
        Set(ByVal Value As String)
            Campo("DescripcionProducto") = Value
        End Set
    End Property

    Public Property InformacionProducto() As String
        Get
            Return Convert.ToString(Campo("InformacionProducto"))
        End Get
        Set(ByVal Value As String)
            Campo("InformacionProducto") = Value
        End Set
    End Property

    Public Property Medida() As String
        Get
            Return Convert.ToString(Campo("Medida"))
        End Get
        Set(ByVal Value As String)
            Campo("Medida") = Value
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

    Public Property MargenComercial() As Double
        Get
            If Not Convert.IsDBNull(Campo("MargenComercial")) Then
                Return Convert.ToDouble(Campo("MargenComercial"))
            Else
                ' A missing margin counts as 0, so price arithmetic on an unset product does not
                ' throw.
                Return 0
            End If
        End Get
        Set(ByVal Value As Double)
            Campo("MargenComercial") = Value
        End Set
    End Property

    Public Property PrecioVenta() As Decimal
        Get
            Return Convert.ToDecimal(Campo("PrecioVenta"))
        End Get
        Set(ByVal Value As Decimal)
            Campo("PrecioVenta") = Value
        End Set
    End Property
    ''' <summary>
    ''' The VAT types are stored and returned as text, unlike the Double rates on budget lines.
    ''' Converting between them is left to the caller.
    ''' </summary>
    Public Property TipoIVASoportado() As String
        Get
            Return Convert.ToString(Campo("TipoIVASoportado"))
        End Get
        Set(ByVal Value As String)
            Campo("TipoIVASoportado") = Value
        End Set
    End Property
    Public Property TipoIVARepercutido() As String
        Get
            Return Convert.ToString(Campo("TipoIVARepercutido"))
        End Get
        Set(ByVal Value As String)
            Campo("TipoIVARepercutido") = Value
        End Set
    End Property
    Public Property StockMinimo() As Double
        Get
            Return Convert.ToDouble(Campo("StockMinimo"))
        End Get
        Set(ByVal Value As Double)
            Campo("StockMinimo") = Value
        End Set
    End Property
    Public Property StockMaximo() As Double
        Get
            Return Convert.ToDouble(Campo("StockMaximo"))
        End Get
        Set(ByVal Value As Double)
            Campo("StockMaximo") = Value
        End Set
    End Property
    Public Property Imagen() As System.Drawing.Image
        Get
            If Not Convert.IsDBNull(Campo("Imagen")) Then
                ' The stored bytes are turned into an Image by Bytes2Image. A DBNull column gives
                ' Nothing instead of reaching that helper.
                Return Bytes2Image(Campo("Imagen"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As System.Drawing.Image)
            ' Assigning Nothing writes Nothing to the column rather than calling Image2Bytes on a
            ' missing image.
            If Not Value Is Nothing Then
                Campo("Imagen") = Image2Bytes(Value)
            Else
                Campo("Imagen") = Nothing
            End If

        End Set
    End Property
    ''' <summary>
    ''' Fills the same Imagen column from a file path through Archivo2Bytes. It is write-only
    ''' because reading happens through Imagen.
    ''' </summary>
    Public WriteOnly Property ImagenArchivo() As String
        Set(ByVal Value As String)
            Campo("Imagen") = Archivo2Bytes(Value)
        End Set
    End Property

    Public Property ExcluirControlStock() As Boolean
        Get
            ' AndAlso short-circuits, so Convert.ToBoolean never sees DBNull. A null column reads
            ' as False, which means the product is subject to stock control.
            Return Convert.IsDBNull(Campo("ExcluirControlStock")) = False AndAlso Convert.ToBoolean(Campo("ExcluirControlStock"))

        End Get
        Set(ByVal Value As Boolean)
            Campo("ExcluirControlStock") = Value
        End Set
    End Property

    Public Property TamañoEtiqueta() As Integer
        Get
            If Not Convert.IsDBNull(Campo("TamañoEtiqueta")) Then
                Return Convert.ToInt32(Campo("TamañoEtiqueta"))
            Else
                ' Products with no size stored fall back to size 6, the same default that
                ' SeleccionarTamañoEtiqueta applies in SQL.
                Return 6
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("TamañoEtiqueta") = Value
        End Set
    End Property


    Public Property Marca() As String
        Get
            If Not Convert.IsDBNull(Campo("Marca")) Then
                Return Convert.ToString(Campo("Marca"))
            Else
                ' A missing brand reads as the code "00" rather than an empty string.
                Return "00"
            End If

        End Get
        Set(ByVal Value As String)
            Campo("Marca") = Value
        End Set
    End Property
    Public Property DuracionServicio() As Integer
        Get
            If Not Convert.IsDBNull(Campo("DuracionServicio")) Then
                Return Convert.ToInt32(Campo("DuracionServicio"))
            Else
                Return 0
            End If

        End Get
        Set(ByVal Value As Integer)
            Campo("DuracionServicio") = Value
        End Set
    End Property
    Public Shared Function SQL_Listado(ByVal Tipo As String) As String
        Dim SQL As String = ""
        ' Only the exact values "PRODUCTO" and "SERVICIO" produce a query. Any other Tipo returns
        ' an empty string.
        If Tipo = "PRODUCTO" Then
            ' The product listing adds manufacturer reference, unit of measure and minimum stock,
            ' which the service listing leaves out.
            SQL = "Select Productos.Codigo,Productos.DescripcionProducto as Descripcion,Productos.ReferenciaFabricante,"
            SQL &= "Productos.Medida,Productos.StockMinimo,Productos.PrecioVenta,Familias.CodFamilia,Familias.Descripcion as Familia "
            ' The comma join with Productos.Familia = Familias.CodFamilia keeps only products
            ' whose family exists in Familias. Products with an unknown family drop out of the
            ' list.
            SQL &= "from Productos,Familias Where Productos.Familia=Familias.CodFamilia " & _
                " And Productos.Tipo='" & Tipo & "' "
        ElseIf Tipo = "SERVICIO" Then
            SQL = "Select Productos.Codigo,Productos.DescripcionProducto as Descripcion,"
            SQL &= "Productos.PrecioVenta,Familias.CodFamilia,Familias.Descripcion as Familia "
            SQL &= "from Productos,Familias Where Productos.Familia=Familias.CodFamilia " & _
                " And Productos.Tipo='" & Tipo & "' "
        End If
        Return SQL
    End Function

    ''' <summary>
    ''' Both branches build the same four columns and differ only in the Tipo literal. Search grids
    ''' therefore look the same for products and services, and any other Tipo again yields an empty
    ''' string.
    ''' </summary>
    Public Shared Function SQL_Listado_Busqueda(ByVal Tipo As String) As String
        Dim SQL As String = ""
        If Tipo = "PRODUCTO" Then
            SQL = "Select Productos.Codigo,Productos.DescripcionProducto as Descripcion,"
            SQL &= "Productos.PrecioVenta,Familias.Descripcion as Familia "
            SQL &= "from Productos,Familias Where Productos.Familia=Familias.CodFamilia " & _
                " And Productos.Tipo='" & Tipo & "' "
        ElseIf Tipo = "SERVICIO" Then
            SQL = "Select Productos.Codigo,Productos.DescripcionProducto as Descripcion,"
            SQL &= "Productos.PrecioVenta,Familias.Descripcion as Familia "
            SQL &= "from Productos,Familias Where Productos.Familia=Familias.CodFamilia " & _
                " And Productos.Tipo='" & Tipo & "' "
        End If
        Return SQL
    End Function

    ''' <summary>
    ''' Lists each product–supplier pair that has a supplier reference, with supplier names.
    ''' DISTINCT removes duplicate rows. The &lt;&gt;'' test skips empty references, and in SQL it
    ''' also skips NULL ones.
    ''' </summary>
    Public Shared Function SQL_Listado_RefPro() As String
        Dim SQL As New StringBuilder
        SQL.Append("SELECT     distinct Productos_Proveedores.CodProducto AS Codigo, Productos.DescripcionProducto, Productos_Proveedores.ReferenciaProveedor, Proveedores.CodProveedor, ")
        SQL.Append(" Proveedores.RazonSocial AS Proveedor ")
        SQL.Append(" from Productos,Productos_Proveedores,Proveedores Where Productos.Codigo=Productos_proveedores.CodProducto ")
        SQL.Append(" and Productos_proveedores.CodProveedor=Proveedores.CodProveedor And Productos_proveedores.ReferenciaProveedor<>'' ")
        Return SQL.ToString
    End Function

    ''' <summary>
    ''' Joins through Productos.SubFamilia and the Productos_SubFamilias and Productos_Familias
    ''' tables, not through Familias as SQL_Listado does. An empty Familia adds no filter and lists
    ''' products from all families.
    ''' </summary>
    Public Function ListadoProductos(ByVal Familia As String) As String
        Dim SQL As New StringBuilder
        SQL.Append("Select Productos.Codigo,Productos.DescripcionProducto,Productos.ReferenciaFabricante,Productos.Medida,Productos_Familias.DescripcionFamilia,Productos_SubFamilias.DescripcionSubFamilia ")
        SQL.Append("From Productos,Productos_Familias,Productos_SubFamilias Where Productos.SubFamilia=Productos_SubFamilias.CodSubFamilia and Productos_Subfamilias.CodFamilia=Productos_Familias.CodFamilia ")
        If Familia.Length > 0 Then
            SQL.Append(" And Productos_Familias.CodFamilia='")
            SQL.Append(Replace(Familia, "'", "''"))
            SQL.Append("' ")
        End If
        Return ConsultaSQL(SQL.ToString)
    End Function


    ''' <summary>
    ''' Loads only the code and description of every product, sorted by description, for short pick
    ''' lists.
    ''' </summary>
    Public Function SeleccionCorta() As Boolean

        Dim SQL As New StringBuilder
        SQL.Append("Select Codigo,DescripcionProducto from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Order by DescripcionProducto")
        Return ConsultaSQL(SQL.ToString)
    End Function
    Public Function SeleccionarTamañoEtiqueta(ByVal producto As String) As EtiquetaBrother
        Dim SQL As New StringBuilder, CodEtiqueta As Integer
        Dim Etiqueta As EtiquetasBrother
        ' IsNull substitutes 6 in SQL for a product with no label size, so the value read below is
        ' normally a stored size or 6.
        SQL.Append("Select IsNull(TamañoEtiqueta,6) from productos where Codigo='")
        SQL.Append(Replace(producto, "'", "''"))
        SQL.Append("' ")
        ' If the query fails, Nothing is returned and no label lookup is made.
        If ConsultaSQL(SQL.ToString) Then
            CodEtiqueta = 6
            If Not Convert.IsDBNull(Campo(0)) Then
                CodEtiqueta = Convert.ToInt32(Campo(0))
            Else
                CodEtiqueta = 0
            End If
            ' The size value is used as the primary key for a lookup on a new EtiquetasBrother
            ' table object. That object's ObtenerRegistro result becomes the return value, so a
            ' product with size 6 gets the label record whose key is 6.
            Etiqueta = New EtiquetasBrother
            Etiqueta.BuscarPorCP(CodEtiqueta)
            Return Etiqueta.ObtenerRegistro
        Else
            Return Nothing
        End If

    End Function
    Public Function BuscarCodigo_O_EAN(ByVal Texto As String) As Boolean
        Dim SQL As New StringBuilder, Codigo As String
        ' The text is left-padded with zeros to 10 characters for the code comparison, so "123"
        ' matches code "0000000123". The EAN comparison uses the unpadded text. Text longer than
        ' 10 characters is left unchanged.
        Codigo = Texto.PadLeft(10, "0"c)
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where (Codigo='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' or CodigoEAN='")
        SQL.Append(Replace(Texto, "'", "''"))
        SQL.Append("')")
        Return ConsultaSQL(SQL.ToString)
    End Function
    Public Function BuscarEAN(ByVal Codigo As String) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodigoEAN='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' ")
        Return ConsultaSQL(SQL.ToString)
    End Function
    ''' <summary>
    ''' Copies only Codigo and DescripcionProducto from the current row. The other fields of the
    ''' returned Producto stay at their defaults.
    ''' </summary>
    Public Function ObtenerRegistro() As Producto
        Dim Reg As Producto
        Reg.Codigo = Codigo
        Reg.DescripcionProducto = DescripcionProducto
        Return Reg
    End Function
    ''' <summary>
    ''' Shared, so it creates a temporary Productos instance just to run the statement. It deletes
    ''' every product whose Familia equals Codigo, with quotes doubled.
    ''' </summary>
    Public Shared Sub BorrarProductosFamilia(ByVal Codigo As String)
        Dim SQL As New StringBuilder, T As Productos
        SQL.Append("Delete from Productos Where Familia='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' ")
        T = New Productos
        T.EjecutarSQL(SQL.ToString)
    End Sub

End Class
End Namespace
