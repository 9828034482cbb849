Imports System.Data.SqlClient
Imports ElreVo.BD


Namespace Tablas
    '''<summary>
    '''Sobre la tabla Historiales_ClasificacionesPacientes
    '''</summary>
    Public Class Historiales_ClasificacionesPacientes
        Inherits TablaBD_SQL

        ''' <summary>
        ''' Crea un nueva instancia de la tabla "Historiales_ClasificacionesPacientes" in la base de datos
        ''' </summary>
        Public Sub New()
            MyBase.New("Historiales_ClasificacionesPacientes", ConexionSQL)
        End Sub

        '''<summary>
        ''' Propiedad Campo: CodClasificacion entero(4)
        ''' </summary>
        Public Property CodClasificacion() As Integer
            Get
                Return Convert.ToInt32(Campo("CodClasificacion"))
            End Get
            Set(ByVal Value As Integer)
                Campo("CodClasificacion") = Value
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


        ''' Sentencia origen que obtiene todos los campos de la tabla: Historiales_ClasificacionesPacientes
        Public Shared Function SQL_Listado() As String
            Dim SQL As String
            SQL = "Select Historiales_ClasificacionesPacientes.CodClasificacion," & _
                  "Historiales_ClasificacionesPacientes.Descripcion " & _
                  "From Historiales_ClasificacionesPacientes"
            Return SQL
        End Function
        ''' Obtiene un objeto Historiales_ClasificacionPaciente que contiene los datos de un registro 
        Public Function ObtenerRegistro() As Registros.Historiales_ClasificacionPaciente
            Dim obj As Registros.Historiales_ClasificacionPaciente
            ' No New is used on obj, so this depends on
            ' Registros.Historiales_ClasificacionPaciente being a structure; the returned value is
            ' a copy of the current row only.
            obj.CodClasificacion = Me.CodClasificacion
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
            ' The ">-1" filter keeps keys of 0 and up and skips negative ones; for example, a row
            ' whose key is -1 is never loaded. The comparison needs a numeric primary key column.
            sb.Append(">-1 ")
            Return Me.ConsultaSQL(sb.ToString)
        End Function

    End Class
End Namespace
