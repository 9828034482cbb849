' Data-access classes for received delivery-note lines, warehouses, warehouse movements,
' per-warehouse stock and inventories. Each class is bound to one table through TablaBD_SQL, and
' each of its properties reads or writes the column of the same name in the current row. The
' shared SQL_Listado functions only build SELECT text for listings. The instance methods run their
' query on their own object, and the rows they find become that object's current set. Stock
' changes flow from Almacenes_EST movement rows into Almacenes_Existencias: ProcesarMovimientos
' walks one batch of movements and adds or subtracts each quantity, creating a stock row when a
' warehouse and product pair has none yet. Every string argument put into SQL text has its single
' quotes doubled before it is wrapped in quotes.
Imports ElreVo.BD

Namespace Tablas

''' <summary>
''' Lines of a received delivery note. Cantidad and the Tipo rate columns (TipoDto, TipoIVA, TipoRE)
''' are Double, while every money column is Decimal.
''' </summary>
Public Class AlbaranesRecibidos_Lin
    Inherits TablaBD_SQL
    Public Sub New()
        MyBase.new("AlbaranesRecibidos_LIN", ConexionSQL)
    End Sub

    Public Property CodAlbaran() As String
        Get
            Return Me("CodAlbaran")
        End Get
        Set(ByVal Value As String)
            Me("CodAlbaran") = Value
        End Set
    End Property
    Public Property Linea() As Integer
        Get
            Return Me("Linea")
        End Get
        Set(ByVal Value As Integer)
            Me("Linea") = Value
        End Set
    End Property
    Public Property CodProdServ() As String
        Get
            Return Me("CodProdServ")
        End Get
        Set(ByVal Value As String)
            Me("CodProdServ") = Value
        End Set
    End Property
    Public Property CodProdServPro() As String
        Get
            Return Me("CodProdServPro")
        End Get
        Set(ByVal Value As String)
            Me("CodProdServPro") = Value
        End Set
    End Property
    Public Property Tipo() As String
        Get
            Return Me("Tipo")
        End Get
        Set(ByVal Value As String)
            Me("Tipo") = Value
        End Set
    End Property
    Public Property TipoServicio() As String
        Get
            Return Me("TipoServicio")
        End Get
        Set(ByVal Value As String)
            Me("TipoServicio") = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return Me("Descripcion")
        End Get
        Set(ByVal Value As String)
            Me("Descripcion") = Value
        End Set
    End Property
    Public Property NumeroSerie() As String
        Get
            Return Me("NumeroSerie")
        End Get
        Set(ByVal Value As String)
            Me("NumeroSerie") = Value
        End Set
    End Property
    Public Property Cantidad() As Double
        Get
            Return Me("Cantidad")
        End Get
        Set(ByVal Value As Double)
            Me("Cantidad") = Value
        End Set
    End Property
    Public Property Precio() As Decimal
        Get
            Return Me("Precio")
        End Get
        Set(ByVal Value As Decimal)
            Me("Precio") = Value
        End Set
    End Property
    Public Property Importe() As Decimal
        Get
            Return Me("Importe")
        End Get
        Set(ByVal Value As Decimal)
            Me("Importe") = Value
        End Set
    End Property
    Public Property TipoDto() As Double
        Get
            Return Me("TipoDto")
        End Get
        Set(ByVal Value As Double)
            Me("TipoDto") = Value
        End Set
    End Property
    Public Property Descuento() As Decimal
        Get
            Return Me("Descuento")
        End Get
        Set(ByVal Value As Decimal)
            Me("Descuento") = Value
        End Set
    End Property
    Public Property BaseImponible() As Decimal
        Get
            Return Me("BaseImponible")
        End Get
        Set(ByVal Value As Decimal)
            Me("BaseImponible") = Value
        End Set
    End Property
    Public Property TipoIVA() As Double
        Get
            Return Me("TipoIVA")
        End Get
        Set(ByVal Value As Double)
            Me("TipoIVA") = Value
        End Set
    End Property
    Public Property CuotaIVA() As Decimal
        Get
            Return Me("CuotaIVA")
        End Get
        Set(ByVal Value As Decimal)
            Me("CuotaIVA") = Value
        End Set
    End Property
    Public Property TipoRE() As Double
        Get
            Return Me("TipoRE")
        End Get
        Set(ByVal Value As Double)
            Me("TipoRE") = Value
        End Set
    End Property
    Public Property CuotaRE() As Decimal
        Get
            Return Me("CuotaRE")
        End Get
        Set(ByVal Value As Decimal)
            Me("CuotaRE") = Value
        End Set
    End Property
    Public Property TOTAL() As Decimal
        Get
            Return Me("TOTAL")
        End Get
        Set(ByVal Value As Decimal)
            Me("TOTAL") = Value
        End Set
    End Property
    Public Property Garantia() As Boolean
        Get
            Return Me("Garantia")
        End Get
        Set(ByVal Value As Boolean)
            Me("Garantia") = Value
        End Set
    End Property
    Public Property Imprimir() As Boolean
        Get
            Return Me("Imprimir")
        End Get
        Set(ByVal Value As Boolean)
            Me("Imprimir") = Value
        End Set
    End Property
    Public Property ImprimirPrecios() As Boolean
        Get
            Return Me("ImprimirPrecios")
        End Get
        Set(ByVal Value As Boolean)
            Me("ImprimirPrecios") = Value
        End Set
    End Property
    Public Property Insertado_NumDoc() As String
        Get
            Return Me("Insertado_NumDoc")
        End Get
        Set(ByVal Value As String)
            Me("Insertado_NumDoc") = Value
        End Set
    End Property
    Public Property Insertado_TipoDoc() As String
        Get
            Return Me("Insertado_TipoDoc")
        End Get
        Set(ByVal Value As String)
            Me("Insertado_TipoDoc") = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds an unfiltered listing of every line of every note. It leaves out CodProdServPro,
    ''' NumeroSerie, the print flags and the Insertado_* columns, so those never appear in grids
    ''' built from it.
    ''' </summary>
    Overloads Shared Function SQL_Listado() As String
        Dim Sql As String
        Sql = "Select AlbaranesRecibidos_Lin.CodAlbaran,AlbaranesRecibidos_Lin.Linea,AlbaranesRecibidos_Lin.CodProdServ,AlbaranesRecibidos_Lin.Tipo,AlbaranesRecibidos_Lin.TipoServicio,AlbaranesRecibidos_Lin.Descripcion,AlbaranesRecibidos_Lin.Cantidad,AlbaranesRecibidos_Lin.Precio,AlbaranesRecibidos_Lin.Importe,AlbaranesRecibidos_Lin.TipoDto,AlbaranesRecibidos_Lin.Descuento,AlbaranesRecibidos_Lin.BaseImponible,AlbaranesRecibidos_Lin.TipoIVA,AlbaranesRecibidos_Lin.CuotaIVA,AlbaranesRecibidos_Lin.TipoRE,AlbaranesRecibidos_Lin.CuotaRE,AlbaranesRecibidos_Lin.TOTAL,AlbaranesRecibidos_Lin.Garantia From AlbaranesRecibidos_Lin"
        Return Sql
    End Function
    ''' <summary>
    ''' Summarises one delivery note by VAT rate. Lines whose primary-key column equals Codigo are
    ''' grouped by TipoIVA, their bases and VAT amounts are summed, and the groups are ordered by
    ''' rate. For example, lines at rate 21 with bases 100 and 50 plus one at 10 with base 30 give
    ''' two rows: 10 with base 30, then 21 with base 150. The summed base comes back under the
    ''' column name Base, so read it by that name and not through the BaseImponible property.
    ''' </summary>
    Public Function CalcularIVASBASES(ByVal Codigo As String) As Boolean
        Dim Sql As New System.Text.StringBuilder

        Sql.Append("Select TipoIVA,Sum(baseImponible) as Base,Sum(CuotaIVA) as CuotaIVA from ")
        Sql.Append(Me.ObtenerNombreTabla)
        ' The key column comes from ObtenerClavePrimaria rather than a fixed name, and doubling
        ' the quotes keeps a code containing an apostrophe inside the SQL literal.
        Sql.Append(" Where " & Me.ObtenerClavePrimaria & "='" & Replace(Codigo, "'", "''") & "' ")
        Sql.Append(" Group by TipoIVA ")
        Sql.Append(" Order by TipoIVA ")
        Return Me.ConsultaSQL(Sql.ToString)
    End Function


