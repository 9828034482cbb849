' Defines two table classes. Profesionales maps each professional's personal, contact and
' bank-account columns. Profesionales_Agendas maps link rows that assign a professional, by
' CodProfesional, to an agenda, by the integer CodAgenda, together with how that professional is
' displayed there. Both read and write the selected row through the inherited Campo indexer, and
' they run SQL through ConsultaSQL or EjecutarSQL. Profesionales.ProfesionalesAgenda reaches
' professionals through a subquery on the link table, while the link class selects, adds or
' deletes single pairs. Nullable display columns fall back to defaults when read, so a link row
' stored with only its two codes still gives usable colours, order and visibility.
Imports System.Drawing
Imports ElreVo.BD.FuncionesSMS
Namespace Tablas
    ''' <summary>
    ''' Table class for professionals. It carries a soft-delete flag, Eliminado, that the listing
    ''' SQL filters on.
    ''' </summary>
    Public Class Profesionales
        Inherits ElreVo.BD.TablaBD_SQL

        Sub New()
            ' Binds this instance to the Profesionales table over the shared
            ' FuncionesBD.ConexionSQL connection.
            MyBase.New("Profesionales", ElreVo.BD.FuncionesBD.ConexionSQL)
        End Sub

        'Campos de la tabla Profesionales
        Public Property CodProfesional() As String
            Get
                Return CStr(Campo("CodProfesional"))
            End Get
            Set(ByVal Value As String)
                Campo("CodProfesional") = Value
            End Set
        End Property

        Public Property Nombre() As String
            Get
                Return CStr(Campo("Nombre"))
            End Get
            Set(ByVal Value As String)
                Campo("Nombre") = Value
            End Set
        End Property

        Public Property Apellidos() As String
            Get
                Return CStr(Campo("Apellidos"))
            End Get
            Set(ByVal Value As String)
                Campo("Apellidos") = Value
            End Set
        End Property

        Public Property DNI() As String
            Get
                Return CStr(Campo("DNI"))
            End Get
            Set(ByVal Value As String)
                Campo("DNI") = Value
            End Set
        End Property

        Public Property SEXO() As String
            Get
                Return CStr(Campo("SEXO"))
            End Get
            Set(ByVal Value As String)
                Campo("SEXO") = Value
            End Set
        End Property

        Public Property FechaNacimiento() As DateTime
            Get
                ' The stored value is converted with CDate, so the column must hold something
                ' CDate can turn into a DateTime.
                Return CDate(Campo("FechaNacimiento"))
            End Get
            Set(ByVal Value As DateTime)
                Campo("FechaNacimiento") = Value
            End Set
        End Property

        Public Property Direccion() As String
            Get
                Return CStr(Campo("Direccion"))
            End Get
            Set(ByVal Value As String)
                Campo("Direccion") = Value
            End Set
        End Property

        Public Property Poblacion() As String
            Get
                Return CStr(Campo("Poblacion"))
            End Get
            Set(ByVal Value As String)
                Campo("Poblacion") = Value
            End Set
        End Property

        Public Property Provincia() As String
            Get
                Return CStr(Campo("Provincia"))
            End Get
            Set(ByVal Value As String)
                Campo("Provincia") = Value
            End Set
        End Property

        Public Property Pais() As String
            Get
                Return CStr(Campo("Pais"))
            End Get
            Set(ByVal Value As String)
                Campo("Pais") = Value
            End Set
        End Property

        Public Property CodigoPostal() As String
            Get
                Return CStr(Campo("CodigoPostal"))
            End Get
            Set(ByVal Value As String)
                Campo("CodigoPostal") = Value
            End Set
        End Property

        Public Property TelefonoFijo() As String
            Get
                Return CStr(Campo("TelefonoFijo"))
            End Get
            Set(ByVal Value As String)
                Campo("TelefonoFijo") = Value
            End Set
        End Property

        Public Property TelefonoMovil() As String
            Get
                Return CStr(Campo("TelefonoMovil"))
            End Get
            Set(ByVal Value As String)
                Campo("TelefonoMovil") = Value
            End Set
        End Property

        Public Property NumeroColegiado() As String
            Get
                Return CStr(Campo("NumeroColegiado"))
            End Get
            Set(ByVal Value As String)
                Campo("NumeroColegiado") = Value
            End Set
        End Property

        Public Property EMail() As String
            Get
                Return CStr(Campo("EMail"))
            End Get
            Set(ByVal Value As String)
                Campo("EMail") = Value
            End Set
        End Property

        Public Property Observaciones() As String
            Get
                Return CStr(Campo("Observaciones"))
            End Get
            Set(ByVal Value As String)
                Campo("Observaciones") = Value
            End Set
        End Property

        Public Property EntidadNombre() As String
            Get
                Return CStr(Campo("EntidadNombre"))
            End Get
            Set(ByVal Value As String)
                Campo("EntidadNombre") = Value
            End Set
        End Property

        Public Property EntidadDireccion() As String
            Get
                Return CStr(Campo("EntidadDireccion"))
            End Get
            Set(ByVal Value As String)
                Campo("EntidadDireccion") = Value
            End Set
        End Property

        Public Property NumEntidad() As String
            Get
                Return CStr(Campo("NumEntidad"))
            End Get
            Set(ByVal Value As String)
                Campo("NumEntidad") = Value
            End Set
        End Property

        Public Property NumOficina() As String
            Get
                Return CStr(Campo("NumOficina"))
            End Get
            Set(ByVal Value As String)
                Campo("NumOficina") = Value
            End Set
        End Property

        Public Property NumDC() As String
            Get
                Return CStr(Campo("NumDC"))
            End Get
            Set(ByVal Value As String)
                Campo("NumDC") = Value
            End Set
        End Property

        Public Property NumCuenta() As String
            Get
                Return CStr(Campo("NumCuenta"))
            End Get
            Set(ByVal Value As String)
                Campo("NumCuenta") = Value
            End Set
        End Property

        Public Property Eliminado() As Boolean
            Get
                ' A NULL Eliminado reads as False, so a professional never flagged as deleted
                ' counts as active.
                If Not Campo("Eliminado") Is DBNull.Value Then
                    Return CBool(Campo("Eliminado"))
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                Campo("Eliminado") = Value
            End Set
        End Property

        Public ReadOnly Property EliminadoIsNull() As Boolean
            Get
                ' Lets callers tell a NULL Eliminado apart from an explicit False, which the
                ' Eliminado getter reports the same way.
                Return Campo("Eliminado") Is DBNull.Value
            End Get
        End Property




        'SELECT
        Public Shared Function SQL_Listado() As String
            ' Selects only the identity, sex, birth-date and phone columns needed for a listing,
            ' not the address or bank fields.
            SQL_Listado = "Select Profesionales.CodProfesional,Profesionales.Nombre,Profesionales.Apellidos,"
            SQL_Listado &= "Profesionales.DNI,Profesionales.SEXO,Profesionales.FechaNacimiento,"
            ' Eliminado=0 hides professionals flagged as deleted. Under SQL comparison rules a
            ' NULL Eliminado also fails =0, so those rows are left out even though the Eliminado
            ' property reads them as False. The clause ends in a space so that conditions can be
            ' appended with And.
            SQL_Listado &= "Profesionales.TelefonoFijo,Profesionales.TelefonoMovil from Profesionales Where Eliminado=0 "
            Return SQL_Listado
        End Function

        ''' <summary>
        ''' Traced example: Campo "Nombre", Texto "ana" and BuscarLike False give the base listing
        ''' followed by " And Nombre='ana' ". With BuscarLike True the tail becomes " Like '%ana%'
        ''' ".
        ''' </summary>
        Public Shared Function SQL_Listado(ByVal Campo As String, ByVal Texto As String, ByVal BuscarLike As Boolean) As String
            Dim str As New System.Text.StringBuilder()

            str.Append(SQL_Listado())

            ' An empty Campo returns the plain listing. Campo is written into the SQL as given, so
            ' it must be a column of Profesionales. Texto has its single quotes doubled to stay
            ' inside the literal.
            If Campo.Length > 0 Then
                str.Append(" And ")
                str.Append(Campo)
                If BuscarLike Then
                    str.Append(" Like '%")
                    str.Append(Replace(Texto, "'", "''"))
                    str.Append("%' ")
                Else
                    str.Append("='")
                    str.Append(Replace(Texto, "'", "''"))
                    str.Append("' ")
                End If
            End If

            Return str.ToString
        End Function

        ''' <summary>
        ''' Copies the current row into a detached Profesional through the properties above, so the
        ''' CStr and CDate conversions apply to each column.
        ''' </summary>
        Public Function ObtenerRegistro() As TablasAPP.JR.Registros.Profesional
            Dim Registro As New TablasAPP.JR.Registros.Profesional
            Registro.CodProfesional = CodProfesional
            Registro.Nombre = Nombre
            Registro.Apellidos = Apellidos
            Registro.DNI = DNI
            Registro.SEXO = SEXO
            Registro.FechaNacimiento = FechaNacimiento
            Registro.Direccion = Direccion
            Registro.Poblacion = Poblacion
            Registro.Provincia = Provincia
            Registro.Pais = Pais
            Registro.CodigoPostal = CodigoPostal
            Registro.TelefonoFijo = TelefonoFijo
            Registro.TelefonoMovil = TelefonoMovil
            Registro.NumeroColegiado = NumeroColegiado
            Registro.EMail = EMail
            Registro.Observaciones = Observaciones
            Registro.EntidadNombre = EntidadNombre
            Registro.EntidadDireccion = EntidadDireccion
            Registro.NumEntidad = NumEntidad
            Registro.NumOficina = NumOficina
            Registro.NumDC = NumDC
            Registro.NumCuenta = NumCuenta

            Return Registro
        End Function

        '********************************************************************************************************************
        'Obtiene todos los Profesionales de una Agenda
        '********************************************************************************************************************
        Public Function ProfesionalesAgenda(ByVal Agenda As Integer) As Boolean
            Dim str As New System.Text.StringBuilder

            str.Append("Select * from ")
            str.Append(Me.ObtenerNombreTabla)
            ' The subquery finds professionals through the Profesionales_Agendas link rows. Agenda
            ' is an Integer, so it is written unquoted, and Agenda 3 gives "...Where
            ' CodAgenda=3)". No Order by is applied. To get link rows sorted by Orden, use
            ' Profesionales_Agendas.ProfesionalesAgenda.
            str.Append(" Where CodProfesional in(Select CodProfesional from Profesionales_Agendas Where CodAgenda=")
            str.Append(Agenda.ToString)
            str.Append(")")

            Return MyBase.ConsultaSQL(str.ToString)
        End Function
    End Class

    ''' <summary>
    ''' Link table between professionals and agendas. It adds per-agenda display settings and
    ''' supports adding or removing a pair.
    ''' </summary>
    Public Class Profesionales_Agendas
        Inherits ElreVo.BD.TablaBD_SQL

        Sub New()
            ' Binds this instance to the Profesionales_Agendas table over the same shared
            ' connection.
            MyBase.New("Profesionales_Agendas", ElreVo.BD.FuncionesBD.ConexionSQL)
        End Sub

        'Campos de la tabla Profesionales_Agenda
        Public Property CodProfesional() As String
            Get
                Return CStr(Campo("CodProfesional"))
            End Get
            Set(ByVal Value As String)
                Campo("CodProfesional") = Value
            End Set
        End Property

        Public Property CodAgenda() As Integer
            Get
                ' CodAgenda is numeric, so the queries below append it unquoted, while
                ' CodProfesional is quoted as text.
                Return CInt(Campo("CodAgenda"))
            End Get
            Set(ByVal Value As Integer)
                Campo("CodAgenda") = Value
            End Set
        End Property

        Public Property ColorDeFondo() As Color
            Get
                If Not Campo("ColorDeFondo") Is DBNull.Value Then
                    ' The colour is stored as the Integer from Color.ToArgb, alpha included, and
                    ' restored with FromArgb. For example, opaque red is stored as -65536. A NULL
                    ' column gives LightYellow.
                    Return Color.FromArgb(CInt(Campo("ColorDeFondo")))
                Else
                    Return Color.LightYellow
                End If
            End Get
            Set(ByVal Value As Color)
                ' FromArgb on read gives an unnamed colour, so a value stored as Color.Red comes
                ' back with the same ARGB but does not compare equal to Color.Red with Equals.
                ' Compare ToArgb values instead.
                Campo("ColorDeFondo") = Value.ToArgb
            End Set
        End Property

        Public Property ColorDeTexto() As Color
            Get
                If Not Campo("ColorDeTexto") Is DBNull.Value Then
                    Return Color.FromArgb(CInt(Campo("ColorDeTexto")))
                Else
                    ' Text colour uses the same ARGB round trip as ColorDeFondo, defaulting to
                    ' Black when NULL.
                    Return Color.Black
                End If
            End Get
            Set(ByVal Value As Color)
                Campo("ColorDeTexto") = Value.ToArgb
            End Set
        End Property

        Public Property TextoAMostrar() As String
            Get
                If Not Campo("TextoAMostrar") Is DBNull.Value Then
                    Return CStr(Campo("TextoAMostrar"))
                Else
                    ' A NULL TextoAMostrar reads as an empty string.
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                Campo("TextoAMostrar") = Value
            End Set
        End Property

        Public Property Orden() As Integer
            Get
                If Not Campo("Orden") Is DBNull.Value Then
                    Return CInt(Campo("Orden"))
                Else
                    ' A NULL Orden reads as 0 for the caller, but the Order by Orden in
                    ' ProfesionalesAgenda sorts on the raw column.
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                Campo("Orden") = Value
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                If Not Campo("Visible") Is DBNull.Value Then
                    Return CBool(Campo("Visible"))
                Else
                    ' A NULL Visible reads as True, so a new link row is shown unless it is
                    ' explicitly set False.
                    Return True
                End If
            End Get
            Set(ByVal Value As Boolean)
                Campo("Visible") = Value
            End Set
        End Property

        'SELECT
        Public Shared Function SQL_Listado() As String
            ' Returns only the two key columns of every link row, with no filter and no Where
            ' clause.
            SQL_Listado = "Select Profesionales_Agendas.CodProfesional,Profesionales_Agendas.CodAgenda From Profesionales_Agendas"
            Return SQL_Listado
        End Function

        Public Function SeleccionarProfesionales(ByVal Agenda As Integer) As Boolean
            Dim str As New System.Text.StringBuilder

            str.Append("Select * from ")
            str.Append(Me.ObtenerNombreTabla)
            ' Returns every link row of the agenda, in no specified order.
            str.Append(" Where CodAgenda=")
            str.Append(Agenda.ToString)

            Return MyBase.ConsultaSQL(str.ToString)
        End Function

        ''' <summary>
        ''' Adds the pair only when it is missing and removes it only when present, so repeated
        ''' calls with the same flag change nothing after the first. The four cases are: exists and
        ''' add does nothing; exists and remove deletes; missing and add inserts; missing and remove
        ''' does nothing.
        ''' </summary>
        Public Sub AñadirEliminar(ByVal Profesional As String, ByVal Agenda As Integer, ByVal Añadir As Boolean)
            'Añadir o elimina un profesional de una Agenda
            If SeleccionarPar(Profesional, Agenda) Then
                If Not Añadir Then
                    EliminarPar(Profesional, Agenda)
                End If
            Else
                If Añadir Then
                    ' This sequence creates a blank row, fills in the two keys, adds the row and
                    ' then saves new rows. Only the keys are set, so the display columns stay NULL
                    ' and their getters return the defaults above.
                    NuevoRegistro()
                    CodAgenda = Agenda
                    CodProfesional = Profesional
                    AñadirRegistro()
                    GuardarNuevos()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Selects by both keys. Its result decides the branch taken in AñadirEliminar.
        ''' </summary>
        Public Function SeleccionarPar(ByVal Profesional As String, ByVal Agenda As Integer) As Boolean
            Dim str As New System.Text.StringBuilder

            str.Append("Select * from ")
            str.Append(Me.ObtenerNombreTabla)
            str.Append(" Where CodAgenda=")
            str.Append(Agenda.ToString)
            str.Append(" And CodProfesional='")
            str.Append(Replace(Profesional, "'", "''"))
            str.Append("' ")

            Return MyBase.ConsultaSQL(str.ToString)
        End Function

        Public Sub EliminarPar(ByVal Profesional As String, ByVal Agenda As Integer)
            'Elimina un par Profesional-Agenda
            Dim str As New System.Text.StringBuilder

            ' Deletes every row holding this pair, so any duplicates go together.
            str.Append("Delete  from ")
            str.Append(Me.ObtenerNombreTabla)
            str.Append(" Where CodAgenda=")
            str.Append(Agenda.ToString)
            str.Append(" And CodProfesional='")
            str.Append(Replace(Profesional, "'", "''"))
            str.Append("' ")

            MyBase.EjecutarSQL(str.ToString)
        End Sub

        ''' <summary>
        ''' Builds a detached Profesional_Agenda from the current row, with NULL display columns
        ''' already replaced by their defaults.
        ''' </summary>
        Public Function ObtenerRegistro() As TablasAPP.JR.Registros.Profesional_Agenda
            Dim Registro As New TablasAPP.JR.Registros.Profesional_Agenda
            Registro.CodProfesional = CodProfesional
            Registro.CodAgenda = CodAgenda
            Registro.ColorDeFondo = ColorDeFondo
            Registro.ColorDeTexto = ColorDeTexto
            Registro.TextoAMostrar = TextoAMostrar
            Registro.Visible = Visible
            Registro.Orden = Orden
            Return Registro
        End Function

        '********************************************************************************************************************
        'Obtiene todos los Profesionales de una Agenda
        '********************************************************************************************************************
        Public Function ProfesionalesAgenda(ByVal CodAgenda As Integer) As Boolean
            Dim str As New System.Text.StringBuilder

            str.Append("Select * from ")
            str.Append(Me.ObtenerNombreTabla)
            str.Append(" Where codAgenda=")
            ' Inside this method the parameter CodAgenda hides the CodAgenda property, so the
            ' argument goes into the query, not the current row's value. The rows come back sorted
            ' by Orden for display.
            str.Append(CodAgenda.ToString)
            str.Append(" Order by Orden ")

            Return MyBase.ConsultaSQL(str.ToString)
        End Function

    End Class


End Namespace
