-- Schema of database IFISIO: main data of the clinic (ConexionSQL).
-- Tables as 014_TablasAPPJR's classes read and write them; the first key column is the class's IdTabla,
-- line tables key on (code, Linea). No IDENTITY: the client makes every code. Run as one script per database,
-- batches separated by GO; the installer restores <name>.BAK built from it (see README).

CREATE FUNCTION dbo.DateOnly(@d datetime) RETURNS datetime AS
BEGIN
  RETURN CAST(CAST(@d AS date) AS datetime)
END
GO

CREATE TABLE dbo.Acreedores (
  CodAcreedor nvarchar(100) NOT NULL, CIF nvarchar(255), RazonSocial nvarchar(255), NombreComercial nvarchar(255),
  CodigoPostal nvarchar(255), Direccion nvarchar(255), Poblacion nvarchar(255), Provincia nvarchar(255),
  Pais nvarchar(255), Estado nvarchar(255), Observaciones nvarchar(max), Telefono1 nvarchar(255),
  Telefono2 nvarchar(255), Movil1 nvarchar(255), Movil2 nvarchar(255), FAX nvarchar(255), EMail1 nvarchar(255),
  EMail2 nvarchar(255), WEB nvarchar(255), PersonaContacto nvarchar(255), FormaDePago nvarchar(255), Bloqueado bit,
  Bloqueado_Montivo nvarchar(255), DiaFijoPago1 int, DiaFijoPago2 int, ConceptoGastoAsociado int, Eliminado bit,
  PRIMARY KEY (CodAcreedor))
GO
CREATE TABLE dbo.Agendas (
  CodAgenda int NOT NULL, Descripcion nvarchar(255), Eliminada bit, PRIMARY KEY (CodAgenda))
GO
CREATE TABLE dbo.Albaranes_Cab (
  CodAlbaran nvarchar(100) NOT NULL, CodCliente nvarchar(255), RealizadoPor nvarchar(255), Tecnico nvarchar(255),
  Fecha datetime, HoraEntrada datetime, HoraSalida datetime, TotalHoras float, TrabajosRealizados nvarchar(max),
  ParteReferencia nvarchar(255), BaseImponible money, CuotaIVA money, CuotaRE money, TipoRetencion float,
  Retencion money, TOTAL money, Observaciones nvarchar(max), Garantia bit, Pagado money, Almacen nvarchar(255),
  Confirmado bit, Insertado_NumDoc nvarchar(255), Insertado_TipoDoc nvarchar(255), Estado nvarchar(255),
  PRIMARY KEY (CodAlbaran))
GO
CREATE TABLE dbo.Albaranes_Cobros (
  CodAlbaran nvarchar(100) NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), FechaApunte datetime,
  Importe money, TipoCobro int, FechaVencimiento datetime, CuentaCli int, CuentaEmp int, Cobrado bit,
  FechaCobroReal datetime, NumeroReferencia nvarchar(255), DocumentoOrigen nvarchar(255),
  PRIMARY KEY (CodAlbaran, Linea))
GO
CREATE TABLE dbo.Albaranes_Lin (
  CodAlbaran nvarchar(100) NOT NULL, Linea int NOT NULL, CodProdServ nvarchar(255), Tipo nvarchar(255),
  TipoServicio nvarchar(255), Descripcion nvarchar(255), NumeroSerie nvarchar(255), Cantidad float, Precio money,
  Importe money, TipoDto float, Descuento money, BaseImponible money, TipoIVA float, CuotaIVA money, TipoRE float,
  CuotaRE money, TOTAL money, Garantia bit, Imprimir bit, ImprimirPrecios bit, Insertado_NumDoc nvarchar(255),
  Insertado_TipoDoc nvarchar(255), PRIMARY KEY (CodAlbaran, Linea))
GO
CREATE TABLE dbo.AlbaranesRecibidos_Cab (
  CodAlbaran nvarchar(100) NOT NULL, CodProveedor nvarchar(255), RealizadoPor nvarchar(255), Fecha datetime,
  NumeroProveedor nvarchar(255), FechaProveedor datetime, ParteReferencia nvarchar(255), BaseImponible money,
  CuotaIVA money, CuotaRE money, TipoRetencion float, Retencion money, TOTAL money, Observaciones nvarchar(max),
  Pagado money, Almacen nvarchar(255), Confirmado bit, Recibido bit, Insertado_NumDoc nvarchar(255),
  Insertado_TipoDoc nvarchar(255), Tecnico nvarchar(255), PRIMARY KEY (CodAlbaran))
GO
CREATE TABLE dbo.AlbaranesRecibidos_LIN (
  CodAlbaran nvarchar(100) NOT NULL, Linea int NOT NULL, CodProdServ nvarchar(255), CodProdServPro nvarchar(255),
  Tipo nvarchar(255), TipoServicio nvarchar(255), Descripcion nvarchar(255), NumeroSerie nvarchar(255), Cantidad float,
  Precio money, Importe money, TipoDto float, Descuento money, BaseImponible money, TipoIVA float, CuotaIVA money,
  TipoRE float, CuotaRE money, TOTAL money, Garantia bit, Imprimir bit, ImprimirPrecios bit,
  Insertado_NumDoc nvarchar(255), Insertado_TipoDoc nvarchar(255), PRIMARY KEY (CodAlbaran, Linea))
GO
CREATE TABLE dbo.Almacenes (
  CodAlmacen nvarchar(100) NOT NULL, DescripcionAlmacen nvarchar(255), TecnicoAsociado nvarchar(255),
  PRIMARY KEY (CodAlmacen))
GO
CREATE TABLE dbo.Almacenes_EST (
  CodAlmacen nvarchar(100) NOT NULL, Linea int NOT NULL, Producto nvarchar(255), Cantidad float, Fecha datetime,
  FechaSTR nvarchar(255), AlmacenD nvarchar(255), Tipo nvarchar(255), Motivo nvarchar(255),
  PRIMARY KEY (CodAlmacen, Linea))
GO
CREATE TABLE dbo.Almacenes_Existencias (
  CodAlmacen nvarchar(100) NOT NULL, CodProducto nvarchar(100) NOT NULL, Existencias float, DesdeFecha datetime,
  Anotaciones nvarchar(255), StockMinimo float, PRIMARY KEY (CodAlmacen, CodProducto))
GO
CREATE TABLE dbo.Almacenes_Inventarios (
  CodInventario int NOT NULL, CodAlmacen nvarchar(255), CodEmpresa nvarchar(255), Fecha datetime,
  Descripcion nvarchar(255), Finalizado bit, Finalizado_Fecha datetime, Linea int, PRIMARY KEY (CodInventario))
GO
CREATE TABLE dbo.Almacenes_Inventarios_Lin (
  CodInventario int NOT NULL, CodProducto nvarchar(100) NOT NULL, Existencias float, Contadas float, PrecioMedio money,
  Punteado bit, StockMinimo float, PRIMARY KEY (CodInventario, CodProducto))
GO
CREATE TABLE dbo.AnamnesisPersonalizadas (
  CodAnamnesis int NOT NULL, Descripcion nvarchar(255), PRIMARY KEY (CodAnamnesis))
GO
CREATE TABLE dbo.AnamnesisPersonalizadas_Pregunas (
  CodAnamnesis int NOT NULL, Linea int NOT NULL, TextoPregunta nvarchar(255), Altura int, Anotaciones nvarchar(255),
  Orden int, PRIMARY KEY (CodAnamnesis, Linea))
GO
CREATE TABLE dbo.Articulos (
  Codigo nvarchar(100) NOT NULL, CodFamilia nvarchar(255), CodigoBarras nvarchar(255), Descripcion nvarchar(255),
  Tipo nvarchar(255), PrecioCoste money, TipoIVASop int, TipoIVARep int, Incremento money, TipoIncremento float,
  BaseImponible money, PVP money, PRIMARY KEY (Codigo))
GO
CREATE TABLE dbo.Avisos (
  Estado nvarchar(255) NOT NULL, PRIMARY KEY (Estado))
GO
CREATE TABLE dbo.Avisos_Estados (
  CodEstado nvarchar(100) NOT NULL, TipoAviso nvarchar(255), Descripcion nvarchar(255), PRIMARY KEY (CodEstado))
GO
CREATE TABLE dbo.Bonos (
  CodBono int NOT NULL, Descripcion nvarchar(255), Fecha datetime, FechaCaducidad datetime, Caduca bit,
  NumeroSesiones float, SesionesUsadas float, Precio money, Pagado money, CodPaciente nvarchar(255),
  CodTipoBono nvarchar(255), CodArticulo nvarchar(255), TarjetaGrabada bit, CodigoDeTarjeta nvarchar(255),
  Insertado_NumDoc nvarchar(255), Insertado_TipoDoc nvarchar(255), CodEmpresa nvarchar(255), PRIMARY KEY (CodBono))
GO
CREATE TABLE dbo.Bonos_Ampliaciones (
  CodBono int NOT NULL, Linea nvarchar(100) NOT NULL, Descripcion nvarchar(255), Fecha datetime, NumeroSesiones float,
  Precio money, CodTipoBono nvarchar(255), Observaciones nvarchar(max), PRIMARY KEY (CodBono, Linea))
