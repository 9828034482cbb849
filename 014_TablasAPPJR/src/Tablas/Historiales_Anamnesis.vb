Imports System.Data.SqlClient
Imports ElreVo.BD


Namespace Tablas
    '''<summary>
    '''Sobre la tabla Historiales_Anamnesis
    '''</summary>
    Public Class Historiales_Anamnesis
        Inherits TablaBD_SQL

        ''' <summary>
        ''' Crea un nueva instancia de la tabla "Historiales_Anamnesis" in la base de datos
        ''' </summary>
        Public Sub New()
            MyBase.New("Historiales_Anamnesis", ConexionSQL)
        End Sub

        '''<summary>
        ''' Propiedad Campo: codHistorial texto(12)
        ''' </summary>
        Public Property codHistorial() As String
            Get
                Return Convert.ToString(Campo("codHistorial"))
            End Get
            Set(ByVal Value As String)
                Campo("codHistorial") = Value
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
        ''' Propiedad Campo: TextoPregunta texto(50)
        ''' </summary>
        Public Property TextoPregunta() As String
            Get
                Return Convert.ToString(Campo("TextoPregunta"))
            End Get
            Set(ByVal Value As String)
                Campo("TextoPregunta") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Altura entero(4)
        ''' </summary>
        Public Property Altura() As Integer
            Get
                Return Convert.ToInt32(Campo("Altura"))
            End Get
            Set(ByVal Value As Integer)
                Campo("Altura") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Anotaciones texto(150)
        ''' </summary>
        Public Property Anotaciones() As String
            Get
                Return Convert.ToString(Campo("Anotaciones"))
            End Get
            Set(ByVal Value As String)
                Campo("Anotaciones") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Orden entero(4)
        ''' </summary>
        Public Property Orden() As Integer
            Get
                Return Convert.ToInt32(Campo("Orden"))
            End Get
            Set(ByVal Value As Integer)
                Campo("Orden") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Respuesta texto(1)
        ''' </summary>
        Public Property Respuesta() As String
            Get
                Return Convert.ToString(Campo("Respuesta"))
            End Get
            Set(ByVal Value As String)
                Campo("Respuesta") = Value
            End Set
        End Property

        ''' Sentencia origen que obtiene todos los campos de la tabla: Historiales_Anamnesis
        Public Shared Function SQL_Listado() As String
            Dim SQL As String
            ' Respuesta is among the selected columns, so rows read through this statement
            ' carry their answer.
            SQL = "Select Historiales_Anamnesis.codHistorial," & _
                  "Historiales_Anamnesis.Linea," & _
                  "Historiales_Anamnesis.TextoPregunta," & _
                  "Historiales_Anamnesis.Altura," & _
                  "Historiales_Anamnesis.Anotaciones," & _
                  "Historiales_Anamnesis.Orden," & _
                  "Historiales_Anamnesis.Respuesta " & _
                  "From Historiales_Anamnesis"
            Return SQL
        End Function
        ''' <summary>
        ''' Copies the questions of template CodAnamnesis into record CodHistorial, one row per
        ''' question, each with an empty answer.
        ''' </summary>
        Public Sub CrearNueva(ByVal CodAnamnesis As Integer, ByVal CodHistorial As String)
            Dim T As New AnamnesisPersonalizadas_Pregunas
            ' An empty template leaves the loop unrun, and GuardarNuevos is then called with
            ' nothing added.
            T.Buscar("CodAnamnesis", CodAnamnesis, "Orden")
            Do While Not T.EOF
                ' NuevoRegistro comes before the setters so each question is written into a row of
                ' its own.
                NuevoRegistro()
                Me.codHistorial = CodHistorial
                ' Linea and Orden are copied from the template, not renumbered. Existing rows for
                ' CodHistorial are not checked, so a second call for the same record adds the same
                ' Linea values again.
                Me.Linea = T.Linea
                Me.TextoPregunta = T.TextoPregunta
                Me.Altura = T.Altura
                Me.Anotaciones = T.Anotaciones
                Me.Orden = T.Orden
                ' Respuesta is set to "" rather than left unset, giving every new row a non-NULL
                ' answer.
                Me.Respuesta = ""
                AñadirRegistro()
                T.MoverSiguiente()
            Loop
            ' Saving happens once, after all questions have been added.
            GuardarNuevos()
        End Sub

    End Class
End Namespace