End Class

''' <summary>
''' Warehouses, each with a technician code held in TecnicoAsociado.
''' </summary>
Public Class Almacenes
    Inherits TablaBD_SQL
    Public Sub New()
        MyBase.new("Almacenes", ConexionSQL)
    End Sub


    Public Property CodAlmacen() As String
        Get
            Return Me("CodAlmacen")
        End Get
        Set(ByVal Value As String)
            Me("CodAlmacen") = Value
        End Set
    End Property
    Public Property DescripcionAlmacen() As String
        Get
            Return Me("DescripcionAlmacen")
        End Get
        Set(ByVal Value As String)
            Me("DescripcionAlmacen") = Value
        End Set
    End Property
    Public Property TecnicoAsociado() As String
        Get
            Return Me("TecnicoAsociado")
        End Get
        Set(ByVal Value As String)
            Me("TecnicoAsociado") = Value
        End Set
    End Property

    Shared Overloads Function SQL_Listado() As String
        Dim Sql As String
        ' The join is written in the WHERE clause, so only warehouses whose TecnicoAsociado
        ' matches a Tecnicos.CodTecnico appear; a warehouse with an unknown or empty technician
        ' code is left out. The Tecnico column is the technician's name and surname joined by a
        ' space.
        Sql = "Select Almacenes.CodAlmacen,Almacenes.DescripcionAlmacen,(Tecnicos.Nombre+' '+Tecnicos.Apellidos) as Tecnico From Almacenes,Tecnicos Where Almacenes.TecnicoAsociado=Tecnicos.CodTecnico "
        Return Sql
    End Function
    ''' <summary>
    ''' Copies the current row's three fields into a separate Registros.Almacen, so the values are
    ''' kept after this object moves to another row or runs another query.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.Almacen
        Dim Reg As New Registros.Almacen
        Reg.CodAlmacen = Me.CodAlmacen
        Reg.DescripcionAlmacen = Me.DescripcionAlmacen
        Reg.TecnicoAsociado = Me.TecnicoAsociado
        Return Reg
    End Function

    ''' <summary>
    ''' Locates warehouses by technician through Buscar on the TecnicoAsociado column; the success
    ''' flag and the resulting current row come from Buscar.
    ''' </summary>
    Public Function AlmacenTecnico(ByVal Tecnico As String) As Boolean
        Return Buscar("TecnicoAsociado", Tecnico, "")
    End Function