GO
CREATE TABLE dbo.Bonos_Cobros (
  CodBono int NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), FechaApunte datetime, ImporteEntregado money,
  ImporteCambio money, Importe money, TipoCobro int, FechaVencimiento datetime, CuentaCli int, CuentaEmp int,
  Cobrado bit, FechaCobroReal datetime, NumeroReferencia nvarchar(255), DocumentoOrigen nvarchar(255),
  Observaciones nvarchar(max), PRIMARY KEY (CodBono, Linea))
GO
CREATE TABLE dbo.Bonos_Usos (
  CodBono int NOT NULL, Linea int NOT NULL, Fecha datetime, CodCliente nvarchar(255), CodVisita int,
  TarjetaActualizada bit, NumeroSesiones float, PRIMARY KEY (CodBono, Linea))
GO
CREATE TABLE dbo.Cajas (
  CodCaja nvarchar(100) NOT NULL, Descripcion nvarchar(255), Numero int, Establecimiento nvarchar(255),
  PRIMARY KEY (CodCaja))
GO
CREATE TABLE dbo.Cajas_Cab (
  CodCajaCab nvarchar(100) NOT NULL, FechaApertura datetime, Cerrada bit, FechaCierre datetime, CambioInicial money,
  TotalEntradasEfectivo money, TotalEntradasTarjeta money, TotalSalidasEfectivo money, TotalSalidasTarjeta money,
  SaldoFinal money, SaldoFinalEfectivo money, ArqueoEfectivo money, ArqueoTarjeta money, Retirado money,
  CambioFinal money, Observaciones nvarchar(max), FechaDeProduccion nvarchar(255), PRIMARY KEY (CodCajaCab))
GO
CREATE TABLE dbo.Cajas_Lin (
  CodCajaCab nvarchar(100) NOT NULL, Linea int NOT NULL, DescripcionAnotacion nvarchar(255), Importe money,
  TipoDocumento nvarchar(255), NumeroDocumento nvarchar(255), LineaDocumento int, TipoDePago int, FechaHora datetime,
  PRIMARY KEY (CodCajaCab, Linea))
GO
CREATE TABLE dbo.CalendarioFestivos (
  Fecha datetime NOT NULL, Descripcion nvarchar(255), [Año] int, PRIMARY KEY (Fecha))
GO
CREATE TABLE dbo.Citas (
  CodCita int NOT NULL, Agenda int, Fecha datetime, HoraInicio datetime, Duracion int, HoraFin datetime,
  Nombre nvarchar(255), Apellidos nvarchar(255), Cancelada bit, Visitada bit, Dentro bit, CodPaciente nvarchar(255),
  CodProfesional nvarchar(255), NuevoPaciente bit, Observaciones nvarchar(max), IndicaHorasLibres bit,
  TelefonoFijo nvarchar(255), TelefonoMovil nvarchar(255), RecordatorioCita int, RecordatorioCita_Horas int,
  RecordatorioCita_Enviado bit, Valoracion int, ServicioAsociado nvarchar(255), TipoTratamiento int, CitaInternet bit,
  CiaInternet_Fecha datetime, CitaInternet_IP nvarchar(255), CodEmpresa nvarchar(255), IdCitaPeriodica nvarchar(255),
  CitaInternet_Revisada bit, CitaInternet_RevisadaFecha datetime, PRIMARY KEY (CodCita))
GO
CREATE TABLE dbo.Citas_PacientesEspera (
  CodEspera int NOT NULL, CodPaciente nvarchar(255), Nombre nvarchar(255), Apellidos nvarchar(255),
  TelefonoFijo nvarchar(255), TelefonoMovil nvarchar(255), NuevoPaciente bit, CodProfesional nvarchar(255),
  FechaHora datetime, Desde datetime, Hasta datetime, Prioridad int, Descripcion nvarchar(255), Agenda int,
  ObviarFechas bit, ProfesionalPreferido nvarchar(255), PRIMARY KEY (CodEspera))
GO
CREATE TABLE dbo.Clientes (
  CodCliente nvarchar(100) NOT NULL, RazonSocial nvarchar(255), NombreComercial nvarchar(255),
  PersonaContacto nvarchar(255), Nombre nvarchar(255), Apellidos nvarchar(255), DNI nvarchar(255), SEXO nvarchar(255),
  FechaNacimiento datetime, Profesion nvarchar(255), Direccion nvarchar(255), Poblacion nvarchar(255),
  Provincia nvarchar(255), Pais nvarchar(255), Estado nvarchar(255), CodigoPostal nvarchar(255),
  TelefonoFijo nvarchar(255), TelefonoMovil nvarchar(255), TelefonoFijo2 nvarchar(255), FAX nvarchar(255),
  EMail nvarchar(255), WEB nvarchar(255), Observaciones nvarchar(max), FechaAlta datetime, ImprimirFechas bit,
  TodasLasFechas bit, ConsienteNotificacionesEMailSMS bit, ServicioAsociado nvarchar(255), Bloqueado bit,
  Bloqueado_Montivo nvarchar(255), DiaFijoPago1 int, DiaFijoPago2 int, Automatico bit, CuentaBancariaPagos int,
  FormaDePago nvarchar(255), ImagenFirmaLOPD varbinary(max), ImagenFirmaConsentimiento varbinary(max),
  PatronHuellaDigital nvarchar(max), Eliminado bit, CodEmpresa nvarchar(255), Idioma nvarchar(255),
  ComoNosConocio nvarchar(255), PRIMARY KEY (CodCliente))
GO
CREATE TABLE dbo.Clientes_Anamnesis (
  CodPaciente nvarchar(100) NOT NULL, Familiares nvarchar(max), Medicos nvarchar(max), Perinatales nvarchar(max),
  Patologicos nvarchar(max), Hospitalarios nvarchar(max), Quirurgicos nvarchar(max), Traumaticos nvarchar(max),
  ToxicoAlergicos nvarchar(max), Anestesicos nvarchar(max), Estomatologicos nvarchar(max), Infecciosos nvarchar(max),
  Medicamentos nvarchar(max), CabezaYCuello nvarchar(max), Cardiovascular nvarchar(max), Respiratorio nvarchar(max),
  Gastrointestinal nvarchar(max), Nervioso nvarchar(max), Endocrino nvarchar(max), Excretor nvarchar(max),
  GinecoObstetrico nvarchar(max), Osteomuscular nvarchar(max), Hematopoyetico nvarchar(max),
  Tratamientos nvarchar(max), PRIMARY KEY (CodPaciente))
GO
CREATE TABLE dbo.Clientes_CuentasBancarias (
  CodCliente nvarchar(100) NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), NombreEntidad nvarchar(255),
  DireccionEntidad nvarchar(255), Entidad nvarchar(255), Oficina nvarchar(255), DC nvarchar(255), Numero nvarchar(255),
  SWIFT nvarchar(255), IBAN nvarchar(255), PRIMARY KEY (CodCliente, Linea))
GO
CREATE TABLE dbo.Clientes_GruposMailSMS (
  CodCliente nvarchar(100) NOT NULL, CodGrupo int NOT NULL, PRIMARY KEY (CodCliente, CodGrupo))
GO
CREATE TABLE dbo.Clientes_Tipos (
  CodTipoCliente nvarchar(100) NOT NULL, Descripcion nvarchar(255), PRIMARY KEY (CodTipoCliente))
GO
CREATE TABLE dbo.ComunidadesAutonomas (
  CodigoComunidad int NOT NULL, Descripcion nvarchar(255), PRIMARY KEY (CodigoComunidad))
GO
CREATE TABLE dbo.ConceptosDeGasto (
  CodConcepto int NOT NULL, Descripcion nvarchar(255), TipoDeIVA float, PRIMARY KEY (CodConcepto))
GO
CREATE TABLE dbo.ConceptosDeGasto_Tipos (
  CodConcepto int NOT NULL, CodTipoGasto int NOT NULL, PRIMARY KEY (CodConcepto, CodTipoGasto))
GO
CREATE TABLE dbo.ConfigAgenda (
  Id int NOT NULL, HoraInicioM datetime, HoraFinM datetime, HoraInicioT datetime, HoraFinT datetime, Intervalo int,
  DuracionCita int, ColorCancelada int, ColorOcupadaNuevo int, ColorOcupada int, ColorDentroNuevo int, ColorDentro int,
  ColorVisitadaNuevo int, ColorVisitada int, ColorCanceladaTexto int, ColorOcupadaNuevoTexto int,
  ColorOcupadaTexto int, ColorDentroNuevoTexto int, ColorDentroTexto int, ColorVisitadaNuevoTexto int,
  ColorVisitadaTexto int, SabadoLaborable bit, DomingoLaborable bit, MostrarNoLaborables bit, MostrarCitasConColor bit,
  ColorFondoCita int, ImpresionMargenSup int, ImpresionMargenIzq int, ImpresionMargenDer int,
  ServicioVisita nvarchar(255), ServicioVisita_Nuevo nvarchar(255), CitasInternet_ServicioVisita nvarchar(255),
  CitasInternet_ServicioVisita_Nuevo nvarchar(255), CitasInternet_Modo int, MostrarMenuConClickIzquierdo bit,
  DocumentoGenerarSalida int, DuracionTipCitas int, CitasInternet_ServicioActivo bit, TipoTratamiento_Visita int,
  TipoTratamiento_VisitaNuevo int, TipoVisita_Agenda int, TipoVisita_AsistenciaSA int, Citas_NivelTransparencia int,
  MostrarPanelSuperior int, OcultarHorasNoLaborables bit, PRIMARY KEY (Id))
