' Maps the ImageSubText table onto four properties whose getters turn DBNull into an empty string
' or zero instead of throwing. The table is opened through ConexConfSQL rather than the
' ConexionSQL used by the other table classes here. Seleccionar loads the rows for one fixed
' langID.
Imports System.Data.SqlClient
Imports ElreVo.BD

Namespace Tablas.Mobilus
    '''<summary>
    '''Sobre la tabla ImageSubText
    '''</summary>
    Public Class ImageSubText
        Inherits TablaBD_SQL

        ''' <summary>
        ''' Crea un nueva instancia de la tabla "ImageSubText" in la base de datos
        ''' </summary>
        Public Sub New()
            MyBase.New("ImageSubText", ConexConfSQL)
        End Sub

        '''<summary>
        ''' Propiedad Campo: TextID texto(8)
        ''' </summary>
        Public Property TextID() As String
            Get
                ' Campo is read twice, once for the DBNull check and once for the conversion.
                ' LangID, Text and LookUp use the same guard, so a null column reads as "" or 0
                ' and cannot be told apart from a stored empty string or zero.
                If Not IsDBNull(Campo("TextID")) Then
                    Return Convert.ToString(Campo("TextID"))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                Campo("TextID") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: LangID 
        ''' </summary>
        Public Property LangID() As Integer
            Get
                If Not IsDBNull(Campo("LangID")) Then
                    Return Convert.ToInt32(Campo("LangID"))
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                Campo("LangID") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Text texto(1024)
        ''' </summary>
        Public Property Text() As String
            Get
                If Not IsDBNull(Campo("Text")) Then
                    Return Convert.ToString(Campo("Text"))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                Campo("Text") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: LookUp texto(20)
        ''' </summary>
        Public Property LookUp() As String
            Get
                If Not IsDBNull(Campo("LookUp")) Then
                    Return Convert.ToString(Campo("LookUp"))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                Campo("LookUp") = Value
            End Set
        End Property

        ''' Sentencia origen que obtiene todos los campos de la tabla: ImageSubText
        Public Shared Function SQL_Listado() As String
            Dim SQL As String
            ' This is only a column list with no filter; Seleccionar does not use it and builds
            ' its own Select * instead.
            SQL = "Select ImageSubText.TextID," & _
                  "ImageSubText.LangID," & _
                  "ImageSubText.Text," & _
                  "ImageSubText.LookUp " & _
                  "From ImageSubText"
            Return SQL
        End Function
        Public Function Seleccionar() As Boolean
            Dim sb As New System.Text.StringBuilder
            sb.Append("Select * from ")
            sb.Append(Me.ObtenerNombreTabla)
            ' The language is fixed in the query text: every call returns only rows whose langID
            ' is 3, and no parameter lets a caller choose another value.
            sb.Append(" Where langID=3")
            Return Me.ConsultaSQL(sb.ToString)
        End Function
    End Class
End Namespace