End Class

''' <summary>
''' Warehouse movement rows. ProcesarMovimientos treats Tipo "E" as stock in, "S" as stock out and
''' "T" as a transfer to the warehouse in AlmacenD. RelacionDeMovimientos fetches a batch as one
''' warehouse's rows whose FechaSTR matches one instant, so rows meant to be processed together must
''' carry the same Fecha.
''' </summary>
Public Class Almacenes_EST
    Inherits TablaBD_SQL
    Public Sub New()
        MyBase.new("Almacenes_EST", ConexionSQL)
    End Sub
    Public Property CodAlmacen() As String
        Get
            Return Me("CodAlmacen")
        End Get
        Set(ByVal Value As String)
            Me("CodAlmacen") = Value
        End Set
    End Property
    Public Property Linea() As Integer
        Get
            Return Me("Linea")
        End Get
        Set(ByVal Value As Integer)
            Me("Linea") = Value
        End Set
    End Property
    Public Property Producto() As String
        Get
            Return Me("Producto")
        End Get
        Set(ByVal Value As String)
            Me("Producto") = Value
        End Set
    End Property
    Public Property Cantidad() As Double
        Get
            Return Me("Cantidad")
        End Get
        Set(ByVal Value As Double)
            Me("Cantidad") = Value
        End Set
    End Property
    Public Property Fecha() As Date
        Get
            Return Me("Fecha")
        End Get
        Set(ByVal Value As Date)
            Me("Fecha") = Value
            ' Keeps FechaSTR in step with Fecha, written as month, day, year, hour, minute and
            ' second with no separators. RelacionDeMovimientos matches on this text, so Fecha must
            ' be set through this property, and two movements in the same second share a key.
            Me.FechaSTR = Value.ToString("MMddyyyyHHmmss")
        End Set
    End Property
    ''' <summary>
    ''' Writing this property directly bypasses the Fecha setter and can leave the two columns
    ''' disagreeing.
    ''' </summary>
    Public Property FechaSTR() As String
        Get
            Return Me("FechaSTR")
        End Get
        Set(ByVal Value As String)
            Me("FechaSTR") = Value
        End Set
    End Property


    Public Property AlmacenD() As String
        Get
            Return Me("AlmacenD")
        End Get
        Set(ByVal Value As String)
            Me("AlmacenD") = Value
        End Set
    End Property
    Public Property Tipo() As String
        Get
            Return Me("Tipo")
        End Get
        Set(ByVal Value As String)
            Me("Tipo") = Value
        End Set
    End Property

    Public Property Motivo() As String
        Get
            Return Me("Motivo")
        End Get
        Set(ByVal Value As String)
            Me("Motivo") = Value
        End Set
    End Property


    ''' <summary>
    ''' Builds the movement listing. For Tipo "E" or "S", the first column is the warehouse
    ''' description. For any other Tipo, it gives Origen plus a Destino looked up by subquery from
    ''' AlmacenD. The Tipo filter is always applied. Motivo, Almacen and AlmacenDestino add filters
    ''' only when non-empty, and none of them may be Nothing because .Length is read on each. Rows
    ''' are ordered by warehouse, then by date.
    ''' </summary>
    Overloads Shared Function SQL_Listado(ByVal Almacen As String, ByVal Desde As Date, ByVal Hasta As Date, ByVal Tipo As String, ByVal Motivo As String, ByVal AlmacenDestino As String) As String
        Dim Sql As New System.Text.StringBuilder

        If Tipo = "E" Or Tipo = "S" Then
            Sql.Append("Select DescripcionAlmacen,Almacenes_EST.Fecha,Productos.Codigo,Productos.DescripcionProducto,Almacenes_EST.Cantidad,Almacenes_EST.Motivo From Almacenes_EST,Almacenes,Productos ")
            Sql.Append(" Where almacenes.CodAlmacen=almacenes_EST.CodAlmacen and Productos.Codigo=Almacenes_Est.Producto ")
        Else
            Sql.Append("Select Almacenes.DescripcionAlmacen as Origen,(Select Almacenes.DEscripcionAlmacen from Almacenes Where CodALmacen=AlmacenD) as Destino,Almacenes_EST.Fecha,Productos.Codigo,Productos.DescripcionProducto,Almacenes_EST.Cantidad,Almacenes_EST.Motivo From Almacenes_EST,Almacenes,Productos  ")
            Sql.Append(" Where almacenes.CodAlmacen=almacenes_EST.CodAlmacen and Productos.Codigo=Almacenes_Est.Producto ")
        End If
        Sql.Append(" And Almacenes_EST.Tipo='" & Replace(Tipo, "'", "''") & "' ")
        ' Wrapping the text in % makes this a substring match, not an equality test. Only quotes
        ' are doubled, so a % or _ typed into Motivo still acts as a LIKE wildcard.
        If Motivo.Length > 0 Then Sql.Append(" And Almacenes_EST.Motivo Like '%" & Replace(Motivo, "'", "''") & "%' ")
        If Almacen.Length > 0 Then Sql.Append(" And Almacenes_Est.CodAlmacen='" & Replace(Almacen, "'", "''") & "' ")
        If AlmacenDestino.Length > 0 Then Sql.Append(" And ALmacenD='" & Replace(AlmacenDestino, "'", "''") & "' ")
        ' The date-range condition comes from CreaSQLFechas, applied to Dbo.DateOnly(Fecha) and
        ' joined with AND because a WHERE clause already exists.
        Sql.Append(CreaSQLFechas(Desde, Hasta, "Dbo.DateOnly(Fecha)", "AND"))
        Sql.Append(" Order by Almacenes_Est.CodAlmacen,Fecha ")
        Return Sql.ToString
    End Function


    ''' <summary>
    ''' Selects every movement of warehouse Origen whose FechaSTR equals Fecha formatted exactly as
    ''' the Fecha setter stores it, so the match is to the second. ProcesarMovimientos then walks
    ''' these rows.
    ''' </summary>
    Public Function RelacionDeMovimientos(ByVal Origen As String, ByVal Fecha As Date) As Boolean
        Dim Sql As New System.Text.StringBuilder
        Sql.Append("Select * from ")
        Sql.Append(Me.ObtenerNombreTabla)
        Sql.Append(" Where CodAlmacen='" & Replace(Origen, "'", "''") & "' And FechaSTR='" & Fecha.ToString("MMddyyyyHHmmss") & "' ")
        Return Me.ConsultaSQL(Sql.ToString)
    End Function