GO
CREATE TABLE dbo.ConfigListados_CAB (
  IdListado nvarchar(100) NOT NULL, CodUsuario nvarchar(255), Apaisado bit, ColorFilaNormal int, ColorFilaAlterno int,
  Titulo nvarchar(255), Impresora nvarchar(255), AutoAjustarColumnas bit, FuenteLineas nvarchar(255),
  FuenteTitulo nvarchar(255), TotalPosicion int, ImpresionMargenSup int, ImpresionMargenIzq int,
  ImpresionMargenDer int, ImpresionMargenInf int, PRIMARY KEY (IdListado))
GO
CREATE TABLE dbo.ConfigListados_Lin (
  IdListado nvarchar(100) NOT NULL, Campo nvarchar(100) NOT NULL, Titulo nvarchar(255), Mostrar bit, Sumar bit,
  AnchoColumna int, ColorTexto int, ColorFondo int, Fuente nvarchar(255), Posicion int, PRIMARY KEY (IdListado, Campo))
GO
CREATE TABLE dbo.ConfImpresionFac (
  Seccion nvarchar(100) NOT NULL, Clave nvarchar(100) NOT NULL, Archivo nvarchar(255), PosX1 int, PosY1 int, PosX2 int,
  PosY2 int, Ancho int, Alto int, DatoNombre nvarchar(255), DatoTitulo nvarchar(255), Fuente nvarchar(255), Color int,
  Alineacion int, Formato nvarchar(255), Mostrar bit, SaltoLinea bit, PRIMARY KEY (Seccion, Clave))
GO
CREATE TABLE dbo.ControlAsistencia (
  CodAsistencia int NOT NULL, FechaHora datetime, CodPaciente nvarchar(255), CodHistorial nvarchar(255), Entrada bit,
  Entrada_FechaHora datetime, Observaciones nvarchar(max), Prioridad int, PRIMARY KEY (CodAsistencia))
GO
CREATE TABLE dbo.CorreosEnviados_Cab (
  CodEnvio int NOT NULL, Fecha datetime, Asunto nvarchar(255), TextoMensaje nvarchar(max), EnviadoYa bit,
  FalloEnEnvio bit, Programado bit, ProgramadoFecha datetime, EnviadoFecha datetime, CodEmpresa nvarchar(255),
  ArchivosAdjuntos nvarchar(max), PRIMARY KEY (CodEnvio))
GO
CREATE TABLE dbo.CorreosEnviados_Lin (
  CodEnvio int NOT NULL, Linea nvarchar(100) NOT NULL, EnviadoACliente bit, CodCliente nvarchar(255),
  EMail nvarchar(255), PRIMARY KEY (CodEnvio, Linea))
GO
CREATE TABLE dbo.CuentasCorreoElectronico (
  CodCuenta int NOT NULL, CodEmpresa nvarchar(255), Descripcion nvarchar(255), DireccionCorreo nvarchar(255),
  Usuario nvarchar(255), Contrasenya nvarchar(255), TipoCuenta nvarchar(255), ServidorPOP nvarchar(255),
  ServidorSMTP nvarchar(255), AutenticacionSMTP bit, PuertoSMTP int, Puerto2 int, PRIMARY KEY (CodCuenta))
GO
CREATE TABLE dbo.CuentasSMS (
  CodCuenta int NOT NULL, CodEmpresa nvarchar(255), Descripcion nvarchar(255), DireccionCorreo nvarchar(255),
  Usuario nvarchar(255), Contrasenya nvarchar(255), Remitente nvarchar(255), Proveedor nvarchar(255),
  UsarDescuento bit, InformesEntrega bit, PRIMARY KEY (CodCuenta))
GO
CREATE TABLE dbo.DocumentosInsertados (
  CodDocumento nvarchar(100) NOT NULL, TipoDocumento nvarchar(100) NOT NULL, Insertado_NumDoc nvarchar(100) NOT NULL,
  Insertado_TipoDoc nvarchar(100) NOT NULL,
  PRIMARY KEY (CodDocumento, TipoDocumento, Insertado_NumDoc, Insertado_TipoDoc))
GO
CREATE TABLE dbo.Ejercicios (
  CodEjercicio nvarchar(100) NOT NULL, Descripcion nvarchar(255), DesdeFecha datetime, HastaFecha datetime, [Año] int,
  PRIMARY KEY (CodEjercicio))
GO
CREATE TABLE dbo.Ejercicios_Rehab (
  CodEjercicio int NOT NULL, Familia nvarchar(255), Descripcion nvarchar(255), Explicacion nvarchar(max),
  PRIMARY KEY (CodEjercicio))
GO
CREATE TABLE dbo.EjerciciosRehab_Tablas (
  CodTabla int NOT NULL, Descripcion nvarchar(255), Observaciones nvarchar(max), PRIMARY KEY (CodTabla))
GO
CREATE TABLE dbo.EjerciciosRehab_Tablas_Lin (
  CodTabla int NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), Ejercicio int, Orden int,
  PRIMARY KEY (CodTabla, Linea))
GO
CREATE TABLE dbo.Empresas (
  CodEmpresa nvarchar(100) NOT NULL, RazonSocial nvarchar(255), NombreComercial nvarchar(255), CIF nvarchar(255),
  Direccion nvarchar(255), Poblacion nvarchar(255), Provincia nvarchar(255), CodigoPostal nvarchar(255),
  Pais nvarchar(255), Telefono1 nvarchar(255), Telefono2 nvarchar(255), Telefono3 nvarchar(255), FAX nvarchar(255),
  Email nvarchar(255), Web nvarchar(255), DatosRegistroMercantil nvarchar(max), Factura_Logo varbinary(max),
  AlmacenPredeterminado nvarchar(255), TextoPrimeraVisita nvarchar(max), CajaAsignada nvarchar(255),
  NumeroINI_FacturasEmi nvarchar(255), NumeroINI_PresupuestosEmi nvarchar(255), NumeroINI_PedidosEmi nvarchar(255),
  NumeroINI_AlbaranesEmi nvarchar(255), NumeroINI_PartesTrabajo nvarchar(255), NumeroINI_AvisosINST nvarchar(255),
  NumeroINI_AvisosAVER nvarchar(255), NumeroINI_AvisosMant nvarchar(255), NumeroINI_PedidosPro nvarchar(255),
  NumeroINI_AlbaranesPro nvarchar(255), NumeroINI_FacturasPro nvarchar(255), CuentaBancariaCobros int,
  CuentaBancariaPagos int, PlantillaImpresion nvarchar(255), TipoRetencionIRPF float, TextoLOPD nvarchar(max),
  TextoConsentimiento nvarchar(max), PlantillaImpresion_EjerciciosREC nvarchar(255),
  PlantillaImpresion_EjerciciosTablasEjercicios nvarchar(255), PlantillaImpresion_FichaPaciente nvarchar(255),
  PlantillaImpresion_Anamnesis nvarchar(255), PlantillaImpresion_EtiquetasProd nvarchar(255),
  PlantillaImpresion_InformesPrivados nvarchar(255), PlantillaImpresion_InformesMutua nvarchar(255),
  PlantillaImpresion_EtiquetasDir nvarchar(255), PlantillaImpresion_EtiquetasNS nvarchar(255),
  PlantillaImpresion_JustificantesBonos nvarchar(255), PlantillaImpresion_JustificantesVisitas nvarchar(255),
  PlantillaImpresion_Tickets nvarchar(255), PlantillaImpresion_FacturasEmitidas nvarchar(255),
  PlantillaImpresion_AlbaranesEmitidos nvarchar(255), PlantillaImpresion_FacturasProforma nvarchar(255),
  PlantillaImpresion_Presupuestos nvarchar(255), PlantillaImpresion_PedidosPro nvarchar(255),
  PlantillaImpresion_AlbaranesReci nvarchar(255), PlantillaImpresion_FacturasReci nvarchar(255),
  PlantillaImpresionFacturas_Usar bit, Seguridad_TiempoCambioPWD int, Seguridad_PermitirPWDBlanco bit,
  Seguridad_ActivarAuditoriaBasica bit, Seguridad_ActivarAuditoriaAvanzada bit, PlantillaRecordatorioCitas int,
  PlantillaRecordatorioSMS int, CuentaPredMail int, CuentaPredSMS int, Idioma nvarchar(255),
  IdiomaImpresion nvarchar(255), IdiomaImpresion_Seleccionar bit, [Cumpleaños_AvisoGeneral] bit,
  [Cumpleaños_AvisoCitados] bit, Morosos_Avisar bit, TotalSalasClinica int, AvisoOverooking bit,
  SerieCompras nvarchar(255), PRIMARY KEY (CodEmpresa))
