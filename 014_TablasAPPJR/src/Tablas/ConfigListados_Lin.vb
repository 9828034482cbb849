' Maps rows of the ConfigListados_Lin table, where each row describes one column of a listing
' keyed by listing id and field name, onto typed properties read and written through the inherited
' Campo indexer. Most getters turn a database null into a default instead of failing. Colours are
' kept as ARGB integers and fonts as FontConverter strings. BuscarPar loads the row for one
' (listing, field) pair and BorrarPar deletes it, both building their WHERE clause the same way.
Imports ElreVo.BD
Imports TablasAPP.JR.Registros
Imports System.Drawing
Imports System.Drawing.Font

Namespace Tablas


    Public Class ConfigListados_Lin
        Inherits TablaBD_SQL

        Public Sub New()
            MyBase.New("ConfigListados_Lin", FuncionesBD.ConexionSQL)
        End Sub


        Public Property IdListado() As String
            Get

                Return Convert.ToString(Campo("IdListado"))

            End Get
            Set(ByVal Value As String)

                Campo("IdListado") = Value

            End Set
        End Property

        Public Property NombreCampo() As String

            Get

                ' The property is NombreCampo but the column is "Campo", the name also used by
                ' SQL_Listado, BuscarPar and BorrarPar.
                Return Convert.ToString(Campo("Campo"))

            End Get
            Set(ByVal Value As String)

                Campo("Campo") = Value

            End Set
        End Property

        Public Property Titulo() As String

            Get

                Return Convert.ToString(Campo("Titulo"))

            End Get
            Set(ByVal Value As String)

                Campo("Titulo") = Value

            End Set
        End Property

        Public Property Mostrar() As Boolean

            Get

                ' A null Mostrar counts as True, so a column is shown unless it has been hidden
                ' explicitly.
                Return IsDBNull(Campo("Mostrar")) OrElse Convert.ToBoolean(Campo("Mostrar"))

            End Get
            Set(ByVal Value As Boolean)

                Campo("Mostrar") = Value

            End Set
        End Property

        Public Property Sumar() As Boolean

            Get

                ' Unlike Mostrar, a null Sumar counts as False, so a column is totalled only when
                ' the flag was set.
                Return Not IsDBNull(Campo("Sumar")) AndAlso Convert.ToBoolean(Campo("Sumar"))

            End Get
            Set(ByVal Value As Boolean)

                Campo("Sumar") = Value

            End Set
        End Property

        Public Property AnchoColumna() As Integer

            Get
                ' A null width comes back as 0.
                If Not IsDBNull(Campo("AnchoColumna")) Then Return Convert.ToInt32(Campo("AnchoColumna"))
                Return 0
            End Get
            Set(ByVal Value As Integer)

                Campo("AnchoColumna") = Value

            End Set
        End Property

        Public Property ColorTexto() As System.Drawing.Color

            Get
                ' The colour is stored as a signed ARGB integer, e.g. Color.Red.ToArgb is
                ' &HFFFF0000, which is -65536. FromArgb rebuilds an unnamed colour, so the result
                ' has the same ARGB as Color.Red but does not compare equal to it with
                ' Color.Equals.
                If Not IsDBNull(Campo("ColorTexto")) Then Return System.Drawing.Color.FromArgb(Convert.ToInt32(Campo("ColorTexto")))
                Return System.Drawing.Color.Black
            End Get
            Set(ByVal Value As System.Drawing.Color)

                Campo("ColorTexto") = Value.ToArgb

            End Set
        End Property

        Public Property ColorFondo() As System.Drawing.Color

            Get
                If Not IsDBNull(Campo("ColorFondo")) Then
                    Return System.Drawing.Color.FromArgb(Convert.ToInt32(Campo("ColorFondo")))
                End If
                ' A null background reads as White, so the default Black text stays readable.
                Return System.Drawing.Color.White
            End Get
            Set(ByVal Value As System.Drawing.Color)
                Campo("ColorFondo") = Value.ToArgb
            End Set
        End Property

        Public Property Fuente() As System.Drawing.Font

            Get
                If Not IsDBNull(Campo("Fuente")) Then
                    Dim Conv As FontConverter
                    Dim ValorFuente As String
                    ' The stored text is in FontConverter format, such as "Arial, 10pt,
                    ' style=Bold". ConvertToString in the setter and ConvertFromString here both
                    ' use the current culture's separators.
                    ValorFuente = Campo("Fuente").ToString
                    Conv = New FontConverter()
                    Return CType(Conv.ConvertFromString(ValorFuente), System.Drawing.Font)
                End If
                ' A null font yields a fresh 10-point regular Font on every read, and Font is
                ' IDisposable.
                Return New System.Drawing.Font("MS Sans Serif", 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

            End Get
            Set(ByVal Valor As System.Drawing.Font)
                Dim Conv As New FontConverter
                Campo("Fuente") = Conv.ConvertToString(Valor)
            End Set
        End Property

        Public Property Posicion() As Integer

            Get
                ' A null position comes back as 0.
                If Not IsDBNull(Campo("Posicion")) Then Return Convert.ToInt32(Campo("Posicion"))
                Return 0
            End Get
            Set(ByVal Value As Integer)

                Campo("Posicion") = Value

            End Set
        End Property




        ''' <summary>
        ''' Selects every mapped column except Posicion, with no WHERE or ORDER BY. It is Shared, so
        ''' it can be built without an instance.
        ''' </summary>
        Public Shared Function SQL_Listado() As String

            Dim SQL As String

            SQL = "Select ConfigListados_Lin.IdListado,ConfigListados_Lin.Campo,ConfigListados_Lin.Titulo,ConfigListados_Lin.Mostrar,ConfigListados_Lin.Sumar,ConfigListados_Lin.AnchoColumna,ConfigListados_Lin.ColorTexto,ConfigListados_Lin.ColorFondo,ConfigListados_Lin.Fuente"

            SQL = SQL & " From ConfigListados_Lin"

            Return SQL

        End Function

#Region "Metodos adicionales"
        ''' <summary>
        ''' Both keys have single quotes doubled before they are embedded, e.g. O'Brien becomes
        ''' 'O''Brien'. The result is whatever ConsultaSQL returns for this query.
        ''' </summary>
        Public Function BuscarPar(ByVal IdListado As String, ByVal Campo As String) As Boolean
            Dim SQL As New System.Text.StringBuilder
            SQL.Append("Select * from ")
            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Where idListado='")
            SQL.Append(Replace(IdListado, "'", "''"))
            SQL.Append("' And Campo='")
            SQL.Append(Replace(Campo, "'", "''"))
            SQL.Append("' ")
            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Uses the same quoting and the same two-key WHERE clause as BuscarPar, so it deletes
        ''' exactly the rows BuscarPar would find.
        ''' </summary>
        Public Sub BorrarPar(ByVal IdListado As String, ByVal Campo As String)
            Dim SQL As New System.Text.StringBuilder
            SQL.Append("Delete  from ")
            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Where idListado='")
            SQL.Append(Replace(IdListado, "'", "''"))
            SQL.Append("' And Campo='")
            SQL.Append(Replace(Campo, "'", "''"))
            SQL.Append("' ")
            Me.EjecutarSQL(SQL.ToString)

        End Sub
#End Region
    End Class



End Namespace
