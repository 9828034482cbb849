Imports System.Data.SqlClient
Imports ElreVo.BD


Namespace Tablas
    '''<summary>
    '''Sobre la tabla Notas
    '''</summary>
    Public Class Notas
        Inherits TablaBD_SQL

        ''' <summary>
        ''' Crea un nueva instancia de la tabla "Notas" in la base de datos
        ''' </summary>
        Public Sub New()
            MyBase.New("Notas", ConexionSQL)
        End Sub

        '''<summary>
        ''' Propiedad Campo: CodigoNota entero(4)
        ''' </summary>
        Public Property CodigoNota() As Integer
            Get
                Return Convert.ToInt32(Campo("CodigoNota"))
            End Get
            Set(ByVal Value As Integer)
                Campo("CodigoNota") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Fecha fecha(19)
        ''' </summary>
        Public Property Fecha() As Date
            Get
                Return Convert.ToDateTime(Campo("Fecha"))
            End Get
            Set(ByVal Value As Date)
                Campo("Fecha") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: TextoNota texto(1024)
        ''' </summary>
        Public Property TextoNota() As String
            Get
                Return Convert.ToString(Campo("TextoNota"))
            End Get
            Set(ByVal Value As String)
                Campo("TextoNota") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: ColorFondo entero(4)
        ''' </summary>
        Public Property ColorFondo() As Integer
            Get
                Return Convert.ToInt32(Campo("ColorFondo"))
            End Get
            Set(ByVal Value As Integer)
                Campo("ColorFondo") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: ColorTexto entero(4)
        ''' </summary>
        Public Property ColorTexto() As Integer
            Get
                Return Convert.ToInt32(Campo("ColorTexto"))
            End Get
            Set(ByVal Value As Integer)
                Campo("ColorTexto") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Icono entero(4)
        ''' </summary>
        Public Property Icono() As Integer
            Get
                Return Convert.ToInt32(Campo("Icono"))
            End Get
            Set(ByVal Value As Integer)
                Campo("Icono") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: TipoDeNota entero(4)
        ''' </summary>
        Public Property TipoDeNota() As Enums.TipoDeNota
            Get
                ' CType does not check the number against Enums.TipoDeNota, so a stored value with
                ' no matching member still comes back as that number. A NULL column throws in
                ' Convert.ToInt32.
                Return CType(Convert.ToInt32(Campo("TipoDeNota")), Enums.TipoDeNota)
            End Get
            Set(ByVal Value As Enums.TipoDeNota)
                Campo("TipoDeNota") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Profesional_Creador texto(6)
        ''' </summary>
        Public Property Profesional_Creador() As String
            Get
                Return Convert.ToString(Campo("Profesional_Creador"))
            End Get
            Set(ByVal Value As String)
                Campo("Profesional_Creador") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Profesional_Para texto(6)
        ''' </summary>
        Public Property Profesional_Para() As String
            Get
                Return Convert.ToString(Campo("Profesional_Para"))
            End Get
            Set(ByVal Value As String)
                Campo("Profesional_Para") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Agenda_Codigo entero(4)
        ''' </summary>
        Public Property Agenda_Codigo() As Integer
            Get
                Return Convert.ToInt32(Campo("Agenda_Codigo"))
            End Get
            Set(ByVal Value As Integer)
                Campo("Agenda_Codigo") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Agenda_MostrarAviso boolean(4)
        ''' </summary>
        Public Property Agenda_MostrarAviso() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Agenda_MostrarAviso"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("Agenda_MostrarAviso") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: NotaLeida boolean(4)
        ''' </summary>
        Public Property NotaLeida() As Boolean
            Get
                Return Convert.ToBoolean(Campo("NotaLeida"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("NotaLeida") = Value
            End Set
        End Property



        ''' Sentencia origen que obtiene todos los campos de la tabla: Notas
        Public Shared Function SQL_Listado() As String
            Dim SQL As String
            ' Only five columns are selected; ColorTexto, TipoDeNota, the Profesional and Agenda
            ' fields and NotaLeida are not part of this statement.
            SQL = "Select Notas.CodigoNota," & _
                  "Notas.Fecha," & _
                  "Notas.TextoNota," & _
                  "Notas.ColorFondo," & _
                  "Notas.Icono " & _
                  "From Notas"
            Return SQL
        End Function
        ''' Obtiene un objeto Notas que contiene los datos de un registro de la tabla. 
        Public Function ObtenerRegistro() As Registros.Nota
            ' obj is filled without New, which works only while Registros.Nota is a structure; the
            ' caller gets a copy.
            Dim obj As Registros.Nota
            obj.CodigoNota = Me.CodigoNota
            obj.Fecha = Me.Fecha
            obj.TextoNota = Me.TextoNota
            obj.ColorFondo = Me.ColorFondo
            obj.ColorTexto = Me.ColorTexto
            obj.Icono = Me.Icono
            ' The record keeps the note type as its integer value, not as the enum.
            obj.TipoDeNota = CInt(Me.TipoDeNota)
            obj.Profesional_Creador = Me.Profesional_Creador
            obj.Profesional_Para = Me.Profesional_Para
            obj.Agenda_Codigo = Me.Agenda_Codigo
            obj.Agenda_MostrarAviso = Me.Agenda_MostrarAviso
            obj.NotaLeida = Me.NotaLeida
            Return obj
        End Function

        ' Carga en la clase las notas comprendidas entre dos fechas.
        Public Function SeleccionarNotas(ByVal Desde As Date, ByVal Hasta As Date) As Boolean
            Dim sb As New System.Text.StringBuilder
            ' The table name is written literally here instead of coming from ObtenerNombreTabla,
            ' so it does not follow the name passed to the constructor.
            sb.Append("Select * from NOTAS Where Fecha >= ")
            ' The backslashes escape the quotes, so each date goes out as a quoted 'yyyyMMdd'
            ' literal, a form SQL Server reads the same under any language or DATEFORMAT setting.
            ' Only the day is sent: the range runs from midnight of Desde up to, but not including,
            ' midnight of the day after Hasta, so notes at any time on the Hasta day are kept.
            sb.Append(Desde.ToString("\'yyyyMMdd\'"))
            sb.Append(" AND Fecha < ")
            sb.Append(Hasta.Date.AddDays(1).ToString("\'yyyyMMdd\'"))
            Return Me.ConsultaSQL(sb.ToString)
        End Function

        ''' <summary>
        ''' Same date range as SeleccionarNotas, narrowed to notes flagged for an agenda reminder.
        ''' </summary>
        Public Function SeleccionarNotasAviso(ByVal Desde As Date, ByVal Hasta As Date) As Boolean
            Dim sb As New System.Text.StringBuilder
            ' Only CodigoNota is returned, so it is the only field that carries a value after this
            ' query.
            sb.Append("Select CodigoNota from NOTAS Where Fecha >= ")
            sb.Append(Desde.ToString("\'yyyyMMdd\'"))
            sb.Append(" AND Fecha < ")
            sb.Append(Hasta.Date.AddDays(1).ToString("\'yyyyMMdd\'"))
            ' Agenda_MostrarAviso is compared with 1, the stored form of True.
            sb.Append(" And Agenda_MostrarAviso=1 ")
            Return Me.ConsultaSQL(sb.ToString)
        End Function
    End Class
End Namespace