GO
CREATE TABLE dbo.Empresas_Agendas (
  CodEmpresa nvarchar(100) NOT NULL, CodAgenda int NOT NULL, PRIMARY KEY (CodEmpresa, CodAgenda))
GO
CREATE TABLE dbo.Empresas_ConfigImpresionTicket (
  CodEmpresa nvarchar(100) NOT NULL, LogoTipo varbinary(max), LogoTipo_XY nvarchar(50), LogoTipo_AA nvarchar(50),
  LogoTipo_Imprimir bit, ImprimirDesgloseIVA bit, ImprimirComensales bit, ImprimirCB bit, ImprimirTerminal bit,
  ImprimirEmpleado bit, NombreComercial_Fuente nvarchar(255), DatosEmpresa_Fuente nvarchar(255),
  DatosTicket_Fuente nvarchar(255), Lineas_Fuente nvarchar(255), DatosTextoPie_Fuente nvarchar(255),
  TextoPie1 nvarchar(255), TextoPie2 nvarchar(255), PRIMARY KEY (CodEmpresa))
GO
CREATE TABLE dbo.Empresas_CuentasBancarias (
  CodEmpresa nvarchar(100) NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), NombreEntidad nvarchar(255),
  DireccionEntidad nvarchar(255), Entidad nvarchar(255), Oficina nvarchar(255), DC nvarchar(255), Numero nvarchar(255),
  CuentaContable nvarchar(255), SWIFT nvarchar(255), IBAN nvarchar(255), PRIMARY KEY (CodEmpresa, Linea))
GO
CREATE TABLE dbo.Empresas_ImagenesCapturadorFirmas (
  CodEmpresa nvarchar(100) NOT NULL, Tipo nvarchar(100) NOT NULL, Imagen varbinary(max), BotonX int, BotonY int,
  BotonAncho int, BotonAlto int, PRIMARY KEY (CodEmpresa, Tipo))
GO
CREATE TABLE dbo.Establecimientos (
  CodEstablecimiento nvarchar(100) NOT NULL, CIF nvarchar(255), RazonSocial nvarchar(255),
  NombreComercial nvarchar(255), PersonaDeContacto nvarchar(255), Direccion nvarchar(255), Poblacion nvarchar(255),
  CodigoPostal nvarchar(255), Provincicia nvarchar(255), Pais nvarchar(255), Telefono1 nvarchar(255),
  Telefono2 nvarchar(255), Telefono3 nvarchar(255), FAX nvarchar(255), Email nvarchar(255), Web nvarchar(255),
  Observaciones nvarchar(max), TipoRetencionIRPF float, TarjetasChipBonos_PIN1 nvarchar(255),
  TarjetasChipBonos_PIN2 nvarchar(255), [ContraseñasCaducidad] bit, [ConstraseñasCaducidadDias] int,
  NumeroSerieAPP nvarchar(255), Licencia_Caduca bit, Licencia_FechaCaducidad datetime, TipoDePago int,
  PRIMARY KEY (CodEstablecimiento))
GO
CREATE TABLE dbo.EtiquetasBrother (
  [CodTamaño] int NOT NULL, Descripcion nvarchar(255), AltoMM int, AnchoMM int, Heigh int, Width int,
  ImprimirApaisado bit, Impresora nvarchar(255), PRIMARY KEY ([CodTamaño]))
GO
CREATE TABLE dbo.FacturasEmitidas_Cab (
  CodFactura nvarchar(100) NOT NULL, CodCliente nvarchar(255), RealizadoPor nvarchar(255), Tecnico nvarchar(255),
  Fecha datetime, HoraEntrada datetime, HoraSalida datetime, TotalHoras float, TrabajosRealizados nvarchar(max),
  ParteReferencia nvarchar(255), BaseImponible money, CuotaIVA money, CuotaRE money, TipoRetencion float,
  Retencion money, TOTAL money, Observaciones nvarchar(max), Garantia bit, Pagado money, Almacen nvarchar(255),
  Confirmado bit, Insertado_NumDoc nvarchar(255), Insertado_TipoDoc nvarchar(255), FormaDePago nvarchar(255),
  Paciente nvarchar(255), Categoria int, ClasificacionPaciente int, Porcentaje float, Historial nvarchar(255),
  PRIMARY KEY (CodFactura))
GO
CREATE TABLE dbo.FacturasEmitidas_Cobros (
  CodFactura nvarchar(100) NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), FechaApunte datetime,
  Importe money, TipoCobro int, FechaVencimiento datetime, CuentaCli int, CuentaEmp int, Cobrado bit,
  FechaCobroReal datetime, NumeroReferencia nvarchar(255), DocumentoOrigen nvarchar(255),
  PRIMARY KEY (CodFactura, Linea))
GO
CREATE TABLE dbo.FacturasEmitidas_Lin (
  CodFactura nvarchar(100) NOT NULL, Linea int NOT NULL, CodProdServ nvarchar(255), Tipo nvarchar(255),
  TipoServicio nvarchar(255), Descripcion nvarchar(255), NumeroSerie nvarchar(255), Cantidad float, Precio money,
  Importe money, TipoDto float, Descuento money, BaseImponible money, TipoIVA float, CuotaIVA money, TipoRE float,
  CuotaRE money, TOTAL money, Garantia bit, Imprimir bit, ImprimirPrecios bit, Insertado_NumDoc nvarchar(255),
  Insertado_TipoDoc nvarchar(255), FechaCadena nvarchar(255), PRIMARY KEY (CodFactura, Linea))
GO
CREATE TABLE dbo.FacturasEmitidas_Series (
  Serie nvarchar(100) NOT NULL, Descripcion nvarchar(255), AplicarRetencion bit, PRIMARY KEY (Serie))
GO
CREATE TABLE dbo.FacturasProforma_Cab (
  CodProforma nvarchar(100) NOT NULL, CodCliente nvarchar(255), RealizadoPor nvarchar(255), Tecnico nvarchar(255),
  Fecha datetime, HoraEntrada datetime, HoraSalida datetime, TotalHoras float, TrabajosRealizados nvarchar(max),
  ParteReferencia nvarchar(255), BaseImponible money, CuotaIVA money, CuotaRE money, TipoRetencion float,
  Retencion money, TOTAL money, Observaciones nvarchar(max), Garantia bit, Pagado money, Almacen nvarchar(255),
  Confirmado bit, Insertado_NumDoc nvarchar(255), Insertado_TipoDoc nvarchar(255), PRIMARY KEY (CodProforma))
GO
CREATE TABLE dbo.FacturasProforma_Lin (
  CodProforma nvarchar(100) NOT NULL, Linea int NOT NULL, CodProdServ nvarchar(255), Tipo nvarchar(255),
  TipoServicio nvarchar(255), NumeroSerie nvarchar(255), Descripcion nvarchar(255), Cantidad float, Precio money,
  Importe money, TipoDto float, Descuento money, BaseImponible money, TipoIVA float, CuotaIVA money, TipoRE float,
  CuotaRE money, TOTAL money, Garantia bit, Imprimir bit, ImprimirPrecios bit, PRIMARY KEY (CodProforma, Linea))
GO
CREATE TABLE dbo.FacturasRecibidas_CAB (
  CodFactura nvarchar(100) NOT NULL, CodProveedor nvarchar(255), RealizadoPor nvarchar(255), Tecnico nvarchar(255),
  Fecha datetime, NumeroProveedor nvarchar(255), FechaProveedor datetime, ParteReferencia nvarchar(255),
  BaseImponible money, CuotaIVA money, CuotaRE money, TipoRetencion float, Retencion money, TOTAL money,
  Observaciones nvarchar(max), Garantia bit, Pagado money, Almacen nvarchar(255), Confirmado bit,
  Insertado_NumDoc nvarchar(255), Insertado_TipoDoc nvarchar(255), FormaDePago nvarchar(255), PRIMARY KEY (CodFactura))
GO
CREATE TABLE dbo.FacturasRecibidas_Cobros (
  CodFactura nvarchar(100) NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), FechaApunte datetime,
  Importe money, TipoCobro int, FechaVencimiento datetime, CuentaCli int, CuentaEmp int, Cobrado bit,
  FechaCobroReal datetime, NumeroReferencia nvarchar(255), DocumentoOrigen nvarchar(255),
  PRIMARY KEY (CodFactura, Linea))
GO
CREATE TABLE dbo.FacturasRecibidas_LIN (
  CodFactura nvarchar(100) NOT NULL, Linea int NOT NULL, CodProdServ nvarchar(255), CodProdServPro nvarchar(255),
  Tipo nvarchar(255), TipoServicio nvarchar(255), Descripcion nvarchar(255), NumeroSerie nvarchar(255), Cantidad float,
  Precio money, Importe money, TipoDto float, Descuento money, BaseImponible money, TipoIVA float, CuotaIVA money,
  TipoRE float, CuotaRE money, TOTAL money, Garantia bit, Imprimir bit, ImprimirPrecios bit,
  Insertado_NumDoc nvarchar(255), Insertado_TipoDoc nvarchar(255), PRIMARY KEY (CodFactura, Linea))
GO
CREATE TABLE dbo.FacturasRecibidas_Series (
  Serie nvarchar(100) NOT NULL, Descripcion nvarchar(255), PRIMARY KEY (Serie))