End Class

''' <summary>
''' Stock per warehouse and product. AñadirExistencias and EliminarExistencias keep one row per
''' pair, and Existencias can go below zero.
''' </summary>
Public Class Almacenes_Existencias
    Inherits TablaBD_SQL
    Public Sub New()
        MyBase.new("Almacenes_Existencias", ConexionSQL)
    End Sub
    Public Property CodAlmacen() As String
        Get
            Return Me("CodAlmacen")
        End Get
        Set(ByVal Value As String)
            Me("CodAlmacen") = Value
        End Set
    End Property
    Public Property CodProducto() As String
        Get
            Return Me("CodProducto")
        End Get
        Set(ByVal Value As String)
            Me("CodProducto") = Value
        End Set
    End Property
    Public Property Existencias() As Double
        Get
            Return Me("Existencias")
        End Get
        Set(ByVal Value As Double)
            Me("Existencias") = Value

        End Set
    End Property
    Public Property DesdeFecha() As Date
        Get
            Return Me("DesdeFecha")
        End Get
        Set(ByVal Value As Date)
            Me("DesdeFecha") = Value
        End Set
    End Property
    Public Property Anotaciones() As String
        Get
            Return Me("Anotaciones")
        End Get
        Set(ByVal Value As String)
            Me("Anotaciones") = Value
        End Set
    End Property
    Public Property StockMinimo() As Double
        Get
            ' A NULL minimum reads as 0. SQL_Listado_StockMinimo's StockMinimo>0 test also leaves
            ' out such rows, so NULL and 0 both mean no minimum.
            If IsDBNull(Me("StockMinimo")) = False Then
                Return Me("StockMinimo")
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Double)
            Me("StockMinimo") = Value
        End Set
    End Property


    Overloads Shared Function SQL_Listado() As String
        Dim Sql As String
        Sql = "Select Almacenes_Existencias.CodAlmacen,Almacenes_Existencias.CodProducto,Almacenes_Existencias.Existencias,Almacenes_Existencias.DesdeFecha From Almacenes_Existencias"
        Return Sql
    End Function
    ''' <summary>
    ''' Lists stock for one warehouse with product and family descriptions. The joins drop any
    ''' product whose Familia has no matching Familias row.
    ''' </summary>
    Overloads Shared Function SQL_Listado(ByVal Almacen As String) As String
        Dim Sql As String
        Sql = "Select Almacenes_Existencias.CodProducto,Productos.DescripcionProducto,Almacenes_Existencias.StockMinimo,Almacenes_Existencias.Existencias,Almacenes_Existencias.Anotaciones,Familias.CodFamilia,Familias.Descripcion as DescripcionFamilia From Almacenes_Existencias,Productos,Familias Where Productos.Codigo=Almacenes_Existencias.CodProducto and Productos.Familia=Familias.CodFamilia And Almacenes_Existencias.CodAlmacen='" & Replace(Almacen, "'", "''") & "' "
        Return Sql
    End Function

    ''' <summary>
    ''' Lists shortfalls, keeping only rows whose stock is below a positive minimum, with Faltan =
    ''' StockMinimo - Existencias. For example, a minimum of 8 and stock of 3 gives Faltan 5, while
    ''' a minimum of 0, or a stock of 8 against a minimum of 8, leaves the row out.
    ''' </summary>
    Overloads Shared Function SQL_Listado_StockMinimo(ByVal Almacen As String) As String
        Dim Sql As New System.Text.StringBuilder

        Sql.Append("Select Almacenes_Existencias.CodProducto,Productos.DescripcionProducto,Almacenes_Existencias.StockMinimo,Almacenes_Existencias.Existencias,(Almacenes_Existencias.StockMinimo-Almacenes_Existencias.Existencias) as Faltan,Almacenes_Existencias.Anotaciones,Familias.Descripcion as DescripcionFamilia From Almacenes_Existencias,Productos,Familias Where Productos.Codigo=Almacenes_Existencias.CodProducto and Productos.Familia=Familias.CodFamilia And Almacenes_Existencias.CodAlmacen='" & Replace(Almacen, "'", "''") & "' ")
        Sql.Append(" And Almacenes_Existencias.Existencias<Almacenes_Existencias.StockMinimo AND Almacenes_Existencias.StockMinimo>0 ")
        Return Sql.ToString
    End Function

    ''' <summary>
    ''' Totals stock and minimums per product across all warehouses, so a product held in three
    ''' warehouses yields one row with summed values. Family data here comes through
    ''' Productos.SubFamilia and Productos_SubFamilias, not through the Familias table used by
    ''' SQL_Listado(Almacen).
    ''' </summary>
    Overloads Shared Function SQL_Listado_Global()
        Dim Sql As String

        Sql = "Select Almacenes_Existencias.CodProducto,Productos.DescripcionProducto,sum(Almacenes_Existencias.StockMinimo) as StockMin_Total,Sum(Almacenes_Existencias.Existencias) as Existencias,Productos_Familias.CodFamilia,Productos_Familias.DescripcionFamilia,Productos_SubFamilias.CodSubFamilia,Productos_SubFamilias.DescripcionSubFamilia From Almacenes_Existencias,Productos,Productos_Familias,Productos_SubFamilias Where Productos.Codigo=Almacenes_Existencias.CodProducto and Productos.SubFamilia=Productos_SubFamilias.CodSubFamilia and Productos_Subfamilias.CodFamilia=Productos_Familias.CodFamilia group by Almacenes_Existencias.CodProducto,Productos.DescripcionProducto,Productos_Familias.CodFamilia,Productos_Familias.DescripcionFamilia,Productos_SubFamilias.CodSubFamilia,Productos_SubFamilias.DescripcionSubFamilia"

        Return Sql
    End Function

    ''' <summary>
    ''' Fetches the row for one warehouse and product pair; the adding and removing methods use its
    ''' result to choose between updating and inserting. The query runs on this object, so any row
    ''' it previously held is no longer current.
    ''' </summary>
    Public Function BuscarPar(ByVal Almacen As String, ByVal Producto As String) As Boolean
        Dim Sql As New System.Text.StringBuilder
        Sql.Append("Select * from ")
        Sql.Append(Me.ObtenerNombreTabla)
        Sql.Append(" Where CodAlmacen='" & Replace(Almacen, "'", "''") & "' And CodProducto='" & Replace(Producto, "'", "''") & "' ")
        Return Me.ConsultaSQL(Sql.ToString)
    End Function

    ''' <summary>
    ''' Fetches each warehouse's stock row for one product, ordered by warehouse code.
    ''' </summary>
    Public Function ExistenciasProducto(ByVal Codigo As String) As Boolean
        Dim Sql As New System.Text.StringBuilder
        Sql.Append("Select * from ")
        Sql.Append(Me.ObtenerNombreTabla)
        Sql.Append(" Where CodProducto='" & Replace(Codigo, "'", "''") & "' Order by CodAlmacen ")
        Return Me.ConsultaSQL(Sql.ToString)
    End Function
    ''' <summary>
    ''' Selects a warehouse's stock rows through Buscar, passing CodProducto as its third argument.
    ''' </summary>
    Public Function SeleccionarExistencias(ByVal Almacen As String) As Boolean
        Return Me.Buscar("CodAlmacen", Almacen, "CodProducto")
    End Function
    ''' <summary>
    ''' Applies one batch of movements to stock. A separate Almacenes_EST object walks the batch, so
    ''' the BuscarPar queries run on this object inside the loop don't move its cursor. "E" adds to
    ''' CodAlmacen, "S" subtracts, and "T" subtracts from CodAlmacen then adds the same quantity to
    ''' AlmacenD; any other Tipo is skipped. For example, a transfer of 4 from A (stock 10) to B
    ''' (stock 2) leaves A at 6 and B at 6. Running the same batch twice applies it twice.
    ''' </summary>
    Public Sub ProcesarMovimientos(ByVal Origen As String, ByVal Fecha As Date)
        Dim M As New Almacenes_EST
        If M.RelacionDeMovimientos(Origen, Fecha) = True Then
            Do While M.EOF = False
                Select Case M.Tipo
                    Case "E"
                        AñadirExistencias(M.CodAlmacen, M.Producto, M.Cantidad)
                    Case "S"
                        EliminarExistencias(M.CodAlmacen, M.Producto, M.Cantidad)
                    Case "T"
                        EliminarExistencias(M.CodAlmacen, M.Producto, M.Cantidad)
                        AñadirExistencias(M.AlmacenD, M.Producto, M.Cantidad)
                End Select
                M.MoverSiguiente()
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Adds to stock unless BuscarPorCP finds no product or the product is flagged
    ''' ExcluirControlStock, in which case nothing changes. An existing pair has its quantity
    ''' increased (10 plus 3 gives 13) and its Anotaciones overwritten, with an empty string when
    ''' the argument is omitted. Otherwise a new row is created holding Cantidad, the current time
    ''' as DesdeFecha and the product's StockMinimo.
    ''' </summary>
    Public Sub AñadirExistencias(ByVal Almacen As String, ByVal Producto As String, ByVal Cantidad As Double, Optional ByVal Anotaciones As String = "")
        Dim Pc As New Productos
        'Si no existe el producto retorna
        If Pc.BuscarPorCP(Producto) = False Then Exit Sub
        'Si el prodcuto esta marcado para no controlar stock,retorna
        If Pc.ExcluirControlStock = True Then Exit Sub
        If BuscarPar(Almacen, Producto) = True Then
            'Si existe añadimos al existente
            Me.ModificarRegistro()
            Me.Existencias += Cantidad
            Me.Anotaciones = Anotaciones
            Me.GuardarModificaciones()
        Else
            ' Inserts follow the sequence NuevoRegistro, set the fields, AñadirRegistro, then
            ' GuardarNuevos to write the row.
            Me.NuevoRegistro()
            Me.CodAlmacen = Almacen
            Me.CodProducto = Producto
            Me.Existencias = Cantidad
            Me.Anotaciones = Anotaciones
            Me.DesdeFecha = Date.Now
            Me.StockMinimo = Pc.StockMinimo
            Me.AñadirRegistro()
            Me.GuardarNuevos()
        End If
    End Sub
    ''' <summary>
    ''' Mirror of AñadirExistencias, with the same product checks. Nothing stops stock going below
    ''' zero: 2 minus 5 gives -3. A pair with no row yet is created with the negated quantity, so
    ''' removing 5 gives -5.
    ''' </summary>
    Public Sub EliminarExistencias(ByVal Almacen As String, ByVal Producto As String, ByVal Cantidad As Double, Optional ByVal Anotaciones As String = "")
        Dim Pc As New Productos
        'Si no existe el producto retorna
        If Pc.BuscarPorCP(Producto) = False Then Exit Sub
        'Si el prodcuto esta marcado para no controlar stock,retorna
        If Pc.ExcluirControlStock = True Then Exit Sub

        If BuscarPar(Almacen, Producto) = True Then
            'Si existe restamos del existente
            Me.ModificarRegistro()
            Me.Existencias -= Cantidad
            Me.Anotaciones = Anotaciones
            Me.GuardarModificaciones()
        Else
            Me.NuevoRegistro()
            Me.CodAlmacen = Almacen
            Me.CodProducto = Producto
            Me.Existencias = Cantidad * -1
            Me.Anotaciones = Anotaciones
            Me.DesdeFecha = Date.Now
            Me.StockMinimo = Pc.StockMinimo
            Me.AñadirRegistro()
            Me.GuardarNuevos()
        End If
    End Sub

    ''' <summary>
    ''' Deletes one pair's stock row with a direct DELETE through EjecutarSQL, without the product
    ''' checks used by the adding and removing methods.
    ''' </summary>
    Public Sub EliminarProducto(ByVal Almacen As String, ByVal Producto As String)
        Dim Sql As New System.Text.StringBuilder
        Sql.Append("Delete from ")
        Sql.Append(Me.ObtenerNombreTabla)
        Sql.Append(" Where CodAlmacen='" & Replace(Almacen, "'", "''") & "' And CodProducto='" & Replace(Producto, "'", "''") & "' ")
        Me.EjecutarSQL(Sql.ToString)
    End Sub
    ''' <summary>
    ''' Deletes the product's stock rows in every warehouse.
    ''' </summary>
    Public Sub EliminarProducto(ByVal Producto As String)
        Dim Sql As New System.Text.StringBuilder
        Sql.Append("Delete from ")
        Sql.Append(Me.ObtenerNombreTabla)
        Sql.Append(" Where CodProducto='" & Replace(Producto, "'", "''") & "' ")
        Me.EjecutarSQL(Sql.ToString)
    End Sub

    ''' <summary>
    ''' Runs the shortfall query for one warehouse, so any rows below their minimum become this
    ''' object's current set for the caller to walk.
    ''' </summary>
    Public Function ComprobarStockMinimo(ByVal Almacen As String) As Boolean
        Return Me.ConsultaSQL(SQL_Listado_StockMinimo(Almacen))

    End Function

