Imports System.Data.SqlClient
Imports ElreVo.BD

Namespace Tablas.Mobilus
    '''<summary>
    '''Sobre la tabla images
    '''</summary>
    Public Class images
        Inherits TablaBD_SQL

        ''' <summary>
        ''' Crea un nueva instancia de la tabla "images" in la base de datos
        ''' </summary>
        Public Sub New()
            ' Bound to ConexConfSQL, unlike the patient-record tables, which use ConexionSQL.
            MyBase.New("images", ConexConfSQL)
        End Sub

        '''<summary>
        ''' Propiedad Campo: imgID texto(17)
        ''' </summary>
        Public Property imgID() As String
            Get
                Return Convert.ToString(Campo("imgID"))
            End Get
            Set(ByVal Value As String)
                Campo("imgID") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: imgBMP texto(16777214)
        ''' </summary>
        Public Property imgBMP() As String
            Get
                ' A NULL image comes back as "", so callers cannot tell a missing image from an
                ' empty one.
                If Not IsDBNull(Campo("imgBMP")) Then
                    Return Convert.ToString(Campo("imgBMP"))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                Campo("imgBMP") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: imgJPG texto(16777214)
        ''' </summary>
        Public Property imgJPG() As String
            Get
                ' Same NULL handling as imgBMP.
                If Not IsDBNull(Campo("imgJPG")) Then
                    Return Convert.ToString(Campo("imgJPG"))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                Campo("imgJPG") = Value
            End Set
        End Property

        ''' Sentencia origen que obtiene todos los campos de la tabla: images
        Public Shared Function SQL_Listado() As String
            Dim SQL As String
            SQL = "Select images.imgID," & _
                  "images.imgBMP," & _
                  "images.imgJPG " & _
                  "From images"
            Return SQL
        End Function
        ' Carga todos los datos de la fila.
        Public Function Seleccionar(ByVal ID As String) As Boolean
            Dim sb As New System.Text.StringBuilder
            sb.Append("Select * from ")
            sb.Append(Me.ObtenerNombreTabla)
            sb.Append(" Where imgID='")
            ' ID is already a String, so ToString changes nothing; doubling single quotes keeps
            ' the value inside the literal, e.g. a'b is sent as 'a''b'.
            sb.Append(Replace(ID.ToString, "'", "''"))
            sb.Append("'")
            Return Me.ConsultaSQL(sb.ToString)
        End Function

    End Class
End Namespace
