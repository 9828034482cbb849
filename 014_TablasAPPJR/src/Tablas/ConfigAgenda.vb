' Exposes the columns of the ConfigAgenda table as typed properties, each reading or writing one
' column by name through the base class's _Campo accessor. Getters convert the stored value on the
' way out: times are cut to hour and minute, colours are rebuilt from integers, and numeric
' columns become integers or enums. Setters store what they receive, except that colours go in as
' ARGB integers. The properties near the top convert without a null check, while the later ones
' return a fixed fallback when the column holds DBNull. The shared SQL_Listado builds a separate
' listing query over part of the columns.
Imports TablasAPP.JR.Tablas.Enums
Imports ElreVo.BD.FuncionesBD
Imports System.Drawing

Namespace Tablas
    ''' <summary>
    ''' Every property goes through _Campo with a literal column name, so renaming a database column
    ''' means renaming the matching string in its getter and setter.
    ''' </summary>
    Public Class ConfigAgenda
        Inherits ElreVo.BD.TablaBD_SQL


        ''' <summary>
        ''' This is the only constructor, so every instance passes the table name and ConexionSQL to
        ''' the base and then calls SeleccionarTabla at once.
        ''' </summary>
        Public Sub New()
            MyBase.New("ConfigAgenda", ConexionSQL)
            ' This runs after MyBase.New, because the base constructor must receive the table name
            ' and connection before any selection can use them.
            SeleccionarTabla("")
        End Sub

        Public Property Id() As Integer
            Get
                ' This getter has no DBNull guard, so CInt throws InvalidCastException if the
                ' column is null; the guarded getters further down behave differently.
                Return CInt(_Campo("Id"))
            End Get
            Set(ByVal Value As Integer)
                _Campo("Id") = Value
            End Set
        End Property


        Public Property HoraInicioM() As DateTime
            Get
                ' CDate throws on DBNull, so a null time column fails here rather than returning a
                ' default.
                Dim Hora As DateTime = CDate(_Campo("HoraInicioM"))
                ' TimeSerial keeps only the hour and minute and drops the seconds and the stored
                ' date. For example, a stored time of 09:30:45 reads back as 09:30:00, so values
                ' from different rows compare by time of day alone.
                Hora = TimeSerial(Hora.Hour, Hora.Minute, 0)
                Return Hora
            End Get
            Set(ByVal Value As DateTime)
                ' The setter stores the full DateTime unchanged, so seconds and date stay in the
                ' column and are dropped only when the value is read.
                _Campo("HoraInicioM") = Value
            End Set
        End Property
        ''' <summary>
        ''' This getter uses the same read-side trimming as HoraInicioM, and the setter likewise
        ''' stores the value as given.
        ''' </summary>
        Public Property HoraFinM() As DateTime
            Get
                Dim Hora As DateTime = CDate(_Campo("HoraFinM"))
                Hora = TimeSerial(Hora.Hour, Hora.Minute, 0)
                Return Hora
            End Get
            Set(ByVal Value As DateTime)
                _Campo("HoraFinM") = Value
            End Set
        End Property
        Public Property HoraInicioT() As DateTime
            Get
                Dim Hora As DateTime = CDate(_Campo("HoraInicioT"))
                Hora = TimeSerial(Hora.Hour, Hora.Minute, 0)
                Return Hora
            End Get
            Set(ByVal Value As DateTime)
                _Campo("HoraInicioT") = Value
            End Set
        End Property
        Public Property HoraFinT() As DateTime
            Get
                Dim Hora As DateTime = CDate(_Campo("HoraFinT"))
                Hora = TimeSerial(Hora.Hour, Hora.Minute, 0)
                Return Hora
            End Get
            Set(ByVal Value As DateTime)
                _Campo("HoraFinT") = Value
            End Set
        End Property
        ''' <summary>
        ''' CInt without a null check, like Id, so a DBNull here throws.
        ''' </summary>
        Public Property Intervalo() As Integer
            Get
                Return CInt(_Campo("Intervalo"))
            End Get
            Set(ByVal Value As Integer)
                _Campo("Intervalo") = Value
            End Set
        End Property

        Public Property DuracionCita() As Integer
            Get
                Return CInt(_Campo("DuracionCita"))
            End Get
            Set(ByVal Value As Integer)
                _Campo("DuracionCita") = Value
            End Set
        End Property
        ''' <summary>
        ''' Each colour is held as a single 32-bit ARGB integer, and the getter and setter convert
        ''' between that integer and Color.
        ''' </summary>
        Public Property ColorCancelada() As Color
            Get
                ' Color.FromArgb(Integer) unpacks alpha, red, green and blue from one integer. For
                ' example, -65536 gives opaque red (alpha 255, red 255, green 0, blue 0).
                Return Color.FromArgb(CInt(_Campo("ColorCancelada")))
            End Get
            Set(ByVal value As Color)
                ' ToArgb packs the colour into a signed integer, and any colour with alpha 255
                ' comes out negative (opaque red gives -65536). The column must therefore accept
                ' negative values.
                _Campo("ColorCancelada") = value.ToArgb
            End Set
        End Property
        Public Property ColorOcupadaNuevo() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorOcupadaNuevo")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorOcupadaNuevo") = value.ToArgb
            End Set
        End Property
        Public Property ColorOcupada() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorOcupada")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorOcupada") = value.ToArgb
            End Set
        End Property
        Public Property ColorDentroNuevo() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorDentroNuevo")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorDentroNuevo") = value.ToArgb
            End Set
        End Property
        Public Property ColorDentro() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorDentro")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorDentro") = value.ToArgb
            End Set
        End Property
        Public Property ColorVisitadaNuevo() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorVisitadaNuevo")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorVisitadaNuevo") = value.ToArgb
            End Set
        End Property
        Public Property ColorVisitada() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorVisitada")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorVisitada") = value.ToArgb
            End Set
        End Property
        ''' <summary>
        ''' The text-colour properties use the same ARGB integer encoding as the background colours
        ''' above.
        ''' </summary>
        Public Property ColorCanceladaTexto() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorCanceladaTexto")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorCanceladaTexto") = value.ToArgb
            End Set
        End Property
        Public Property ColorOcupadaNuevoTexto() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorOcupadaNuevoTexto")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorOcupadaNuevoTexto") = value.ToArgb
            End Set
        End Property
        Public Property ColorOcupadaTexto() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorOcupadaTexto")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorOcupadaTexto") = value.ToArgb
            End Set
        End Property
        Public Property ColorDentroNuevoTexto() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorDentroNuevoTexto")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorDentroNuevoTexto") = value.ToArgb
            End Set
        End Property
        Public Property ColorDentroTexto() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorDentroTexto")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorDentroTexto") = value.ToArgb
            End Set
        End Property
        Public Property ColorVisitadaNuevoTexto() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorVisitadaNuevoTexto")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorVisitadaNuevoTexto") = value.ToArgb
            End Set
        End Property
        Public Property ColorVisitadaTexto() As Color
            Get
                Return Color.FromArgb(CInt(_Campo("ColorVisitadaTexto")))
            End Get
            Set(ByVal value As Color)
                _Campo("ColorVisitadaTexto") = value.ToArgb
            End Set
        End Property


        ''' <summary>
        ''' CBool is applied without a DBNull check, so a null flag throws here; the guarded Boolean
        ''' getters further down use AndAlso instead.
        ''' </summary>
        Public Property SabadoLaborable() As Boolean
            Get
                Return CBool(_Campo("SabadoLaborable"))
            End Get
            Set(ByVal Value As Boolean)
                _Campo("SabadoLaborable") = Value
            End Set
        End Property
        Public Property DomingoLaborable() As Boolean
            Get
                Return CBool(_Campo("DomingoLaborable"))
            End Get
            Set(ByVal Value As Boolean)
                _Campo("DomingoLaborable") = Value
            End Set
        End Property
        Public Property MostrarNoLaborables() As Boolean
            Get
                Return CBool(_Campo("MostrarNoLaborables"))
            End Get
            Set(ByVal Value As Boolean)
                _Campo("MostrarNoLaborables") = Value
            End Set
        End Property
        Public Property MostrarCitasConColor() As Boolean
            Get
                Return CBool(_Campo("MostrarCitasConColor"))
            End Get
            Set(ByVal Value As Boolean)
                _Campo("MostrarCitasConColor") = Value
            End Set
        End Property
        ''' <summary>
        ''' The property shares its name with its enum type. In the getter, ColorFondoCita.Blanco
        ''' still resolves to the enum member because Blanco is not a member of the property's type.
        ''' </summary>
        Public Property ColorFondoCita() As ColorFondoCita
            Get
                ' When the column is not null, the integer goes through CInt and is converted
                ' implicitly to the enum. A stored integer with no matching enum member is
                ' returned as is, and DBNull falls back to Blanco.
                If Not IsDBNull(_Campo("ColorFondoCita")) Then Return CInt(_Campo("ColorFondoCita")) Else Return ColorFondoCita.Blanco
            End Get
            Set(ByVal Value As ColorFondoCita)
                _Campo("ColorFondoCita") = Value
            End Set
        End Property

        Public Property ImpresionMargenSup() As Integer
            Get
                ' The three print margins all read as 0 when the column is DBNull, so a fresh row
                ' behaves as if no margin were set.
                If Not IsDBNull(_Campo("ImpresionMargenSup")) Then Return CInt(_Campo("ImpresionMargenSup")) Else Return 0
            End Get
            Set(ByVal Value As Integer)
                _Campo("ImpresionMargenSup") = Value
            End Set
        End Property
        Public Property ImpresionMargenIzq() As Integer
            Get
                If Not IsDBNull(_Campo("ImpresionMargenIzq")) Then Return CInt(_Campo("ImpresionMargenIzq")) Else Return 0
            End Get
            Set(ByVal Value As Integer)
                _Campo("ImpresionMargenIzq") = Value
            End Set
        End Property
        Public Property ImpresionMargenDer() As Integer
            Get
                If Not IsDBNull(_Campo("ImpresionMargenDer")) Then Return CInt(_Campo("ImpresionMargenDer")) Else Return 0
            End Get
            Set(ByVal Value As Integer)
                _Campo("ImpresionMargenDer") = Value
            End Set
        End Property

        Public Property ServicioVisita() As String
            Get
                ' Text columns return an empty string for DBNull, so callers can use the result
                ' without a null test.
                If Not IsDBNull(_Campo("ServicioVisita")) Then Return CStr(_Campo("ServicioVisita")) Else Return ""
            End Get
            Set(ByVal Value As String)
                _Campo("ServicioVisita") = Value
            End Set
        End Property
        Public Property ServicioVisita_Nuevo() As String
            Get
                If Not IsDBNull(_Campo("ServicioVisita_Nuevo")) Then Return CStr(_Campo("ServicioVisita_Nuevo")) Else Return ""
            End Get
            Set(ByVal Value As String)
                _Campo("ServicioVisita_Nuevo") = Value
            End Set
        End Property

        Public Property CitasInternet_ServicioVisita() As String
            Get
                If Not IsDBNull(_Campo("CitasInternet_ServicioVisita")) Then Return CStr(_Campo("CitasInternet_ServicioVisita")) Else Return ""
            End Get
            Set(ByVal Value As String)
                _Campo("CitasInternet_ServicioVisita") = Value
            End Set
        End Property
        Public Property CitasInternet_ServicioVisita_Nuevo() As String
            Get
                If Not IsDBNull(_Campo("CitasInternet_ServicioVisita_Nuevo")) Then Return CStr(_Campo("CitasInternet_ServicioVisita_Nuevo")) Else Return ""
            End Get
            Set(ByVal Value As String)
                _Campo("CitasInternet_ServicioVisita_Nuevo") = Value
            End Set
        End Property
        Public Property CitasInternet_Modo() As Integer
            Get
                ' Returns 0 when the column is null; the same fallback applies to the other
                ' guarded integer settings below.
                If Not IsDBNull(_Campo("CitasInternet_Modo")) Then Return CInt(_Campo("CitasInternet_Modo")) Else Return 0
            End Get
            Set(ByVal Value As Integer)
                _Campo("CitasInternet_Modo") = Value
            End Set
        End Property
        Public Property MostrarMenuConClickIzquierdo() As Boolean
            Get
                ' AndAlso short-circuits, so CBool never sees DBNull. A null column reads as
                ' False, and a non-null column reads as its own value.
                Return ((Not IsDBNull(_Campo("MostrarMenuConClickIzquierdo"))) AndAlso (CBool(_Campo("MostrarMenuConClickIzquierdo"))))
            End Get
            Set(ByVal Value As Boolean)
                _Campo("MostrarMenuConClickIzquierdo") = Value
            End Set
        End Property
        Public Property DocumentoGenerarSalida() As DocumentoFinalizarVisita
            Get
                ' Returns DocumentoFinalizarVisita.Ninguno when the column is null; otherwise the
                ' stored integer is converted implicitly to the enum, as in ColorFondoCita.
                If Not IsDBNull(_Campo("DocumentoGenerarSalida")) Then Return CInt(_Campo("DocumentoGenerarSalida")) Else Return DocumentoFinalizarVisita.Ninguno
            End Get
            Set(ByVal Value As DocumentoFinalizarVisita)
                _Campo("DocumentoGenerarSalida") = Value
            End Set
        End Property

        Public Property DuracionTipCitas() As Integer
            Get
                ' DuracionTipCitas is the only guarded integer setting here whose null fallback is
                ' not 0: it reads as 7.
                If Not IsDBNull(_Campo("DuracionTipCitas")) Then Return CInt(_Campo("DuracionTipCitas")) Else Return 7
            End Get
            Set(ByVal Value As Integer)
                _Campo("DuracionTipCitas") = Value
            End Set
        End Property
        Public Property CitasInternet_ServicioActivo() As Boolean
            Get
                ' Uses the same AndAlso pattern as MostrarMenuConClickIzquierdo, so a null column
                ' means False.
                Return ((Not IsDBNull(_Campo("CitasInternet_ServicioActivo"))) AndAlso (CBool(_Campo("CitasInternet_ServicioActivo"))))
            End Get
            Set(ByVal Value As Boolean)
                _Campo("CitasInternet_ServicioActivo") = Value
            End Set
        End Property

        Public Property TipoTratamiento_Visita() As Integer
            Get
                If Not IsDBNull(_Campo("TipoTratamiento_Visita")) Then Return CInt(_Campo("TipoTratamiento_Visita")) Else Return 0
            End Get
            Set(ByVal Value As Integer)
                _Campo("TipoTratamiento_Visita") = Value
            End Set
        End Property
        Public Property TipoTratamiento_VisitaNuevo() As Integer
            Get
                If Not IsDBNull(_Campo("TipoTratamiento_VisitaNuevo")) Then Return CInt(_Campo("TipoTratamiento_VisitaNuevo")) Else Return 0
            End Get
            Set(ByVal Value As Integer)
                _Campo("TipoTratamiento_VisitaNuevo") = Value
            End Set
        End Property

        Public Property TipoVisita_Agenda() As Integer
            Get
                If Not IsDBNull(_Campo("TipoVisita_Agenda")) Then Return CInt(_Campo("TipoVisita_Agenda")) Else Return 0
            End Get
            Set(ByVal Value As Integer)
                _Campo("TipoVisita_Agenda") = Value
            End Set
        End Property

        Public Property TipoVisita_AsistenciaSA() As Integer
            Get
                If Not IsDBNull(_Campo("TipoVisita_AsistenciaSA")) Then Return CInt(_Campo("TipoVisita_AsistenciaSA")) Else Return 0
            End Get
            Set(ByVal Value As Integer)
                _Campo("TipoVisita_AsistenciaSA") = Value
            End Set
        End Property

        Public Property Citas_NivelTransparencia() As Integer
            Get
                If Not IsDBNull(_Campo("Citas_NivelTransparencia")) Then Return CInt(_Campo("Citas_NivelTransparencia")) Else Return 0
            End Get
            Set(ByVal Value As Integer)
                _Campo("Citas_NivelTransparencia") = Value
            End Set
        End Property

        Public Property MostrarPanelSuperior() As MostrarPanelSup
            Get
                ' Returns MostrarPanelSup.Nunca when the column is null.
                If Not IsDBNull(_Campo("MostrarPanelSuperior")) Then Return CInt(_Campo("MostrarPanelSuperior")) Else Return MostrarPanelSup.Nunca
            End Get
            Set(ByVal Value As MostrarPanelSup)
                _Campo("MostrarPanelSuperior") = Value
            End Set
        End Property

        Public Property OcultarHorasNoLaborables() As Boolean
            Get
                ' A null column reads as False through the same short-circuit guard.
                Return ((Not IsDBNull(_Campo("OcultarHorasNoLaborables"))) AndAlso (CBool(_Campo("OcultarHorasNoLaborables"))))
            End Get
            Set(ByVal Value As Boolean)
                _Campo("OcultarHorasNoLaborables") = Value
            End Set
        End Property

        ''' <summary>
        ''' Shared, so it only builds a string and needs no instance. The query lists only the
        ''' fourteen columns from Id through ColorVisitada, so properties added later are absent
        ''' from this listing.
        ''' </summary>
        Public Shared Function SQL_Listado() As String
            Dim SQL As String
            ' Every fragment except the last ends with a comma, and the FROM fragment starts with
            ' a space. A column added before ColorVisitada needs its trailing comma, and one added
            ' after it needs ColorVisitada to gain one.
            SQL = "Select ConfigAgenda.Id," & _
                  "ConfigAgenda.HoraInicioM," & _
                  "ConfigAgenda.HoraFinM," & _
                  "ConfigAgenda.HoraInicioT," & _
                  "ConfigAgenda.HoraFinT," & _
                  "ConfigAgenda.Intervalo," & _
                  "ConfigAgenda.DuracionCita," & _
                  "ConfigAgenda.ColorCancelada," & _
                  "ConfigAgenda.ColorOcupadaNuevo," & _
                  "ConfigAgenda.ColorOcupada," & _
                  "ConfigAgenda.ColorDentroNuevo," & _
                  "ConfigAgenda.ColorDentro," & _
                  "ConfigAgenda.ColorVisitadaNuevo," & _
                  "ConfigAgenda.ColorVisitada" & _
                  " From ConfigAgenda"

            ' The query has no WHERE clause, so it lists every row of ConfigAgenda.
            Return SQL
        End Function
    End Class

End Namespace
