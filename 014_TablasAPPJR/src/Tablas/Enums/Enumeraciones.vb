' Enumerations for program edition, user sign-in mode, configuration, messaging, notes and
' permission access. Some members carry explicit numbers, and some are aliases, so two names map
' to one value.
Namespace Tablas.Enums
	Public Enum EdicionPrograma
		BASIC = 0
		PROFESIONAL = 1
		PREMIUM = 2
		MULTIEMPRESA = 3
	End Enum
	Public Enum ModoIdentificacionUsuarios
		''' <summary>
		''' This is the only negative member; the other sign-in modes run from 0 to 9.
		''' </summary>
		NoIdentificarSiempreRoot = -1
		NombreYContraseña = 0
		HuellaDactilar = 1
		TarjetaChipSolo = 2
		TarjetaChipYContraseña = 3
		ListaDeUsuariosYContraseña = 4
		NombreYContraseñaOTarjetaChip = 5
		NombreYContraseñaOTarjetaChipPedirPWD = 6
		PulseraRFID = 7
		TarjetaRFID = 8
		LlaveroRFID = 9
	End Enum
#Region "Se usa en la tabla: Configuración"


	Public Enum ColorFondoCita
		Blanco
		ColorProfesional
		ColorBarra
		ColorTipoTrat
	End Enum
	Public Enum ConexionCajon
		ImpresoraPS
		OPOS
		PuertoDedicado
		USBPosiflexCR
		''' <summary>
		''' These aliases share values with the first four members, so IMPRESORA equals ImpresoraPS
		''' (0) and USB_CAJONPOSIFLEXCR equals USBPosiflexCR (3). Enum.ToString on such a value may
		''' return either name.
		''' </summary>
		IMPRESORA = ImpresoraPS
		USB = OPOS
		PUERTO_SERIE = PuertoDedicado
		USB_CAJONPOSIFLEXCR = USBPosiflexCR
	End Enum
	Public Enum DocumentoFinalizarVisita
		Ninguno
		Justificante
		Ticket
		Factura
	End Enum
	Public Enum EtiquetasBrother

		''' <summary>
		''' The values here are explicit and non-consecutive, so they are not the members'
		''' positions.
		''' </summary>
		Multi17x54 = 1
		Direccion29x90 = 3
		Direccion62x29 = 6

	End Enum

	Public Enum FormatoFechaFacturaImpresion
		FechaCorta ' dd/MM/yyyy
		FechaLarga ' dddd, d "de" MMMM "de" yyyy
	End Enum
	Public Enum FormatoNumeroFacturaImpresion
		SoloNumero
		Serie_Numero
		Serie_Numero_Año
		Año_Serie_Numero_SinSep
		Año_Serie_Numero_Sep
		Año_Numero_SinSep
		Año_Numero_Sep
	End Enum
	Public Enum ImpresoraTickets_Emulacion
		ESC_POS
		''' <summary>
		''' ESCPOS is an alias of ESC_POS (0), and STAR, which follows it without an initializer,
		''' takes the value 1.
		''' </summary>
		ESCPOS = ESC_POS
		STAR
	End Enum

	Public Enum OpcionesSNP
		SI
		NO
		PREGUNTAR
		OBLIGAR
	End Enum

#End Region

#Region "Se usa en la tabla: ServicioDeMensajes"
	Public Enum RecordarCita
		NO
		EMAIL
		SMS
	End Enum
#End Region

#Region "Se usa en la tabla: Notas"
	Public Enum TipoDeNota
		Normal
		RecordatorioPacienteEspera
	End Enum
#End Region

#Region "Se usa en la tabla: PermisosUsuarios"
	Public Enum TipoAcceso
		Creacion
		Modificacion
		Visualizacion
		Eliminacion
	End Enum
#End Region

End Namespace
