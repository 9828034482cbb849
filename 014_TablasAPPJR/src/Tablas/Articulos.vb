' Maps one row of the Articulos table onto typed properties, and builds or runs the SQL that
' lists, filters and looks up articles. Each property reads or writes a column through the
' inherited Campo indexer, so its value comes from whichever row the base TablaBD_SQL holds after
' a query. The shared SQL_Listado overloads only return query text. The instance methods pass
' their SQL to ConsultaSQL, or use Buscar, and return that Boolean. Listings join Articulos to
' Familias on CodFamilia and split articles by the Tipo values 'SERVICIO' and 'PRODUCTO'.
Imports ElreVo.BD.FuncionesSMS
Namespace Tablas

    Public Class Articulos
        Inherits ElreVo.BD.TablaBD_SQL

        Sub New()
            ' Binds this instance to the Articulos table over the shared FuncionesBD.ConexionSQL
            ' connection, which every query below uses.
            MyBase.New("Articulos", ElreVo.BD.FuncionesBD.ConexionSQL)
        End Sub

        'Campos de la tabla Articulos
        Public Property CodArticulo() As String
            Get
                ' The property is called CodArticulo but the column is Codigo, the same column the
                ' listing SQL selects as Articulos.Codigo.
                Return CType(Me.Campo("Codigo"), String)
            End Get
            Set(ByVal Value As String)
                Me.Campo("Codigo") = Value
            End Set
        End Property

        Public Property CodFamilia() As String
            Get
                Return CType(Me.Campo("CodFamilia"), String)
            End Get
            Set(ByVal Value As String)
                Me.Campo("CodFamilia") = Value
            End Set
        End Property

        Public Property CodigoBarras() As String
            Get
                ' CodigoBarras may be NULL in the database. A NULL reads as an empty string, so a
                ' caller sees no difference between NULL and a stored empty code.
                If Not Campo("CodigoBarras") Is DBNull.Value Then
                    Return CStr(Campo("CodigoBarras"))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                Campo("CodigoBarras") = Value
            End Set
        End Property

        Public Property Descripcion() As String
            Get
                Return CType(Me.Campo("Descripcion"), String)
            End Get
            Set(ByVal Value As String)
                Me.Campo("Descripcion") = Value
            End Set
        End Property

        Public Property Tipo() As String
            Get
                Return CType(Me.Campo("Tipo"), String)
            End Get
            Set(ByVal Value As String)
                Me.Campo("Tipo") = Value
            End Set
        End Property

        Public Property PrecioCoste() As Decimal
            Get
                Return CDec(Me.Campo("PrecioCoste"))
            End Get
            Set(ByVal Value As Decimal)
                Me.Campo("PrecioCoste") = Value
            End Set
        End Property

        Public Property TipoIVASop() As Integer
            Get
                Return CInt(Me.Campo("TipoIVASop"))
            End Get
            Set(ByVal Value As Integer)
                Me.Campo("TipoIVASop") = Value
            End Set
        End Property

        Public Property TipoIVARep() As Integer
            Get
                Return CInt(Me.Campo("TipoIVARep"))
            End Get
            Set(ByVal Value As Integer)
                Me.Campo("TipoIVARep") = Value
            End Set
        End Property

        Public Property Incremento() As Decimal
            Get
                Return CDec(Me.Campo("Incremento"))
            End Get
            Set(ByVal Value As Decimal)
                Me.Campo("Incremento") = Value
            End Set
        End Property

        Public Property TipoIncremento() As Double
            Get
                ' TipoIncremento is exposed as Double while the other amounts are Decimal, so this
                ' getter converts with CDbl instead of CDec.
                Return CDbl(Me.Campo("TipoIncremento"))
            End Get
            Set(ByVal Value As Double)
                Me.Campo("TipoIncremento") = Value
            End Set
        End Property

        Public Property BaseImponible() As Decimal
            Get
                Return CDec(Me.Campo("BaseImponible"))
            End Get
            Set(ByVal Value As Decimal)
                Me.Campo("BaseImponible") = Value
            End Set
        End Property

        Public Property PVP() As Decimal
            Get
                Return CDec(Me.Campo("PVP"))
            End Get
            Set(ByVal Value As Decimal)
                Me.Campo("PVP") = Value
            End Set
        End Property

        'SELECT
        Public Shared Function SQL_Listado(ByVal Tipo As String) As String
            ' Starts from an empty string, so any Tipo other than the two matched below returns ""
            ' with no query.
            SQL_Listado = ""
            If Tipo = "SERVICIO" Then
                ' Services leave out PrecioCoste and products include it. Both strings already
                ' contain a Where clause and end in a space, so callers can append further
                ' conditions that begin with And.
                SQL_Listado = "Select Articulos.Codigo,Articulos.Descripcion,Articulos.PVP,Familias.CodFamilia,Familias.Descripcion as DescripcionFamilia From Articulos,Familias Where Articulos.Tipo='SERVICIO' and Articulos.CodFamilia=Familias.CodFamilia "
            ElseIf Tipo = "PRODUCTO" Then
                SQL_Listado = "Select Articulos.Codigo,Articulos.Descripcion,Articulos.PrecioCoste,Articulos.PVP,Familias.CodFamilia,Familias.Descripcion as DescripcionFamilia From Articulos,Familias Where Articulos.Tipo='PRODUCTO' and Articulos.CodFamilia=Familias.CodFamilia "
            End If


            Return SQL_Listado
        End Function

        Public Shared Function SQL_Listado(ByVal Tipo As String, ByVal Familia As String, ByVal Campo As String, ByVal Texto As String, ByVal BuscarLike As Boolean) As String
            Dim str As New Text.StringBuilder

            ' Traced example: Tipo "PRODUCTO", Familia "F1", Campo "Articulos.Descripcion", Texto
            ' "gel" and BuscarLike True give the product query + " And Articulos.Tipo='PRODUCTO' "
            ' + " And Articulos.CodFamilia='F1' " + " AND Articulos.Descripcion Like '%gel%' ".
            str.Append(SQL_Listado(Tipo))

            'Condicion de Tipo
            str.Append(" And Articulos.Tipo='")
            ' Doubling each single quote keeps the value inside its SQL literal, so a'b becomes
            ' 'a''b'.
            str.Append(Replace(Tipo, "'", "''"))
            str.Append("' ")

            'Condicion de Familia
            If Familia.Length > 0 Then
                ' An empty Familia skips the family filter. Familia must not be Nothing, because
                ' .Length would then throw.
                str.Append(" And Articulos.CodFamilia='")
                str.Append(Replace(Familia, "'", "''"))
                str.Append("' ")
            End If

            'Condiciones adicionales
            If Campo.Length > 0 Then
                str.Append(" AND ")
                ' Campo is inserted as written, so it must be a column expression that is valid in
                ' the joined query. It should be qualified, for example Articulos.Descripcion,
                ' because both tables have Descripcion and CodFamilia columns.
                str.Append(Campo)
                ' Like with % on both sides matches Texto anywhere in the column. The Else branch
                ' requires the column to equal Texto exactly.
                If BuscarLike Then
                    str.Append(" Like '%")
                    str.Append(Replace(Texto, "'", "''"))
                    str.Append("%' ")
                Else
                    str.Append("='")
                    str.Append(Replace(Texto, "'", "''"))
                    str.Append("' ")
                End If
            End If

            Return str.ToString
        End Function

        ''' <summary>
        ''' Builds the same Tipo and Familia filter as the second SQL_Listado overload, without the
        ''' text condition, and runs it on this instance instead of returning the text.
        ''' </summary>
        Public Function ListadoTodo(ByVal Tipo As String, ByVal Familia As String) As Boolean
            Dim str As New Text.StringBuilder

            str.Append(SQL_Listado(Tipo))

            'Condicion de Tipo
            str.Append(" And Articulos.Tipo='")
            str.Append(Replace(Tipo, "'", "''"))
            str.Append("' ")

            'Condicion de Familia
            If Familia.Length > 0 Then
                str.Append(" And Articulos.CodFamilia='")
                str.Append(Replace(Familia, "'", "''"))
                str.Append("' ")
            End If

            Return MyBase.ConsultaSQL(str.ToString)
        End Function


        ''' <summary>
        ''' Copies the current row into a detached Registros.Articulo through the properties above,
        ''' so their column names and casts apply. Call it only after a query has selected a row.
        ''' </summary>
        Public Function ObtenerRegistro() As TablasAPP.JR.Registros.Articulo
            Dim Registro As New TablasAPP.JR.Registros.Articulo
            Registro.CodArticulo = CodArticulo
            Registro.CodFamilia = CodFamilia
            Registro.Descripcion = Descripcion
            Registro.Tipo = Tipo
            Registro.PrecioCoste = PrecioCoste
            Registro.TipoIVASop = TipoIVASop
            Registro.TipoIVARep = TipoIVARep
            Registro.Incremento = Incremento
            Registro.TipoIncremento = TipoIncremento
            Registro.BaseImponible = BaseImponible
            Registro.PVP = PVP

            Return Registro
        End Function

        '********************************************************************************************************************
        'Busca si existe un artículo por su CódigoDeBarras. Devuelve un True y Selecciona el registro si lo ha encontrado.
        '********************************************************************************************************************
        Public Function BuscarPorCodigoEAN(ByVal Codigo As String) As Boolean
            Dim str As New Text.StringBuilder

            ' Searches the CodigoBarras column for the given value. The empty third argument is
            ' passed to Buscar unchanged.
            Return Me.Buscar("CodigoBarras", Codigo, "")
        End Function

        '********************************************************************************************************************
        'Selecciona todos los SERVICIOS
        '********************************************************************************************************************
        Public Function SeleccionarServicios() As Boolean
            Dim str As New Text.StringBuilder

            ' Reads whole rows from the article table alone, with no join to Familias, sorted by
            ' description. This differs from SQL_Listado, which returns joined, selected columns.
            str.Append("Select * from ")
            str.Append(Me.ObtenerNombreTabla)
            str.Append(" Where Tipo='SERVICIO' Order by Descripcion ")

            Return MyBase.ConsultaSQL(str.ToString)
        End Function

        '********************************************************************************************************************
        'Selecciona todos los PRODUCTOS
        '********************************************************************************************************************
        Public Function SeleccionarProductos() As Boolean
            Dim str As New Text.StringBuilder

            ' Same query as SeleccionarServicios, except that it filters on Tipo 'PRODUCTO'.
            str.Append("Select * from ")
            str.Append(Me.ObtenerNombreTabla)
            str.Append(" Where Tipo='PRODUCTO' Order by Descripcion ")

            Return MyBase.ConsultaSQL(str.ToString)
        End Function
    End Class
End Namespace
