' Wraps five database tables (inventory lines, custom anamnesis forms and their questions, notice
' states, and voucher types), each as a class derived from TablaBD_SQL and bound in its
' constructor to one table on the shared FuncionesBD.ConexionSQL connection. Typed properties read
' and write the current row's columns through Campo, converting with the Convert class. Shared
' SQL_Listado functions return plain SELECT strings for listings. Instance methods build SQL text
' with embedded single quotes doubled and run it through ConsultaSQL, whose Boolean they return,
' or through EjecutarSQL. ObtenerRegistro methods copy the current row into detached objects from
' TablasAPP.JR.Registros.
Option Strict On
Option Explicit On
Imports ElreVo.BD
Namespace Tablas
    ''' <summary>
    ''' Inventory lines identified by the pair of inventory code and product code; Existencias and
    ''' Contadas are held as separate quantities on the same line.
    ''' </summary>
    Public Class Almacenes_Inventarios_Lin
        Inherits TablaBD_SQL

        Public Sub New()
            ' Binds this wrapper to the Almacenes_Inventarios_Lin table on the shared connection
            ' from FuncionesBD.ConexionSQL.
            MyBase.New("Almacenes_Inventarios_Lin", FuncionesBD.ConexionSQL)
        End Sub

        Public Property CodInventario() As Integer
            Get
                ' Convert.ToInt32 throws InvalidCastException on DBNull, so this getter needs a
                ' non-null CodInventario in the current row.
                Return Convert.ToInt32(Campo("CodInventario"))
            End Get
            Set(ByVal Valor As Integer)
                Campo("CodInventario") = Valor
            End Set
        End Property
        Public Property CodProducto() As String
            Get
                ' Convert.ToString turns DBNull into an empty string, so a null product code reads
                ' as "".
                Return Convert.ToString(Campo("CodProducto"))
            End Get
            Set(ByVal Valor As String)
                Campo("CodProducto") = Valor
            End Set
        End Property
        Public Property Existencias() As Double
            Get
                Return Convert.ToDouble(Campo("Existencias"))
            End Get
            Set(ByVal Valor As Double)
                Campo("Existencias") = Valor
            End Set
        End Property
        Public Property Contadas() As Double
            Get
                ' Contadas is the counted quantity; the inventory listings below report it rather
                ' than Existencias.
                Return Convert.ToDouble(Campo("Contadas"))
            End Get
            Set(ByVal Valor As Double)
                Campo("Contadas") = Valor
            End Set
        End Property

        Public Property PrecioMedio() As Decimal
            Get
                Return Convert.ToDecimal(Campo("PrecioMedio"))
            End Get
            Set(ByVal Valor As Decimal)
                Campo("PrecioMedio") = Valor
            End Set
        End Property
        Public Property Punteado() As Boolean
            Get
                ' Convert.ToBoolean also throws on DBNull, so a null Punteado column fails here
                ' instead of reading as False.
                Return Convert.ToBoolean(Campo("Punteado"))
            End Get
            Set(ByVal Valor As Boolean)
                Campo("Punteado") = Valor
            End Set
        End Property
        Public Property StockMinimo() As Double
            Get
                ' StockMinimo is the only column in this class guarded against DBNull; a null
                ' value reads as 0 rather than throwing.
                If Not (IsDBNull(Campo("StockMinimo"))) Then
                    Return Convert.ToDouble(Campo("StockMinimo"))
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Valor As Double)
                Campo("StockMinimo") = Valor
            End Set
        End Property

        Public Shared Function SQL_Listado() As String
            ' This listing leaves out Contadas and StockMinimo, so callers needing the counted
            ' quantity use SQL_Listado_Inventario.
            Dim SQL As String = "Select Almacenes_Inventarios_Lin.CodInventario,Almacenes_Inventarios_Lin.CodProducto,Almacenes_Inventarios_Lin.Existencias,Almacenes_Inventarios_Lin.PrecioMedio,Almacenes_Inventarios_Lin.Punteado From Almacenes_Inventarios_Lin"
            Return SQL
        End Function

        Public Shared Function SQL_Listado_Inventario(ByVal Codigo As Integer) As String
            Dim SQL As New System.Text.StringBuilder
            ' Contadas is aliased as existencias, so the report's existencias column shows the
            ' counted quantity; Importe is PrecioMedio times Contadas, e.g. 12 counted at 2.50
            ' gives 30.00.
            SQL.Append("select  Almacenes_Inventarios_Lin.CodProducto,Productos.DescripcionProducto,Familias.Descripcion as Familia,Almacenes_Inventarios_Lin.Contadas as existencias,Almacenes_Inventarios_Lin.PrecioMedio,(Almacenes_Inventarios_Lin.precioMedio*Almacenes_Inventarios_Lin.Contadas) as Importe ")
            SQL.Append(" from  Almacenes_Inventarios_Lin,Productos,Familias ")
            ' These are implicit inner joins, so a line whose product is missing from Productos,
            ' or whose product's family is missing from Familias, drops out of the listing.
            SQL.Append(" Where Productos.Codigo= Almacenes_Inventarios_Lin.CodProducto and Productos.Familia=Familias.CodFamilia ")
            ' Codigo is an Integer, so it is appended without quotes.
            SQL.Append(" And CodInventario=") : SQL.Append(Codigo.ToString)
            Return SQL.ToString
        End Function
        ''' <summary>
        ''' Looks up one line by its inventory and product pair; quotes in the product code are
        ''' doubled, so O'Neil is sent as 'O''Neil'.
        ''' </summary>
        Public Function BuscarPar(ByVal Inventario As Integer, ByVal Producto As String) As Boolean
            Dim sql As New System.Text.StringBuilder
            sql.Append("Select * from ") : sql.Append(Me.ObtenerNombreTabla)
            sql.Append(" Where CodInventario=") : sql.Append(Inventario.ToString)
            sql.Append(" And CodProducto='") : sql.Append(Replace(Producto, "'", "''")) : sql.Append("' ")
            Return ConsultaSQL(sql.ToString)
        End Function
        ''' <summary>
        ''' Deletes the line matching the same pair directly with a DELETE statement, without
        ''' loading it first.
        ''' </summary>
        Public Sub BorrarPar(ByVal Inventario As Integer, ByVal Producto As String)
            Dim sql As New System.Text.StringBuilder
            sql.Append("Delete from ") : sql.Append(Me.ObtenerNombreTabla)
            sql.Append(" Where CodInventario=") : sql.Append(Inventario.ToString)
            sql.Append(" And CodProducto='") : sql.Append(Replace(Producto, "'", "''")) : sql.Append("' ")
            EjecutarSQL(sql.ToString)
        End Sub

        ''' <summary>
        ''' Lists the lines of inventory Codigo joined to product and subfamily descriptions,
        ''' optionally narrowed by subfamily and by the Punteado flag. SubFamilia must not be
        ''' Nothing, since its Length is read; an empty string means no subfamily filter.
        ''' </summary>
        Public Function ListadoInventarioDescripciones(ByVal SubFamilia As String, ByVal Punteados As String, ByVal Codigo As Integer) As Boolean


            Dim SQL As New System.Text.StringBuilder
            SQL.Append("select  Almacenes_Inventarios_Lin.*,Productos.DescripcionProducto,Productos_SubFamilias.DescripcionSubfamilia ")
            SQL.Append(" from  Almacenes_Inventarios_Lin,Productos,Productos_SubFamilias ")
            ' Inner joins again, so products without a matching subfamily in Productos_SubFamilias
            ' are omitted.
            SQL.Append(" Where Productos.Codigo= Almacenes_Inventarios_Lin.CodProducto and Productos.SubFamilia=Productos_SubFamilias.CodSubFamilia ")
            ' The trailing space keeps the next optional clause from running into the number.
            SQL.Append(" And CodInventario=") : SQL.Append(Codigo.ToString) : SQL.Append(" ")
            If SubFamilia.Length > 0 Then
                SQL.Append(" And Productos.SubFamilia='") : SQL.Append(Replace(SubFamilia, "'", "''")) : SQL.Append("' ")
            End If
            ' The Punteado condition is delegated to CreaSQL_SINO, given the Punteados choice, the
            ' column name and the AND connector so its fragment can follow the clauses already
            ' built.
            SQL.Append(TablaBD_SQL.CreaSQL_SINO(Punteados, "Punteado", " AND "))
            Return ConsultaSQL(SQL.ToString)
        End Function
    End Class

    ''' <summary>
    ''' Custom anamnesis headers, one code and one description each.
    ''' </summary>
    Public Class AnamnesisPersonalizadas
        Inherits TablaBD_SQL
        Public Sub New()
            MyBase.New("AnamnesisPersonalizadas", FuncionesBD.ConexionSQL)
        End Sub
        Public Property CodAnamnesis() As Integer
            Get
                Return Convert.ToInt32(Campo("CodAnamnesis"))
            End Get
            Set(ByVal Valor As Integer)
                Campo("CodAnamnesis") = Valor
            End Set
        End Property
        Public Property Descripcion() As String
            Get
                Return Convert.ToString(Campo("Descripcion"))
            End Get
            Set(ByVal Valor As String)
                Campo("Descripcion") = Valor
            End Set
        End Property

        Public Shared Function SQL_Listado() As String
            Dim Sql As String = "Select AnamnesisPersonalizadas.CodAnamnesis,AnamnesisPersonalizadas.Descripcion From AnamnesisPersonalizadas"
            Return Sql
        End Function
        ''' <summary>
        ''' Copies the current row's two fields into a new detached record, so later changes to this
        ''' wrapper do not alter it.
        ''' </summary>
        Public Function ObtenerRegistro() As TablasAPP.JR.Registros.AnamnesisPersonalizada
            Dim rl As New TablasAPP.JR.Registros.AnamnesisPersonalizada
            rl.CodAnamnesis = Me.CodAnamnesis
            rl.Descripcion = Me.Descripcion
            Return rl
        End Function
    End Class


    ''' <summary>
    ''' Questions of a custom anamnesis, identified by CodAnamnesis plus Linea; Orden is a separate
    ''' column from Linea.
    ''' </summary>
    Public Class AnamnesisPersonalizadas_Pregunas
        Inherits TablaBD_SQL
        Public Sub New()
            MyBase.New("AnamnesisPersonalizadas_Pregunas", FuncionesBD.ConexionSQL)
        End Sub
        Public Property CodAnamnesis() As Integer
            Get
                Return Convert.ToInt32(Campo("CodAnamnesis"))
            End Get
            Set(ByVal Valor As Integer)
                Campo("CodAnamnesis") = Valor
            End Set
        End Property
        Public Property Linea() As Integer
            Get
                Return Convert.ToInt32(Campo("Linea"))
            End Get
            Set(ByVal Valor As Integer)
                Campo("Linea") = Valor
            End Set
        End Property
        Public Property TextoPregunta() As String
            Get
                Return Convert.ToString(Campo("TextoPregunta"))
            End Get
            Set(ByVal Valor As String)
                Campo("TextoPregunta") = Valor
            End Set
        End Property
        Public Property Altura() As Integer
            Get
                Return Convert.ToInt32(Campo("Altura"))
            End Get
            Set(ByVal Valor As Integer)
                Campo("Altura") = Valor
            End Set
        End Property
        Public Property Anotaciones() As String
            Get
                Return Convert.ToString(Campo("Anotaciones"))
            End Get
            Set(ByVal Valor As String)
                Campo("Anotaciones") = Valor
            End Set
        End Property
        Public Property Orden() As Integer
            Get
                Return Convert.ToInt32(Campo("Orden"))
            End Get
            Set(ByVal Valor As Integer)
                Campo("Orden") = Valor
            End Set
        End Property

        Public Shared Function SQL_Listado() As String
            Dim Sql As String = "Select AnamnesisPersonalizadas_Pregunas.CodAnamnesis,AnamnesisPersonalizadas_Pregunas.Linea,AnamnesisPersonalizadas_Pregunas.TextoPregunta,AnamnesisPersonalizadas_Pregunas.Altura,AnamnesisPersonalizadas_Pregunas.Anotaciones,AnamnesisPersonalizadas_Pregunas.Orden From AnamnesisPersonalizadas_Pregunas"
            Return Sql
        End Function
        ''' <summary>
        ''' Copies all six columns of the current question into a new detached record.
        ''' </summary>
        Public Function ObtenerRegistro() As TablasAPP.JR.Registros.AnamnesisPersonalizadas_Preguna
            Dim rl As New TablasAPP.JR.Registros.AnamnesisPersonalizadas_Preguna
            rl.CodAnamnesis = Me.CodAnamnesis
            rl.Linea = Me.Linea
            rl.TextoPregunta = Me.TextoPregunta
            rl.Altura = Me.Altura
            rl.Anotaciones = Me.Anotaciones
            rl.Orden = Me.Orden
            Return rl
        End Function
        ''' <summary>
        ''' Deletes one question by anamnesis code and line number; both are Integers, so no quoting
        ''' or escaping is needed.
        ''' </summary>
        Public Sub BorrarPar(ByVal Anamnesis As Integer, ByVal Linea As Integer)
            Dim sql As New System.Text.StringBuilder
            sql.Append("Delete from ") : sql.Append(Me.ObtenerNombreTabla)
            sql.Append(" Where CodAnamnesis=") : sql.Append(Anamnesis.ToString)
            sql.Append(" And linea=") : sql.Append(Linea.ToString)
            EjecutarSQL(sql.ToString)
        End Sub
    End Class
    ''' <summary>
    ''' Notice states, each with a code, the notice type it belongs to and a description.
    ''' </summary>
    Public Class Avisos_Estados
        Inherits TablaBD_SQL
        Public Sub New()
            MyBase.New("Avisos_Estados", FuncionesBD.ConexionSQL)
        End Sub
        Public Property CodEstado() As String
            Get
                Return Convert.ToString(Campo("CodEstado"))
            End Get
            Set(ByVal Valor As String)
                Campo("CodEstado") = Valor
            End Set
        End Property
        Public Property TipoAviso() As String
            Get
                Return Convert.ToString(Campo("TipoAviso"))
            End Get
            Set(ByVal Valor As String)
                Campo("TipoAviso") = Valor
            End Set
        End Property
        Public Property Descripcion() As String
            Get
                Return Convert.ToString(Campo("Descripcion"))
            End Get
            Set(ByVal Valor As String)
                Campo("Descripcion") = Valor
            End Set
        End Property

        Public Shared Function SQL_Listado() As String
            Dim Sql As String = "Select Avisos_Estados.CodEstado,Avisos_Estados.TipoAviso,Avisos_Estados.Descripcion From Avisos_Estados"
            Return Sql
        End Function
        ''' <summary>
        ''' Copies the current state's three fields into a new detached record.
        ''' </summary>
        Public Function ObtenerRegistro() As TablasAPP.JR.Registros.Avisos_Estado
            Dim rl As New TablasAPP.JR.Registros.Avisos_Estado
            rl.CodEstado = Me.CodEstado
            rl.TipoAviso = Me.TipoAviso
            rl.Descripcion = Me.Descripcion
            Return rl
        End Function
        ''' <summary>
        ''' Returns the states of the given notice type together with every state whose TipoAviso is
        ''' 'XX', sorted by description; e.g. type AB yields the AB states plus the XX ones.
        ''' </summary>
        Public Function SeleccionarEstados(ByVal TipoAviso As String) As Boolean
            Dim SQL As New System.Text.StringBuilder
            SQL.Append("Select * from ") : SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Where TipoAviso='") : SQL.Append(Replace(TipoAviso, "'", "''")) : SQL.Append("' Or tipoAviso='XX' ")
            SQL.Append(" Order by Descripcion")
            Return ConsultaSQL(SQL.ToString)
        End Function
        Public Function SeleccionarEstadosEstricto(ByVal TipoAviso As String) As Boolean
            Dim SQL As New System.Text.StringBuilder
            SQL.Append("Select * from ") : SQL.Append(Me.ObtenerNombreTabla)
            ' Unlike SeleccionarEstados, omits the 'XX' rows and keeps only codes that compare
            ' greater than '00000' as strings, so the state coded '00000' is left out.
            SQL.Append(" Where TipoAviso='") : SQL.Append(Replace(TipoAviso, "'", "''")) : SQL.Append("' AND CODESTADO>'00000'")
            SQL.Append(" Order by Descripcion")
            Return ConsultaSQL(SQL.ToString)
        End Function

        ''' <summary>
        ''' Removes a state by its key through BorrarCP, then moves every row of the Avisos table
        ''' that used it to estado '00000', the code that SeleccionarEstadosEstricto leaves out.
        ''' </summary>
        Public Sub EliminarEstado(ByVal CodEstado As String)
            BorrarCP(CodEstado)
            EjecutarSQL("Update Avisos Set estado='00000' Where Estado='" & Replace(CodEstado, "'", "''") & "' ")
        End Sub
    End Class

    ''' <summary>
    ''' Voucher types with validity days, expiry flag, session count, price and a linked article
    ''' code.
    ''' </summary>
    Public Class TiposBono
        Inherits TablaBD_SQL
        Public Sub New()
            MyBase.New("TiposBono", FuncionesBD.ConexionSQL)
        End Sub
        Public Property CodTipoBono() As String
            Get
                Return Convert.ToString(Campo("CodTipoBono"))
            End Get
            Set(ByVal Valor As String)
                Campo("CodTipoBono") = Valor
            End Set
        End Property
        Public Property Descripcion() As String
            Get
                Return Convert.ToString(Campo("Descripcion"))
            End Get
            Set(ByVal Valor As String)
                Campo("Descripcion") = Valor
            End Set
        End Property
        Public Property DiasValidez() As Integer
            Get
                Return Convert.ToInt32(Campo("DiasValidez"))
            End Get
            Set(ByVal Valor As Integer)
                Campo("DiasValidez") = Valor
            End Set
        End Property
        Public Property Caduca() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Caduca"))
            End Get
            Set(ByVal Valor As Boolean)
                Campo("Caduca") = Valor
            End Set
        End Property
        ''' <summary>
        ''' The property name differs from its column NumSesiones, which SQL_Listado aliases back to
        ''' NumeroSesiones.
        ''' </summary>
        Public Property NumeroSesiones() As Double
            Get
                Return Convert.ToDouble(Campo("NumSesiones"))
            End Get
            Set(ByVal Valor As Double)
                Campo("NumSesiones") = Valor
            End Set
        End Property
        Public Property Precio() As Decimal
            Get
                Return Convert.ToDecimal(Campo("Precio"))
            End Get
            Set(ByVal Valor As Decimal)
                Campo("Precio") = Valor
            End Set
        End Property

        Public Property CodArticulo() As String
            Get
                Return Convert.ToString(Campo("CodArticulo"))
            End Get
            Set(ByVal Valor As String)
                Campo("CodArticulo") = Valor
            End Set
        End Property
        Public Shared Function SQL_Listado() As String
            ' CodArticulo is not in this listing, though ObtenerRegistro copies it.
            Dim Sql As String = "Select TiposBono.CodTipoBono,TiposBono.Descripcion,TiposBono.DiasValidez,TiposBono.Caduca,TiposBono.NumSesiones As NumeroSesiones,TiposBono.Precio From TiposBono"
            Return Sql
        End Function
        ''' <summary>
        ''' Adds an optional WHERE to the listing. An empty Campo returns the unfiltered query;
        ''' Campo is appended verbatim as a column name, and only Texto has its quotes doubled. With
        ''' Campo Descripcion, Texto Mensual and BuscarLike True, the result ends in Where
        ''' Descripcion Like '%Mensual%'.
        ''' </summary>
        Public Shared Function SQL_Listado(ByVal Campo As String, ByVal Texto As String, ByVal BuscarLike As Boolean) As String
            Dim SQL As New System.Text.StringBuilder
            SQL.Append(SQL_Listado())
            If Campo.Length > 0 Then
                SQL.Append(" Where ") : SQL.Append(Campo)
                If BuscarLike = True Then
                    SQL.Append(" Like '%") : SQL.Append(Replace(Texto, "'", "''")) : SQL.Append("%' ")
                Else
                    SQL.Append("='") : SQL.Append(Replace(Texto, "'", "''")) : SQL.Append("' ")
                End If
            End If
            Return SQL.ToString
        End Function
        ''' <summary>
        ''' Copies all seven properties, CodArticulo included, into a new detached record.
        ''' </summary>
        Public Function ObtenerRegistro() As TablasAPP.JR.Registros.TipoBono
            Dim rl As New TablasAPP.JR.Registros.TipoBono
            rl.CodTipoBono = Me.CodTipoBono
            rl.Descripcion = Me.Descripcion
            rl.DiasValidez = Me.DiasValidez
            rl.Caduca = Me.Caduca
            rl.NumeroSesiones = Me.NumeroSesiones
            rl.Precio = Me.Precio
            rl.CodArticulo = Me.CodArticulo
            Return rl
        End Function
        ''' <summary>
        ''' Selects the voucher types whose CodArticulo equals the given service code, matched
        ''' exactly after quote doubling.
        ''' </summary>
        Public Function SeleccionarTiposConServicio(ByVal Servicio As String) As Boolean
            Dim sql As New System.Text.StringBuilder
            sql.Append("Select * from ") : sql.Append(Me.ObtenerNombreTabla)
            sql.Append(" Where CodArticulo='") : sql.Append(Replace(Servicio, "'", "''")) : sql.Append("' ")
            Return ConsultaSQL(sql.ToString)
        End Function
    End Class
End Namespace
