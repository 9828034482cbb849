' Maps the ConfImpresionFac table, where each row holds the print settings of one item identified
' by Seccion and Clave. Those settings are two points, a size, the data name and title, font,
' color, alignment, format, and flags for showing the item and breaking the line. Properties
' convert between stored columns and System.Drawing types, with fallbacks when font, color or
' alignment is null. ObtenerLinea loads one item and SeleccionarSeccionBD loads a whole section
' from the database. SeleccionarSeccion narrows to visible items through the inherited CreaVista,
' and ObtenerRegistro copies the current row into a Registros.ConfImpresionFac.
Namespace Tablas
Public Class ConfImpresionFac
    Inherits ElreVo.BD.TablaBD_SQL

    ''' <summary>
    ''' One FontConverter per instance serves both Fuente accessors, so a font is saved in the
    ''' converter's text form and parsed back by the same converter.
    ''' </summary>
    Dim FC As System.Drawing.FontConverter

    Public Sub New()
        MyBase.New("ConfImpresionFac", ElreVo.BD.FuncionesBD.ConexionSQL)
        FC = New System.Drawing.FontConverter()
    End Sub

    Public Property Seccion() As String
        Get
            Return Convert.ToString(Campo("Seccion"))
        End Get
        Set(ByVal Value As String)
            Campo("Seccion") = Value
        End Set
    End Property
    Public Property Clave() As String
        Get
            Return Convert.ToString(Campo("Clave"))
        End Get
        Set(ByVal Value As String)
            Campo("Clave") = Value
        End Set
    End Property
    Public Property Archivo() As String
        Get
            If Not Convert.IsDBNull(Campo("Archivo")) Then
                Return Convert.ToString(Campo("Archivo"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("Archivo") = Value
        End Set
    End Property
    Public Property PosX1() As Integer
        Get
            Return Convert.ToInt32(Campo("PosX1"))
        End Get
        Set(ByVal Value As Integer)
            Campo("PosX1") = Value
        End Set
    End Property
    Public Property PosY1() As Integer
        Get
            Return Convert.ToInt32(Campo("PosY1"))
        End Get
        Set(ByVal Value As Integer)
            Campo("PosY1") = Value
        End Set
    End Property

    Public Property PosX2() As Integer
        Get
            Return Convert.ToInt32(Campo("PosX2"))
        End Get
        Set(ByVal Value As Integer)
            Campo("PosX2") = Value
        End Set
    End Property
    Public Property PosY2() As Integer
        Get
            Return Convert.ToInt32(Campo("PosY2"))
        End Get
        Set(ByVal Value As Integer)
            Campo("PosY2") = Value
        End Set
    End Property

    Public Property Ancho() As Integer
        Get
            Return Convert.ToInt32(Campo("Ancho"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Ancho") = Value
        End Set
    End Property

    Public Property Alto() As Integer
        Get
            Return Convert.ToInt32(Campo("Alto"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Alto") = Value
        End Set
    End Property
    Public Property DatoNombre() As String
        Get
            Return Convert.ToString(Campo("DatoNombre"))
        End Get
        Set(ByVal Value As String)
            Campo("DatoNombre") = Value
        End Set
    End Property
    Public Property DatoTitulo() As String
        Get
            Return Convert.ToString(Campo("DatoTitulo"))
        End Get
        Set(ByVal Value As String)
            Campo("DatoTitulo") = Value
        End Set
    End Property
    ''' <summary>
    ''' A null column yields a new 9-point regular MS Sans Serif font instead of Nothing, and each
    ''' read builds a new Font object.
    ''' </summary>
    Public Property Fuente() As System.Drawing.Font
        Get
            If Not Convert.IsDBNull(Campo("Fuente")) Then
                Return CType(FC.ConvertFromString(Convert.ToString(Campo("Fuente"))), System.Drawing.Font)
            Else
                Return New System.Drawing.Font("MS Sans Serif", 9, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
            End If
        End Get
        Set(ByVal Value As System.Drawing.Font)
            Campo("Fuente") = FC.ConvertToString(Value)
        End Set
    End Property
    ''' <summary>
    ''' Stored as the signed 32-bit ARGB value, so opaque red is -65536. A null column reads as
    ''' black.
    ''' </summary>
    Public Property Color() As System.Drawing.Color
        Get
            If Not Convert.IsDBNull(Campo("Color")) Then
                Return System.Drawing.Color.FromArgb(Convert.ToInt32(Campo("Color")))
            Else
                Return System.Drawing.Color.Black
            End If
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Campo("Color") = Value.ToArgb
        End Set
    End Property
    ''' <summary>
    ''' Stored as a byte holding the enum value: Near 0, Center 1, Far 2. A null column reads as
    ''' Near.
    ''' </summary>
    Public Property Alineacion() As System.Drawing.StringAlignment
        Get
            If Not Convert.IsDBNull(Campo("Alineacion")) Then
                Dim Temp As Byte = Convert.ToByte(Campo("Alineacion"))
                Return CType(Temp, System.Drawing.StringAlignment)
            Else
                Return System.Drawing.StringAlignment.Near
            End If
        End Get
        Set(ByVal Value As System.Drawing.StringAlignment)
            Campo("Alineacion") = CByte(Value)
        End Set
    End Property
    Public Property Formato() As String
        Get
            Return Convert.ToString(Campo("Formato"))
        End Get
        Set(ByVal Value As String)
            Campo("Formato") = Value
        End Set
    End Property
    Public Property Mostrar() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Mostrar"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Mostrar") = Value
        End Set
    End Property
    Public Property SaltoLinea() As Boolean
        Get
            Return Convert.ToBoolean(Campo("SaltoLinea"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("SaltoLinea") = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the SELECT text without running it. There is no where clause, so it lists every row.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select ConfImpresionFac.Seccion,ConfImpresionFac.Clave,ConfImpresionFac.Archivo,ConfImpresionFac.PosX1,ConfImpresionFac.PosY1,ConfImpresionFac.PosX2,"
        SQL &= "ConfImpresionFac.PosY2,ConfImpresionFac.Ancho,ConfImpresionFac.Alto,ConfImpresionFac.DatoNombre,ConfImpresionFac.DatoTitulo,ConfImpresionFac.Fuente,"
        SQL &= "ConfImpresionFac.Color,ConfImpresionFac.Alineacion,ConfImpresionFac.Formato,ConfImpresionFac.Mostrar,ConfImpresionFac.SaltoLinea From ConfImpresionFac"
        Return SQL
    End Function

    ''' <summary>
    ''' Fills the function's implicit return variable from the current row. Fuente, Color and
    ''' Alineacion go through their getters, so null columns arrive as the fallback values.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.ConfImpresionFac
        With ObtenerRegistro
            .Seccion = Me.Seccion
            .Clave = Me.Clave
            .Archivo = Me.Archivo
            .PosX1 = Me.PosX1
            .PosY1 = Me.PosY1
            .PosX2 = Me.PosX2
            .PosY2 = Me.PosY2
            .Ancho = Me.Ancho
            .Alto = Me.Alto
            .DatoNombre = Me.DatoNombre
            .DatoTitulo = Me.DatoTitulo
            .Fuente = Me.Fuente
            .Color = Me.Color
            .Alineacion = Me.Alineacion
            .Formato = Me.Formato
            .Mostrar = Me.Mostrar
            .SaltoLinea = Me.SaltoLinea
        End With
    End Function
    ''' <summary>
    ''' Queries for the row matching both keys and returns ConsultaSQL's result. Single quotes in
    ''' either key are doubled, so a Seccion of A'B is sent as 'A''B'.
    ''' </summary>
    Public Function ObtenerLinea(ByVal Seccion As String, ByVal Clave As String) As Boolean
        Dim Sql As System.Text.StringBuilder
        Sql = New System.Text.StringBuilder
        Sql.Append("Select * from ")
        Sql.Append(ObtenerNombreTabla)
        Sql.Append(" Where Seccion='")
        Sql.Append(Replace(Seccion, "'", "''"))
        Sql.Append("' and Clave='")
        Sql.Append(Replace(Clave, "'", "''"))
        Sql.Append("' ")
        ObtenerLinea = ConsultaSQL(Sql.ToString)
    End Function
    ''' <summary>
    ''' Passes a filter expression to CreaVista instead of a SQL query, keeping the section's rows
    ''' whose Mostrar is true. The second argument is empty.
    ''' </summary>
    Public Function SeleccionarSeccion(ByVal Seccion As String) As Boolean
        SeleccionarSeccion = CreaVista("Seccion='" & Replace(Seccion, "'", "''") & "' And Mostrar=True", "")
    End Function
    ''' <summary>
    ''' Queries every row of the section from the database, hidden ones included, ordered by Clave.
    ''' </summary>
    Public Function SeleccionarSeccionBD(ByVal Seccion As String) As Boolean
        Dim Sql As System.Text.StringBuilder
        Sql = New System.Text.StringBuilder
        Sql.Append("Select *  from ")
        Sql.Append(ObtenerNombreTabla)
        Sql.Append(" Where Seccion='")
        Sql.Append(Replace(Seccion, "'", "''"))
        Sql.Append("' order by clave")
        SeleccionarSeccionBD = ConsultaSQL(Sql.ToString)
    End Function
End Class
End Namespace
