' Wraps the Historiales_Autorizaciones table. Typed properties read and write the current row
' through the base class's Campo, and three query methods select either rows or an aggregate for
' one CodHistorial. Each query method builds its SQL from the table name given by
' ObtenerNombreTabla and the history code with single quotes doubled, then runs it with
' ConsultaSQL; the two aggregate methods then read column 0 of that result. NombreArchivoImagen
' derives a file name from CodHistorial and Linea of the current row.
Imports System.Data.SqlClient
Imports ElreVo.BD


Namespace Tablas
    '''<summary>
    '''Sobre la tabla Historiales_Autorizaciones
    '''</summary>
    Public Class Historiales_Autorizaciones
        Inherits TablaBD_SQL

        ''' <summary>
        ''' Crea un nueva instancia de la tabla "Historiales_Autorizaciones" in la base de datos
        ''' </summary>
        Public Sub New()
            MyBase.New("Historiales_Autorizaciones", ConexionSQL)
        End Sub

        '''<summary>
        ''' Propiedad Campo: CodHistorial texto(15)
        ''' </summary>
        Public Property CodHistorial() As String
            Get
                Return Convert.ToString(Campo("CodHistorial"))
            End Get
            Set(ByVal Value As String)
                Campo("CodHistorial") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Linea entero(4)
        ''' </summary>
        Public Property Linea() As Integer
            Get
                Return Convert.ToInt32(Campo("Linea"))
            End Get
            Set(ByVal Value As Integer)
                Campo("Linea") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Fecha fecha(19)
        ''' </summary>
        Public Property Fecha() As Date
            Get
                ' Convert.ToDateTime throws InvalidCastException when Fecha is DBNull, as do the
                ' Integer and Boolean getters here. The string getters instead read DBNull as an
                ' empty string.
                Return Convert.ToDateTime(Campo("Fecha"))
            End Get
            Set(ByVal Value As Date)
                Campo("Fecha") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Descripcion texto(100)
        ''' </summary>
        Public Property Descripcion() As String
            Get
                Return Convert.ToString(Campo("Descripcion"))
            End Get
            Set(ByVal Value As String)
                Campo("Descripcion") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: NumeroSesiones entero(4)
        ''' </summary>
        Public Property NumeroSesiones() As Integer
            Get
                Return Convert.ToInt32(Campo("NumeroSesiones"))
            End Get
            Set(ByVal Value As Integer)
                Campo("NumeroSesiones") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Referencia texto(100)
        ''' </summary>
        Public Property Referencia() As String
            Get
                Return Convert.ToString(Campo("Referencia"))
            End Get
            Set(ByVal Value As String)
                Campo("Referencia") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: NumeroAutorizacion texto(20)
        ''' </summary>
        Public Property NumeroAutorizacion() As String
            Get
                Return Convert.ToString(Campo("NumeroAutorizacion"))
            End Get
            Set(ByVal Value As String)
                Campo("NumeroAutorizacion") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: HayImagen boolean(4)
        ''' </summary>
        Public Property HayImagen() As Boolean
            Get
                Return Convert.ToBoolean(Campo("HayImagen"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("HayImagen") = Value
            End Set
        End Property

        ''' Sentencia origen que obtiene todos los campos de la tabla: Historiales_Autorizaciones
        Public Shared Function SQL_Listado() As String
            Dim SQL As String
            SQL = "Select Historiales_Autorizaciones.CodHistorial," & _
                  "Historiales_Autorizaciones.Linea," & _
                  "Historiales_Autorizaciones.Fecha," & _
                  "Historiales_Autorizaciones.Descripcion," & _
                  "Historiales_Autorizaciones.NumeroSesiones," & _
                  "Historiales_Autorizaciones.Referencia," & _
                  "Historiales_Autorizaciones.NumeroAutorizacion," & _
                  "Historiales_Autorizaciones.HayImagen " & _
                  "From Historiales_Autorizaciones"
            Return SQL
        End Function

        ' Propiedad que retorna el nombre del archivo con el que se almacena en disco la imagen de la autorización
        ' El nombre devuelto tiene el formato Autorizacion_IFS_X_ codHistorial _ Linea
        Public ReadOnly Property NombreArchivoImagen() As String
            Get
                ' Example: CodHistorial "H12" and Linea 3 give "Autorizacion_IFS_X_H12_3". No
                ' extension is added, and because both parts come from the current row, the name
                ' changes whenever the row does.
                Return "Autorizacion_IFS_X_" & Me.CodHistorial & "_" & Me.Linea.ToString
            End Get
        End Property

        Public Function NumeroAutorizaciones(ByVal Historial As String) As Integer
            Dim sb As New System.Text.StringBuilder
            ' Count(*) already yields 0 when no row matches, so the IsNull wrapper never changes
            ' the result here. The query always returns exactly one row, and Campo(0) reads that
            ' count.
            sb.Append("Select IsNull(Count(*),0) from ")
            sb.Append(Me.ObtenerNombreTabla)
            sb.Append(" Where CodHistorial='")
            ' Doubling each single quote keeps the code inside the string literal; an input such
            ' as A'1 becomes 'A''1' in the final SQL.
            sb.Append(Replace(Historial, "'", "''"))
            sb.Append("' ")
            ConsultaSQL(sb.ToString)

            Return Convert.ToInt32(Campo(0))
        End Function

        Public Function SeleccionarAutorizaciones(ByVal Historial As String) As Boolean
            Dim sb As New System.Text.StringBuilder
            sb.Append("Select * from ")
            sb.Append(Me.ObtenerNombreTabla)
            sb.Append(" Where CodHistorial='")
            sb.Append(Replace(Historial, "'", "''"))
            sb.Append("' ")
            ' Select * loads every column of the matching rows, so the typed properties above can
            ' be read from the result; the Boolean returned is whatever ConsultaSQL reports.
            Return Me.ConsultaSQL(sb.ToString)
        End Function

        Public Function TotalSesionesAutorizadas(ByVal Historial As String) As Integer
            Dim sb As New System.Text.StringBuilder
            ' Sum over no matching rows gives NULL, so IsNull turns it into 0; without it,
            ' Convert.ToInt32 below would throw on DBNull. Sum skips rows whose NumeroSesiones is
            ' NULL. Example: two rows with 10 and 5 sessions return 15.
            sb.Append("Select IsNull(Sum(NumeroSesiones),0) from ")
            sb.Append(Me.ObtenerNombreTabla)
            sb.Append(" Where CodHistorial='")
            sb.Append(Replace(Historial, "'", "''"))
            sb.Append("' ")
            ConsultaSQL(sb.ToString)

            Return Convert.ToInt32(Campo(0))
        End Function
    End Class
End Namespace
