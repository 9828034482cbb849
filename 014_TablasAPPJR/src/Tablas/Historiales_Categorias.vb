Imports System.Data.SqlClient
Imports ElreVo.BD


Namespace Tablas
    '''<summary>
    '''Sobre la tabla Historiales_Categorias
    '''</summary>
    Public Class Historiales_Categorias
        Inherits TablaBD_SQL

        ''' <summary>
        ''' Crea un nueva instancia de la tabla "Historiales_Categorias" in la base de datos
        ''' </summary>
        Public Sub New()
            MyBase.New("Historiales_Categorias", ConexionSQL)
        End Sub

        '''<summary>
        ''' Propiedad Campo: CodCategoria entero(4)
        ''' </summary>
        Public Property CodCategoria() As Integer
            Get
                Return Convert.ToInt32(Campo("CodCategoria"))
            End Get
            Set(ByVal Value As Integer)
                Campo("CodCategoria") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Descripcion texto(50)
        ''' </summary>
        Public Property Descripcion() As String
            Get
                Return Convert.ToString(Campo("Descripcion"))
            End Get
            Set(ByVal Value As String)
                Campo("Descripcion") = Value
            End Set
        End Property


        ''' Sentencia origen que obtiene todos los campos de la tabla: Historiales_Categorias
        Public Shared Function SQL_Listado() As String
            Dim SQL As String
            SQL = "Select Historiales_Categorias.CodCategoria," & _
                  "Historiales_Categorias.Descripcion " & _
                  "From Historiales_Categorias"
            Return SQL
        End Function
        ''' Obtiene un objeto Historiales_Categoria que contiene los datos de un registro 
        Public Function ObtenerRegistro() As Registros.Historiales_Categoria
            Dim obj As Registros.Historiales_Categoria
            ' obj is filled without New, which works only while Registros.Historiales_Categoria is
            ' a structure; the caller receives a copy that does not follow later changes to the
            ' table.
            obj.CodCategoria = Me.CodCategoria
            obj.Descripcion = Me.Descripcion
            Return obj
        End Function

        ''' Carga en la clase todos los datos de la tabla.
        Public Function Seleccionar() As Boolean
            Dim sb As New System.Text.StringBuilder
            sb.Append("Select * from ")
            sb.Append(Me.ObtenerNombreTabla)
            sb.Append(" Where ")
            sb.Append(Me.ObtenerClavePrimaria)
            ' Every row whose primary key is above -1 is loaded, so 0 and positive codes appear
            ' and negative codes are left out. The key is compared as a number, so
            ' ObtenerClavePrimaria must name a numeric column.
            sb.Append(">-1 ")
            Return Me.ConsultaSQL(sb.ToString)
        End Function

    End Class
End Namespace
