Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Español_ES
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Devuelve la instancia de la clase ResourceManager almacenada en caché utilizada por esta clase.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Idiomas.Español-ES", GetType(Español_ES).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Reemplaza la propiedad CurrentUICulture del subproceso actual para todas las
        '''  búsquedas de recursos mediante esta clase de recurso fuertemente tipado.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property _CaducidadNO() As String
            Get
                Return ResourceManager.GetString("_CaducidadNO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CaducidadSI() As String
            Get
                Return ResourceManager.GetString("_CaducidadSI", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DebeActivarProgramaAhora() As String
            Get
                Return ResourceManager.GetString("_DebeActivarProgramaAhora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DebeActivarProgramaUsarlo() As String
            Get
                Return ResourceManager.GetString("_DebeActivarProgramaUsarlo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DeseaActualizarElProgramaAhora() As String
            Get
                Return ResourceManager.GetString("_DeseaActualizarElProgramaAhora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DetallePagos() As String
            Get
                Return ResourceManager.GetString("_DetallePagos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DetalleUsos() As String
            Get
                Return ResourceManager.GetString("_DetalleUsos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _HayActualizacionDisponible() As String
            Get
                Return ResourceManager.GetString("_HayActualizacionDisponible", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _IdentificacionUsuario() As String
            Get
                Return ResourceManager.GetString("_IdentificacionUsuario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _JustificanteBono() As String
            Get
                Return ResourceManager.GetString("_JustificanteBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NecesitaIdentificarseAcceder() As String
            Get
                Return ResourceManager.GetString("_NecesitaIdentificarseAcceder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NODEFINIDA() As String
            Get
                Return ResourceManager.GetString("_NODEFINIDA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NumeroSerieIncorrecto() As String
            Get
                Return ResourceManager.GetString("_NumeroSerieIncorrecto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _PacienteNoFichaAbierta() As String
            Get
                Return ResourceManager.GetString("_PacienteNoFichaAbierta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _PacienteNuevoTip() As String
            Get
                Return ResourceManager.GetString("_PacienteNuevoTip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ProgramaActivadoOK() As String
            Get
                Return ResourceManager.GetString("_ProgramaActivadoOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ProgramaNoActivado() As String
            Get
                Return ResourceManager.GetString("_ProgramaNoActivado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _RelleneDatosRegistro() As String
            Get
                Return ResourceManager.GetString("_RelleneDatosRegistro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SiBonoNoCaducaDejarBlanco() As String
            Get
                Return ResourceManager.GetString("_SiBonoNoCaducaDejarBlanco", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _TODAS() As String
            Get
                Return ResourceManager.GetString("_TODAS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _TODOS() As String
            Get
                Return ResourceManager.GetString("_TODOS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AbrirCajon() As String
            Get
                Return ResourceManager.GetString("AbrirCajon", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AbrirInventario() As String
            Get
                Return ResourceManager.GetString("AbrirInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Aceptar() As String
            Get
                Return ResourceManager.GetString("Aceptar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Acreedor() As String
            Get
                Return ResourceManager.GetString("Acreedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Acreedores() As String
            Get
                Return ResourceManager.GetString("Acreedores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Actualizacion() As String
            Get
                Return ResourceManager.GetString("Actualizacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Actualizar() As String
            Get
                Return ResourceManager.GetString("Actualizar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActualizarEscribir() As String
            Get
                Return ResourceManager.GetString("ActualizarEscribir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActualizarPrecios() As String
            Get
                Return ResourceManager.GetString("ActualizarPrecios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AdjuntarInforme() As String
            Get
                Return ResourceManager.GetString("AdjuntarInforme", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AdjuntarInformePlantilla() As String
            Get
                Return ResourceManager.GetString("AdjuntarInformePlantilla", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Agenda() As String
            Get
                Return ResourceManager.GetString("Agenda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AgendaContactos() As String
            Get
                Return ResourceManager.GetString("AgendaContactos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AgendaSeleccionada() As String
            Get
                Return ResourceManager.GetString("AgendaSeleccionada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AlbaranesRecibidos() As String
            Get
                Return ResourceManager.GetString("AlbaranesRecibidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AlbaranRecibido() As String
            Get
                Return ResourceManager.GetString("AlbaranRecibido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ALBARANRECIBIDO1() As String
            Get
                Return ResourceManager.GetString("ALBARANRECIBIDO1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Almacen() As String
            Get
                Return ResourceManager.GetString("Almacen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AlmacenPredeterminado() As String
            Get
                Return ResourceManager.GetString("AlmacenPredeterminado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Altomm() As String
            Get
                Return ResourceManager.GetString("Altomm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AmpliacionesDelBono() As String
            Get
                Return ResourceManager.GetString("AmpliacionesDelBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AmpliarBono() As String
            Get
                Return ResourceManager.GetString("AmpliarBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Anamnesis() As String
            Get
                Return ResourceManager.GetString("Anamnesis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnamnesisIntegrada() As String
            Get
                Return ResourceManager.GetString("AnamnesisIntegrada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnamnesisPersonalizada() As String
            Get
                Return ResourceManager.GetString("AnamnesisPersonalizada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnamnesisPersonalizadas() As String
            Get
                Return ResourceManager.GetString("AnamnesisPersonalizadas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnamnesisUsarHistorial() As String
            Get
                Return ResourceManager.GetString("AnamnesisUsarHistorial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Anchomm() As String
            Get
                Return ResourceManager.GetString("Anchomm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Anotaciones() As String
            Get
                Return ResourceManager.GetString("Anotaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnotacionesPreguntaAnamnesis() As String
            Get
                Return ResourceManager.GetString("AnotacionesPreguntaAnamnesis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Apellidos() As String
            Get
                Return ResourceManager.GetString("Apellidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ApellidosNombre() As String
            Get
                Return ResourceManager.GetString("ApellidosNombre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AperturaCaja() As String
            Get
                Return ResourceManager.GetString("AperturaCaja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AplicableA() As String
            Get
                Return ResourceManager.GetString("AplicableA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AplicarRetencionIRPF() As String
            Get
                Return ResourceManager.GetString("AplicarRetencionIRPF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ApuntesCaja() As String
            Get
                Return ResourceManager.GetString("ApuntesCaja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ArchivoAdjunto() As String
            Get
                Return ResourceManager.GetString("ArchivoAdjunto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ArchivoInformes() As String
            Get
                Return ResourceManager.GetString("ArchivoInformes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ArchivoParaExportar() As String
            Get
                Return ResourceManager.GetString("ArchivoParaExportar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Arqueo() As String
            Get
                Return ResourceManager.GetString("Arqueo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Arqueo_Ayuda() As String
            Get
                Return ResourceManager.GetString("Arqueo_Ayuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ArqueoCierre() As String
            Get
                Return ResourceManager.GetString("ArqueoCierre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ArqueoEfectivo() As String
            Get
                Return ResourceManager.GetString("ArqueoEfectivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ArqueoTarjeta() As String
            Get
                Return ResourceManager.GetString("ArqueoTarjeta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Asignadas() As String
            Get
                Return ResourceManager.GetString("Asignadas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Aspecto() As String
            Get
                Return ResourceManager.GetString("Aspecto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Asunto() As String
            Get
                Return ResourceManager.GetString("Asunto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Atencion() As String
            Get
                Return ResourceManager.GetString("Atencion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Autorizacion() As String
            Get
                Return ResourceManager.GetString("Autorizacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Autorizaciones() As String
            Get
                Return ResourceManager.GetString("Autorizaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AutorizacionesDelHistorial() As String
            Get
                Return ResourceManager.GetString("AutorizacionesDelHistorial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AvisarOverbooking() As String
            Get
                Return ResourceManager.GetString("AvisarOverbooking", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AyudaOrdenListado() As String
            Get
                Return ResourceManager.GetString("AyudaOrdenListado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Azul() As String
            Get
                Return ResourceManager.GetString("Azul", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Añadir() As String
            Get
                Return ResourceManager.GetString("Añadir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AñadirCita() As String
            Get
                Return ResourceManager.GetString("AñadirCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AñadirDestinatario() As String
            Get
                Return ResourceManager.GetString("AñadirDestinatario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AñadirFamilia() As String
            Get
                Return ResourceManager.GetString("AñadirFamilia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AñadirFichaALista() As String
            Get
                Return ResourceManager.GetString("AñadirFichaALista", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AñadirSesion() As String
            Get
                Return ResourceManager.GetString("AñadirSesion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AñadirSesionABono() As String
            Get
                Return ResourceManager.GetString("AñadirSesionABono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AñadirUnDestinatario() As String
            Get
                Return ResourceManager.GetString("AñadirUnDestinatario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AñadirUnGrupo() As String
            Get
                Return ResourceManager.GetString("AñadirUnGrupo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Año() As String
            Get
                Return ResourceManager.GetString("Año", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Años() As String
            Get
                Return ResourceManager.GetString("Años", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BarraAvisosEsperaInfo() As String
            Get
                Return ResourceManager.GetString("BarraAvisosEsperaInfo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BarraAvisosNotasInfo() As String
            Get
                Return ResourceManager.GetString("BarraAvisosNotasInfo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BaseImp() As String
            Get
                Return ResourceManager.GetString("BaseImp", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BaseImponible() As String
            Get
                Return ResourceManager.GetString("BaseImponible", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Beneficio() As String
            Get
                Return ResourceManager.GetString("Beneficio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Billetes() As String
            Get
                Return ResourceManager.GetString("Billetes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BloquearSesion() As String
            Get
                Return ResourceManager.GetString("BloquearSesion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Bonos() As String
            Get
                Return ResourceManager.GetString("Bonos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BonosPaciente() As String
            Get
                Return ResourceManager.GetString("BonosPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Borrar() As String
            Get
                Return ResourceManager.GetString("Borrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BorrarCita() As String
            Get
                Return ResourceManager.GetString("BorrarCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BorrarImagen() As String
            Get
                Return ResourceManager.GetString("BorrarImagen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BorrarLogotipo() As String
            Get
                Return ResourceManager.GetString("BorrarLogotipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Buscar() As String
            Get
                Return ResourceManager.GetString("Buscar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BuscarCitas() As String
            Get
                Return ResourceManager.GetString("BuscarCitas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BuscarPor() As String
            Get
                Return ResourceManager.GetString("BuscarPor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BuscarProducto() As String
            Get
                Return ResourceManager.GetString("BuscarProducto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BuscarProductoServicio() As String
            Get
                Return ResourceManager.GetString("BuscarProductoServicio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BusquedaDe() As String
            Get
                Return ResourceManager.GetString("BusquedaDe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BusquedaPoblacion() As String
            Get
                Return ResourceManager.GetString("BusquedaPoblacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BusquedaProdServ() As String
            Get
                Return ResourceManager.GetString("BusquedaProdServ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property C() As String
            Get
                Return ResourceManager.GetString("C", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Caja() As String
            Get
                Return ResourceManager.GetString("Caja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CajaActiva() As String
            Get
                Return ResourceManager.GetString("CajaActiva", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Calculadora() As String
            Get
                Return ResourceManager.GetString("Calculadora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Calendario() As String
            Get
                Return ResourceManager.GetString("Calendario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CalendarioFestivos() As String
            Get
                Return ResourceManager.GetString("CalendarioFestivos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CalendarioLaboral() As String
            Get
                Return ResourceManager.GetString("CalendarioLaboral", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CambiarContraseña() As String
            Get
                Return ResourceManager.GetString("CambiarContraseña", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CambiarDeEmpresa() As String
            Get
                Return ResourceManager.GetString("CambiarDeEmpresa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CambiarPWD() As String
            Get
                Return ResourceManager.GetString("CambiarPWD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cambio() As String
            Get
                Return ResourceManager.GetString("Cambio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CambioFinal() As String
            Get
                Return ResourceManager.GetString("CambioFinal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CambioFinal_Ayuda() As String
            Get
                Return ResourceManager.GetString("CambioFinal_Ayuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CambioInicial() As String
            Get
                Return ResourceManager.GetString("CambioInicial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Campo() As String
            Get
                Return ResourceManager.GetString("Campo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cancelada() As String
            Get
                Return ResourceManager.GetString("Cancelada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cancelar() As String
            Get
                Return ResourceManager.GetString("Cancelar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CancelarCita() As String
            Get
                Return ResourceManager.GetString("CancelarCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cantidad() As String
            Get
                Return ResourceManager.GetString("Cantidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CapturadorFirmas_Usar() As String
            Get
                Return ResourceManager.GetString("CapturadorFirmas_Usar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Categoria() As String
            Get
                Return ResourceManager.GetString("Categoria", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CategoriasTratamiento() As String
            Get
                Return ResourceManager.GetString("CategoriasTratamiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cerrada() As String
            Get
                Return ResourceManager.GetString("Cerrada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cerrar() As String
            Get
                Return ResourceManager.GetString("Cerrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CerrarPrograma() As String
            Get
                Return ResourceManager.GetString("CerrarPrograma", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CHEQUETALON() As String
            Get
                Return ResourceManager.GetString("CHEQUETALON", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CiaInternet_Fecha() As String
            Get
                Return ResourceManager.GetString("CiaInternet_Fecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CierreCaja() As String
            Get
                Return ResourceManager.GetString("CierreCaja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CitaInternet_Revisada() As String
            Get
                Return ResourceManager.GetString("CitaInternet_Revisada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CitaListaEspera() As String
            Get
                Return ResourceManager.GetString("CitaListaEspera", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CitaMostrarseTodasAgendas() As String
            Get
                Return ResourceManager.GetString("CitaMostrarseTodasAgendas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CitaPacienteExistente() As String
            Get
                Return ResourceManager.GetString("CitaPacienteExistente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CitaPacienteNuevo() As String
            Get
                Return ResourceManager.GetString("CitaPacienteNuevo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CitaPeriodica() As String
            Get
                Return ResourceManager.GetString("CitaPeriodica", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property citaSinRevisar() As String
            Get
                Return ResourceManager.GetString("citaSinRevisar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CitasPorInternet() As String
            Get
                Return ResourceManager.GetString("CitasPorInternet", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property citasSinRevisar() As String
            Get
                Return ResourceManager.GetString("citasSinRevisar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CitasVisitas() As String
            Get
                Return ResourceManager.GetString("CitasVisitas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Clasificacion() As String
            Get
                Return ResourceManager.GetString("Clasificacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cliente() As String
            Get
                Return ResourceManager.GetString("Cliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cobrado() As String
            Get
                Return ResourceManager.GetString("Cobrado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COBRADONO() As String
            Get
                Return ResourceManager.GetString("COBRADONO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COBRADOPARTE() As String
            Get
                Return ResourceManager.GetString("COBRADOPARTE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CobradoSerieAño() As String
            Get
                Return ResourceManager.GetString("CobradoSerieAño", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COBRADOSI() As String
            Get
                Return ResourceManager.GetString("COBRADOSI", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COBRADOSINO() As String
            Get
                Return ResourceManager.GetString("COBRADOSINO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COBRO() As String
            Get
                Return ResourceManager.GetString("COBRO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CobroRealizado() As String
            Get
                Return ResourceManager.GetString("CobroRealizado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cobros() As String
            Get
                Return ResourceManager.GetString("Cobros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COBROSYPAGOS() As String
            Get
                Return ResourceManager.GetString("COBROSYPAGOS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CobroTicket() As String
            Get
                Return ResourceManager.GetString("CobroTicket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CobroVisita() As String
            Get
                Return ResourceManager.GetString("CobroVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodAcreedor() As String
            Get
                Return ResourceManager.GetString("CodAcreedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodCita() As String
            Get
                Return ResourceManager.GetString("CodCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodEnvio() As String
            Get
                Return ResourceManager.GetString("CodEnvio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodFamilia() As String
            Get
                Return ResourceManager.GetString("CodFamilia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodFormaPago() As String
            Get
                Return ResourceManager.GetString("CodFormaPago", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Codigo() As String
            Get
                Return ResourceManager.GetString("Codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodigoBarras() As String
            Get
                Return ResourceManager.GetString("CodigoBarras", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodigoEmpresa() As String
            Get
                Return ResourceManager.GetString("CodigoEmpresa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodigoMutua() As String
            Get
                Return ResourceManager.GetString("CodigoMutua", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodigoPaciente() As String
            Get
                Return ResourceManager.GetString("CodigoPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodigoPostal() As String
            Get
                Return ResourceManager.GetString("CodigoPostal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodPaciente() As String
            Get
                Return ResourceManager.GetString("CodPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodProducto() As String
            Get
                Return ResourceManager.GetString("CodProducto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodProfesional() As String
            Get
                Return ResourceManager.GetString("CodProfesional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodTipo() As String
            Get
                Return ResourceManager.GetString("CodTipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodTipoBono() As String
            Get
                Return ResourceManager.GetString("CodTipoBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CodVisita() As String
            Get
                Return ResourceManager.GetString("CodVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorCancelada() As String
            Get
                Return ResourceManager.GetString("ColorCancelada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Colores() As String
            Get
                Return ResourceManager.GetString("Colores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColoresBarraExterior() As String
            Get
                Return ResourceManager.GetString("ColoresBarraExterior", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColoresInterior() As String
            Get
                Return ResourceManager.GetString("ColoresInterior", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorFilaAlterno() As String
            Get
                Return ResourceManager.GetString("ColorFilaAlterno", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorFilaNormal() As String
            Get
                Return ResourceManager.GetString("ColorFilaNormal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorFinalizada() As String
            Get
                Return ResourceManager.GetString("ColorFinalizada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorFinalizadaNuevo() As String
            Get
                Return ResourceManager.GetString("ColorFinalizadaNuevo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorFondo() As String
            Get
                Return ResourceManager.GetString("ColorFondo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorInteriorBarra() As String
            Get
                Return ResourceManager.GetString("ColorInteriorBarra", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorInteriorBlanco() As String
            Get
                Return ResourceManager.GetString("ColorInteriorBlanco", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorInteriorCita() As String
            Get
                Return ResourceManager.GetString("ColorInteriorCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorInteriorProfesional() As String
            Get
                Return ResourceManager.GetString("ColorInteriorProfesional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorInteriorTipoTratamiento() As String
            Get
                Return ResourceManager.GetString("ColorInteriorTipoTratamiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorOcupado() As String
            Get
                Return ResourceManager.GetString("ColorOcupado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorOcupadoDentro() As String
            Get
                Return ResourceManager.GetString("ColorOcupadoDentro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorOcupadoDentroNuevo() As String
            Get
                Return ResourceManager.GetString("ColorOcupadoDentroNuevo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorOcupadoNuevo() As String
            Get
                Return ResourceManager.GetString("ColorOcupadoNuevo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorTexto() As String
            Get
                Return ResourceManager.GetString("ColorTexto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColorTinta() As String
            Get
                Return ResourceManager.GetString("ColorTinta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Comentarios() As String
            Get
                Return ResourceManager.GetString("Comentarios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComoNosConocio() As String
            Get
                Return ResourceManager.GetString("ComoNosConocio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property comoSeVE() As String
            Get
                Return ResourceManager.GetString("comoSeVE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Compras() As String
            Get
                Return ResourceManager.GetString("Compras", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComprobacionStockMinimo() As String
            Get
                Return ResourceManager.GetString("ComprobacionStockMinimo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComprobarBonoChip() As String
            Get
                Return ResourceManager.GetString("ComprobarBonoChip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComprobarBonoUsandoChip() As String
            Get
                Return ResourceManager.GetString("ComprobarBonoUsandoChip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Concepto() As String
            Get
                Return ResourceManager.GetString("Concepto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConceptoGastoAsociado() As String
            Get
                Return ResourceManager.GetString("ConceptoGastoAsociado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConceptosDeGasto() As String
            Get
                Return ResourceManager.GetString("ConceptosDeGasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConceptosGasto() As String
            Get
                Return ResourceManager.GetString("ConceptosGasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfigImpresionAnamnesis() As String
            Get
                Return ResourceManager.GetString("ConfigImpresionAnamnesis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfigImpresionFichaLOPD() As String
            Get
                Return ResourceManager.GetString("ConfigImpresionFichaLOPD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfigPerifericosTerminal() As String
            Get
                Return ResourceManager.GetString("ConfigPerifericosTerminal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Configuracion() As String
            Get
                Return ResourceManager.GetString("Configuracion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfiguracionImpresionTickets() As String
            Get
                Return ResourceManager.GetString("ConfiguracionImpresionTickets", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfiguracionListado() As String
            Get
                Return ResourceManager.GetString("ConfiguracionListado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfiguracionPerifericos() As String
            Get
                Return ResourceManager.GetString("ConfiguracionPerifericos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfiguracionPlantillaImpresionFactura() As String
            Get
                Return ResourceManager.GetString("ConfiguracionPlantillaImpresionFactura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfiguracionSeriesDeFacturas() As String
            Get
                Return ResourceManager.GetString("ConfiguracionSeriesDeFacturas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfiguracionTerminal() As String
            Get
                Return ResourceManager.GetString("ConfiguracionTerminal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfiguracionTiposIVA() As String
            Get
                Return ResourceManager.GetString("ConfiguracionTiposIVA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Configurar() As String
            Get
                Return ResourceManager.GetString("Configurar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfigurarCuentaEMail() As String
            Get
                Return ResourceManager.GetString("ConfigurarCuentaEMail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfigurarCuentaSMS() As String
            Get
                Return ResourceManager.GetString("ConfigurarCuentaSMS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfigurarImpresionTickets() As String
            Get
                Return ResourceManager.GetString("ConfigurarImpresionTickets", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfigurarPlantilla() As String
            Get
                Return ResourceManager.GetString("ConfigurarPlantilla", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConsultarExistencias() As String
            Get
                Return ResourceManager.GetString("ConsultarExistencias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConsultarModificar() As String
            Get
                Return ResourceManager.GetString("ConsultarModificar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContadorBilletesMonedas() As String
            Get
                Return ResourceManager.GetString("ContadorBilletesMonedas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContarDiasFestivos() As String
            Get
                Return ResourceManager.GetString("ContarDiasFestivos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContarFestivos() As String
            Get
                Return ResourceManager.GetString("ContarFestivos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Contraclave() As String
            Get
                Return ResourceManager.GetString("Contraclave", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Contraseña() As String
            Get
                Return ResourceManager.GetString("Contraseña", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContraseñaActual() As String
            Get
                Return ResourceManager.GetString("ContraseñaActual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContraseñaNueva() As String
            Get
                Return ResourceManager.GetString("ContraseñaNueva", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CopiarCita() As String
            Get
                Return ResourceManager.GetString("CopiarCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CopiarInspAnt() As String
            Get
                Return ResourceManager.GetString("CopiarInspAnt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CopiarInspFecha() As String
            Get
                Return ResourceManager.GetString("CopiarInspFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CopiarResultado() As String
            Get
                Return ResourceManager.GetString("CopiarResultado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CopiarTOTAL() As String
            Get
                Return ResourceManager.GetString("CopiarTOTAL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CopiarTratAnt() As String
            Get
                Return ResourceManager.GetString("CopiarTratAnt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CopiarTratFecha() As String
            Get
                Return ResourceManager.GetString("CopiarTratFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CopiaSeguridad() As String
            Get
                Return ResourceManager.GetString("CopiaSeguridad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CortarCita() As String
            Get
                Return ResourceManager.GetString("CortarCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CP() As String
            Get
                Return ResourceManager.GetString("CP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CrearCitaPeriodica() As String
            Get
                Return ResourceManager.GetString("CrearCitaPeriodica", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CuentaCobros() As String
            Get
                Return ResourceManager.GetString("CuentaCobros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CuentaEMP() As String
            Get
                Return ResourceManager.GetString("CuentaEMP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CuentaEmpresa() As String
            Get
                Return ResourceManager.GetString("CuentaEmpresa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CuentaPagos() As String
            Get
                Return ResourceManager.GetString("CuentaPagos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CuentasBancarias() As String
            Get
                Return ResourceManager.GetString("CuentasBancarias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cumpleaños_AvisoCitados() As String
            Get
                Return ResourceManager.GetString("Cumpleaños_AvisoCitados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Cumpleaños_AvisoGeneral() As String
            Get
                Return ResourceManager.GetString("Cumpleaños_AvisoGeneral", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CuotaIVA() As String
            Get
                Return ResourceManager.GetString("CuotaIVA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DarEntrada() As String
            Get
                Return ResourceManager.GetString("DarEntrada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosAcreedor() As String
            Get
                Return ResourceManager.GetString("DatosAcreedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosAdicionales() As String
            Get
                Return ResourceManager.GetString("DatosAdicionales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosAdicionales1() As String
            Get
                Return ResourceManager.GetString("DatosAdicionales1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosAlbaran() As String
            Get
                Return ResourceManager.GetString("DatosAlbaran", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosBancarios() As String
            Get
                Return ResourceManager.GetString("DatosBancarios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosCliente() As String
            Get
                Return ResourceManager.GetString("DatosCliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosEmpresa() As String
            Get
                Return ResourceManager.GetString("DatosEmpresa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosEmpresa1() As String
            Get
                Return ResourceManager.GetString("DatosEmpresa1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosFactura() As String
            Get
                Return ResourceManager.GetString("DatosFactura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosGasto() As String
            Get
                Return ResourceManager.GetString("DatosGasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosGenerales() As String
            Get
                Return ResourceManager.GetString("DatosGenerales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosGenerales1() As String
            Get
                Return ResourceManager.GetString("DatosGenerales1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosHistorial() As String
            Get
                Return ResourceManager.GetString("DatosHistorial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosPaciente() As String
            Get
                Return ResourceManager.GetString("DatosPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosPago() As String
            Get
                Return ResourceManager.GetString("DatosPago", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosPedido() As String
            Get
                Return ResourceManager.GetString("DatosPedido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosPedido1() As String
            Get
                Return ResourceManager.GetString("DatosPedido1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosPresupuesto() As String
            Get
                Return ResourceManager.GetString("DatosPresupuesto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosProveedor() As String
            Get
                Return ResourceManager.GetString("DatosProveedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DatosRegistroMercantil() As String
            Get
                Return ResourceManager.GetString("DatosRegistroMercantil", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DC() As String
            Get
                Return ResourceManager.GetString("DC", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DejarEnEspera() As String
            Get
                Return ResourceManager.GetString("DejarEnEspera", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Descripcion() As String
            Get
                Return ResourceManager.GetString("Descripcion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DescripcionFamilia() As String
            Get
                Return ResourceManager.GetString("DescripcionFamilia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DescripcionProducto() As String
            Get
                Return ResourceManager.GetString("DescripcionProducto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DescripcionServicio() As String
            Get
                Return ResourceManager.GetString("DescripcionServicio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Descuento() As String
            Get
                Return ResourceManager.GetString("Descuento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Desde() As String
            Get
                Return ResourceManager.GetString("Desde", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DesdeFecha() As String
            Get
                Return ResourceManager.GetString("DesdeFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DesdeFechaVencimiento() As String
            Get
                Return ResourceManager.GetString("DesdeFechaVencimiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DesglosarServicios() As String
            Get
                Return ResourceManager.GetString("DesglosarServicios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DeshacerCortarCita() As String
            Get
                Return ResourceManager.GetString("DeshacerCortarCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DestinatariosMensaje() As String
            Get
                Return ResourceManager.GetString("DestinatariosMensaje", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetalleAutorizacion() As String
            Get
                Return ResourceManager.GetString("DetalleAutorizacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetalleBonoSeleccionado() As String
            Get
                Return ResourceManager.GetString("DetalleBonoSeleccionado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetalleBonoTarjeta() As String
            Get
                Return ResourceManager.GetString("DetalleBonoTarjeta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetalleCobros() As String
            Get
                Return ResourceManager.GetString("DetalleCobros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetalleCobrosVisita() As String
            Get
                Return ResourceManager.GetString("DetalleCobrosVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetallePruebaComplementaria() As String
            Get
                Return ResourceManager.GetString("DetallePruebaComplementaria", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetallePruebasComp() As String
            Get
                Return ResourceManager.GetString("DetallePruebasComp", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetalleTicket() As String
            Get
                Return ResourceManager.GetString("DetalleTicket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetalleUso() As String
            Get
                Return ResourceManager.GetString("DetalleUso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetalleUsoBono() As String
            Get
                Return ResourceManager.GetString("DetalleUsoBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DeUnAlmacen() As String
            Get
                Return ResourceManager.GetString("DeUnAlmacen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiaFestivo() As String
            Get
                Return ResourceManager.GetString("DiaFestivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiaPago1() As String
            Get
                Return ResourceManager.GetString("DiaPago1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Dias() As String
            Get
                Return ResourceManager.GetString("Dias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiaSemana() As String
            Get
                Return ResourceManager.GetString("DiaSemana", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiasUltimaVisita() As String
            Get
                Return ResourceManager.GetString("DiasUltimaVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiasUltimaVisitaEntre() As String
            Get
                Return ResourceManager.GetString("DiasUltimaVisitaEntre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiasValidez() As String
            Get
                Return ResourceManager.GetString("DiasValidez", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diferencia() As String
            Get
                Return ResourceManager.GetString("Diferencia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diferencia_ayuda() As String
            Get
                Return ResourceManager.GetString("Diferencia_ayuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Direccion() As String
            Get
                Return ResourceManager.GetString("Direccion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DireccionEntidad() As String
            Get
                Return ResourceManager.GetString("DireccionEntidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DireccionServidorBD() As String
            Get
                Return ResourceManager.GetString("DireccionServidorBD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DNICIF() As String
            Get
                Return ResourceManager.GetString("DNICIF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocGenerarFactura() As String
            Get
                Return ResourceManager.GetString("DocGenerarFactura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocGenerarJustificante() As String
            Get
                Return ResourceManager.GetString("DocGenerarJustificante", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocGenerarNinguno() As String
            Get
                Return ResourceManager.GetString("DocGenerarNinguno", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocGenerarTicket() As String
            Get
                Return ResourceManager.GetString("DocGenerarTicket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocOpciones() As String
            Get
                Return ResourceManager.GetString("DocOpciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocumentoAGenerar() As String
            Get
                Return ResourceManager.GetString("DocumentoAGenerar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocumentoAGenerar1() As String
            Get
                Return ResourceManager.GetString("DocumentoAGenerar1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocumentosInsertados() As String
            Get
                Return ResourceManager.GetString("DocumentosInsertados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Domingo() As String
            Get
                Return ResourceManager.GetString("Domingo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DomingoLaborable() As String
            Get
                Return ResourceManager.GetString("DomingoLaborable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Duracion() As String
            Get
                Return ResourceManager.GetString("Duracion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DuracionTipCita() As String
            Get
                Return ResourceManager.GetString("DuracionTipCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EFECTIVO() As String
            Get
                Return ResourceManager.GetString("EFECTIVO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Ejercicio() As String
            Get
                Return ResourceManager.GetString("Ejercicio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Ejercicios() As String
            Get
                Return ResourceManager.GetString("Ejercicios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EjerciciosRecomendados() As String
            Get
                Return ResourceManager.GetString("EjerciciosRecomendados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EjerciciosRehabilitacion() As String
            Get
                Return ResourceManager.GetString("EjerciciosRehabilitacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Eliminar() As String
            Get
                Return ResourceManager.GetString("Eliminar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EliminarDestinatario() As String
            Get
                Return ResourceManager.GetString("EliminarDestinatario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EliminarFamilia() As String
            Get
                Return ResourceManager.GetString("EliminarFamilia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EliminarLinea() As String
            Get
                Return ResourceManager.GetString("EliminarLinea", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EliminarLinea1() As String
            Get
                Return ResourceManager.GetString("EliminarLinea1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EliminarSesion() As String
            Get
                Return ResourceManager.GetString("EliminarSesion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EliminarTodos() As String
            Get
                Return ResourceManager.GetString("EliminarTodos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EMail() As String
            Get
                Return ResourceManager.GetString("EMail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EmpresaReferencia() As String
            Get
                Return ResourceManager.GetString("EmpresaReferencia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Entidad() As String
            Get
                Return ResourceManager.GetString("Entidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EntradaPaciente() As String
            Get
                Return ResourceManager.GetString("EntradaPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EntradasDirectas() As String
            Get
                Return ResourceManager.GetString("EntradasDirectas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Entregado() As String
            Get
                Return ResourceManager.GetString("Entregado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnviadoACliente() As String
            Get
                Return ResourceManager.GetString("EnviadoACliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnviadoFecha() As String
            Get
                Return ResourceManager.GetString("EnviadoFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnviadoYa() As String
            Get
                Return ResourceManager.GetString("EnviadoYa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnviarAhora() As String
            Get
                Return ResourceManager.GetString("EnviarAhora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnviarMensajeAlAceptar() As String
            Get
                Return ResourceManager.GetString("EnviarMensajeAlAceptar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnviarMensajeMail() As String
            Get
                Return ResourceManager.GetString("EnviarMensajeMail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnviarRecCita() As String
            Get
                Return ResourceManager.GetString("EnviarRecCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnviarRecordatorioMail() As String
            Get
                Return ResourceManager.GetString("EnviarRecordatorioMail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnviarRecSMS() As String
            Get
                Return ResourceManager.GetString("EnviarRecSMS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnvioMails() As String
            Get
                Return ResourceManager.GetString("EnvioMails", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnvioSMS() As String
            Get
                Return ResourceManager.GetString("EnvioSMS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Estadisticas() As String
            Get
                Return ResourceManager.GetString("Estadisticas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EstadoPoblacion() As String
            Get
                Return ResourceManager.GetString("EstadoPoblacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EstiloVisual() As String
            Get
                Return ResourceManager.GetString("EstiloVisual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EstiloVisualIdioma() As String
            Get
                Return ResourceManager.GetString("EstiloVisualIdioma", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Etiqueta() As String
            Get
                Return ResourceManager.GetString("Etiqueta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EtiquetaDireccion() As String
            Get
                Return ResourceManager.GetString("EtiquetaDireccion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcluirProdControlStock() As String
            Get
                Return ResourceManager.GetString("ExcluirProdControlStock", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcluirSesionesR0() As String
            Get
                Return ResourceManager.GetString("ExcluirSesionesR0", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Existencias() As String
            Get
                Return ResourceManager.GetString("Existencias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExistenciasEnAlmacenAnotaciones() As String
            Get
                Return ResourceManager.GetString("ExistenciasEnAlmacenAnotaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Explicacion() As String
            Get
                Return ResourceManager.GetString("Explicacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportarExcel() As String
            Get
                Return ResourceManager.GetString("ExportarExcel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FacturaEmitida() As String
            Get
                Return ResourceManager.GetString("FacturaEmitida", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FacturaProforma() As String
            Get
                Return ResourceManager.GetString("FacturaProforma", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Facturar() As String
            Get
                Return ResourceManager.GetString("Facturar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FacturaRecibida() As String
            Get
                Return ResourceManager.GetString("FacturaRecibida", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Facturas() As String
            Get
                Return ResourceManager.GetString("Facturas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FacturasEmitidas() As String
            Get
                Return ResourceManager.GetString("FacturasEmitidas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FacturasRecibidas() As String
            Get
                Return ResourceManager.GetString("FacturasRecibidas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FAlta() As String
            Get
                Return ResourceManager.GetString("FAlta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Faltan() As String
            Get
                Return ResourceManager.GetString("Faltan", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Familias() As String
            Get
                Return ResourceManager.GetString("Familias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Fecha() As String
            Get
                Return ResourceManager.GetString("Fecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Fecha_alta() As String
            Get
                Return ResourceManager.GetString("Fecha_alta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaAlta() As String
            Get
                Return ResourceManager.GetString("FechaAlta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaApertura() As String
            Get
                Return ResourceManager.GetString("FechaApertura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaApunte() As String
            Get
                Return ResourceManager.GetString("FechaApunte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaCaducidad() As String
            Get
                Return ResourceManager.GetString("FechaCaducidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaCaja() As String
            Get
                Return ResourceManager.GetString("FechaCaja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaCierre() As String
            Get
                Return ResourceManager.GetString("FechaCierre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaCobroReal() As String
            Get
                Return ResourceManager.GetString("FechaCobroReal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaEmision() As String
            Get
                Return ResourceManager.GetString("FechaEmision", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaEnvio() As String
            Get
                Return ResourceManager.GetString("FechaEnvio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaFactura() As String
            Get
                Return ResourceManager.GetString("FechaFactura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaHora() As String
            Get
                Return ResourceManager.GetString("FechaHora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaLesion() As String
            Get
                Return ResourceManager.GetString("FechaLesion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaNacimiento() As String
            Get
                Return ResourceManager.GetString("FechaNacimiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaProveedor() As String
            Get
                Return ResourceManager.GetString("FechaProveedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Fechas() As String
            Get
                Return ResourceManager.GetString("Fechas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechasVisita() As String
            Get
                Return ResourceManager.GetString("FechasVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaUltimaVisita() As String
            Get
                Return ResourceManager.GetString("FechaUltimaVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaVencimiento() As String
            Get
                Return ResourceManager.GetString("FechaVencimiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FichaCompleta() As String
            Get
                Return ResourceManager.GetString("FichaCompleta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Fichasdepacientesabiertas() As String
            Get
                Return ResourceManager.GetString("Fichasdepacientesabiertas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FicheroAcreedores() As String
            Get
                Return ResourceManager.GetString("FicheroAcreedores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FicheroFPC() As String
            Get
                Return ResourceManager.GetString("FicheroFPC", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FicheroMutuas() As String
            Get
                Return ResourceManager.GetString("FicheroMutuas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FicheroPacientes() As String
            Get
                Return ResourceManager.GetString("FicheroPacientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FicheroPaises() As String
            Get
                Return ResourceManager.GetString("FicheroPaises", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FicheroPoblaciones() As String
            Get
                Return ResourceManager.GetString("FicheroPoblaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FicheroProductos() As String
            Get
                Return ResourceManager.GetString("FicheroProductos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FicheroProfesionales() As String
            Get
                Return ResourceManager.GetString("FicheroProfesionales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FicheroProvincias() As String
            Get
                Return ResourceManager.GetString("FicheroProvincias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Ficheros() As String
            Get
                Return ResourceManager.GetString("Ficheros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FicheroServicios() As String
            Get
                Return ResourceManager.GetString("FicheroServicios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltrarPor() As String
            Get
                Return ResourceManager.GetString("FiltrarPor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltroDatosAcreedor() As String
            Get
                Return ResourceManager.GetString("FiltroDatosAcreedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltroDatosAlbaran() As String
            Get
                Return ResourceManager.GetString("FiltroDatosAlbaran", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltroDatosBono() As String
            Get
                Return ResourceManager.GetString("FiltroDatosBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltroDatosCliente() As String
            Get
                Return ResourceManager.GetString("FiltroDatosCliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltroDatosFactura() As String
            Get
                Return ResourceManager.GetString("FiltroDatosFactura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltroDatosGasto() As String
            Get
                Return ResourceManager.GetString("FiltroDatosGasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltroDatosPaciente() As String
            Get
                Return ResourceManager.GetString("FiltroDatosPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltroDatosVisita() As String
            Get
                Return ResourceManager.GetString("FiltroDatosVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltrosDatosPedido() As String
            Get
                Return ResourceManager.GetString("FiltrosDatosPedido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltrosDatosProveedor() As String
            Get
                Return ResourceManager.GetString("FiltrosDatosProveedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FiltrosListado() As String
            Get
                Return ResourceManager.GetString("FiltrosListado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Finalizar() As String
            Get
                Return ResourceManager.GetString("Finalizar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FinalizarInventario() As String
            Get
                Return ResourceManager.GetString("FinalizarInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FirmaCONS() As String
            Get
                Return ResourceManager.GetString("FirmaCONS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FirmaLOPD() As String
            Get
                Return ResourceManager.GetString("FirmaLOPD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FormaCobro() As String
            Get
                Return ResourceManager.GetString("FormaCobro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FormaDePago() As String
            Get
                Return ResourceManager.GetString("FormaDePago", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FormaPago() As String
            Get
                Return ResourceManager.GetString("FormaPago", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FormasPago() As String
            Get
                Return ResourceManager.GetString("FormasPago", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FormasPC() As String
            Get
                Return ResourceManager.GetString("FormasPC", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FotoPaciente() As String
            Get
                Return ResourceManager.GetString("FotoPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FotoProfesional() As String
            Get
                Return ResourceManager.GetString("FotoProfesional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FuenteDatosEmpresa() As String
            Get
                Return ResourceManager.GetString("FuenteDatosEmpresa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FuenteDatosTicket() As String
            Get
                Return ResourceManager.GetString("FuenteDatosTicket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FuenteLineas() As String
            Get
                Return ResourceManager.GetString("FuenteLineas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FuenteNombreComercial() As String
            Get
                Return ResourceManager.GetString("FuenteNombreComercial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Fuentes() As String
            Get
                Return ResourceManager.GetString("Fuentes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FuenteTextosPie() As String
            Get
                Return ResourceManager.GetString("FuenteTextosPie", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Gasto() As String
            Get
                Return ResourceManager.GetString("Gasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generales() As String
            Get
                Return ResourceManager.GetString("Generales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GenerarFactura() As String
            Get
                Return ResourceManager.GetString("GenerarFactura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GenerarFacturas() As String
            Get
                Return ResourceManager.GetString("GenerarFacturas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GenerarFacturasP() As String
            Get
                Return ResourceManager.GetString("GenerarFacturasP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GenerarFacturasPCM() As String
            Get
                Return ResourceManager.GetString("GenerarFacturasPCM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GenerarFacturasPCP() As String
            Get
                Return ResourceManager.GetString("GenerarFacturasPCP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GenerarImagen() As String
            Get
                Return ResourceManager.GetString("GenerarImagen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GenerarMarcadas() As String
            Get
                Return ResourceManager.GetString("GenerarMarcadas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GenerarSeleccionado() As String
            Get
                Return ResourceManager.GetString("GenerarSeleccionado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionAlbaranesRecibidos() As String
            Get
                Return ResourceManager.GetString("GestionAlbaranesRecibidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionBonos() As String
            Get
                Return ResourceManager.GetString("GestionBonos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionCobroVisitas() As String
            Get
                Return ResourceManager.GetString("GestionCobroVisitas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionCobroVisitas1() As String
            Get
                Return ResourceManager.GetString("GestionCobroVisitas1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionEnvioEMails() As String
            Get
                Return ResourceManager.GetString("GestionEnvioEMails", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionFacEmi() As String
            Get
                Return ResourceManager.GetString("GestionFacEmi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionFacturas() As String
            Get
                Return ResourceManager.GetString("GestionFacturas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionFacturasEmitidas() As String
            Get
                Return ResourceManager.GetString("GestionFacturasEmitidas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionFacturasEmitidas1() As String
            Get
                Return ResourceManager.GetString("GestionFacturasEmitidas1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionFacturasRecibidas() As String
            Get
                Return ResourceManager.GetString("GestionFacturasRecibidas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionGastos() As String
            Get
                Return ResourceManager.GetString("GestionGastos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionPedidosProveedores() As String
            Get
                Return ResourceManager.GetString("GestionPedidosProveedores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionPresupuestos() As String
            Get
                Return ResourceManager.GetString("GestionPresupuestos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionProformas() As String
            Get
                Return ResourceManager.GetString("GestionProformas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionUsuariosGrupos() As String
            Get
                Return ResourceManager.GetString("GestionUsuariosGrupos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GestionVisitas() As String
            Get
                Return ResourceManager.GetString("GestionVisitas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Glass() As String
            Get
                Return ResourceManager.GetString("Glass", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Globales() As String
            Get
                Return ResourceManager.GetString("Globales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GrabarTarjeta() As String
            Get
                Return ResourceManager.GetString("GrabarTarjeta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GrabarTarjetaChip() As String
            Get
                Return ResourceManager.GetString("GrabarTarjetaChip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GraficoElev() As String
            Get
                Return ResourceManager.GetString("GraficoElev", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GraficoPacientesNuevosMeses() As String
            Get
                Return ResourceManager.GetString("GraficoPacientesNuevosMeses", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GraficoProf() As String
            Get
                Return ResourceManager.GetString("GraficoProf", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GraficoVisitasTotales() As String
            Get
                Return ResourceManager.GetString("GraficoVisitasTotales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Gris() As String
            Get
                Return ResourceManager.GetString("Gris", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Grupo() As String
            Get
                Return ResourceManager.GetString("Grupo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GrupoMailSMS() As String
            Get
                Return ResourceManager.GetString("GrupoMailSMS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GruposMailSMS() As String
            Get
                Return ResourceManager.GetString("GruposMailSMS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GruposUsuarios() As String
            Get
                Return ResourceManager.GetString("GruposUsuarios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GrupoUsuarios() As String
            Get
                Return ResourceManager.GetString("GrupoUsuarios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Guardar() As String
            Get
                Return ResourceManager.GetString("Guardar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Guardar1() As String
            Get
                Return ResourceManager.GetString("Guardar1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GuardarCerrar() As String
            Get
                Return ResourceManager.GetString("GuardarCerrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GuardarComoImagen() As String
            Get
                Return ResourceManager.GetString("GuardarComoImagen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GuardarMensajeEnvioManual() As String
            Get
                Return ResourceManager.GetString("GuardarMensajeEnvioManual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HabilitarSeguridadSSL() As String
            Get
                Return ResourceManager.GetString("HabilitarSeguridadSSL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Hardware() As String
            Get
                Return ResourceManager.GetString("Hardware", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Hasta() As String
            Get
                Return ResourceManager.GetString("Hasta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HastaFecha() As String
            Get
                Return ResourceManager.GetString("HastaFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HayImagen() As String
            Get
                Return ResourceManager.GetString("HayImagen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Historiales() As String
            Get
                Return ResourceManager.GetString("Historiales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HistorialesCategorias() As String
            Get
                Return ResourceManager.GetString("HistorialesCategorias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HistorialesClasifPacientes() As String
            Get
                Return ResourceManager.GetString("HistorialesClasifPacientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HOMBRE() As String
            Get
                Return ResourceManager.GetString("HOMBRE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Hombres() As String
            Get
                Return ResourceManager.GetString("Hombres", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HoPref() As String
            Get
                Return ResourceManager.GetString("HoPref", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HoraFin() As String
            Get
                Return ResourceManager.GetString("HoraFin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HoraInicio() As String
            Get
                Return ResourceManager.GetString("HoraInicio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HorarioLaboral() As String
            Get
                Return ResourceManager.GetString("HorarioLaboral", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HorarioLaboralProfesional() As String
            Get
                Return ResourceManager.GetString("HorarioLaboralProfesional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HorarioPref() As String
            Get
                Return ResourceManager.GetString("HorarioPref", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HorarioTrabajo() As String
            Get
                Return ResourceManager.GetString("HorarioTrabajo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HorasDisponibles() As String
            Get
                Return ResourceManager.GetString("HorasDisponibles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HorasNoLaborables() As String
            Get
                Return ResourceManager.GetString("HorasNoLaborables", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Horizontal() As String
            Get
                Return ResourceManager.GetString("Horizontal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HuellaDactilar() As String
            Get
                Return ResourceManager.GetString("HuellaDactilar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IdentificacionUsuario() As String
            Get
                Return ResourceManager.GetString("IdentificacionUsuario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IdentificacionUsuarios() As String
            Get
                Return ResourceManager.GetString("IdentificacionUsuarios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Idioma() As String
            Get
                Return ResourceManager.GetString("Idioma", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IdiomaImpresion() As String
            Get
                Return ResourceManager.GetString("IdiomaImpresion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Imagen() As String
            Get
                Return ResourceManager.GetString("Imagen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImagenAsociadaProducto() As String
            Get
                Return ResourceManager.GetString("ImagenAsociadaProducto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImagenHuella() As String
            Get
                Return ResourceManager.GetString("ImagenHuella", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Importe() As String
            Get
                Return ResourceManager.GetString("Importe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImportePorcentaje() As String
            Get
                Return ResourceManager.GetString("ImportePorcentaje", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Impresion() As String
            Get
                Return ResourceManager.GetString("Impresion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImpresionSemanal() As String
            Get
                Return ResourceManager.GetString("ImpresionSemanal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Impresora() As String
            Get
                Return ResourceManager.GetString("Impresora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImpresoraNoValidaOInexistente() As String
            Get
                Return ResourceManager.GetString("ImpresoraNoValidaOInexistente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirAnamnesis() As String
            Get
                Return ResourceManager.GetString("ImprimirAnamnesis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirCodigoBarrasTicket() As String
            Get
                Return ResourceManager.GetString("ImprimirCodigoBarrasTicket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirDesgloseIVA() As String
            Get
                Return ResourceManager.GetString("ImprimirDesgloseIVA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirEmpleado() As String
            Get
                Return ResourceManager.GetString("ImprimirEmpleado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirEtiqueta() As String
            Get
                Return ResourceManager.GetString("ImprimirEtiqueta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirEtiquetaDireccion() As String
            Get
                Return ResourceManager.GetString("ImprimirEtiquetaDireccion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirEtiquetaProducto() As String
            Get
                Return ResourceManager.GetString("ImprimirEtiquetaProducto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirFacturasUsandoPlantilla() As String
            Get
                Return ResourceManager.GetString("ImprimirFacturasUsandoPlantilla", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirFicha() As String
            Get
                Return ResourceManager.GetString("ImprimirFicha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirGrafico() As String
            Get
                Return ResourceManager.GetString("ImprimirGrafico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirJustificante() As String
            Get
                Return ResourceManager.GetString("ImprimirJustificante", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirJustificanteDeUsoDelBono() As String
            Get
                Return ResourceManager.GetString("ImprimirJustificanteDeUsoDelBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirListado() As String
            Get
                Return ResourceManager.GetString("ImprimirListado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirLogotipo() As String
            Get
                Return ResourceManager.GetString("ImprimirLogotipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirLogotipoTickets() As String
            Get
                Return ResourceManager.GetString("ImprimirLogotipoTickets", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirPrecios() As String
            Get
                Return ResourceManager.GetString("ImprimirPrecios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirTerminal() As String
            Get
                Return ResourceManager.GetString("ImprimirTerminal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirTicket() As String
            Get
                Return ResourceManager.GetString("ImprimirTicket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImprimirVarias() As String
            Get
                Return ResourceManager.GetString("ImprimirVarias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InformacionEstado() As String
            Get
                Return ResourceManager.GetString("InformacionEstado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InformacionProducto() As String
            Get
                Return ResourceManager.GetString("InformacionProducto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InformeH() As String
            Get
                Return ResourceManager.GetString("InformeH", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Informes() As String
            Get
                Return ResourceManager.GetString("Informes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InformesH() As String
            Get
                Return ResourceManager.GetString("InformesH", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InformesHistorial() As String
            Get
                Return ResourceManager.GetString("InformesHistorial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InformesIngresosGastos() As String
            Get
                Return ResourceManager.GetString("InformesIngresosGastos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InformesMaestros() As String
            Get
                Return ResourceManager.GetString("InformesMaestros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IngresosTotalesMesesAños() As String
            Get
                Return ResourceManager.GetString("IngresosTotalesMesesAños", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InicializarAlmacen() As String
            Get
                Return ResourceManager.GetString("InicializarAlmacen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IniciarPorDefectoEnEmpresaSel() As String
            Get
                Return ResourceManager.GetString("IniciarPorDefectoEnEmpresaSel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Insertado_NumDoc() As String
            Get
                Return ResourceManager.GetString("Insertado_NumDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Insertado_TipoDoc() As String
            Get
                Return ResourceManager.GetString("Insertado_TipoDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Insertar() As String
            Get
                Return ResourceManager.GetString("Insertar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InsertarDocumento() As String
            Get
                Return ResourceManager.GetString("InsertarDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InsertarLineaDocFecha() As String
            Get
                Return ResourceManager.GetString("InsertarLineaDocFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InspExpEvol() As String
            Get
                Return ResourceManager.GetString("InspExpEvol", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IntervaloFechas() As String
            Get
                Return ResourceManager.GetString("IntervaloFechas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IntervaloFechasVencimiento() As String
            Get
                Return ResourceManager.GetString("IntervaloFechasVencimiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IntroduzcaTarjetaLector() As String
            Get
                Return ResourceManager.GetString("IntroduzcaTarjetaLector", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Inventario() As String
            Get
                Return ResourceManager.GetString("Inventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InventarioAlmacen() As String
            Get
                Return ResourceManager.GetString("InventarioAlmacen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Izquierdo() As String
            Get
                Return ResourceManager.GetString("Izquierdo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Jueves() As String
            Get
                Return ResourceManager.GetString("Jueves", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LectorRFID() As String
            Get
                Return ResourceManager.GetString("LectorRFID", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Leido() As String
            Get
                Return ResourceManager.GetString("Leido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Letras() As String
            Get
                Return ResourceManager.GetString("Letras", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LibroComprasGastos() As String
            Get
                Return ResourceManager.GetString("LibroComprasGastos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Lineas() As String
            Get
                Return ResourceManager.GetString("Lineas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListaAmpliada() As String
            Get
                Return ResourceManager.GetString("ListaAmpliada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListaDeUsuariosYContraseña() As String
            Get
                Return ResourceManager.GetString("ListaDeUsuariosYContraseña", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Listado() As String
            Get
                Return ResourceManager.GetString("Listado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoACL() As String
            Get
                Return ResourceManager.GetString("ListadoACL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoAlbaranesRecibidos() As String
            Get
                Return ResourceManager.GetString("ListadoAlbaranesRecibidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoApuntesCaja() As String
            Get
                Return ResourceManager.GetString("ListadoApuntesCaja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoBonos() As String
            Get
                Return ResourceManager.GetString("ListadoBonos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoCajas() As String
            Get
                Return ResourceManager.GetString("ListadoCajas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoCitas() As String
            Get
                Return ResourceManager.GetString("ListadoCitas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoCobrosVencimientos() As String
            Get
                Return ResourceManager.GetString("ListadoCobrosVencimientos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoComprasGastosED() As String
            Get
                Return ResourceManager.GetString("ListadoComprasGastosED", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoDeInventario() As String
            Get
                Return ResourceManager.GetString("ListadoDeInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoDeProductosBajoStockminimo() As String
            Get
                Return ResourceManager.GetString("ListadoDeProductosBajoStockminimo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoEntradas() As String
            Get
                Return ResourceManager.GetString("ListadoEntradas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoEntradasAlmacen() As String
            Get
                Return ResourceManager.GetString("ListadoEntradasAlmacen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoFacturas() As String
            Get
                Return ResourceManager.GetString("ListadoFacturas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoFacturasRecibidas() As String
            Get
                Return ResourceManager.GetString("ListadoFacturasRecibidas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoGastos() As String
            Get
                Return ResourceManager.GetString("ListadoGastos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoGastosTotalesMesesAños() As String
            Get
                Return ResourceManager.GetString("ListadoGastosTotalesMesesAños", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoIngresosGastosMensual() As String
            Get
                Return ResourceManager.GetString("ListadoIngresosGastosMensual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoInventario() As String
            Get
                Return ResourceManager.GetString("ListadoInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoMutuas() As String
            Get
                Return ResourceManager.GetString("ListadoMutuas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoPacientes() As String
            Get
                Return ResourceManager.GetString("ListadoPacientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoPacientesNuevosMesesAños() As String
            Get
                Return ResourceManager.GetString("ListadoPacientesNuevosMesesAños", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoPacientesNuevosMesesAñosComoNosConocio() As String
            Get
                Return ResourceManager.GetString("ListadoPacientesNuevosMesesAñosComoNosConocio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoPagosVencimientos() As String
            Get
                Return ResourceManager.GetString("ListadoPagosVencimientos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoPagosVencimientos1() As String
            Get
                Return ResourceManager.GetString("ListadoPagosVencimientos1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoPedidosProveedores() As String
            Get
                Return ResourceManager.GetString("ListadoPedidosProveedores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoPresupuestos() As String
            Get
                Return ResourceManager.GetString("ListadoPresupuestos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoProdSM() As String
            Get
                Return ResourceManager.GetString("ListadoProdSM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoProductos() As String
            Get
                Return ResourceManager.GetString("ListadoProductos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoProformas() As String
            Get
                Return ResourceManager.GetString("ListadoProformas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoProveedores() As String
            Get
                Return ResourceManager.GetString("ListadoProveedores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Listados() As String
            Get
                Return ResourceManager.GetString("Listados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoSalidas() As String
            Get
                Return ResourceManager.GetString("ListadoSalidas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoSalidasAlmacen() As String
            Get
                Return ResourceManager.GetString("ListadoSalidasAlmacen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoServicios() As String
            Get
                Return ResourceManager.GetString("ListadoServicios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoTickets() As String
            Get
                Return ResourceManager.GetString("ListadoTickets", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoTotalCitasCanceladasPacientes() As String
            Get
                Return ResourceManager.GetString("ListadoTotalCitasCanceladasPacientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoTraspasos() As String
            Get
                Return ResourceManager.GetString("ListadoTraspasos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoVisitas() As String
            Get
                Return ResourceManager.GetString("ListadoVisitas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoVisitasAgrupado() As String
            Get
                Return ResourceManager.GetString("ListadoVisitasAgrupado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListadoVisitasMesesAños() As String
            Get
                Return ResourceManager.GetString("ListadoVisitasMesesAños", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LlaveroRFID() As String
            Get
                Return ResourceManager.GetString("LlaveroRFID", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Logotipo() As String
            Get
                Return ResourceManager.GetString("Logotipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LogotipoEmpresa() As String
            Get
                Return ResourceManager.GetString("LogotipoEmpresa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LOPD_Consentimiento() As String
            Get
                Return ResourceManager.GetString("LOPD_Consentimiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Lunes() As String
            Get
                Return ResourceManager.GetString("Lunes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mail1() As String
            Get
                Return ResourceManager.GetString("Mail1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mail2() As String
            Get
                Return ResourceManager.GetString("Mail2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MarcarCobradoPagado() As String
            Get
                Return ResourceManager.GetString("MarcarCobradoPagado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MarcarIntervaloNoLab() As String
            Get
                Return ResourceManager.GetString("MarcarIntervaloNoLab", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MarcarSoloSel() As String
            Get
                Return ResourceManager.GetString("MarcarSoloSel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MarcarTodos() As String
            Get
                Return ResourceManager.GetString("MarcarTodos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Margen() As String
            Get
                Return ResourceManager.GetString("Margen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MargenDerecho() As String
            Get
                Return ResourceManager.GetString("MargenDerecho", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Margenes() As String
            Get
                Return ResourceManager.GetString("Margenes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MargenIzquierdo() As String
            Get
                Return ResourceManager.GetString("MargenIzquierdo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MargenSuperior() As String
            Get
                Return ResourceManager.GetString("MargenSuperior", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Martes() As String
            Get
                Return ResourceManager.GetString("Martes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAÑANAS() As String
            Get
                Return ResourceManager.GetString("MAÑANAS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Medico() As String
            Get
                Return ResourceManager.GetString("Medico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Medida() As String
            Get
                Return ResourceManager.GetString("Medida", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Miembros() As String
            Get
                Return ResourceManager.GetString("Miembros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Miercoles() As String
            Get
                Return ResourceManager.GetString("Miercoles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Minimizar() As String
            Get
                Return ResourceManager.GetString("Minimizar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MinimizarFichaCompleta() As String
            Get
                Return ResourceManager.GetString("MinimizarFichaCompleta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModificarCita() As String
            Get
                Return ResourceManager.GetString("ModificarCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModificarFamilia() As String
            Get
                Return ResourceManager.GetString("ModificarFamilia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModificarSesiones() As String
            Get
                Return ResourceManager.GetString("ModificarSesiones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModificarVisita() As String
            Get
                Return ResourceManager.GetString("ModificarVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModoImpresionAgenda() As String
            Get
                Return ResourceManager.GetString("ModoImpresionAgenda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Monedas() As String
            Get
                Return ResourceManager.GetString("Monedas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Morosos_Avisar() As String
            Get
                Return ResourceManager.GetString("Morosos_Avisar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mostrar() As String
            Get
                Return ResourceManager.GetString("Mostrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MostrarDiasNoLaborables() As String
            Get
                Return ResourceManager.GetString("MostrarDiasNoLaborables", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MostrarMenuAgendaConClickIzquierdo() As String
            Get
                Return ResourceManager.GetString("MostrarMenuAgendaConClickIzquierdo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MostrarSoloBonosCobroPendiente() As String
            Get
                Return ResourceManager.GetString("MostrarSoloBonosCobroPendiente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MostrarSoloBonosVigentes() As String
            Get
                Return ResourceManager.GetString("MostrarSoloBonosVigentes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MostrarSoloPendientesEnvio() As String
            Get
                Return ResourceManager.GetString("MostrarSoloPendientesEnvio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MostrarTiposVisita() As String
            Get
                Return ResourceManager.GetString("MostrarTiposVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Motivo() As String
            Get
                Return ResourceManager.GetString("Motivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Movil() As String
            Get
                Return ResourceManager.GetString("Movil", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Movil1() As String
            Get
                Return ResourceManager.GetString("Movil1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Movil2() As String
            Get
                Return ResourceManager.GetString("Movil2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MUJER() As String
            Get
                Return ResourceManager.GetString("MUJER", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mujeres() As String
            Get
                Return ResourceManager.GetString("Mujeres", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MutuaDesglosarFechasTrat() As String
            Get
                Return ResourceManager.GetString("MutuaDesglosarFechasTrat", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MutuaImprimirFechasTrat() As String
            Get
                Return ResourceManager.GetString("MutuaImprimirFechasTrat", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MutuaPaciente() As String
            Get
                Return ResourceManager.GetString("MutuaPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Mutuas() As String
            Get
                Return ResourceManager.GetString("Mutuas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NavegadorWeb() As String
            Get
                Return ResourceManager.GetString("NavegadorWeb", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NC() As String
            Get
                Return ResourceManager.GetString("NC", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Negro() As String
            Get
                Return ResourceManager.GetString("Negro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property No() As String
            Get
                Return ResourceManager.GetString("No", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NODEFINIDO() As String
            Get
                Return ResourceManager.GetString("NODEFINIDO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoGenerarFacturasA0() As String
            Get
                Return ResourceManager.GetString("NoGenerarFacturasA0", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoHayInternetCitasSinRevisar() As String
            Get
                Return ResourceManager.GetString("NoHayInternetCitasSinRevisar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoImprimirTotalesEnPedido() As String
            Get
                Return ResourceManager.GetString("NoImprimirTotalesEnPedido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Nombre() As String
            Get
                Return ResourceManager.GetString("Nombre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NombreApellidos() As String
            Get
                Return ResourceManager.GetString("NombreApellidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NombreComercial() As String
            Get
                Return ResourceManager.GetString("NombreComercial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NombreEntidad() As String
            Get
                Return ResourceManager.GetString("NombreEntidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NombreMostrar() As String
            Get
                Return ResourceManager.GetString("NombreMostrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NombreProfesional() As String
            Get
                Return ResourceManager.GetString("NombreProfesional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NombreRazonSocial() As String
            Get
                Return ResourceManager.GetString("NombreRazonSocial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NombreUsuario() As String
            Get
                Return ResourceManager.GetString("NombreUsuario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NombreYContraseña() As String
            Get
                Return ResourceManager.GetString("NombreYContraseña", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NombreYContraseñaOTarjetaChip() As String
            Get
                Return ResourceManager.GetString("NombreYContraseñaOTarjetaChip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NombreYContraseñaOTarjetaChipPedirPWD() As String
            Get
                Return ResourceManager.GetString("NombreYContraseñaOTarjetaChipPedirPWD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Notas() As String
            Get
                Return ResourceManager.GetString("Notas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Nuevo() As String
            Get
                Return ResourceManager.GetString("Nuevo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NuevoDirecto() As String
            Get
                Return ResourceManager.GetString("NuevoDirecto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumColegiado() As String
            Get
                Return ResourceManager.GetString("NumColegiado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumColegiado1() As String
            Get
                Return ResourceManager.GetString("NumColegiado1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumCuenta() As String
            Get
                Return ResourceManager.GetString("NumCuenta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumeracionInicialCadaAño() As String
            Get
                Return ResourceManager.GetString("NumeracionInicialCadaAño", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumeracionOtros() As String
            Get
                Return ResourceManager.GetString("NumeracionOtros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Numero() As String
            Get
                Return ResourceManager.GetString("Numero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumeroDocRef() As String
            Get
                Return ResourceManager.GetString("NumeroDocRef", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumeroLineasAltura() As String
            Get
                Return ResourceManager.GetString("NumeroLineasAltura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumeroPacientesNuevos() As String
            Get
                Return ResourceManager.GetString("NumeroPacientesNuevos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumeroProveedor() As String
            Get
                Return ResourceManager.GetString("NumeroProveedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumeroReferencia() As String
            Get
                Return ResourceManager.GetString("NumeroReferencia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumeroSerie() As String
            Get
                Return ResourceManager.GetString("NumeroSerie", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumEtiquetas() As String
            Get
                Return ResourceManager.GetString("NumEtiquetas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumRef() As String
            Get
                Return ResourceManager.GetString("NumRef", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumSerie() As String
            Get
                Return ResourceManager.GetString("NumSerie", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumSesiones() As String
            Get
                Return ResourceManager.GetString("NumSesiones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumVisitas() As String
            Get
                Return ResourceManager.GetString("NumVisitas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Observaciones() As String
            Get
                Return ResourceManager.GetString("Observaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObservacionesMedico() As String
            Get
                Return ResourceManager.GetString("ObservacionesMedico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObservacionesVisita() As String
            Get
                Return ResourceManager.GetString("ObservacionesVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObservacionesYOtros() As String
            Get
                Return ResourceManager.GetString("ObservacionesYOtros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObtencionPatronHuella() As String
            Get
                Return ResourceManager.GetString("ObtencionPatronHuella", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObtenerImagen() As String
            Get
                Return ResourceManager.GetString("ObtenerImagen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObtenerImagenWebCam() As String
            Get
                Return ResourceManager.GetString("ObtenerImagenWebCam", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObtenerRFID() As String
            Get
                Return ResourceManager.GetString("ObtenerRFID", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObviarFechas() As String
            Get
                Return ResourceManager.GetString("ObviarFechas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObviarFechasEsperaHastaBorrar() As String
            Get
                Return ResourceManager.GetString("ObviarFechasEsperaHastaBorrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OCR() As String
            Get
                Return ResourceManager.GetString("OCR", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OcultarHorasNoLaborablesPF() As String
            Get
                Return ResourceManager.GetString("OcultarHorasNoLaborablesPF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Office2010Gris() As String
            Get
                Return ResourceManager.GetString("Office2010Gris", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Oficina() As String
            Get
                Return ResourceManager.GetString("Oficina", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Opciones() As String
            Get
                Return ResourceManager.GetString("Opciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OrdenarEjercicios() As String
            Get
                Return ResourceManager.GetString("OrdenarEjercicios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OrdenarPorPaciente() As String
            Get
                Return ResourceManager.GetString("OrdenarPorPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OrientacionPapel() As String
            Get
                Return ResourceManager.GetString("OrientacionPapel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Otros() As String
            Get
                Return ResourceManager.GetString("Otros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OtrosDatos() As String
            Get
                Return ResourceManager.GetString("OtrosDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property P() As String
            Get
                Return ResourceManager.GetString("P", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Paciente() As String
            Get
                Return ResourceManager.GetString("Paciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PacienteHistorial() As String
            Get
                Return ResourceManager.GetString("PacienteHistorial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Pacientes() As String
            Get
                Return ResourceManager.GetString("Pacientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PacientesEdadesTotal() As String
            Get
                Return ResourceManager.GetString("PacientesEdadesTotal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PacientesEspera() As String
            Get
                Return ResourceManager.GetString("PacientesEspera", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PacientesNuevos() As String
            Get
                Return ResourceManager.GetString("PacientesNuevos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Pagado() As String
            Get
                Return ResourceManager.GetString("Pagado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PAGARE() As String
            Get
                Return ResourceManager.GetString("PAGARE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Pagina() As String
            Get
                Return ResourceManager.GetString("Pagina", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PAGOBONO() As String
            Get
                Return ResourceManager.GetString("PAGOBONO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Pagos() As String
            Get
                Return ResourceManager.GetString("Pagos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Paises() As String
            Get
                Return ResourceManager.GetString("Paises", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PaisesPobProv() As String
            Get
                Return ResourceManager.GetString("PaisesPobProv", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Parametros() As String
            Get
                Return ResourceManager.GetString("Parametros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ParteReferencia() As String
            Get
                Return ResourceManager.GetString("ParteReferencia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PatronHuella() As String
            Get
                Return ResourceManager.GetString("PatronHuella", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PEDIDOAPROVEEDOR() As String
            Get
                Return ResourceManager.GetString("PEDIDOAPROVEEDOR", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PedidoProveedor() As String
            Get
                Return ResourceManager.GetString("PedidoProveedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PedidosClientes() As String
            Get
                Return ResourceManager.GetString("PedidosClientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PedidosProveedores() As String
            Get
                Return ResourceManager.GetString("PedidosProveedores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Pegar() As String
            Get
                Return ResourceManager.GetString("Pegar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PegarCita() As String
            Get
                Return ResourceManager.GetString("PegarCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Pendiente() As String
            Get
                Return ResourceManager.GetString("Pendiente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PendientePago() As String
            Get
                Return ResourceManager.GetString("PendientePago", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PendientePago1() As String
            Get
                Return ResourceManager.GetString("PendientePago1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Permisos() As String
            Get
                Return ResourceManager.GetString("Permisos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PermitirNotificacionesMailSMS() As String
            Get
                Return ResourceManager.GetString("PermitirNotificacionesMailSMS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PersonaContacto() As String
            Get
                Return ResourceManager.GetString("PersonaContacto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PLANTILLA_DETALLADAMUTUA1() As String
            Get
                Return ResourceManager.GetString("PLANTILLA_DETALLADAMUTUA1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PLANTILLA_DETALLADAMUTUA2() As String
            Get
                Return ResourceManager.GetString("PLANTILLA_DETALLADAMUTUA2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PLANTILLA_PREDETERMINADA() As String
            Get
                Return ResourceManager.GetString("PLANTILLA_PREDETERMINADA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PLANTILLA_PREDETERMINADA_LOGOANCHO() As String
            Get
                Return ResourceManager.GetString("PLANTILLA_PREDETERMINADA_LOGOANCHO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PLANTILLA_PREDETERMINADA_LOGOANCHO2() As String
            Get
                Return ResourceManager.GetString("PLANTILLA_PREDETERMINADA_LOGOANCHO2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PlantillaImpresion() As String
            Get
                Return ResourceManager.GetString("PlantillaImpresion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PlantillasTratamiento() As String
            Get
                Return ResourceManager.GetString("PlantillasTratamiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PlantillaTratamiento() As String
            Get
                Return ResourceManager.GetString("PlantillaTratamiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Plazos() As String
            Get
                Return ResourceManager.GetString("Plazos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Poblacion() As String
            Get
                Return ResourceManager.GetString("Poblacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Poblaciones() As String
            Get
                Return ResourceManager.GetString("Poblaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PongaDedoEnLector() As String
            Get
                Return ResourceManager.GetString("PongaDedoEnLector", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Porcentaje() As String
            Get
                Return ResourceManager.GetString("Porcentaje", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PorcentajesPacientesEdadesSexo() As String
            Get
                Return ResourceManager.GetString("PorcentajesPacientesEdadesSexo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PosXmm() As String
            Get
                Return ResourceManager.GetString("PosXmm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PosYmm() As String
            Get
                Return ResourceManager.GetString("PosYmm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Precio() As String
            Get
                Return ResourceManager.GetString("Precio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrecioBase() As String
            Get
                Return ResourceManager.GetString("PrecioBase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrecioCompra() As String
            Get
                Return ResourceManager.GetString("PrecioCompra", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrecioCoste() As String
            Get
                Return ResourceManager.GetString("PrecioCoste", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrefijoTelefonico() As String
            Get
                Return ResourceManager.GetString("PrefijoTelefonico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PreguntaAnamnesis() As String
            Get
                Return ResourceManager.GetString("PreguntaAnamnesis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PreguntasAnamnesis() As String
            Get
                Return ResourceManager.GetString("PreguntasAnamnesis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Presupuesto() As String
            Get
                Return ResourceManager.GetString("Presupuesto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PresupuestoConfirmado() As String
            Get
                Return ResourceManager.GetString("PresupuestoConfirmado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PresupuestosEmitidos() As String
            Get
                Return ResourceManager.GetString("PresupuestosEmitidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrioridadAsignacionCita() As String
            Get
                Return ResourceManager.GetString("PrioridadAsignacionCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRIVADO() As String
            Get
                Return ResourceManager.GetString("PRIVADO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ProbarConfiguracion() As String
            Get
                Return ResourceManager.GetString("ProbarConfiguracion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ProdBajoSM() As String
            Get
                Return ResourceManager.GetString("ProdBajoSM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Productos() As String
            Get
                Return ResourceManager.GetString("Productos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ProductosServicios() As String
            Get
                Return ResourceManager.GetString("ProductosServicios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Profesion() As String
            Get
                Return ResourceManager.GetString("Profesion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Profesionales() As String
            Get
                Return ResourceManager.GetString("Profesionales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Profesionales1() As String
            Get
                Return ResourceManager.GetString("Profesionales1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ProfesionalFechaHora() As String
            Get
                Return ResourceManager.GetString("ProfesionalFechaHora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ProformaConfirmada() As String
            Get
                Return ResourceManager.GetString("ProformaConfirmada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ProgamadoFecha() As String
            Get
                Return ResourceManager.GetString("ProgamadoFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Programado() As String
            Get
                Return ResourceManager.GetString("Programado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ProgramarEnvio() As String
            Get
                Return ResourceManager.GetString("ProgramarEnvio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ProgramarEnvioParaFecha() As String
            Get
                Return ResourceManager.GetString("ProgramarEnvioParaFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Proveedor() As String
            Get
                Return ResourceManager.GetString("Proveedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Proveedores() As String
            Get
                Return ResourceManager.GetString("Proveedores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Provincia() As String
            Get
                Return ResourceManager.GetString("Provincia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Provincias() As String
            Get
                Return ResourceManager.GetString("Provincias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Prueba() As String
            Get
                Return ResourceManager.GetString("Prueba", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Pruebas() As String
            Get
                Return ResourceManager.GetString("Pruebas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PruebasComplementarias() As String
            Get
                Return ResourceManager.GetString("PruebasComplementarias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PuertoCOM() As String
            Get
                Return ResourceManager.GetString("PuertoCOM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PuertoSMTP() As String
            Get
                Return ResourceManager.GetString("PuertoSMTP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PulseraRFID() As String
            Get
                Return ResourceManager.GetString("PulseraRFID", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PVP() As String
            Get
                Return ResourceManager.GetString("PVP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PVPBase() As String
            Get
                Return ResourceManager.GetString("PVPBase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Quitar() As String
            Get
                Return ResourceManager.GetString("Quitar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuitarFiltros() As String
            Get
                Return ResourceManager.GetString("QuitarFiltros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RazonSocial() As String
            Get
                Return ResourceManager.GetString("RazonSocial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Realizadas() As String
            Get
                Return ResourceManager.GetString("Realizadas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RealizadoPor() As String
            Get
                Return ResourceManager.GetString("RealizadoPor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Recibido() As String
            Get
                Return ResourceManager.GetString("Recibido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RECIBOGIRO() As String
            Get
                Return ResourceManager.GetString("RECIBOGIRO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RedactarMensaje() As String
            Get
                Return ResourceManager.GetString("RedactarMensaje", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ReferenciaFabricante() As String
            Get
                Return ResourceManager.GetString("ReferenciaFabricante", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RefProveedor() As String
            Get
                Return ResourceManager.GetString("RefProveedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RegistroYActivacionPrograma() As String
            Get
                Return ResourceManager.GetString("RegistroYActivacionPrograma", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RelacionAutorizaciones() As String
            Get
                Return ResourceManager.GetString("RelacionAutorizaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RelacionDocumentos() As String
            Get
                Return ResourceManager.GetString("RelacionDocumentos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RelacionFestivos() As String
            Get
                Return ResourceManager.GetString("RelacionFestivos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RelacionHistoriales() As String
            Get
                Return ResourceManager.GetString("RelacionHistoriales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RelacionInformes() As String
            Get
                Return ResourceManager.GetString("RelacionInformes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RelacionProdBajoSM() As String
            Get
                Return ResourceManager.GetString("RelacionProdBajoSM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RelacionProductosServiciosVisita() As String
            Get
                Return ResourceManager.GetString("RelacionProductosServiciosVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RelacionPruebas() As String
            Get
                Return ResourceManager.GetString("RelacionPruebas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RellenarInventario() As String
            Get
                Return ResourceManager.GetString("RellenarInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RellenarInventario1() As String
            Get
                Return ResourceManager.GetString("RellenarInventario1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RellenarTratamiento() As String
            Get
                Return ResourceManager.GetString("RellenarTratamiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Remitente() As String
            Get
                Return ResourceManager.GetString("Remitente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RepetirContraseña() As String
            Get
                Return ResourceManager.GetString("RepetirContraseña", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Restantes() As String
            Get
                Return ResourceManager.GetString("Restantes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RestaurarCopiaSeguridad() As String
            Get
                Return ResourceManager.GetString("RestaurarCopiaSeguridad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ResultadoEnvio() As String
            Get
                Return ResourceManager.GetString("ResultadoEnvio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Retirado() As String
            Get
                Return ResourceManager.GetString("Retirado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RevisarCita() As String
            Get
                Return ResourceManager.GetString("RevisarCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RotarDER() As String
            Get
                Return ResourceManager.GetString("RotarDER", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RotarIZQ() As String
            Get
                Return ResourceManager.GetString("RotarIZQ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Sabado() As String
            Get
                Return ResourceManager.GetString("Sabado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SabadoLaborable() As String
            Get
                Return ResourceManager.GetString("SabadoLaborable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SabadosYDomingos() As String
            Get
                Return ResourceManager.GetString("SabadosYDomingos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SaldoFinal() As String
            Get
                Return ResourceManager.GetString("SaldoFinal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SaldoFinalEfectivo() As String
            Get
                Return ResourceManager.GetString("SaldoFinalEfectivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SalidaPaciente() As String
            Get
                Return ResourceManager.GetString("SalidaPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SalidaPaciente1() As String
            Get
                Return ResourceManager.GetString("SalidaPaciente1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SalidasDirectas() As String
            Get
                Return ResourceManager.GetString("SalidasDirectas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Seguridad() As String
            Get
                Return ResourceManager.GetString("Seguridad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Seguridad_ActivarAuditoriaBasica() As String
            Get
                Return ResourceManager.GetString("Seguridad_ActivarAuditoriaBasica", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Seguridad_PermitirPWDBlanco() As String
            Get
                Return ResourceManager.GetString("Seguridad_PermitirPWDBlanco", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Seguridad_TiempoCambioPWD() As String
            Get
                Return ResourceManager.GetString("Seguridad_TiempoCambioPWD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionAlbaranInsertar() As String
            Get
                Return ResourceManager.GetString("SeleccionAlbaranInsertar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Seleccionar() As String
            Get
                Return ResourceManager.GetString("Seleccionar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionarArchivo() As String
            Get
                Return ResourceManager.GetString("SeleccionarArchivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionarFecha() As String
            Get
                Return ResourceManager.GetString("SeleccionarFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionarGrupoMailSMS() As String
            Get
                Return ResourceManager.GetString("SeleccionarGrupoMailSMS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionarIdiomaAlImprimir() As String
            Get
                Return ResourceManager.GetString("SeleccionarIdiomaAlImprimir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionarServidorSQLSERVER() As String
            Get
                Return ResourceManager.GetString("SeleccionarServidorSQLSERVER", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionConceptosGasto() As String
            Get
                Return ResourceManager.GetString("SeleccionConceptosGasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionDePlantillaImpresion() As String
            Get
                Return ResourceManager.GetString("SeleccionDePlantillaImpresion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionDocInsertar() As String
            Get
                Return ResourceManager.GetString("SeleccionDocInsertar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionEmpresa() As String
            Get
                Return ResourceManager.GetString("SeleccionEmpresa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccioneTipoDocDesea() As String
            Get
                Return ResourceManager.GetString("SeleccioneTipoDocDesea", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionIdioma() As String
            Get
                Return ResourceManager.GetString("SeleccionIdioma", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionInventario() As String
            Get
                Return ResourceManager.GetString("SeleccionInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionPedidoInsertar() As String
            Get
                Return ResourceManager.GetString("SeleccionPedidoInsertar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionPresupuestoInsetar() As String
            Get
                Return ResourceManager.GetString("SeleccionPresupuestoInsetar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionProformaInsertar() As String
            Get
                Return ResourceManager.GetString("SeleccionProformaInsertar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionScanner() As String
            Get
                Return ResourceManager.GetString("SeleccionScanner", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeleccionTipoGasto() As String
            Get
                Return ResourceManager.GetString("SeleccionTipoGasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SemanaCompleta() As String
            Get
                Return ResourceManager.GetString("SemanaCompleta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Serie() As String
            Get
                Return ResourceManager.GetString("Serie", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SerieFacturasCompra() As String
            Get
                Return ResourceManager.GetString("SerieFacturasCompra", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeriesDeFacturas() As String
            Get
                Return ResourceManager.GetString("SeriesDeFacturas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeriesDisponibles() As String
            Get
                Return ResourceManager.GetString("SeriesDisponibles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServicioActivo() As String
            Get
                Return ResourceManager.GetString("ServicioActivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServicioAsociado() As String
            Get
                Return ResourceManager.GetString("ServicioAsociado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServicioAsociado1() As String
            Get
                Return ResourceManager.GetString("ServicioAsociado1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServicioPacienteExistente() As String
            Get
                Return ResourceManager.GetString("ServicioPacienteExistente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServicioPacienteNuevo() As String
            Get
                Return ResourceManager.GetString("ServicioPacienteNuevo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Servicios() As String
            Get
                Return ResourceManager.GetString("Servicios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServiciosPrederterminados() As String
            Get
                Return ResourceManager.GetString("ServiciosPrederterminados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Servidor() As String
            Get
                Return ResourceManager.GetString("Servidor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServidorBaseDeDatos() As String
            Get
                Return ResourceManager.GetString("ServidorBaseDeDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServidorSMTP() As String
            Get
                Return ResourceManager.GetString("ServidorSMTP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Sesiones() As String
            Get
                Return ResourceManager.GetString("Sesiones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SesionesIgualSesionesRealizadas() As String
            Get
                Return ResourceManager.GetString("SesionesIgualSesionesRealizadas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SesionesRestantesEntre() As String
            Get
                Return ResourceManager.GetString("SesionesRestantesEntre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Sexo() As String
            Get
                Return ResourceManager.GetString("Sexo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Si() As String
            Get
                Return ResourceManager.GetString("Si", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SOLOACOBROS() As String
            Get
                Return ResourceManager.GetString("SOLOACOBROS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SOLOAPAGOS() As String
            Get
                Return ResourceManager.GetString("SOLOAPAGOS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StockMaximo() As String
            Get
                Return ResourceManager.GetString("StockMaximo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StockMinimo() As String
            Get
                Return ResourceManager.GetString("StockMinimo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Sumar() As String
            Get
                Return ResourceManager.GetString("Sumar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SumarTotales() As String
            Get
                Return ResourceManager.GetString("SumarTotales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Superior() As String
            Get
                Return ResourceManager.GetString("Superior", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Tabla() As String
            Get
                Return ResourceManager.GetString("Tabla", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TablasEjercicios() As String
            Get
                Return ResourceManager.GetString("TablasEjercicios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TamañoEtiqueta() As String
            Get
                Return ResourceManager.GetString("TamañoEtiqueta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TamañoFuente() As String
            Get
                Return ResourceManager.GetString("TamañoFuente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TARDES() As String
            Get
                Return ResourceManager.GetString("TARDES", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Tarjeta() As String
            Get
                Return ResourceManager.GetString("Tarjeta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TARJETAAMEX() As String
            Get
                Return ResourceManager.GetString("TARJETAAMEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TarjetaChipLeidaOK() As String
            Get
                Return ResourceManager.GetString("TarjetaChipLeidaOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TarjetaChipSolo() As String
            Get
                Return ResourceManager.GetString("TarjetaChipSolo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TarjetaChipYContraseña() As String
            Get
                Return ResourceManager.GetString("TarjetaChipYContraseña", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TarjetaGrabada() As String
            Get
                Return ResourceManager.GetString("TarjetaGrabada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TARJETAMCVISA() As String
            Get
                Return ResourceManager.GetString("TARJETAMCVISA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TarjetaRFID() As String
            Get
                Return ResourceManager.GetString("TarjetaRFID", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Telefono() As String
            Get
                Return ResourceManager.GetString("Telefono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Telefono1() As String
            Get
                Return ResourceManager.GetString("Telefono1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Telefono2() As String
            Get
                Return ResourceManager.GetString("Telefono2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TelefonoFijo() As String
            Get
                Return ResourceManager.GetString("TelefonoFijo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TelefonoMovil() As String
            Get
                Return ResourceManager.GetString("TelefonoMovil", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Texto1() As String
            Get
                Return ResourceManager.GetString("Texto1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Texto2() As String
            Get
                Return ResourceManager.GetString("Texto2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TextoABuscar() As String
            Get
                Return ResourceManager.GetString("TextoABuscar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TextoBusquedaCliente() As String
            Get
                Return ResourceManager.GetString("TextoBusquedaCliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TextoConsentimiento() As String
            Get
                Return ResourceManager.GetString("TextoConsentimiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TextoLOPD() As String
            Get
                Return ResourceManager.GetString("TextoLOPD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TextoMensaje() As String
            Get
                Return ResourceManager.GetString("TextoMensaje", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TextoParaFiltrar() As String
            Get
                Return ResourceManager.GetString("TextoParaFiltrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TextoPregunta() As String
            Get
                Return ResourceManager.GetString("TextoPregunta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TextosPie() As String
            Get
                Return ResourceManager.GetString("TextosPie", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Tickets_CobroAlFinalizar() As String
            Get
                Return ResourceManager.GetString("Tickets_CobroAlFinalizar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Tickets_ImprimirAlCobrar() As String
            Get
                Return ResourceManager.GetString("Tickets_ImprimirAlCobrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Tickets_VistaPreviaAlImprimir() As String
            Get
                Return ResourceManager.GetString("Tickets_VistaPreviaAlImprimir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TicketsEspera() As String
            Get
                Return ResourceManager.GetString("TicketsEspera", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TicketsRealizados() As String
            Get
                Return ResourceManager.GetString("TicketsRealizados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Tipo() As String
            Get
                Return ResourceManager.GetString("Tipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoBono() As String
            Get
                Return ResourceManager.GetString("TipoBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoCliente() As String
            Get
                Return ResourceManager.GetString("TipoCliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoCobro() As String
            Get
                Return ResourceManager.GetString("TipoCobro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoDto() As String
            Get
                Return ResourceManager.GetString("TipoDto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoGasto() As String
            Get
                Return ResourceManager.GetString("TipoGasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoHistorial() As String
            Get
                Return ResourceManager.GetString("TipoHistorial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoIVA() As String
            Get
                Return ResourceManager.GetString("TipoIVA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoIVAR() As String
            Get
                Return ResourceManager.GetString("TipoIVAR", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoIVARepercutido() As String
            Get
                Return ResourceManager.GetString("TipoIVARepercutido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoIVASoportado() As String
            Get
                Return ResourceManager.GetString("TipoIVASoportado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoPagoCobro() As String
            Get
                Return ResourceManager.GetString("TipoPagoCobro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TiposBono() As String
            Get
                Return ResourceManager.GetString("TiposBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TiposDeBono() As String
            Get
                Return ResourceManager.GetString("TiposDeBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TiposDeGasto() As String
            Get
                Return ResourceManager.GetString("TiposDeGasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TiposDeGasto1() As String
            Get
                Return ResourceManager.GetString("TiposDeGasto1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TiposGasto() As String
            Get
                Return ResourceManager.GetString("TiposGasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoVisita() As String
            Get
                Return ResourceManager.GetString("TipoVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TipoVisita2() As String
            Get
                Return ResourceManager.GetString("TipoVisita2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TituloListado() As String
            Get
                Return ResourceManager.GetString("TituloListado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TitulosVisibilidad() As String
            Get
                Return ResourceManager.GetString("TitulosVisibilidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TodasLasAgendas() As String
            Get
                Return ResourceManager.GetString("TodasLasAgendas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TodasLasFamilias() As String
            Get
                Return ResourceManager.GetString("TodasLasFamilias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TodosLosTipos() As String
            Get
                Return ResourceManager.GetString("TodosLosTipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TOTAL() As String
            Get
                Return ResourceManager.GetString("TOTAL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Total1() As String
            Get
                Return ResourceManager.GetString("Total1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalBilletes() As String
            Get
                Return ResourceManager.GetString("TotalBilletes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalCanceladas() As String
            Get
                Return ResourceManager.GetString("TotalCanceladas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalCitasCanceladasPacientes() As String
            Get
                Return ResourceManager.GetString("TotalCitasCanceladasPacientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalEfectivo() As String
            Get
                Return ResourceManager.GetString("TotalEfectivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalEnCaja() As String
            Get
                Return ResourceManager.GetString("TotalEnCaja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalEnCaja_ayuda() As String
            Get
                Return ResourceManager.GetString("TotalEnCaja_ayuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalEnCajaE() As String
            Get
                Return ResourceManager.GetString("TotalEnCajaE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalEnCajaE_Ayuda() As String
            Get
                Return ResourceManager.GetString("TotalEnCajaE_Ayuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalEntradasEfectivo() As String
            Get
                Return ResourceManager.GetString("TotalEntradasEfectivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalEntradasEfectivo_Ayuda() As String
            Get
                Return ResourceManager.GetString("TotalEntradasEfectivo_Ayuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalEntradasTarjeta() As String
            Get
                Return ResourceManager.GetString("TotalEntradasTarjeta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalEntradasTarjeta_Ayuda() As String
            Get
                Return ResourceManager.GetString("TotalEntradasTarjeta_Ayuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalesCajaE() As String
            Get
                Return ResourceManager.GetString("TotalesCajaE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalesCajaET() As String
            Get
                Return ResourceManager.GetString("TotalesCajaET", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalImporteVisita() As String
            Get
                Return ResourceManager.GetString("TotalImporteVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalMonedas() As String
            Get
                Return ResourceManager.GetString("TotalMonedas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalSalasClinica() As String
            Get
                Return ResourceManager.GetString("TotalSalasClinica", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalSalidasEfectivo() As String
            Get
                Return ResourceManager.GetString("TotalSalidasEfectivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalSalidasEfectivo_Ayuda() As String
            Get
                Return ResourceManager.GetString("TotalSalidasEfectivo_Ayuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalSalidasTarjeta() As String
            Get
                Return ResourceManager.GetString("TotalSalidasTarjeta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalSalidasTarjeta_Ayuda() As String
            Get
                Return ResourceManager.GetString("TotalSalidasTarjeta_Ayuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalTarjetas() As String
            Get
                Return ResourceManager.GetString("TotalTarjetas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TotalVisitas() As String
            Get
                Return ResourceManager.GetString("TotalVisitas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TramoEdad() As String
            Get
                Return ResourceManager.GetString("TramoEdad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TRANSFERENCIA() As String
            Get
                Return ResourceManager.GetString("TRANSFERENCIA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TraspasosEntreAlmacenes() As String
            Get
                Return ResourceManager.GetString("TraspasosEntreAlmacenes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Tratamiento() As String
            Get
                Return ResourceManager.GetString("Tratamiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Tratamientos() As String
            Get
                Return ResourceManager.GetString("Tratamientos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TratManual() As String
            Get
                Return ResourceManager.GetString("TratManual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TratPlantilla() As String
            Get
                Return ResourceManager.GetString("TratPlantilla", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UltimaCancelada() As String
            Get
                Return ResourceManager.GetString("UltimaCancelada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UnoVariosDias() As String
            Get
                Return ResourceManager.GetString("UnoVariosDias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Usadas() As String
            Get
                Return ResourceManager.GetString("Usadas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Usadas1() As String
            Get
                Return ResourceManager.GetString("Usadas1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UsarLectorChipBonos() As String
            Get
                Return ResourceManager.GetString("UsarLectorChipBonos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Usuario() As String
            Get
                Return ResourceManager.GetString("Usuario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Usuarios() As String
            Get
                Return ResourceManager.GetString("Usuarios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Utilidades() As String
            Get
                Return ResourceManager.GetString("Utilidades", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vacaciones() As String
            Get
                Return ResourceManager.GetString("Vacaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VacacionesProfesional() As String
            Get
                Return ResourceManager.GetString("VacacionesProfesional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vaciones() As String
            Get
                Return ResourceManager.GetString("Vaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Valoracion() As String
            Get
                Return ResourceManager.GetString("Valoracion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vencimiento() As String
            Get
                Return ResourceManager.GetString("Vencimiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VenderBono() As String
            Get
                Return ResourceManager.GetString("VenderBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VentaBono() As String
            Get
                Return ResourceManager.GetString("VentaBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VentaBonos() As String
            Get
                Return ResourceManager.GetString("VentaBonos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VentanasAbiertas() As String
            Get
                Return ResourceManager.GetString("VentanasAbiertas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Ventas() As String
            Get
                Return ResourceManager.GetString("Ventas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VentasCaja() As String
            Get
                Return ResourceManager.GetString("VentasCaja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VentasCajaTickets() As String
            Get
                Return ResourceManager.GetString("VentasCajaTickets", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Ver() As String
            Get
                Return ResourceManager.GetString("Ver", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerAmpliaciones() As String
            Get
                Return ResourceManager.GetString("VerAmpliaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerArchivo() As String
            Get
                Return ResourceManager.GetString("VerArchivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerArchivoAsociado() As String
            Get
                Return ResourceManager.GetString("VerArchivoAsociado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerDireccionesYTelefonos() As String
            Get
                Return ResourceManager.GetString("VerDireccionesYTelefonos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerFichaCompletaPaciente() As String
            Get
                Return ResourceManager.GetString("VerFichaCompletaPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerGrafico() As String
            Get
                Return ResourceManager.GetString("VerGrafico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerGraficoTransparencia() As String
            Get
                Return ResourceManager.GetString("VerGraficoTransparencia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerHorasDisponibles() As String
            Get
                Return ResourceManager.GetString("VerHorasDisponibles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerificacionHuella() As String
            Get
                Return ResourceManager.GetString("VerificacionHuella", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerInforme() As String
            Get
                Return ResourceManager.GetString("VerInforme", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerListado() As String
            Get
                Return ResourceManager.GetString("VerListado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Vertical() As String
            Get
                Return ResourceManager.GetString("Vertical", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VerTicket() As String
            Get
                Return ResourceManager.GetString("VerTicket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Viernes() As String
            Get
                Return ResourceManager.GetString("Viernes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Visitada() As String
            Get
                Return ResourceManager.GetString("Visitada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VisitasAsignadas() As String
            Get
                Return ResourceManager.GetString("VisitasAsignadas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VisitasDelPaciente() As String
            Get
                Return ResourceManager.GetString("VisitasDelPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VisitasHistorial() As String
            Get
                Return ResourceManager.GetString("VisitasHistorial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VisitasTotalesMesesAños() As String
            Get
                Return ResourceManager.GetString("VisitasTotalesMesesAños", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VistaGrafico3d() As String
            Get
                Return ResourceManager.GetString("VistaGrafico3d", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VistaPrevia() As String
            Get
                Return ResourceManager.GetString("VistaPrevia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VistaPrevia1() As String
            Get
                Return ResourceManager.GetString("VistaPrevia1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VistaPreviaAntesImprimir() As String
            Get
                Return ResourceManager.GetString("VistaPreviaAntesImprimir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Windows7Blue() As String
            Get
                Return ResourceManager.GetString("Windows7Blue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property y() As String
            Get
                Return ResourceManager.GetString("y", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Zoom() As String
            Get
                Return ResourceManager.GetString("Zoom", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
