' Maps the CodFamilia, Descripcion and Tipo columns of the Familias table onto properties. It
' offers queries that select families by their own Tipo, by name, or by whether articles of a
' given kind use them, plus one delete. Each selection method passes its SQL to the inherited
' ConsultaSQL and returns that Boolean, after which the properties and ObtenerRegistro read the
' selected row. BorrarFamilia runs its statement through EjecutarSQL instead. String arguments are
' embedded as SQL literals with their single quotes doubled.
Namespace Tablas
    Public Class Familias
        Inherits ElreVo.BD.TablaBD_SQL

        Sub New()
            ' Binds this instance to the Familias table over the shared FuncionesBD.ConexionSQL
            ' connection.
            MyBase.New("Familias", ElreVo.BD.FuncionesBD.ConexionSQL)
        End Sub

        'Campos de la tabla Familias
        Public Property CodFamilia() As String
            Get
                Return CType(Me.Campo("CodFamilia"), String)
            End Get
            Set(ByVal Value As String)
                Me.Campo("CodFamilia") = Value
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

        'SELECT
        Public Shared Function SQL_Listado() As String
            ' Has no Where clause, so it lists every family whatever its Tipo. Appending a
            ' condition to this text requires a Where first, not an And.
            SQL_Listado = "Select Familias.CodFamilia,Familias.Descripcion From Familias"
            Return SQL_Listado
        End Function

        '********************************************************************************************************************
        'Devuelve un Objeto Familia
        '********************************************************************************************************************
        Public Function ObtenerRegistro() As TablasAPP.JR.Registros.Familia
            ' Builds a detached Familia from the current row through the properties above. A row
            ' must be selected first.
            Dim Registro As New TablasAPP.JR.Registros.Familia
            Registro.CodFamilia = CodFamilia
            Registro.Descripcion = Descripcion
            Registro.Tipo = Tipo
            Return Registro
        End Function

        '********************************************************************************************************************
        'Obtiene las Familias de Productos (crea un espejo de las Familias de la capa interna)
        '********************************************************************************************************************
        Public Function FamiliasDeProductos() As Boolean
            Dim str As New Text.StringBuilder

            ' Whether a family counts as a product family depends on the Tipo of the articles that
            ' reference it, not on the family's own Tipo column. A family appears here as soon as
            ' at least one 'PRODUCTO' article uses its code.
            str.Append("Select distinct * from ")
            str.Append(Me.ObtenerNombreTabla)
            str.Append(" Where CodFamilia in(Select CodFamilia from Articulos Where Tipo='PRODUCTO') ")
            str.Append(" Order by Descripcion ")

            Return MyBase.ConsultaSQL(str.ToString)
        End Function

        '********************************************************************************************************************
        'Obtiene las Familias de Servicios ((crea un espejo de las Familias de la capa interna)
        '********************************************************************************************************************
        Public Function FamiliasDeServicios() As Boolean
            Dim str As New Text.StringBuilder

            str.Append("Select distinct * from ")
            str.Append(Me.ObtenerNombreTabla)
            ' Mirror of FamiliasDeProductos: a family appears if any 'SERVICIO' article references
            ' its code.
            str.Append(" Where CodFamilia in(Select CodFamilia from Articulos Where Tipo='SERVICIO') ")
            str.Append(" Order by Descripcion ")

            Return MyBase.ConsultaSQL(str.ToString)
        End Function

        '********************************************************************************************************************
        'Selecciona las Familias de un tipo determinado
        '********************************************************************************************************************
        Public Function SeleccionarFamilias(ByVal Tipo As String) As Boolean
            Dim str As New Text.StringBuilder

            str.Append("Select * from ")
            str.Append(Me.ObtenerNombreTabla)
            ' Unlike the two methods above, this filters on the Tipo column stored in Familias
            ' itself.
            str.Append(" Where Tipo='")
            str.Append(Replace(Tipo, "'", "''"))
            str.Append("' ")
            str.Append(" Order by Descripcion ")

            Return MyBase.ConsultaSQL(str.ToString)
        End Function

        '********************************************************************************************************************
        'Selecciona una Familia por su Nombre
        '********************************************************************************************************************
        Public Function SeleccionarFamilia(ByVal Nombre As String, ByVal Tipo As String) As Boolean
            Dim str As New Text.StringBuilder

            str.Append("Select * from ")
            str.Append(Me.ObtenerNombreTabla)
            str.Append(" Where Tipo='")
            str.Append(Replace(Tipo, "'", "''"))
            str.Append("' ")
            ' Looks the family up by exact equality on Descripcion, not by code, combined with the
            ' Tipo filter.
            str.Append(" And Descripcion='")
            str.Append(Replace(Nombre, "'", "''"))
            str.Append("' ")

            Return MyBase.ConsultaSQL(str.ToString)
        End Function

        Public Sub BorrarFamilia(ByVal Codigo As String, ByVal Tipo As String)
            Dim str As New Text.StringBuilder

            str.Append("Delete from ")
            str.Append(Me.ObtenerNombreTabla)
            str.Append(" Where Tipo='")
            str.Append(Replace(Tipo, "'", "''"))
            str.Append("' ")
            ' Deletes only rows that match both Tipo and CodFamilia, so the same code under a
            ' different Tipo is left in place.
            str.Append(" And CodFamilia='")
            str.Append(Replace(Codigo, "'", "''"))
            str.Append("' ")

            ' Runs through EjecutarSQL and returns nothing, so the caller gets no row count or
            ' success flag.
            MyBase.EjecutarSQL(str.ToString)
        End Sub
    End Class
End Namespace