GO
CREATE TABLE dbo.Familias (
  CodFamilia nvarchar(100) NOT NULL, Descripcion nvarchar(255), Tipo nvarchar(255), PRIMARY KEY (CodFamilia))
GO
CREATE TABLE dbo.FormasPago (
  CodFormaPago nvarchar(100) NOT NULL, Descripcion nvarchar(255), Tipo int, Plazos int, Plazo1_Dias int,
  Plazo1_Porcentaje float, Plazo2_Dias int, Plazo2_Porcentaje float, Plazo3_Dias int, Plazo3_Porcentaje float,
  Plazo4_Dias int, Plazo4_Porcentaje float, Plazo5_Dias int, Plazo5_Porcentaje float, Plazo6_Dias int,
  Plazo6_Porcentaje float, AplicableA nvarchar(255), MarcarCobrado bit, PRIMARY KEY (CodFormaPago))
GO
CREATE TABLE dbo.FormasPago_Tipos (
  CodTipoPago int NOT NULL, DescripcionTipoPago nvarchar(255), CuentaContable nvarchar(255), Mostrar bit,
  MarcarCobrado bit, PRIMARY KEY (CodTipoPago))
GO
CREATE TABLE dbo.Gastos (
  CodGasto nvarchar(100) NOT NULL, Acreedor nvarchar(255), Fecha datetime, CodConcepto int, Descripcion nvarchar(255),
  BaseImponible money, CuotaIVA money, TipoRetencion float, Retencion money, TOTAL money, FechaProveedor datetime,
  NumeroProveedor nvarchar(255), CodFactura nvarchar(255), Pagado money, FormaDePago nvarchar(255),
  Observaciones nvarchar(max), PRIMARY KEY (CodGasto))
GO
CREATE TABLE dbo.Gastos_Lin (
  CodGasto nvarchar(100) NOT NULL, Linea int NOT NULL, CodTipoGasto int, Descripcion nvarchar(255),
  BaseImponible money, TipoIVA float, CuotaIVA money, TOTAL money, PRIMARY KEY (CodGasto, Linea))
GO
CREATE TABLE dbo.Gastos_Pagos (
  CodGasto nvarchar(100) NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), FechaApunte datetime, Importe money,
  TipoCobro int, FechaVencimiento datetime, CuentaCli int, CuentaEmp int, Cobrado bit, FechaCobroReal datetime,
  NumeroReferencia nvarchar(255), DocumentoOrigen nvarchar(255), PRIMARY KEY (CodGasto, Linea))
GO
CREATE TABLE dbo.GruposMailSMS (
  CodGrupo int NOT NULL, Descripcion nvarchar(255), PRIMARY KEY (CodGrupo))
GO
CREATE TABLE dbo.Historial_Config (
  CodEstablecimiento nvarchar(5) NOT NULL, MotivoConsulta_Mostrar bit, MotivoConsulta_Alto int,
  Antecedentes_Mostrar bit, Antecedentes_Alto int, Medicacion_Mostrar bit, Medicacion_Alto int, Accidentes_Mostrar bit,
  Accidentes_Alto int, Deportes_Mostrar bit, Deportes_Alto int, PruebasComplementarias_Mostrar bit,
  PruebasComplementarias_alto int, Observaciones_Mostrar bit, Observaciones_Alto int, ImprimirCamposVacios bit,
  PRIMARY KEY (CodEstablecimiento))
GO
CREATE TABLE dbo.Historiales (
  CodHistorial nvarchar(100) NOT NULL, Tipo nvarchar(255), Mutua nvarchar(255), Descripcion nvarchar(255),
  Fecha datetime, Anamnesis nvarchar(max), Antecedentes nvarchar(max), Medicacion nvarchar(max),
  Accidentes nvarchar(max), Deportes nvarchar(max), PruebasComp nvarchar(max), Observaciones nvarchar(max),
  CodPaciente nvarchar(255), Mutua_NumSesiones int, Mutua_Observaciones nvarchar(max), Mutua_Medico nvarchar(255),
  ServicioAsociado nvarchar(255), EmpresaReferencia nvarchar(255), FechaLesion datetime, CodAnamnesisPersonalizada int,
  HorarioAsitenciaMT nvarchar(255), Categoria int, ClasificacionPaciente int, Porcentaje float,
  CodProfesional nvarchar(255), CodEmpresa nvarchar(255), Facturado bit, PRIMARY KEY (CodHistorial))
GO
CREATE TABLE dbo.Historiales_Anamnesis (
  codHistorial nvarchar(12) NOT NULL, Linea int NOT NULL, TextoPregunta nvarchar(255), Altura int,
  Anotaciones nvarchar(255), Orden int, Respuesta nvarchar(1), PRIMARY KEY (codHistorial, Linea))
GO
CREATE TABLE dbo.Historiales_Autorizaciones (
  CodHistorial nvarchar(15) NOT NULL, Linea int NOT NULL, Fecha datetime, Descripcion nvarchar(100),
  NumeroSesiones int, Referencia nvarchar(100), NumeroAutorizacion nvarchar(20), HayImagen bit,
  PRIMARY KEY (CodHistorial, Linea))
GO
CREATE TABLE dbo.Historiales_Categorias (
  CodCategoria int NOT NULL, Descripcion nvarchar(50), PRIMARY KEY (CodCategoria))
GO
CREATE TABLE dbo.Historiales_ClasificacionesPacientes (
  CodClasificacion int NOT NULL, Descripcion nvarchar(50), PRIMARY KEY (CodClasificacion))
GO
CREATE TABLE dbo.Historiales_InformesExt (
  CodHistorial nvarchar(100) NOT NULL, Linea int NOT NULL, Fecha datetime, Descripcion nvarchar(255),
  Archivo nvarchar(255), TipoInforme int, PRIMARY KEY (CodHistorial, Linea))
GO
CREATE TABLE dbo.Historiales_Pruebas (
  CodHistorial nvarchar(100) NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), Comentarios nvarchar(max),
  Archivo nvarchar(255), PRIMARY KEY (CodHistorial, Linea))
GO
CREATE TABLE dbo.MATERIALES (
  nomProducto nvarchar(100) NOT NULL, infoProducto nvarchar(255), unidProducto nvarchar(255), minStockProducto float,
  Stock float, famProducto nvarchar(255), PRIMARY KEY (nomProducto))
GO
CREATE TABLE dbo.MensajesEnviados_Cab (
  CodEnvio int NOT NULL, Fecha datetime, TextoMensaje nvarchar(max), EnviadoYa bit, FalloEnEnvio bit, Programado bit,
  ProgramadoFecha datetime, EnviadoFecha datetime, IdMensaje int, UsarDescuento bit, InformeEntrega bit,
  ResultadoEnvio int, CodEmpresa nvarchar(255), PRIMARY KEY (CodEnvio))
GO
CREATE TABLE dbo.MensajesEnviados_Lin (
  CodEnvio int NOT NULL, Linea nvarchar(100) NOT NULL, EnviadoACliente bit, CodCliente nvarchar(255),
  Telefono nvarchar(255), PRIMARY KEY (CodEnvio, Linea))
GO
CREATE TABLE dbo.Notas (
  CodigoNota int NOT NULL, Fecha datetime, TextoNota nvarchar(1024), ColorFondo int, ColorTexto int, Icono int,
  TipoDeNota int, Profesional_Creador nvarchar(6), Profesional_Para nvarchar(6), Agenda_Codigo int,
  Agenda_MostrarAviso bit, NotaLeida bit, PRIMARY KEY (CodigoNota))
GO
CREATE TABLE dbo.Paises (
  CodPais nvarchar(100) NOT NULL, Letras nvarchar(255), Nombre nvarchar(255), Divisa nvarchar(255),
  PrefijoTelefonico nvarchar(255), PerteneceUE bit, PRIMARY KEY (CodPais))
GO
CREATE TABLE dbo.PartesTrabajo_Cobros (
  CodParte nvarchar(100) NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), FechaApunte datetime, Importe money,
  TipoCobro int, FechaVencimiento datetime, CuentaCli int, CuentaEmp int, Cobrado bit, FechaCobroReal datetime,
  NumeroReferencia nvarchar(255), DocumentoOrigen nvarchar(255), PRIMARY KEY (CodParte, Linea))
GO
CREATE TABLE dbo.PartesTrabajo_Lin (
  CodParte nvarchar(100) NOT NULL, Linea int NOT NULL, CodProdServ nvarchar(255), Tipo nvarchar(255),
  TipoServicio nvarchar(255), Descripcion nvarchar(255), Cantidad float, Precio money, Importe money, TipoDto float,
  Descuento money, BaseImponible money, TipoIVA float, CuotaIVA money, TipoRE float, CuotaRE money, TOTAL money,
  Garantia bit, PRIMARY KEY (CodParte, Linea))
