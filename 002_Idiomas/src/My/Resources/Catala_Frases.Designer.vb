Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")> _
    Friend Class Catala_Frases
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Idiomas.Catala_Frases", GetType(Catala_Frases).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property _ActualizarInformeBD() As String
            Get
                Return ResourceManager.GetString("_ActualizarInformeBD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Agenda() As String
            Get
                Return ResourceManager.GetString("_Agenda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _AlEliminarUnaCategoria() As String
            Get
                Return ResourceManager.GetString("_AlEliminarUnaCategoria", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ArchivoInformeNoEncontrado() As String
            Get
                Return ResourceManager.GetString("_ArchivoInformeNoEncontrado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Atencion() As String
            Get
                Return ResourceManager.GetString("_Atencion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _AvisoAperturaCajaRed() As String
            Get
                Return ResourceManager.GetString("_AvisoAperturaCajaRed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _AvisoCaducidadPWD() As String
            Get
                Return ResourceManager.GetString("_AvisoCaducidadPWD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _AvisoDeCopiaDeSeguridad() As String
            Get
                Return ResourceManager.GetString("_AvisoDeCopiaDeSeguridad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _BonoSesionesFinalizadas() As String
            Get
                Return ResourceManager.GetString("_BonoSesionesFinalizadas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _BorradoCobroDeLaBono() As String
            Get
                Return ResourceManager.GetString("_BorradoCobroDeLaBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _BorradoCobroDeLaVisita() As String
            Get
                Return ResourceManager.GetString("_BorradoCobroDeLaVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _BorradoCobroDelTicket() As String
            Get
                Return ResourceManager.GetString("_BorradoCobroDelTicket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CalidadMuestraBuena() As String
            Get
                Return ResourceManager.GetString("_CalidadMuestraBuena", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CalidadMuestraMala() As String
            Get
                Return ResourceManager.GetString("_CalidadMuestraMala", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CambiarContraseña() As String
            Get
                Return ResourceManager.GetString("_CambiarContraseña", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CampoAlgunValor() As String
            Get
                Return ResourceManager.GetString("_CampoAlgunValor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CampoFormatoIncorrecto() As String
            Get
                Return ResourceManager.GetString("_CampoFormatoIncorrecto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CampoRangoValido() As String
            Get
                Return ResourceManager.GetString("_CampoRangoValido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CapturaHuellaCompletada() As String
            Get
                Return ResourceManager.GetString("_CapturaHuellaCompletada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CapturaHuellaFallado() As String
            Get
                Return ResourceManager.GetString("_CapturaHuellaFallado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CerrarInventario() As String
            Get
                Return ResourceManager.GetString("_CerrarInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CierreCajaExito() As String
            Get
                Return ResourceManager.GetString("_CierreCajaExito", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CitaNoModificarDS() As String
            Get
                Return ResourceManager.GetString("_CitaNoModificarDS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CitaRealizadaVerFichaPaciente() As String
            Get
                Return ResourceManager.GetString("_CitaRealizadaVerFichaPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CitaSeleccionadaCancelada() As String
            Get
                Return ResourceManager.GetString("_CitaSeleccionadaCancelada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CitaSeleccionadaRealizada() As String
            Get
                Return ResourceManager.GetString("_CitaSeleccionadaRealizada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CobroDeLaVisita() As String
            Get
                Return ResourceManager.GetString("_CobroDeLaVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CodigoProductoNoEncontrado() As String
            Get
                Return ResourceManager.GetString("_CodigoProductoNoEncontrado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CodigoRFIDNoSeEncuentra() As String
            Get
                Return ResourceManager.GetString("_CodigoRFIDNoSeEncuentra", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConexionBD() As String
            Get
                Return ResourceManager.GetString("_ConexionBD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConexionRed() As String
            Get
                Return ResourceManager.GetString("_ConexionRed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmaBorrarCita() As String
            Get
                Return ResourceManager.GetString("_ConfirmaBorrarCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmaEliminarCobro() As String
            Get
                Return ResourceManager.GetString("_ConfirmaEliminarCobro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmaEliminarLinea() As String
            Get
                Return ResourceManager.GetString("_ConfirmaEliminarLinea", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmaEliminarSeleccionada() As String
            Get
                Return ResourceManager.GetString("_ConfirmaEliminarSeleccionada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmaEliminarSerie() As String
            Get
                Return ResourceManager.GetString("_ConfirmaEliminarSerie", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmaEliminarSerieC() As String
            Get
                Return ResourceManager.GetString("_ConfirmaEliminarSerieC", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmaEliminarSerieV() As String
            Get
                Return ResourceManager.GetString("_ConfirmaEliminarSerieV", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmaEliminarUsoBono() As String
            Get
                Return ResourceManager.GetString("_ConfirmaEliminarUsoBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmaInicializarAlmacen() As String
            Get
                Return ResourceManager.GetString("_ConfirmaInicializarAlmacen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Confirmar() As String
            Get
                Return ResourceManager.GetString("_Confirmar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Confirmar1() As String
            Get
                Return ResourceManager.GetString("_Confirmar1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmarCancelarCita() As String
            Get
                Return ResourceManager.GetString("_ConfirmarCancelarCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmarEliminacionRegistro() As String
            Get
                Return ResourceManager.GetString("_ConfirmarEliminacionRegistro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmarEliminarMensaje() As String
            Get
                Return ResourceManager.GetString("_ConfirmarEliminarMensaje", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmarEntradaAlmacen() As String
            Get
                Return ResourceManager.GetString("_ConfirmarEntradaAlmacen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ConfirmarSalidaAlmacen() As String
            Get
                Return ResourceManager.GetString("_ConfirmarSalidaAlmacen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ContraseñaCaducada() As String
            Get
                Return ResourceManager.GetString("_ContraseñaCaducada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ContraseñaCambiadaOK() As String
            Get
                Return ResourceManager.GetString("_ContraseñaCambiadaOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ContraseñaIncorrecta() As String
            Get
                Return ResourceManager.GetString("_ContraseñaIncorrecta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ContraseñasNoCoinciden() As String
            Get
                Return ResourceManager.GetString("_ContraseñasNoCoinciden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CopiaSegRestSoloServidor() As String
            Get
                Return ResourceManager.GetString("_CopiaSegRestSoloServidor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CorreoEnviadoOK() As String
            Get
                Return ResourceManager.GetString("_CorreoEnviadoOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _CuandoRellFichaPreguntarRec() As String
            Get
                Return ResourceManager.GetString("_CuandoRellFichaPreguntarRec", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DatosModificados() As String
            Get
                Return ResourceManager.GetString("_DatosModificados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DebeAbrirCajaParaInicioPrograma() As String
            Get
                Return ResourceManager.GetString("_DebeAbrirCajaParaInicioPrograma", resourceCulture)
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
        
        Friend Shared ReadOnly Property _DebeCambiarPWDParaAcceder() As String
            Get
                Return ResourceManager.GetString("_DebeCambiarPWDParaAcceder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DebeCerrarTodasParaCambiarDeEmpresa() As String
            Get
                Return ResourceManager.GetString("_DebeCerrarTodasParaCambiarDeEmpresa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DebeDarAltaPacienteAntesEntrada() As String
            Get
                Return ResourceManager.GetString("_DebeDarAltaPacienteAntesEntrada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DebeEscribirAsuntoMensaje() As String
            Get
                Return ResourceManager.GetString("_DebeEscribirAsuntoMensaje", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DebeIntroUnDestMensajeXLoMenos() As String
            Get
                Return ResourceManager.GetString("_DebeIntroUnDestMensajeXLoMenos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DebeSeleccionarAlMenos1Bono() As String
            Get
                Return ResourceManager.GetString("_DebeSeleccionarAlMenos1Bono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DebeSeleccionarPaciente() As String
            Get
                Return ResourceManager.GetString("_DebeSeleccionarPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DeFecha() As String
            Get
                Return ResourceManager.GetString("_DeFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DescripcionDelError() As String
            Get
                Return ResourceManager.GetString("_DescripcionDelError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DeseaActualizarElProgramaAhora() As String
            Get
                Return ResourceManager.GetString("_DeseaActualizarElProgramaAhora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DeseaCambiarlaAhora() As String
            Get
                Return ResourceManager.GetString("_DeseaCambiarlaAhora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DeseaContinuar() As String
            Get
                Return ResourceManager.GetString("_DeseaContinuar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DeseaCrearExcepcion() As String
            Get
                Return ResourceManager.GetString("_DeseaCrearExcepcion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DeseaEnviarError() As String
            Get
                Return ResourceManager.GetString("_DeseaEnviarError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DeseaGuardarCitaPacienteNuevo() As String
            Get
                Return ResourceManager.GetString("_DeseaGuardarCitaPacienteNuevo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DeseaMarcarLaCitaComoRevisada() As String
            Get
                Return ResourceManager.GetString("_DeseaMarcarLaCitaComoRevisada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DeseaVerArchivoExportadoAhora() As String
            Get
                Return ResourceManager.GetString("_DeseaVerArchivoExportadoAhora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DiaVacacionesProfesional() As String
            Get
                Return ResourceManager.GetString("_DiaVacacionesProfesional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DigitoControlNoValido() As String
            Get
                Return ResourceManager.GetString("_DigitoControlNoValido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DireccionCorreoNV() As String
            Get
                Return ResourceManager.GetString("_DireccionCorreoNV", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DireccionWEBNV() As String
            Get
                Return ResourceManager.GetString("_DireccionWEBNV", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _DobleClickEnHoraParaDarCita() As String
            Get
                Return ResourceManager.GetString("_DobleClickEnHoraParaDarCita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _EliminarApunteCobroSel() As String
            Get
                Return ResourceManager.GetString("_EliminarApunteCobroSel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _EliminarFamiliaEliminaTodoRelacionado() As String
            Get
                Return ResourceManager.GetString("_EliminarFamiliaEliminaTodoRelacionado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _EliminarLinea() As String
            Get
                Return ResourceManager.GetString("_EliminarLinea", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ElNumeroDeSesionesTotalSuperaLasDelBono() As String
            Get
                Return ResourceManager.GetString("_ElNumeroDeSesionesTotalSuperaLasDelBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ElSistemaPuedeNotificarError() As String
            Get
                Return ResourceManager.GetString("_ElSistemaPuedeNotificarError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _EntradaPacienteCompletadaNoPermisoVerFicha() As String
            Get
                Return ResourceManager.GetString("_EntradaPacienteCompletadaNoPermisoVerFicha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _EnvioCuentaPrueba() As String
            Get
                Return ResourceManager.GetString("_EnvioCuentaPrueba", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _EnvioDeCorreo() As String
            Get
                Return ResourceManager.GetString("_EnvioDeCorreo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _EnvioSMS() As String
            Get
                Return ResourceManager.GetString("_EnvioSMS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ErrorAlEnviarCorreo() As String
            Get
                Return ResourceManager.GetString("_ErrorAlEnviarCorreo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ErrorAlEnviarSMS() As String
            Get
                Return ResourceManager.GetString("_ErrorAlEnviarSMS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ErrorEnviarDatos() As String
            Get
                Return ResourceManager.GetString("_ErrorEnviarDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ErrorEnvioMensajeRespSer() As String
            Get
                Return ResourceManager.GetString("_ErrorEnvioMensajeRespSer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ErrorGrabarTarjeta() As String
            Get
                Return ResourceManager.GetString("_ErrorGrabarTarjeta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ErrorLecturaChip() As String
            Get
                Return ResourceManager.GetString("_ErrorLecturaChip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _EscaneeHuellaOtraVez() As String
            Get
                Return ResourceManager.GetString("_EscaneeHuellaOtraVez", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ExcelNoInstaladoONoAsociacion() As String
            Get
                Return ResourceManager.GetString("_ExcelNoInstaladoONoAsociacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ExcepcionNoControlada() As String
            Get
                Return ResourceManager.GetString("_ExcepcionNoControlada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ExistenciasALmacenInicializadas() As String
            Get
                Return ResourceManager.GetString("_ExistenciasALmacenInicializadas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ExportacionCompletada() As String
            Get
                Return ResourceManager.GetString("_ExportacionCompletada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _FaltanDatos() As String
            Get
                Return ResourceManager.GetString("_FaltanDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _FaltanDatosOIncorrectos() As String
            Get
                Return ResourceManager.GetString("_FaltanDatosOIncorrectos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _FechaNoValidaOIncorrecta() As String
            Get
                Return ResourceManager.GetString("_FechaNoValidaOIncorrecta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _FichaDelPaciente() As String
            Get
                Return ResourceManager.GetString("_FichaDelPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _FRASEDEMO() As String
            Get
                Return ResourceManager.GetString("_FRASEDEMO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _GrabacionTarjetaChip() As String
            Get
                Return ResourceManager.GetString("_GrabacionTarjetaChip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _HayActualizacionDisponible() As String
            Get
                Return ResourceManager.GetString("_HayActualizacionDisponible", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _HORASLIBRESDELPROFESIONAL() As String
            Get
                Return ResourceManager.GetString("_HORASLIBRESDELPROFESIONAL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _HorasNoLaborablesProfesional() As String
            Get
                Return ResourceManager.GetString("_HorasNoLaborablesProfesional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _IdentificacionUsuario() As String
            Get
                Return ResourceManager.GetString("_IdentificacionUsuario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Imprimir() As String
            Get
                Return ResourceManager.GetString("_Imprimir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _InfoCapturaPatron() As String
            Get
                Return ResourceManager.GetString("_InfoCapturaPatron", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _InfoCierreInventario() As String
            Get
                Return ResourceManager.GetString("_InfoCierreInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Informacion() As String
            Get
                Return ResourceManager.GetString("_Informacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _IntervaloNoLaborable() As String
            Get
                Return ResourceManager.GetString("_IntervaloNoLaborable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _IntroduzcaTarjetaGrabar() As String
            Get
                Return ResourceManager.GetString("_IntroduzcaTarjetaGrabar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _IntroduzcaUnMotivo() As String
            Get
                Return ResourceManager.GetString("_IntroduzcaUnMotivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _InvCerradoExisACT() As String
            Get
                Return ResourceManager.GetString("_InvCerradoExisACT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _LasFacturasHanSidoGeneradas() As String
            Get
                Return ResourceManager.GetString("_LasFacturasHanSidoGeneradas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _LectorConectado() As String
            Get
                Return ResourceManager.GetString("_LectorConectado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _LectorDesConectado() As String
            Get
                Return ResourceManager.GetString("_LectorDesConectado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _LetraDeLaSerie() As String
            Get
                Return ResourceManager.GetString("_LetraDeLaSerie", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ListaServidoresEncontrados() As String
            Get
                Return ResourceManager.GetString("_ListaServidoresEncontrados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ListaVacia() As String
            Get
                Return ResourceManager.GetString("_ListaVacia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _LosDatosEnviados() As String
            Get
                Return ResourceManager.GetString("_LosDatosEnviados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _MensajeEnviadoSatisfactoriamente() As String
            Get
                Return ResourceManager.GetString("_MensajeEnviadoSatisfactoriamente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _MensajeSMSEnviado() As String
            Get
                Return ResourceManager.GetString("_MensajeSMSEnviado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ModificarSerieCompras() As String
            Get
                Return ResourceManager.GetString("_ModificarSerieCompras", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ModificarSerieVentas() As String
            Get
                Return ResourceManager.GetString("_ModificarSerieVentas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NecesitaIdentificarseAcceder() As String
            Get
                Return ResourceManager.GetString("_NecesitaIdentificarseAcceder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoCajaAbiertaAbrirParaApuntes() As String
            Get
                Return ResourceManager.GetString("_NoCajaAbiertaAbrirParaApuntes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoCajaAbiertaCierre() As String
            Get
                Return ResourceManager.GetString("_NoCajaAbiertaCierre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NocitaSeleccionada() As String
            Get
                Return ResourceManager.GetString("_NocitaSeleccionada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoConectarServActualizaciones() As String
            Get
                Return ResourceManager.GetString("_NoConectarServActualizaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoEliminarPorqueTieneRelacionados() As String
            Get
                Return ResourceManager.GetString("_NoEliminarPorqueTieneRelacionados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoFamiliaSeleccionada() As String
            Get
                Return ResourceManager.GetString("_NoFamiliaSeleccionada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NohayDatosListado() As String
            Get
                Return ResourceManager.GetString("_NohayDatosListado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoHayDispositivosWIA() As String
            Get
                Return ResourceManager.GetString("_NoHayDispositivosWIA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoHayHistorialLista() As String
            Get
                Return ResourceManager.GetString("_NoHayHistorialLista", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoHayNingunProfesionalAgendaDeseaCrear() As String
            Get
                Return ResourceManager.GetString("_NoHayNingunProfesionalAgendaDeseaCrear", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoHayPacientesEnEspera() As String
            Get
                Return ResourceManager.GetString("_NoHayPacientesEnEspera", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoLectorTarjetasChip() As String
            Get
                Return ResourceManager.GetString("_NoLectorTarjetasChip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoModificarYaRealizandoVisita() As String
            Get
                Return ResourceManager.GetString("_NoModificarYaRealizandoVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoMostrarFichaNoPermiso() As String
            Get
                Return ResourceManager.GetString("_NoMostrarFichaNoPermiso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoPermisoVerFichaPaciente() As String
            Get
                Return ResourceManager.GetString("_NoPermisoVerFichaPaciente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoRegistroModificar() As String
            Get
                Return ResourceManager.GetString("_NoRegistroModificar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoRegistroSeleccionar() As String
            Get
                Return ResourceManager.GetString("_NoRegistroSeleccionar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoRegistroVerCobros() As String
            Get
                Return ResourceManager.GetString("_NoRegistroVerCobros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoSePuedeImprimir() As String
            Get
                Return ResourceManager.GetString("_NoSePuedeImprimir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NoSeTieneAccesoAImpresora() As String
            Get
                Return ResourceManager.GetString("_NoSeTieneAccesoAImpresora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NuevaCategoriaTrat() As String
            Get
                Return ResourceManager.GetString("_NuevaCategoriaTrat", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NuevaSerieCompras() As String
            Get
                Return ResourceManager.GetString("_NuevaSerieCompras", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NuevaSerieVentas() As String
            Get
                Return ResourceManager.GetString("_NuevaSerieVentas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NuevoTratamiento() As String
            Get
                Return ResourceManager.GetString("_NuevoTratamiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NumeroMensajesEnviado() As String
            Get
                Return ResourceManager.GetString("_NumeroMensajesEnviado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _NumeroSerieIncorrecto() As String
            Get
                Return ResourceManager.GetString("_NumeroSerieIncorrecto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _OpcionNoDisponibleDEMO() As String
            Get
                Return ResourceManager.GetString("_OpcionNoDisponibleDEMO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _OperacionNoValida() As String
            Get
                Return ResourceManager.GetString("_OperacionNoValida", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _PacientesCoincidentes() As String
            Get
                Return ResourceManager.GetString("_PacientesCoincidentes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _PacienteTieneCitaPosteriorALafecha() As String
            Get
                Return ResourceManager.GetString("_PacienteTieneCitaPosteriorALafecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _PacienteTieneFichaAbierta() As String
            Get
                Return ResourceManager.GetString("_PacienteTieneFichaAbierta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ParaComprobarTarjetaPrevioGrabada() As String
            Get
                Return ResourceManager.GetString("_ParaComprobarTarjetaPrevioGrabada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _PermisosDelGrupo() As String
            Get
                Return ResourceManager.GetString("_PermisosDelGrupo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _PermisosDelUsuario() As String
            Get
                Return ResourceManager.GetString("_PermisosDelUsuario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ProblemaAlGuardarDatos() As String
            Get
                Return ResourceManager.GetString("_ProblemaAlGuardarDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ProblemasCOnexionBD1() As String
            Get
                Return ResourceManager.GetString("_ProblemasCOnexionBD1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ProblemasCOnexionBD2() As String
            Get
                Return ResourceManager.GetString("_ProblemasCOnexionBD2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ProblemasCOnexionBD3() As String
            Get
                Return ResourceManager.GetString("_ProblemasCOnexionBD3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ProblemasCOnexionBD4() As String
            Get
                Return ResourceManager.GetString("_ProblemasCOnexionBD4", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ProcesoCompletado() As String
            Get
                Return ResourceManager.GetString("_ProcesoCompletado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ProfesionalYaSeEncuentraEnAgenda() As String
            Get
                Return ResourceManager.GetString("_ProfesionalYaSeEncuentraEnAgenda", resourceCulture)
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
        
        Friend Shared ReadOnly Property _ProgramaRedNoNotrosPuestos() As String
            Get
                Return ResourceManager.GetString("_ProgramaRedNoNotrosPuestos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _RangoFechasNoValido() As String
            Get
                Return ResourceManager.GetString("_RangoFechasNoValido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _RealizarSalidaEntradaPrimero() As String
            Get
                Return ResourceManager.GetString("_RealizarSalidaEntradaPrimero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _RegistroNoEncontrado() As String
            Get
                Return ResourceManager.GetString("_RegistroNoEncontrado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _RestaurarCopiaCerrarEstePuesto() As String
            Get
                Return ResourceManager.GetString("_RestaurarCopiaCerrarEstePuesto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ResultadoTotalCopiadoPortapapeles() As String
            Get
                Return ResourceManager.GetString("_ResultadoTotalCopiadoPortapapeles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _RetireTarjetaLector() As String
            Get
                Return ResourceManager.GetString("_RetireTarjetaLector", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeHaPerdidoConexionDeRed() As String
            Get
                Return ResourceManager.GetString("_SeHaPerdidoConexionDeRed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeHaProducidoENC() As String
            Get
                Return ResourceManager.GetString("_SeHaProducidoENC", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccionarCitaModificar() As String
            Get
                Return ResourceManager.GetString("_SeleccionarCitaModificar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccionarCitaParaSalida() As String
            Get
                Return ResourceManager.GetString("_SeleccionarCitaParaSalida", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccionarHistorialVisita() As String
            Get
                Return ResourceManager.GetString("_SeleccionarHistorialVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccionarProfMarcarNL() As String
            Get
                Return ResourceManager.GetString("_SeleccionarProfMarcarNL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccioneCitaBorrar() As String
            Get
                Return ResourceManager.GetString("_SeleccioneCitaBorrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccioneCitaCancelar() As String
            Get
                Return ResourceManager.GetString("_SeleccioneCitaCancelar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccioneCitaParaVerFicha() As String
            Get
                Return ResourceManager.GetString("_SeleccioneCitaParaVerFicha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccioneCitaRecordatorio() As String
            Get
                Return ResourceManager.GetString("_SeleccioneCitaRecordatorio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccioneHistorialOCreeNuevo() As String
            Get
                Return ResourceManager.GetString("_SeleccioneHistorialOCreeNuevo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccioneProfesionalOCreeNuevo() As String
            Get
                Return ResourceManager.GetString("_SeleccioneProfesionalOCreeNuevo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccioneTipoBonoAmpliacion() As String
            Get
                Return ResourceManager.GetString("_SeleccioneTipoBonoAmpliacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SeleccioneTratamientoAEliminar() As String
            Get
                Return ResourceManager.GetString("_SeleccioneTratamientoAEliminar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SerieNoEliminar() As String
            Get
                Return ResourceManager.GetString("_SerieNoEliminar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SerieNoModificar() As String
            Get
                Return ResourceManager.GetString("_SerieNoModificar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ServicioTipoBonoBorrado() As String
            Get
                Return ResourceManager.GetString("_ServicioTipoBonoBorrado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SiContinuaLasModificacionesSePerderan() As String
            Get
                Return ResourceManager.GetString("_SiContinuaLasModificacionesSePerderan", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SiContinuaLosDatosNoSeGuardaran() As String
            Get
                Return ResourceManager.GetString("_SiContinuaLosDatosNoSeGuardaran", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SoloRecPacientesFicha() As String
            Get
                Return ResourceManager.GetString("_SoloRecPacientesFicha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SuContraseñaCaducaDentroDe() As String
            Get
                Return ResourceManager.GetString("_SuContraseñaCaducaDentroDe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SuperadoIntentosInicioSesion() As String
            Get
                Return ResourceManager.GetString("_SuperadoIntentosInicioSesion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _TarjetaBonoActualizada() As String
            Get
                Return ResourceManager.GetString("_TarjetaBonoActualizada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _TarjetaChip() As String
            Get
                Return ResourceManager.GetString("_TarjetaChip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _TarjetaChipGrabadaOK() As String
            Get
                Return ResourceManager.GetString("_TarjetaChipGrabadaOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _TarjetaChipNoActualizada() As String
            Get
                Return ResourceManager.GetString("_TarjetaChipNoActualizada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _TarjetaNoValidaBono() As String
            Get
                Return ResourceManager.GetString("_TarjetaNoValidaBono", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _TarjetaNoValidaUsuario() As String
            Get
                Return ResourceManager.GetString("_TarjetaNoValidaUsuario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _UsuarioPWDIncorrectos() As String
            Get
                Return ResourceManager.GetString("_UsuarioPWDIncorrectos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _ValidacionDatos() As String
            Get
                Return ResourceManager.GetString("_ValidacionDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _VersionBD() As String
            Get
                Return ResourceManager.GetString("_VersionBD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _VersionBDInferiorAlProgramaActualizar() As String
            Get
                Return ResourceManager.GetString("_VersionBDInferiorAlProgramaActualizar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _VisitaFacturadaOTicketNoModificable() As String
            Get
                Return ResourceManager.GetString("_VisitaFacturadaOTicketNoModificable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _YaCajaAbiertaCierrePrimero() As String
            Get
                Return ResourceManager.GetString("_YaCajaAbiertaCierrePrimero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _YaExisteUsuario() As String
            Get
                Return ResourceManager.GetString("_YaExisteUsuario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _YaInventarioAbierto() As String
            Get
                Return ResourceManager.GetString("_YaInventarioAbierto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _YaRealizadaSalidaCobro() As String
            Get
                Return ResourceManager.GetString("_YaRealizadaSalidaCobro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _YaRealizandoVisita() As String
            Get
                Return ResourceManager.GetString("_YaRealizandoVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _YDejarExistencias0() As String
            Get
                Return ResourceManager.GetString("_YDejarExistencias0", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String1() As String
            Get
                Return ResourceManager.GetString("String1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String2() As String
            Get
                Return ResourceManager.GetString("String2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property String3() As String
            Get
                Return ResourceManager.GetString("String3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tt_MinimizarFichaCompleta() As String
            Get
                Return ResourceManager.GetString("tt_MinimizarFichaCompleta", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