End Class

''' <summary>
''' Stock inventories per warehouse and company, where Finalizado=0 marks an inventory still open.
''' </summary>
Public Class Almacenes_Inventarios
    Inherits TablaBD_SQL
    Public Sub New()
        MyBase.new("Almacenes_Inventarios", ConexionSQL)
    End Sub
    Public Property CodInventario() As Integer
        Get
            Return Me("CodInventario")
        End Get
        Set(ByVal Value As Integer)
            Me("CodInventario") = Value
        End Set
    End Property
    Public Property CodAlmacen() As String
        Get
            Return Me("CodAlmacen")
        End Get
        Set(ByVal Value As String)
            Me("CodAlmacen") = Value
        End Set
    End Property
    Public Property CodEmpresa() As String
        Get
            Return Me("CodEmpresa")
        End Get
        Set(ByVal Value As String)
            Me("CodEmpresa") = Value
        End Set
    End Property
    Public Property Fecha() As Date
        Get
            Return Me("Fecha")
        End Get
        Set(ByVal Value As Date)
            Me("Fecha") = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return Me("Descripcion")
        End Get
        Set(ByVal Value As String)
            Me("Descripcion") = Value
        End Set
    End Property
    Public Property Finalizado() As Boolean
        Get
            Return Me("Finalizado")
        End Get
        Set(ByVal Value As Boolean)
            Me("Finalizado") = Value
        End Set
    End Property
    Public Property Finalizado_Fecha() As Date
        Get
            If IsDBNull(Me("Finalizado_Fecha")) = False Then
                Return Me("Finalizado_Fecha")
            Else
                ' For a Date, Nothing is the type's default value, so callers can't tell a NULL
                ' end date from a stored default.
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Date)
            Me("Finalizado_Fecha") = Value
        End Set
    End Property

    Overloads Shared Function SQL_Listado() As String
        Dim Sql As String
        Sql = "Select Almacenes_Inventarios.CodInventario,Almacenes_Inventarios.CodAlmacen,Almacenes_Inventarios.Linea,Almacenes_Inventarios.Fecha,Almacenes_Inventarios.Descripcion,Almacenes_Inventarios.Finalizado,Almacenes_Inventarios.Finalizado_Fecha From Almacenes_Inventarios"
        Return Sql
    End Function
    ''' <summary>
    ''' Copies the current row into a separate Registros.Almacenes_Inventario. CodEmpresa is not
    ''' copied.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.Almacenes_Inventario
        Dim r As New Registros.Almacenes_Inventario
        r.CodInventario = Me.CodInventario
        r.CodAlmacen = Me.CodAlmacen
        r.Fecha = Me.Fecha
        r.Descripcion = Me.Descripcion
        r.Finalizado = Me.Finalizado
        r.Finalizado_Fecha = Me.Finalizado_Fecha
        Return r

    End Function

    ''' <summary>
    ''' Selects the open inventories of one company.
    ''' </summary>
    Public Function SeleccionarInventarioActivo(ByVal Empresa As String) As Boolean
        Dim Sql As New System.Text.StringBuilder
        Sql.Append("Select * from ")
        Sql.Append(Me.ObtenerNombreTabla)
        Sql.Append(" Where CodEmpresa='" & Replace(Empresa, "'", "''") & "' And Finalizado=0")
        Return Me.ConsultaSQL(Sql.ToString)
    End Function
    ''' <summary>
    ''' Selects the open inventories of one warehouse, with no company filter.
    ''' </summary>
    Public Function SeleccionarInventario(ByVal Almacen As String) As Boolean
        Dim Sql As New System.Text.StringBuilder
        Sql.Append("Select * from ")
        Sql.Append(Me.ObtenerNombreTabla)
        Sql.Append(" Where CodAlmacen='" & Replace(Almacen, "'", "''") & "' And Finalizado=0")
        Return Me.ConsultaSQL(Sql.ToString)
    End Function
    ''' <summary>
    ''' Same filter as SeleccionarInventarioActivo, but ordered by warehouse code.
    ''' </summary>
    Public Function SeleccionarInventariosActivos(ByVal Empresa As String) As Boolean
        Dim Sql As New System.Text.StringBuilder
        Sql.Append("Select * from  ")
        Sql.Append(Me.ObtenerNombreTabla)
        Sql.Append(" Where Finalizado=0 ")
        Sql.Append(" And CodEmpresa='" & Replace(Empresa, "'", "''") & "' Order by CodAlmacen ")
        Return Me.ConsultaSQL(Sql.ToString)
    End Function
End Class

End Namespace