GO
CREATE TABLE dbo.Pedidos_Cab (
  CodPedido nvarchar(100) NOT NULL, CodCliente nvarchar(255), RealizadoPor nvarchar(255), Tecnico nvarchar(255),
  Fecha datetime, HoraEntrada datetime, HoraSalida datetime, TotalHoras float, TrabajosRealizados nvarchar(max),
  ParteReferencia nvarchar(255), BaseImponible money, CuotaIVA money, CuotaRE money, TipoRetencion float,
  Retencion money, TOTAL money, Observaciones nvarchar(max), Garantia bit, Pagado money, Almacen nvarchar(255),
  Confirmado bit, Insertado_NumDoc nvarchar(255), Insertado_TipoDoc nvarchar(255), Estado nvarchar(255),
  PRIMARY KEY (CodPedido))
GO
CREATE TABLE dbo.Pedidos_Cobros (
  CodPedido nvarchar(100) NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), FechaApunte datetime, Importe money,
  TipoCobro int, FechaVencimiento datetime, CuentaCli int, CuentaEmp int, Cobrado bit, FechaCobroReal datetime,
  NumeroReferencia nvarchar(255), DocumentoOrigen nvarchar(255), PRIMARY KEY (CodPedido, Linea))
GO
CREATE TABLE dbo.Pedidos_Estados (
  DescripcionEstado nvarchar(100) NOT NULL, PRIMARY KEY (DescripcionEstado))
GO
CREATE TABLE dbo.Pedidos_Lin (
  CodPedido nvarchar(100) NOT NULL, Linea int NOT NULL, CodProdServ nvarchar(255), Tipo nvarchar(255),
  TipoServicio nvarchar(255), Descripcion nvarchar(255), NumeroSerie nvarchar(255), Cantidad float, Precio money,
  Importe money, TipoDto float, Descuento money, BaseImponible money, TipoIVA float, CuotaIVA money, TipoRE float,
  CuotaRE money, TOTAL money, Garantia bit, Imprimir bit, ImprimirPrecios bit, Insertado_NumDoc nvarchar(255),
  Insertado_TipoDoc nvarchar(255), PRIMARY KEY (CodPedido, Linea))
GO
CREATE TABLE dbo.PedidosProveedores_Cab (
  CodPedido nvarchar(100) NOT NULL, CodProveedor nvarchar(255), RealizadoPor nvarchar(255), Fecha datetime,
  NumeroProveedor nvarchar(255), FechaProveedor datetime, ParteReferencia nvarchar(255), BaseImponible money,
  CuotaIVA money, CuotaRE money, TipoRetencion float, Retencion money, TOTAL money, Observaciones nvarchar(max),
  Pagado money, Almacen nvarchar(255), Confirmado bit, Recibido bit, Insertado_NumDoc nvarchar(255),
  Insertado_TipoDoc nvarchar(255), NoImprimirTotales bit, Tecnico nvarchar(255), PRIMARY KEY (CodPedido))
GO
CREATE TABLE dbo.PedidosProveedores_Lin (
  CodPedido nvarchar(100) NOT NULL, Linea int NOT NULL, CodProdServ nvarchar(255), CodProdServPro nvarchar(255),
  Tipo nvarchar(255), TipoServicio nvarchar(255), Descripcion nvarchar(255), NumeroSerie nvarchar(255), Cantidad float,
  Precio money, Importe money, TipoDto float, Descuento money, BaseImponible money, TipoIVA float, CuotaIVA money,
  TipoRE float, CuotaRE money, TOTAL money, Garantia bit, Imprimir bit, ImprimirPrecios bit,
  Insertado_NumDoc nvarchar(255), Insertado_TipoDoc nvarchar(255), PRIMARY KEY (CodPedido, Linea))
GO
CREATE TABLE dbo.Permisos (
  CodPermiso int NOT NULL, RutaPermiso nvarchar(255), Edicion int, OrdenGlobal int, Orden int, SubPermisos int,
  PRIMARY KEY (CodPermiso))
GO
CREATE TABLE dbo.PlantillasImpresion (
  CodPlantilla nvarchar(100) NOT NULL, Descripcion nvarchar(255), TipoDocumento nvarchar(100) NOT NULL,
  LogoTipo_XY nvarchar(50), LogoTipo_AA nvarchar(50), LogoTipo_Imprimir bit, ImprimirDesgloseIVA bit, MargenX int,
  MargenY int, ImprimirMarcaFondo bit, NombreComercial_Fuente nvarchar(255), DatosEmpresa_Fuente nvarchar(255),
  DatosFactura_Fuente nvarchar(255), Lineas_Fuente nvarchar(255), DatosTextoPie_Fuente nvarchar(255),
  DatosRegistro_Fuente nvarchar(255), NumeroFactura_Formato int, Fecha_Factura_Formato int, FormaPago_Imprimir bit,
  PendientePago_Imprimir bit, FondoFactura_XY nvarchar(50), FondoFactura_AA nvarchar(50), FondoFactura_Imprimir bit,
  FondoFactura varbinary(max), DatosEmpresa_XY nvarchar(50), DatosEmpresa_AA nvarchar(50), DatosEmpresa_Alineacion int,
  PRIMARY KEY (CodPlantilla, TipoDocumento))
GO
CREATE TABLE dbo.PlantillasImpresionFacturas (
  CodPlantilla nvarchar(100) NOT NULL, Descripcion nvarchar(255), LogoTipo_XY nvarchar(50), LogoTipo_AA nvarchar(50),
  LogoTipo_Imprimir bit, ImprimirDesgloseIVA bit, MargenX int, MargenY int, ImprimirMarcaFondo bit,
  NombreComercial_Fuente nvarchar(255), DatosEmpresa_Fuente nvarchar(255), DatosFactura_Fuente nvarchar(255),
  Lineas_Fuente nvarchar(255), DatosTextoPie_Fuente nvarchar(255), DatosRegistro_Fuente nvarchar(255),
  NumeroFactura_Formato int, Fecha_Factura_Formato int, FormaPago_Imprimir bit, PendientePago_Imprimir bit,
  FondoFactura_XY nvarchar(50), FondoFactura_AA nvarchar(50), FondoFactura_Imprimir bit, FondoFactura varbinary(max),
  DatosEmpresa_XY nvarchar(50), DatosEmpresa_AA nvarchar(50), DatosEmpresa_Alineacion int, PRIMARY KEY (CodPlantilla))
GO
CREATE TABLE dbo.PlantillasTratamiento (
  CodPlantilla int NOT NULL, Descripcion nvarchar(255), PRIMARY KEY (CodPlantilla))
GO
CREATE TABLE dbo.PlantillasTratamiento_Cab (
  Id int NOT NULL, Categoria nvarchar(255), CodPlantilla int, PRIMARY KEY (Id))
GO
CREATE TABLE dbo.PlantillasTratamiento_Lin (
  Id int NOT NULL, Linea int NOT NULL, Tratamiento nvarchar(max), PRIMARY KEY (Id, Linea))
GO
CREATE TABLE dbo.Poblaciones (
  CodPoblacion nvarchar(100) NOT NULL, CodProvincia nvarchar(255), Poblacion nvarchar(255), CodigoPostal nvarchar(255),
  PRIMARY KEY (CodPoblacion))
GO
CREATE TABLE dbo.Presupuestos_Cab (
  CodPresupuesto nvarchar(100) NOT NULL, CodCliente nvarchar(255), RealizadoPor nvarchar(255), Tecnico nvarchar(255),
  Fecha datetime, HoraEntrada datetime, HoraSalida datetime, TotalHoras float, TrabajosRealizados nvarchar(max),
  ParteReferencia nvarchar(255), BaseImponible money, CuotaIVA money, CuotaRE money, TipoRetencion float,
  Retencion money, TOTAL money, Observaciones nvarchar(max), Garantia bit, Pagado money, Almacen nvarchar(255),
  Confirmado bit, Insertado_NumDoc nvarchar(255), Insertado_TipoDoc nvarchar(255), PRIMARY KEY (CodPresupuesto))
GO
CREATE TABLE dbo.Presupuestos_Lin (
  CodPresupuesto nvarchar(100) NOT NULL, Linea int NOT NULL, CodProdServ nvarchar(255), Tipo nvarchar(255),
  TipoServicio nvarchar(255), NumeroSerie nvarchar(255), Descripcion nvarchar(255), Cantidad float, Precio money,
  Importe money, TipoDto float, Descuento money, BaseImponible money, TipoIVA float, CuotaIVA money, TipoRE float,
  CuotaRE money, TOTAL money, Garantia bit, Imprimir bit, ImprimirPrecios bit, PRIMARY KEY (CodPresupuesto, Linea))
GO
CREATE TABLE dbo.Productos (
  Codigo nvarchar(100) NOT NULL, Tipo nvarchar(255), Familia nvarchar(255), CodigoEAN nvarchar(255),
  ReferenciaFabricante nvarchar(255), DescripcionProducto nvarchar(255), InformacionProducto nvarchar(max),
  Medida nvarchar(255), PrecioCompraMedio money, MargenComercial float, PrecioVenta money,
  TipoIVASoportado nvarchar(255), TipoIVARepercutido nvarchar(255), StockMinimo float, StockMaximo float,
  Imagen varbinary(max), ExcluirControlStock bit, [TamañoEtiqueta] int, Marca nvarchar(255), DuracionServicio int,
  SubFamilia nvarchar(255), PRIMARY KEY (Codigo))
