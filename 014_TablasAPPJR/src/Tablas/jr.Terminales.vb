' Exposes one row of the Terminales table, the settings stored per terminal, as typed properties
' that read and write columns by name through the inherited Campo accessor. Most getters check for
' DBNull and return a fixed default, so a column left empty in the database still yields a usable
' value. A group of methods builds SQL that raises and clears the ActualizarAgenda flag: one
' terminal marks the others, and each terminal later checks and resets its own flag through
' AgendaActualizada. AñadirTerminal and ClonarTerminal insert new rows, the latter copying every
' field from terminal 1.
Namespace Tablas
Public Class Terminales
    Inherits ElreVo.BD.TablaBD_SQL


    ''' <summary>
    ''' Binds the base table object to the Terminales table on the shared connection from
    ''' FuncionesBD.ConexionSQL; every property and query below works on that table.
    ''' </summary>
    Public Sub New()
        MyBase.New("Terminales", ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub
    ''' <summary>
    ''' Reads with Convert.ToInt32 and no DBNull check, unlike the guarded properties further down,
    ''' so the column is expected to be filled; Convert.ToInt32 throws InvalidCastException on
    ''' DBNull.
    ''' </summary>
    Public Property CodTerminal() As Integer
        Get
            Return Convert.ToInt32(Campo("CodTerminal"))
        End Get
        Set(ByVal Value As Integer)
            Campo("CodTerminal") = Value
        End Set
    End Property

    ''' <summary>
    ''' The unguarded string properties rely on Convert.ToString returning an empty string for
    ''' DBNull, so a null column reads as "" rather than failing.
    ''' </summary>
    Public Property NombreEquipo() As String
        Get
            Return Convert.ToString(Campo("NombreEquipo"))
        End Get
        Set(ByVal Value As String)
            Campo("NombreEquipo") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property

    Public Property Ubicacion() As String
        Get
            Return Convert.ToString(Campo("Ubicacion"))
        End Get
        Set(ByVal Value As String)
            Campo("Ubicacion") = Value
        End Set
    End Property

    Public Property EmpresaPred() As String
        Get
            Return Convert.ToString(Campo("EmpresaPred"))
        End Get
        Set(ByVal Value As String)
            Campo("EmpresaPred") = Value
        End Set
    End Property

    Public Property EjercicioPred() As String
        Get
            Return Convert.ToString(Campo("EjercicioPred"))
        End Get
        Set(ByVal Value As String)
            Campo("EjercicioPred") = Value
        End Set
    End Property

    Public Property ImpresoraPred() As String
        Get
            Return Convert.ToString(Campo("ImpresoraPred"))
        End Get
        Set(ByVal Value As String)
            Campo("ImpresoraPred") = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a plain integer with no DBNull check; AñadirTerminal writes 3 for new terminals.
    ''' </summary>
    Public Property RibbonApariencia() As Integer
        Get
            Return Convert.ToInt32(Campo("RibbonApariencia"))
        End Get
        Set(ByVal Value As Integer)
            Campo("RibbonApariencia") = Value
        End Set
    End Property

    ''' <summary>
    ''' The colour is persisted as its 32-bit ARGB integer. The getter treats both DBNull and 0 as
    ''' no colour and returns Color.Empty; because Color.Empty.ToArgb is 0, writing Empty stores 0
    ''' and reads back as Empty. Any other value round-trips, e.g. Color.Red is stored as -65536 and
    ''' FromArgb(-65536) returns an opaque red. A fully transparent black, whose ARGB is also 0,
    ''' cannot be told apart from no colour.
    ''' </summary>
    Public Property Ribbon_Tinta() As System.Drawing.Color
        Get
            If Not IsDBNull(Campo("Ribbon_Tinta")) Then
                If Convert.ToInt32(Campo("Ribbon_Tinta")) <> 0 Then
                    Return (System.Drawing.Color.FromArgb(Convert.ToInt32(Campo("Ribbon_Tinta"))))
                Else
                    Return System.Drawing.Color.Empty
                End If
            Else
                Return System.Drawing.Color.Empty
            End If
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Campo("Ribbon_Tinta") = Value.ToArgb
        End Set
    End Property
    ''' <summary>
    ''' Uses the same null-or-zero test as the Ribbon_Tinta getter, so it is True exactly when that
    ''' getter returns something other than Color.Empty; the two tests must change together.
    ''' </summary>
    Public ReadOnly Property HayTinta() As Boolean
        Get
            If IsDBNull(Campo("Ribbon_Tinta")) OrElse Convert.ToInt32(Campo("Ribbon_Tinta")) = 0 Then
                Return False
            Else
                Return True
            End If

        End Get

    End Property
    Public Property ImpresoraEtiquetas() As String
        Get
            Return Convert.ToString(Campo("ImpresoraEtiquetas"))
        End Get
        Set(ByVal Value As String)
            Campo("ImpresoraEtiquetas") = Value
        End Set
    End Property

    Public Property ImpresoraTickets() As String
        Get
            Return Convert.ToString(Campo("ImpresoraTickets"))
        End Get
        Set(ByVal Value As String)
            Campo("ImpresoraTickets") = Value
        End Set
    End Property
    ''' <summary>
    ''' Falls back to 73 when the column is DBNull; the setter writes the value as given, with no
    ''' range check.
    ''' </summary>
    Public Property ImpresoraTickets_AnchoPapel() As Integer
        Get
            If Not IsDBNull(Campo("ImpresoraTickets_AnchoPapel")) Then
                Return Convert.ToInt32(Campo("ImpresoraTickets_AnchoPapel"))
            Else
                Return 73
            End If

        End Get
        Set(ByVal Value As Integer)
            Campo("ImpresoraTickets_AnchoPapel") = Value
        End Set
    End Property


    ''' <summary>
    ''' Enum columns are stored as integers and cast with CType, which does not validate, so a
    ''' stored number with no matching member comes back as an undefined ConexionCajon value. DBNull
    ''' gives ImpresoraPS.
    ''' </summary>
    Public Property Cajon_Conexion() As Enums.ConexionCajon
        Get
            If Not IsDBNull(Campo("Cajon_Conexion")) Then
                Return CType(Convert.ToInt32(Campo("Cajon_Conexion")), Enums.ConexionCajon)
            Else
                Return Enums.ConexionCajon.ImpresoraPS
            End If

        End Get
        Set(ByVal Value As Enums.ConexionCajon)
            Campo("Cajon_Conexion") = Value
        End Set
    End Property
    ''' <summary>
    ''' A DBNull column yields "LPT1:", while an empty string stored in the column is returned as it
    ''' is.
    ''' </summary>
    Public Property Cajon_PuertoDriver() As String
        Get
            If Not IsDBNull(Campo("Cajon_PuertoDriver")) Then
                Return Convert.ToString(Campo("Cajon_PuertoDriver"))
            Else
                Return "LPT1:"
            End If

        End Get
        Set(ByVal Value As String)
            Campo("Cajon_PuertoDriver") = Value
        End Set
    End Property
    ''' <summary>
    ''' Boolean columns follow one pattern: DBNull reads as False, anything else goes through
    ''' Convert.ToBoolean, which turns any non-zero number into True.
    ''' </summary>
    Public Property Cajon_SensorApertura() As Boolean
        Get
            If IsDBNull(Campo("Cajon_SensorApertura")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("Cajon_SensorApertura"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("Cajon_SensorApertura") = Value
        End Set
    End Property
    ''' <summary>
    ''' DBNull defaults to ESC_POS.
    ''' </summary>
    Public Property Cajon_Emulacion() As Enums.ImpresoraTickets_Emulacion
        Get
            If Not IsDBNull(Campo("Cajon_Emulacion")) Then
                Return CType(Convert.ToInt32(Campo("Cajon_Emulacion")), Enums.ImpresoraTickets_Emulacion)
            Else
                Return Enums.ImpresoraTickets_Emulacion.ESC_POS
            End If

        End Get
        Set(ByVal Value As Enums.ImpresoraTickets_Emulacion)
            Campo("Cajon_Emulacion") = Value
        End Set
    End Property


    Public Property Visor_PuertoDriver() As String
        Get
            If Not IsDBNull(Campo("Visor_PuertoDriver")) Then
                Return Convert.ToString(Campo("Visor_PuertoDriver"))
            Else
                Return ""
            End If

        End Get
        Set(ByVal Value As String)
            Campo("Visor_PuertoDriver") = Value
        End Set
    End Property

    ''' <summary>
    ''' DBNull defaults to WIA.
    ''' </summary>
    Public Property Scanner_Tipo() As Enums.Scanner_Tipo
        Get
            If Not IsDBNull(Campo("Scanner_Tipo")) Then
                Return CType(Convert.ToInt32(Campo("Scanner_Tipo")), Enums.Scanner_Tipo)
            Else
                Return Enums.Scanner_Tipo.WIA
            End If

        End Get
        Set(ByVal Value As Enums.Scanner_Tipo)
            Campo("Scanner_Tipo") = Value
        End Set
    End Property
    Public Property LectorChip_BonosAsistencia() As String
        Get
            If Not IsDBNull(Campo("LectorChip_BonosAsistencia")) Then
                Return Convert.ToString(Campo("LectorChip_BonosAsistencia"))
            Else
                Return ""
            End If

        End Get
        Set(ByVal Value As String)
            Campo("LectorChip_BonosAsistencia") = Value
        End Set
    End Property
    Public Property LectorChip_Identificacion() As String
        Get
            If Not IsDBNull(Campo("LectorChip_Identificacion")) Then
                Return Convert.ToString(Campo("LectorChip_Identificacion"))
            Else
                Return ""
            End If

        End Get
        Set(ByVal Value As String)
            Campo("LectorChip_Identificacion") = Value
        End Set
    End Property


    Public Property LectorChip_TarjetasRegalo() As String
        Get
            If Not IsDBNull(Campo("LectorChip_TarjetasRegalo")) Then
                Return Convert.ToString(Campo("LectorChip_TarjetasRegalo"))
            Else
                Return ""
            End If

        End Get
        Set(ByVal Value As String)
            Campo("LectorChip_TarjetasRegalo") = Value
        End Set
    End Property

    Public Property Cajon_AbrirAlCobrar() As Boolean
        Get
            If IsDBNull(Campo("Cajon_AbrirAlCobrar")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("Cajon_AbrirAlCobrar"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("Cajon_AbrirAlCobrar") = Value
        End Set
    End Property


    Public Property Tickets_SolicitarNumeroSerie() As Boolean
        Get
            If IsDBNull(Campo("Tickets_SolicitarNumeroSerie")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("Tickets_SolicitarNumeroSerie"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("Tickets_SolicitarNumeroSerie") = Value
        End Set
    End Property


    ''' <summary>
    ''' DBNull reads as NO.
    ''' </summary>
    Public Property Tickets_SolicitarCliente() As Enums.OpcionesSNP
        Get
            If Not IsDBNull(Campo("Tickets_SolicitarCliente")) Then
                Return CType(Convert.ToInt32(Campo("Tickets_SolicitarCliente")), Enums.OpcionesSNP)
            Else
                Return Enums.OpcionesSNP.NO
            End If

        End Get
        Set(ByVal Value As Enums.OpcionesSNP)
            Campo("Tickets_SolicitarCliente") = Value
        End Set
    End Property
    Public Property Tickets_ImprimirAlCobrar() As Enums.OpcionesSNP
        Get
            If Not IsDBNull(Campo("Tickets_ImprimirAlCobrar")) Then
                Return CType(Convert.ToInt32(Campo("Tickets_ImprimirAlCobrar")), Enums.OpcionesSNP)
            Else
                Return Enums.OpcionesSNP.NO
            End If

        End Get
        Set(ByVal Value As Enums.OpcionesSNP)
            Campo("Tickets_ImprimirAlCobrar") = Value
        End Set
    End Property
    ''' <summary>
    ''' The property name repeats the Tickets_ prefix, but the column is Tickets_CobroAlFinalizar.
    ''' Its DBNull default is SI, the opposite of the other OpcionesSNP properties.
    ''' </summary>
    Public Property Tickets_Tickets_CobroAlFinalizar() As Enums.OpcionesSNP
        Get
            If Not IsDBNull(Campo("Tickets_CobroAlFinalizar")) Then
                Return CType(Convert.ToInt32(Campo("Tickets_CobroAlFinalizar")), Enums.OpcionesSNP)
            Else
                Return Enums.OpcionesSNP.SI
            End If

        End Get
        Set(ByVal Value As Enums.OpcionesSNP)
            Campo("Tickets_CobroAlFinalizar") = Value
        End Set
    End Property

    Public Property Tickets_VistaPreviaAlImprimir() As Boolean
        Get
            If IsDBNull(Campo("Tickets_VistaPreviaAlImprimir")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("Tickets_VistaPreviaAlImprimir"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("Tickets_VistaPreviaAlImprimir") = Value
        End Set
    End Property
    ''' <summary>
    ''' DBNull defaults to NombreYContraseña.
    ''' </summary>
    Public Property ModoIdentificacionUsuarios() As Enums.ModoIdentificacionUsuarios
        Get
            If Not IsDBNull(Campo("ModoIdentificacionUsuarios")) Then
                Return CType(Convert.ToInt32(Campo("ModoIdentificacionUsuarios")), Enums.ModoIdentificacionUsuarios)
            Else
                Return Enums.ModoIdentificacionUsuarios.NombreYContraseña
            End If

        End Get
        Set(ByVal Value As Enums.ModoIdentificacionUsuarios)
            Campo("ModoIdentificacionUsuarios") = Value
        End Set
    End Property
    Public Property LectorChip_BonosAsistenciaUsar() As Boolean
        Get
            If IsDBNull(Campo("LectorChip_BonosAsistenciaUsar")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("LectorChip_BonosAsistenciaUsar"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("LectorChip_BonosAsistenciaUsar") = Value
        End Set
    End Property

    Public Property LectorChip_BonosTarjetasRegaloUsar() As Boolean
        Get
            If IsDBNull(Campo("LectorChip_BonosTarjetasRegaloUsar")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("LectorChip_BonosTarjetasRegaloUsar"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("LectorChip_BonosTarjetasRegaloUsar") = Value
        End Set
    End Property


    Public Property LectorChip_AsistenciaSinAgendaUsar() As Boolean
        Get
            If IsDBNull(Campo("LectorChip_AsistenciaSinAgendaUsar")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("LectorChip_AsistenciaSinAgendaUsar"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("LectorChip_AsistenciaSinAgendaUsar") = Value
        End Set
    End Property

    ''' <summary>
    ''' DBNull defaults to Ninguno.
    ''' </summary>
    Public Property Bonos_DocumentoGenerar() As Enums.DocumentoFinalizarVisita
        Get
            If Not IsDBNull(Campo("Bonos_DocumentoGenerar")) Then
                Return CType(Convert.ToInt32(Campo("Bonos_DocumentoGenerar")), Enums.DocumentoFinalizarVisita)
            Else
                Return Enums.DocumentoFinalizarVisita.Ninguno
            End If

        End Get
        Set(ByVal Value As Enums.DocumentoFinalizarVisita)
            Campo("Bonos_DocumentoGenerar") = Value
        End Set
    End Property

    Public Property ApellidosNombre_Busquedas() As Boolean
        Get
            If IsDBNull(Campo("ApellidosNombre_Busquedas")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("ApellidosNombre_Busquedas"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("ApellidosNombre_Busquedas") = Value
        End Set
    End Property

    Public Property ApellidosNombre_Listados() As Boolean
        Get
            If IsDBNull(Campo("ApellidosNombre_Listados")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("ApellidosNombre_Listados"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("ApellidosNombre_Listados") = Value
        End Set
    End Property
    Public Property Idioma() As String
        Get
            If Not IsDBNull(Campo("Idioma")) Then
                Return Convert.ToString(Campo("Idioma"))
            Else
                Return ""
            End If

        End Get
        Set(ByVal Value As String)
            Campo("Idioma") = Value
        End Set
    End Property


    ''' <summary>
    ''' ClonarTerminal sets this to False, so a cloned terminal starts without it even when terminal
    ''' 1 has it set.
    ''' </summary>
    Public Property Servidor() As Boolean
        Get
            If IsDBNull(Campo("Servidor")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("Servidor"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("Servidor") = Value
        End Set
    End Property


    Public Property CapturadorFirmas() As String
        Get
            If Not IsDBNull(Campo("CapturadorFirmas")) Then
                Return Convert.ToString(Campo("CapturadorFirmas"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("CapturadorFirmas") = Value
        End Set
    End Property

    Public Property CapturadorFirmas_Usar() As Boolean
        Get
            If IsDBNull(Campo("CapturadorFirmas_Usar")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("CapturadorFirmas_Usar"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("CapturadorFirmas_Usar") = Value
        End Set
    End Property
    Public Property CapturadorFirmas_UsarBonos() As Boolean
        Get
            If IsDBNull(Campo("CapturadorFirmas_UsarBonos")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("CapturadorFirmas_UsarBonos"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("CapturadorFirmas_UsarBonos") = Value
        End Set
    End Property

    ''' <summary>
    ''' DBNull reads as 0.
    ''' </summary>
    Public Property TecladoTacilMostrar() As Integer
        Get
            If Not IsDBNull(Campo("TecladoTacilMostrar")) Then
                Return Convert.ToInt32(Campo("TecladoTacilMostrar"))
            Else
                Return 0
            End If

        End Get
        Set(ByVal Value As Integer)
            Campo("TecladoTacilMostrar") = Value
        End Set
    End Property

    Public Property NumeroLicencia() As String
        Get
            If Not IsDBNull(Campo("NumeroLicencia")) Then
                Return Convert.ToString(Campo("NumeroLicencia"))
            Else
                Return ""
            End If

        End Get
        Set(ByVal Value As String)
            Campo("NumeroLicencia") = Value
        End Set
    End Property

    Public Property MostrarDialogoImpresion() As Boolean
        Get
            If IsDBNull(Campo("MostrarDialogoImpresion")) Then
                Return False
            Else
                Return Convert.ToBoolean(Campo("MostrarDialogoImpresion"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("MostrarDialogoImpresion") = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other Boolean settings, DBNull here reads as True, so the setting counts as
    ''' enabled until a value is stored.
    ''' </summary>
    Public Property MostrarVistaPreviaImpresion() As Boolean
        Get
            If IsDBNull(Campo("MostrarVistaPreviaImpresion")) Then
                Return True
            Else
                Return Convert.ToBoolean(Campo("MostrarVistaPreviaImpresion"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("MostrarVistaPreviaImpresion") = Value
        End Set
    End Property

    ''' <summary>
    ''' DBNull falls back to "COM11".
    ''' </summary>
    Public Property PuertoCOMRFID() As String
        Get
            If Not IsDBNull(Campo("PuertoCOMRFID")) Then
                Return Convert.ToString(Campo("PuertoCOMRFID"))
            Else
                Return "COM11"
            End If

        End Get
        Set(ByVal Value As String)
            Campo("PuertoCOMRFID") = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared, so it needs no instance or loaded row; it only returns the SELECT text for a
    ''' five-column listing and runs nothing.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim Sql As String
        Sql = "Select Terminales.CodTerminal,Terminales.NombreEquipo,Terminales.EmpresaPred,Terminales.EjercicioPred,Terminales.ImpresoraPred From Terminales"
        Return Sql
    End Function
    ''' <summary>
    ''' Flags every terminal except the given one for an agenda refresh. Terminal is parsed with
    ''' Integer.TryParse and only the parsed integer reaches the SQL text; input that is not an
    ''' integer leaves CodigoTerminal at 0, so every row whose code is not 0 gets flagged. For "5"
    ''' the statement is Update Terminales Set ActualizarAgenda=1 Where CodTerminal&lt;&gt;5.
    ''' </summary>
    Public Sub MarcarAgendaActualizadaTerminales(ByVal Terminal As String)
        Dim SqlUp As System.Text.StringBuilder
        Dim CodigoTerminal As Integer
        Integer.TryParse(Terminal, CodigoTerminal)
        SqlUp = New System.Text.StringBuilder
        SqlUp.Append("Update Terminales Set ActualizarAgenda=1 Where CodTerminal<>")
        SqlUp.Append(CodigoTerminal)
        SqlUp.Append(" ")
        EjecutarSQL(SqlUp.ToString)
    End Sub
    ''' <summary>
    ''' This overload has no filter and flags all rows, including the calling terminal's own.
    ''' </summary>
    Public Sub MarcarAgendaActualizadaTerminales()
        Dim SqlUp As System.Text.StringBuilder
        SqlUp = New System.Text.StringBuilder
        SqlUp.Append("Update Terminales Set ActualizarAgenda=1 ")

        EjecutarSQL(SqlUp.ToString)
    End Sub
    ''' <summary>
    ''' Clears the flag for one terminal, with the same TryParse rule, so non-numeric input targets
    ''' CodTerminal=0. AgendaActualizada calls this after a positive check.
    ''' </summary>
    Public Sub MarcarAgendaActualizada(ByVal Terminal As String)
        Dim SqlUp As System.Text.StringBuilder
        Dim CodigoTerminal As Integer
        Integer.TryParse(Terminal, CodigoTerminal)
        SqlUp = New System.Text.StringBuilder
        SqlUp.Append("Update Terminales Set ActualizarAgenda=0 Where CodTerminal=")
        SqlUp.Append(CodigoTerminal)
        SqlUp.Append(" ")
        EjecutarSQL(SqlUp.ToString)
    End Sub
    ''' <summary>
    ''' Check-and-reset: counts this terminal's rows with ActualizarAgenda=1 and, when the count is
    ''' above zero, clears the flag before returning True. A second call therefore returns False
    ''' until a MarcarAgendaActualizadaTerminales call flags the terminal again.
    ''' </summary>
    Public Function AgendaActualizada(ByVal Terminal As String) As Boolean
        Dim SqlCont As System.Text.StringBuilder
        Dim Cont As Integer
        Dim Resultado As Boolean
        Dim CodigoTerminal As Integer
        Integer.TryParse(Terminal, CodigoTerminal)
        SqlCont = New System.Text.StringBuilder
        SqlCont.Append("Select count(*) from ")
        SqlCont.Append(ObtenerNombreTabla)
        SqlCont.Append(" Where CodTerminal=")
        SqlCont.Append(CodigoTerminal)
        SqlCont.Append(" and ActualizarAgenda=1")
        ConsultaSQL(SqlCont.ToString)
        ' The count is read from the first field of the query result, so the SELECT must keep
        ' count(*) as its first column.
        Cont = Convert.ToInt32(Campo(0))
        If Cont > 0 Then
            Resultado = True
        Else
            Resultado = False
        End If

        ' The flag is cleared only after a positive count, so a terminal that was never flagged
        ' issues no update.
        If Resultado Then
            MarcarAgendaActualizada(Terminal)
        End If
        Return Resultado
    End Function
    ''' <summary>
    ''' Single quotes in the name are doubled, so "PC'1" is sent as 'PC''1' and matched literally;
    ''' the Boolean comes straight from ConsultaSQL.
    ''' </summary>
    Public Function BuscarPorNombre(ByVal Nombre As String) As Boolean
        Dim SqlSel As System.Text.StringBuilder
        SqlSel = New System.Text.StringBuilder
        SqlSel.Append("Select * from Terminales Where NombreEquipo='")
        SqlSel.Append(Replace(Nombre, "'", "''"))
        SqlSel.Append("' ")
        Return ConsultaSQL(SqlSel.ToString)

    End Function
    Public Function AñadirTerminal(ByVal Equipo As String) As Integer
        ' The field assignments below come after NuevoRegistro, so they fill the new row it
        ' starts.
        NuevoRegistro()
        ' The new code comes from SiguienteCod on the base class, not from the caller.
        CodTerminal = SiguienteCod()
        Descripcion = ""
        Ubicacion = ""
        NombreEquipo = Equipo
        EmpresaPred = ""
        EjercicioPred = ""
        ImpresoraPred = ""
        RibbonApariencia = 3
        ' A Color declared without an initializer holds its default, which equals Color.Empty;
        ' stored through Ribbon_Tinta it becomes 0, so the new terminal reads back Color.Empty and
        ' HayTinta is False.
        Dim Tinta As System.Drawing.Color
        Ribbon_Tinta = Tinta
        ImpresoraEtiquetas = ""
        ImpresoraTickets = ""
        ' AñadirRegistro runs before GuardarNuevos; the code returned afterwards is read from the
        ' current row.
        AñadirRegistro()
        GuardarNuevos()
        Return CodTerminal
    End Function
    ''' <summary>
    ''' Creates a terminal by using terminal 1 as a template: that row is loaded into a separate
    ''' Terminales instance by primary key, every field is copied by index into a new row of this
    ''' instance, and then the fields that must differ are overwritten.
    ''' </summary>
    Public Function ClonarTerminal(ByVal nombre As String) As Integer
        Dim TerminalPrimero As Terminales
        TerminalPrimero = New Terminales
        TerminalPrimero.BuscarPorCP(1)

        NuevoRegistro()
        Dim i As Integer
        ' Copying by index works because both objects map the same table, so field i is the same
        ' column on both sides; it also copies the code, the name and Servidor, which is why those
        ' are reset below.
        For i = 0 To TerminalPrimero.NumeroCampos - 1
            Campo(i) = TerminalPrimero.Campo(i)

        Next

        ' Without these overwrites the new row would carry terminal 1's code and name.
        CodTerminal = SiguienteCod()
        NombreEquipo = nombre
        Servidor = False
        AñadirRegistro()
        GuardarNuevos()
        Return CodTerminal
    End Function
End Class
End Namespace