GO
CREATE TABLE dbo.Productos_Familias (
  CodFamilia nvarchar(100) NOT NULL, DescripcionFamilia nvarchar(255), PRIMARY KEY (CodFamilia))
GO
CREATE TABLE dbo.Productos_Proveedores (
  CodProducto nvarchar(100) NOT NULL, CodProveedor nvarchar(100) NOT NULL, ReferenciaProveedor nvarchar(255),
  PrecioCompraMedio money, PrecioUltimaCompra money, Descuento float, Descatalogado bit,
  PRIMARY KEY (CodProducto, CodProveedor))
GO
CREATE TABLE dbo.Productos_SubFamilias (
  CodSubFamilia nvarchar(100) NOT NULL, CodFamilia nvarchar(255), DescripcionSubFamilia nvarchar(255),
  PRIMARY KEY (CodSubFamilia))
GO
CREATE TABLE dbo.Profesionales (
  CodProfesional nvarchar(100) NOT NULL, Nombre nvarchar(255), Apellidos nvarchar(255), DNI nvarchar(255),
  SEXO nvarchar(255), FechaNacimiento datetime, Direccion nvarchar(255), Poblacion nvarchar(255),
  Provincia nvarchar(255), Pais nvarchar(255), CodigoPostal nvarchar(255), TelefonoFijo nvarchar(255),
  TelefonoMovil nvarchar(255), NumeroColegiado nvarchar(255), EMail nvarchar(255), Observaciones nvarchar(max),
  EntidadNombre nvarchar(255), EntidadDireccion nvarchar(255), NumEntidad nvarchar(255), NumOficina nvarchar(255),
  NumDC nvarchar(255), NumCuenta nvarchar(255), Eliminado bit, PRIMARY KEY (CodProfesional))
GO
CREATE TABLE dbo.Profesionales_Agendas (
  CodProfesional nvarchar(100) NOT NULL, CodAgenda int NOT NULL, ColorDeFondo int, ColorDeTexto int,
  TextoAMostrar nvarchar(255), Orden int, Visible bit, PRIMARY KEY (CodProfesional, CodAgenda))
GO
CREATE TABLE dbo.Profesionales_HorasLibres (
  CodProfesional nvarchar(100) NOT NULL, Linea int NOT NULL, DiaSemana int, Inicio datetime, Fin datetime, Agenda int,
  PRIMARY KEY (CodProfesional, Linea))
GO
CREATE TABLE dbo.Profesionales_HorasLibres_Excepciones (
  CodProfesional nvarchar(100) NOT NULL, Linea int NOT NULL, Fecha datetime NOT NULL,
  PRIMARY KEY (CodProfesional, Linea, Fecha))
GO
CREATE TABLE dbo.Profesionales_Vacaciones (
  CodProfesional nvarchar(100) NOT NULL, Linea int NOT NULL, DesdeFecha datetime, HastaFecha datetime,
  ContarFestivos bit, PRIMARY KEY (CodProfesional, Linea))
GO
CREATE TABLE dbo.Proveedores (
  CodProveedor nvarchar(100) NOT NULL, CIF nvarchar(255), RazonSocial nvarchar(255), NombreComercial nvarchar(255),
  CodigoPostal nvarchar(255), Direccion nvarchar(255), Poblacion nvarchar(255), Provincia nvarchar(255),
  Pais nvarchar(255), Estado nvarchar(255), Observaciones nvarchar(max), Telefono1 nvarchar(255),
  Telefono2 nvarchar(255), Movil1 nvarchar(255), Movil2 nvarchar(255), FAX nvarchar(255), EMail1 nvarchar(255),
  EMail2 nvarchar(255), WEB nvarchar(255), PersonaContacto nvarchar(255), FormaDePago nvarchar(255), Bloqueado bit,
  Bloqueado_Montivo nvarchar(255), DiaFijoPago1 int, DiaFijoPago2 int, Eliminado bit, TipoCliente nvarchar(255),
  PRIMARY KEY (CodProveedor))
GO
CREATE TABLE dbo.Provincias (
  CodProvincia nvarchar(100) NOT NULL, Descripcion nvarchar(255), Letras nvarchar(255), CA int,
  PRIMARY KEY (CodProvincia))
GO
CREATE TABLE dbo.Registro (
  ID int NOT NULL, NumeroSerie nvarchar(255), CodigoActivacion nvarchar(255), FechaRegistro datetime,
  FechaTopeRegistro datetime, EjecucionesRestantes int, EjecucionesRestantes_Aviso bit, SoporteContratado bit,
  SoporteFechaCaducidad datetime, NumeroSerieProcesador nvarchar(255), NumeroSeriePlacaBase nvarchar(255),
  MaximoPuestosRed int, MaximoEmpresas int, PuestosRed int, Empresas int, PRIMARY KEY (ID))
GO
CREATE TABLE dbo.REPUESTOS (
  ID int NOT NULL, RefFabricante nvarchar(255), Descripcion nvarchar(255), Unidades int,
  DescripcionLarga nvarchar(max), Marca nvarchar(255), PRIMARY KEY (ID))
GO
CREATE TABLE dbo.Tecnicos (
  CodTecnico nvarchar(100) NOT NULL, Nombre nvarchar(255), Apellidos nvarchar(255), PRIMARY KEY (CodTecnico))
GO
CREATE TABLE dbo.Terminales (
  CodTerminal int NOT NULL, NombreEquipo nvarchar(255), Descripcion nvarchar(255), Ubicacion nvarchar(255),
  EmpresaPred nvarchar(255), EjercicioPred nvarchar(255), ImpresoraPred nvarchar(255), RibbonApariencia int,
  Ribbon_Tinta int, ImpresoraEtiquetas nvarchar(255), ImpresoraTickets nvarchar(255), ImpresoraTickets_AnchoPapel int,
  Cajon_Conexion int, Cajon_PuertoDriver nvarchar(255), Cajon_SensorApertura bit, Cajon_Emulacion int,
  Visor_PuertoDriver nvarchar(255), Scanner_Tipo int, LectorChip_BonosAsistencia nvarchar(255),
  LectorChip_Identificacion nvarchar(255), LectorChip_TarjetasRegalo nvarchar(255), Cajon_AbrirAlCobrar bit,
  Tickets_SolicitarNumeroSerie bit, Tickets_SolicitarCliente int, Tickets_ImprimirAlCobrar int,
  Tickets_CobroAlFinalizar int, Tickets_VistaPreviaAlImprimir bit, ModoIdentificacionUsuarios int,
  LectorChip_BonosAsistenciaUsar bit, LectorChip_BonosTarjetasRegaloUsar bit, LectorChip_AsistenciaSinAgendaUsar bit,
  Bonos_DocumentoGenerar int, ApellidosNombre_Busquedas bit, ApellidosNombre_Listados bit, Idioma nvarchar(255),
  Servidor bit, CapturadorFirmas nvarchar(255), CapturadorFirmas_Usar bit, CapturadorFirmas_UsarBonos bit,
  TecladoTacilMostrar int, NumeroLicencia nvarchar(255), MostrarDialogoImpresion bit, MostrarVistaPreviaImpresion bit,
  PuertoCOMRFID nvarchar(255), ActualizarAgenda bit, PRIMARY KEY (CodTerminal))
GO
CREATE TABLE dbo.Terminales_FichasAbiertas (
  CodTerminal int NOT NULL, CodCliente nvarchar(100) NOT NULL, CodHistorial nvarchar(100) NOT NULL,
  CodUsuario nvarchar(255), TituloVentana nvarchar(255), TextoAdicional nvarchar(255),
  PRIMARY KEY (CodTerminal, CodCliente, CodHistorial))
GO
CREATE TABLE dbo.Tickets_Cab (
  CodTicket nvarchar(100) NOT NULL, CodCliente nvarchar(255), RealizadoPor nvarchar(255), Tecnico nvarchar(255),
  Fecha datetime, BaseImponible money, CuotaIVA money, CuotaRE money, TipoRetencion float, Retencion money,
  TOTAL money, Observaciones nvarchar(max), Pagado money, Almacen nvarchar(255), Insertado_NumDoc nvarchar(255),
  Insertado_TipoDoc nvarchar(255), Estado nvarchar(255), CodCajaCab nvarchar(255), Terminal int, Confirmado bit,
  PRIMARY KEY (CodTicket))
GO
CREATE TABLE dbo.Tickets_Cobros (
  CodTicket nvarchar(100) NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), FechaApunte datetime, Importe money,
  TipoCobro int, FechaVencimiento datetime, CuentaCli int, CuentaEmp int, Cobrado bit, FechaCobroReal datetime,
  NumeroReferencia nvarchar(255), DocumentoOrigen nvarchar(255), ImporteEntregado money, ImporteCambio money,
  PRIMARY KEY (CodTicket, Linea))
GO
CREATE TABLE dbo.Tickets_Lin (
  CodTicket nvarchar(100) NOT NULL, Linea int NOT NULL, CodProdServ nvarchar(255), Tipo nvarchar(255),
  TipoServicio nvarchar(255), Descripcion nvarchar(255), NumeroSerie nvarchar(255), Cantidad float, Precio money,
  Importe money, TipoDto float, Descuento money, BaseImponible money, TipoIVA float, CuotaIVA money, TipoRE float,
  CuotaRE money, TOTAL money, Garantia bit, Imprimir bit, ImprimirPrecios bit, Insertado_NumDoc nvarchar(255),
  Insertado_TipoDoc nvarchar(255), PRIMARY KEY (CodTicket, Linea))
GO
CREATE TABLE dbo.TiposBono (
  CodTipoBono nvarchar(100) NOT NULL, Descripcion nvarchar(255), DiasValidez int, Caduca bit, NumSesiones float,
  Precio money, CodArticulo nvarchar(255), PRIMARY KEY (CodTipoBono))
GO
CREATE TABLE dbo.TiposDeDocumento (
  CodTipoDoc nvarchar(100) NOT NULL, Descripcion nvarchar(255), TipoFichaPolicia nvarchar(255),
  PRIMARY KEY (CodTipoDoc))
GO
CREATE TABLE dbo.TiposDeGasto (
  CodTipoGasto int NOT NULL, Descripcion nvarchar(255), Orden int, PRIMARY KEY (CodTipoGasto))
GO
CREATE TABLE dbo.TiposIVA (
  CodTipoIVA nvarchar(100) NOT NULL, DescripcionTipoIVA nvarchar(255), TipoIVA float, TipoRE float,
  RepSop nvarchar(255), CuentaContable nvarchar(255), PRIMARY KEY (CodTipoIVA))
GO
CREATE TABLE dbo.TPV_Tickets_Config (
  CodEstablecimiento nvarchar(100) NOT NULL, LogoTipo varbinary(max), LogoTipo_XY nvarchar(255),
  LogoTipo_AA nvarchar(255), LogoTipo_Imprimir bit, ImprimirDesgloseIVA bit, ImprimirComensales bit,
  ImprimirTerminal bit, ImprimirEmpleado bit, NombreComercial_Fuente nvarchar(255), NombreComercial_Tam int,
  NombreComecial_EstiloFuente int, TextoPie1 nvarchar(255), TextoPie2 nvarchar(255), PRIMARY KEY (CodEstablecimiento))
GO
CREATE TABLE dbo.Usuarios_Cuentas (
  CodUsuario nvarchar(100) NOT NULL, CodEstablecimiento nvarchar(255), GrupoUsuarios int, NombreUsuario nvarchar(255),
  ClaveUsuario nvarchar(255), CodEmpleado nvarchar(255), Deshabilitado bit, Deshabilitado_Fecha datetime,
  Deshabilitado_Motivo nvarchar(255), PatronHuellaDigital nvarchar(max), [ContraseñaCaduca] bit,
  [ContraseñaFechaCad] datetime, Foto varbinary(max), RibbonApariencia int, Ribbon_Tinta int,
  RibbonConfig nvarchar(max), Empleado nvarchar(255), Anamnesis int, PlantillaTratamiento int, Agenda int,
  Agenda_PermitirOtras bit, Empresa nvarchar(255), Empresa_PermitirOtras bit, Idioma nvarchar(255),
  IdRFID nvarchar(255), PRIMARY KEY (CodUsuario))
GO
CREATE TABLE dbo.Usuarios_Grupos (
  CodGrupoUsuarios int NOT NULL, NombreGrupo nvarchar(255), DescripcionGrupo nvarchar(255),
  CodEstablecimiento nvarchar(255), PRIMARY KEY (CodGrupoUsuarios))
GO
CREATE TABLE dbo.Usuarios_Grupos_Permisos (
  CodGrupoUsuarios int NOT NULL, CodPermiso int NOT NULL, Conceder bit, Anyadir bit, Modificar bit, Eliminar bit,
  Ver bit, PRIMARY KEY (CodGrupoUsuarios, CodPermiso))
GO
CREATE TABLE dbo.Usuarios_Permisos (
  CodUsuario nvarchar(100) NOT NULL, CodPermiso int NOT NULL, Conceder bit, Anyadir bit, Modificar bit, Eliminar bit,
  Ver bit, PRIMARY KEY (CodUsuario, CodPermiso))
GO
CREATE TABLE dbo.Version (
  Id int NOT NULL, VersionPrograma int, VersionBD int, PRIMARY KEY (Id))
GO
CREATE TABLE dbo.Version_ActualizacionesBD (
  VersionBD int NOT NULL, Actualizacion nvarchar(255), Realizada bit, PRIMARY KEY (VersionBD))
GO
CREATE TABLE dbo.Visitas (
  CodVisita int NOT NULL, Fecha datetime, Exploracion nvarchar(max), Tratamiento nvarchar(max),
  Observaciones nvarchar(max), CodHistorial nvarchar(255), CodCita int, TOTAL money, Facturada bit,
  CodFactura nvarchar(255), Pagado money, Tarjeta bit, VisitaDeCorte bit, Profesional nvarchar(255), TipoDeVisita int,
  PlantillaTratamiento int, CodEmpresa nvarchar(255), Insertado_NumDoc nvarchar(255), Insertado_TipoDoc nvarchar(255),
  Almacen nvarchar(255), PRIMARY KEY (CodVisita))
GO
CREATE TABLE dbo.Visitas_Cobros (
  CodVisita int NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), FechaApunte datetime, ImporteEntregado money,
  ImporteCambio money, Importe money, TipoCobro int, FechaVencimiento datetime, CuentaCli int, CuentaEmp int,
  Cobrado bit, FechaCobroReal datetime, NumeroReferencia nvarchar(255), DocumentoOrigen nvarchar(255),
  Observaciones nvarchar(max), PRIMARY KEY (CodVisita, Linea))
GO
CREATE TABLE dbo.Visitas_Lin (
  CodVisita int NOT NULL, Linea int NOT NULL, CodProdServ nvarchar(255), Tipo nvarchar(255),
  TipoServicio nvarchar(255), Descripcion nvarchar(255), NumeroSerie nvarchar(255), Cantidad float, Precio money,
  Importe money, TipoDto float, Descuento money, BaseImponible money, TipoIVA float, CuotaIVA money, TipoRE float,
  CuotaRE money, TOTAL money, Imprimir bit, ImprimirPrecios bit, Insertado_NumDoc nvarchar(255),
  Insertado_TipoDoc nvarchar(255), PRIMARY KEY (CodVisita, Linea))
GO
CREATE TABLE dbo.Visitas_Rec (
  CodVisita int NOT NULL, Linea int NOT NULL, Descripcion nvarchar(255), Ejercicio int, Orden int,
  PRIMARY KEY (CodVisita, Linea))
GO
CREATE TABLE dbo.Visitas_Tipos (
  CodTipo int NOT NULL, DescripcionTipo nvarchar(255), PRIMARY KEY (CodTipo))
GO
CREATE TABLE dbo.Visitas_TiposTratamiento (
  CodTipo int NOT NULL, Descripcion nvarchar(255), Color int, PRIMARY KEY (CodTipo))
GO
CREATE TABLE dbo.Visitas_Trat (
  CodVisita int NOT NULL, Linea int NOT NULL, Id_Trat int, Linea_Trat int, Tratamiento nvarchar(max),
  Descripcion nvarchar(255), Categoria nvarchar(255), PRIMARY KEY (CodVisita, Linea))
GO

-- Rows a new installation needs, and only those:
-- the single licence row that DEMO mode (Main) and TfrmNumeroSerie select and modify in place; it carries no serial,
-- no activation code and no runs, so no licence is granted by the schema.
INSERT INTO dbo.Registro (ID, NumeroSerie, EjecucionesRestantes, SoporteContratado, MaximoPuestosRed, MaximoEmpresas)
VALUES (1, '', 0, 0, 0, 0)
GO
-- terminal 1, the server's own (RutaBD.txt line two), which a RED install copies (Terminales.ClonarTerminal).
INSERT INTO dbo.Terminales (CodTerminal, NombreEquipo, EmpresaPred, RibbonApariencia, Servidor) VALUES (1, '', '01', 0, 1)
GO
-- customer 0000000000, which Clientes.EliminarClientes keeps (SERVIDOR's InicializarDatos then empties Clientes).
INSERT INTO dbo.Clientes (CodCliente, RazonSocial, Nombre, Apellidos, FechaAlta, ImprimirFechas, TodasLasFechas, Automatico)
VALUES ('0000000000', '', '', '', '20000101', 0, 0, 0)
GO
-- company 01, every document's default company: the first code of each document type (SiguienteCodigo) reads its
-- NumeroINI_* start number from this row.
INSERT INTO dbo.Empresas (CodEmpresa, RazonSocial, NombreComercial, CuentaBancariaCobros, CuentaBancariaPagos,
  NumeroINI_FacturasEmi, NumeroINI_PresupuestosEmi, NumeroINI_PedidosEmi, NumeroINI_AlbaranesEmi, NumeroINI_PartesTrabajo,
  NumeroINI_AvisosINST, NumeroINI_AvisosAVER, NumeroINI_AvisosMant, NumeroINI_PedidosPro, NumeroINI_AlbaranesPro,
  NumeroINI_FacturasPro)
VALUES ('01', '', '', 0, 0, '1', '1', '1', '1', '1', '1', '1', '1', '1', '1', '1')
GO
