' Exposes one row of the Empresas table as typed properties, each reading or writing a named
' column through the inherited Campo member and converting between the stored value and a String,
' Integer, Double, Boolean or Image. The getters come in two forms. Plain ones convert whatever
' the column holds. Guarded ones test for DBNull first and return a fixed default instead, so an
' empty column reads as that default. A few properties derive their result from other properties
' or append a suffix to the stored text. The two members at the end either return the text of a
' company listing query for a caller to run or run a sorted listing through the inherited
' ConsultaSQL.
Imports ElreVo.BD
Namespace Tablas
    ''' <summary>
    ''' Columns are addressed only by string name, so every name passed to Campo must match a column
    ''' of the Empresas table exactly, including accented ones such as Cumpleaños_AvisoGeneral; a
    ''' misspelled name compiles without complaint.
    ''' </summary>
    Public Class Empresas
        Inherits TablaBD_SQL

        Public Sub New()
            ' Binds this object to the table named Empresas over ConexionSQL, so every Campo name
            ' used below refers to a column of that table.
            MyBase.New("Empresas", ConexionSQL)
        End Sub

        Public Property CodEmpresa() As String
            Get
                ' Convert.ToString turns both DBNull.Value and Nothing into an empty string, so
                ' this getter and the other unguarded string getters read an empty column as ""
                ' without an IsDBNull test.
                Return Convert.ToString(Campo("CodEmpresa"))
            End Get
            Set(ByVal Valor As String)
                ' Setters store the value exactly as passed, with no trimming, validation or
                ' length check; the same holds for every setter in the class.
                Campo("CodEmpresa") = Valor
            End Set
        End Property

        Public Property RazonSocial() As String
            Get
                Return Convert.ToString(Campo("RazonSocial"))
            End Get
            Set(ByVal Valor As String)
                Campo("RazonSocial") = Valor
            End Set
        End Property

        Public Property NombreComercial() As String
            Get
                Return Convert.ToString(Campo("NombreComercial"))
            End Get
            Set(ByVal Valor As String)
                Campo("NombreComercial") = Valor
            End Set
        End Property

        Public Property CIF() As String
            Get
                Return Convert.ToString(Campo("CIF"))
            End Get
            Set(ByVal Valor As String)
                Campo("CIF") = Valor
            End Set
        End Property

        Public Property Direccion() As String
            Get
                Return Convert.ToString(Campo("Direccion"))
            End Get
            Set(ByVal Valor As String)
                Campo("Direccion") = Valor
            End Set
        End Property

        Public Property Poblacion() As String
            Get
                Return Convert.ToString(Campo("Poblacion"))
            End Get
            Set(ByVal Valor As String)
                Campo("Poblacion") = Valor
            End Set
        End Property

        Public Property Provincia() As String
            Get
                Return Convert.ToString(Campo("Provincia"))
            End Get
            Set(ByVal Valor As String)
                Campo("Provincia") = Valor
            End Set
        End Property

        Public Property CodigoPostal() As String
            Get
                Return Convert.ToString(Campo("CodigoPostal"))
            End Get
            Set(ByVal Valor As String)
                Campo("CodigoPostal") = Valor
            End Set
        End Property

        Public Property Pais() As String
            Get
                Return Convert.ToString(Campo("Pais"))
            End Get
            Set(ByVal Valor As String)
                Campo("Pais") = Valor
            End Set
        End Property

        Public Property Telefono1() As String
            Get
                Return Convert.ToString(Campo("Telefono1"))
            End Get
            Set(ByVal Valor As String)
                Campo("Telefono1") = Valor
            End Set
        End Property

        Public Property Telefono2() As String
            Get
                Return Convert.ToString(Campo("Telefono2"))
            End Get
            Set(ByVal Valor As String)
                Campo("Telefono2") = Valor
            End Set
        End Property

        Public Property Telefono3() As String
            Get
                Return Convert.ToString(Campo("Telefono3"))
            End Get
            Set(ByVal Valor As String)
                Campo("Telefono3") = Valor
            End Set
        End Property

        Public Property FAX() As String
            Get
                Return Convert.ToString(Campo("FAX"))
            End Get
            Set(ByVal Valor As String)
                Campo("FAX") = Valor
            End Set
        End Property

        Public Property Email() As String
            Get
                Return Convert.ToString(Campo("Email"))
            End Get
            Set(ByVal Valor As String)
                Campo("Email") = Valor
            End Set
        End Property

        Public Property Web() As String
            Get
                Return Convert.ToString(Campo("Web"))
            End Get
            Set(ByVal Valor As String)
                Campo("Web") = Valor
            End Set
        End Property

        Public Property DatosRegistroMercantil() As String
            Get
                Return Convert.ToString(Campo("DatosRegistroMercantil"))
            End Get
            Set(ByVal Valor As String)
                Campo("DatosRegistroMercantil") = Valor
            End Set
        End Property

        Public Property Factura_Logo() As Image
            Get
                ' Only a non-DBNull column is decoded through Bytes2Image; an empty column yields
                ' Nothing, so callers must test for Nothing before using the logo.
                If Not IsDBNull(Campo("Factura_Logo")) Then Return TablaBD_SQL.Bytes2Image(Campo("Factura_Logo"))
                Return Nothing
            End Get
            Set(ByVal Valor As Image)
                ' A Nothing image is stored as Nothing rather than being handed to Image2Bytes, so
                ' assigning Nothing is the way to clear the logo through this property.
                If Not Valor Is Nothing Then
                    Campo("Factura_Logo") = TablaBD_SQL.Image2Bytes(Valor)
                Else
                    Campo("Factura_Logo") = Nothing
                End If
            End Set
        End Property
        ''' <summary>
        ''' Writes the same Factura_Logo column as the Image property, but takes a file path and
        ''' converts it with Archivo2Bytes; whichever of the two is assigned last determines the
        ''' stored bytes. It has no getter, so the result is read back through Factura_Logo.
        ''' </summary>
        WriteOnly Property Factura_LogoArchivo() As String
            Set(ByVal Valor As String)
                Campo("Factura_Logo") = TablaBD_SQL.Archivo2Bytes(Valor)
            End Set
        End Property
        Public ReadOnly Property SVF_Logo() As Image
            Get
                ' Alias of Factura_Logo: each read goes through the DBNull test and Bytes2Image
                ' again rather than reusing an earlier result.
                Return Factura_Logo
            End Get
        End Property

        Public Property AlmacenPredeterminado() As String
            Get
                ' A DBNull column returns the fixed code "00001" instead of "", but a column
                ' holding an empty string still reads as "", because only DBNull triggers the
                ' default.
                If Not IsDBNull(Campo("AlmacenPredeterminado")) Then Return Convert.ToString(Campo("AlmacenPredeterminado"))
                Return "00001"
            End Get
            Set(ByVal Valor As String)
                Campo("AlmacenPredeterminado") = Valor
            End Set
        End Property

        Public Property TextoPrimeraVisita() As String
            Get
                Return Convert.ToString(Campo("TextoPrimeraVisita"))
            End Get
            Set(ByVal Valor As String)
                Campo("TextoPrimeraVisita") = Valor
            End Set
        End Property

        Public Property CajaAsignada() As String
            Get
                Return Convert.ToString(Campo("CajaAsignada"))
            End Get
            Set(ByVal Valor As String)
                Campo("CajaAsignada") = Valor
            End Set
        End Property

        Public Property NumeroINI_FacturasEmi() As String
            Get
                ' The NumeroINI_ columns are kept as strings, so leading zeros or prefixes survive
                ' exactly as stored; nothing here parses, increments or compares them, and an
                ' empty column reads as "".
                Return Convert.ToString(Campo("NumeroINI_FacturasEmi"))
            End Get
            Set(ByVal Valor As String)
                Campo("NumeroINI_FacturasEmi") = Valor
            End Set
        End Property

        Public Property NumeroINI_PresupuestosEmi() As String
            Get
                Return Convert.ToString(Campo("NumeroINI_PresupuestosEmi"))
            End Get
            Set(ByVal Valor As String)
                Campo("NumeroINI_PresupuestosEmi") = Valor
            End Set
        End Property

        Public Property NumeroINI_PedidosEmi() As String
            Get
                Return Convert.ToString(Campo("NumeroINI_PedidosEmi"))
            End Get
            Set(ByVal Valor As String)
                Campo("NumeroINI_PedidosEmi") = Valor
            End Set
        End Property

        Public Property NumeroINI_AlbaranesEmi() As String
            Get
                Return Convert.ToString(Campo("NumeroINI_AlbaranesEmi"))
            End Get
            Set(ByVal Valor As String)
                Campo("NumeroINI_AlbaranesEmi") = Valor
            End Set
        End Property

        Public Property NumeroINI_PartesTrabajo() As String
            Get
                Return Convert.ToString(Campo("NumeroINI_PartesTrabajo"))
            End Get
            Set(ByVal Valor As String)
                Campo("NumeroINI_PartesTrabajo") = Valor
            End Set
        End Property

        Public Property NumeroINI_AvisosINST() As String
            Get
                Return Convert.ToString(Campo("NumeroINI_AvisosINST"))
            End Get
            Set(ByVal Valor As String)
                Campo("NumeroINI_AvisosINST") = Valor
            End Set
        End Property

        Public Property NumeroINI_AvisosAVER() As String
            Get
                Return Convert.ToString(Campo("NumeroINI_AvisosAVER"))
            End Get
            Set(ByVal Valor As String)
                Campo("NumeroINI_AvisosAVER") = Valor
            End Set
        End Property

        Public Property NumeroINI_AvisosMant() As String
            Get
                Return Convert.ToString(Campo("NumeroINI_AvisosMant"))
            End Get
            Set(ByVal Valor As String)
                Campo("NumeroINI_AvisosMant") = Valor
            End Set
        End Property

        Public Property NumeroINI_PedidosPro() As String
            Get
                Return Convert.ToString(Campo("NumeroINI_PedidosPro"))
            End Get
            Set(ByVal Valor As String)
                Campo("NumeroINI_PedidosPro") = Valor
            End Set
        End Property

        Public Property NumeroINI_AlbaranesPro() As String
            Get
                Return Convert.ToString(Campo("NumeroINI_AlbaranesPro"))
            End Get
            Set(ByVal Valor As String)
                Campo("NumeroINI_AlbaranesPro") = Valor
            End Set
        End Property

        Public Property NumeroINI_FacturasPro() As String
            Get
                Return Convert.ToString(Campo("NumeroINI_FacturasPro"))
            End Get
            Set(ByVal Valor As String)
                Campo("NumeroINI_FacturasPro") = Valor
            End Set
        End Property
        ''' <summary>
        ''' Integer getter with no DBNull guard: Convert.ToInt32 of DBNull.Value raises
        ''' InvalidCastException, while a Nothing value converts to 0. The guarded Integer getters
        ''' further down test IsDBNull first and so never reach that conversion with DBNull.
        ''' </summary>
        Public Property CuentaBancariaCobros() As Integer
            Get
                Return Convert.ToInt32(Campo("CuentaBancariaCobros"))
            End Get
            Set(ByVal Valor As Integer)
                Campo("CuentaBancariaCobros") = Valor
            End Set
        End Property

        Public Property CuentaBancariaPagos() As Integer
            Get
                Return Convert.ToInt32(Campo("CuentaBancariaPagos"))
            End Get
            Set(ByVal Valor As Integer)
                Campo("CuentaBancariaPagos") = Valor
            End Set
        End Property

        Public Property PlantillaImpresion() As String
            Get
                Return Convert.ToString(Campo("PlantillaImpresion"))
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion") = Valor
            End Set
        End Property

        Public Property TipoRetencionIRPF() As Double
            Get
                If Not IsDBNull(Campo("TipoRetencionIRPF")) Then Return Convert.ToDouble(Campo("TipoRetencionIRPF"))
                Return 0
            End Get
            Set(ByVal Valor As Double)
                Campo("TipoRetencionIRPF") = Valor
            End Set
        End Property

        Public Property TextoLOPD() As String
            Get
                ' From here on most getters test IsDBNull and return a literal default. For String
                ' columns with a "" default the result equals the unguarded form, since
                ' Convert.ToString already maps DBNull to "".
                If Not IsDBNull(Campo("TextoLOPD")) Then Return Convert.ToString(Campo("TextoLOPD"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("TextoLOPD") = Valor
            End Set
        End Property
        Public Property TextoConsentimiento() As String
            Get
                If Not IsDBNull(Campo("TextoConsentimiento")) Then Return Convert.ToString(Campo("TextoConsentimiento"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("TextoConsentimiento") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_EjerciciosREC() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_EjerciciosREC")) Then Return Convert.ToString(Campo("PlantillaImpresion_EjerciciosREC"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_EjerciciosREC") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_EjerciciosTablasEjercicios() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_EjerciciosTablasEjercicios")) Then Return Convert.ToString(Campo("PlantillaImpresion_EjerciciosTablasEjercicios"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_EjerciciosTablasEjercicios") = Valor
            End Set
        End Property

        Public Property PlantillaImpresion_FichaPaciente() As String
            Get
                ' Only the getter appends "_FICHA": a stored "Base" reads as "Base_FICHA", while
                ' DBNull reads as "" with no suffix. The setter stores its argument unchanged, so
                ' writing back a value read here stores "Base_FICHA", and the next read gives
                ' "Base_FICHA_FICHA".
                If Not IsDBNull(Campo("PlantillaImpresion_FichaPaciente")) Then Return Convert.ToString(Campo("PlantillaImpresion_FichaPaciente")) & "_FICHA"
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_FichaPaciente") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_Anamnesis() As String
            Get
                ' Same get/set asymmetry as PlantillaImpresion_FichaPaciente, with "_ANAMNESIS"
                ' appended: a stored "Base" reads as "Base_ANAMNESIS", and DBNull reads as "".
                If Not IsDBNull(Campo("PlantillaImpresion_Anamnesis")) Then Return Convert.ToString(Campo("PlantillaImpresion_Anamnesis")) & "_ANAMNESIS"
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_Anamnesis") = Valor
            End Set
        End Property

        Public Property PlantillaImpresion_EtiquetasProd() As String
            Get
                ' This getter and every other PlantillaImpresion_ getter below return the stored
                ' text as is, with no suffix, and turn DBNull into "".
                If Not IsDBNull(Campo("PlantillaImpresion_EtiquetasProd")) Then Return Convert.ToString(Campo("PlantillaImpresion_EtiquetasProd"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_EtiquetasProd") = Valor
            End Set
        End Property

        Public Property PlantillaImpresion_InformesPrivados() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_InformesPrivados")) Then Return Convert.ToString(Campo("PlantillaImpresion_InformesPrivados"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_InformesPrivados") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_InformesMutua() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_InformesMutua")) Then Return Convert.ToString(Campo("PlantillaImpresion_InformesMutua"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_InformesMutua") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_EtiquetasDir() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_EtiquetasDir")) Then Return Convert.ToString(Campo("PlantillaImpresion_EtiquetasDir"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_EtiquetasDir") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_EtiquetasNS() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_EtiquetasNS")) Then Return Convert.ToString(Campo("PlantillaImpresion_EtiquetasNS"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_EtiquetasNS") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_JustificantesBonos() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_JustificantesBonos")) Then Return Convert.ToString(Campo("PlantillaImpresion_JustificantesBonos"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_JustificantesBonos") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_JustificantesVisitas() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_JustificantesVisitas")) Then Return Convert.ToString(Campo("PlantillaImpresion_JustificantesVisitas"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_JustificantesVisitas") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_Tickets() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_Tickets")) Then Return Convert.ToString(Campo("PlantillaImpresion_Tickets"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_Tickets") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_FacturasEmitidas() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_FacturasEmitidas")) Then Return Convert.ToString(Campo("PlantillaImpresion_FacturasEmitidas"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_FacturasEmitidas") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_AlbaranesEmitidos() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_AlbaranesEmitidos")) Then Return Convert.ToString(Campo("PlantillaImpresion_AlbaranesEmitidos"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_AlbaranesEmitidos") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_FacturasProforma() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_FacturasProforma")) Then Return Convert.ToString(Campo("PlantillaImpresion_FacturasProforma"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_FacturasProforma") = Valor
            End Set
        End Property
        Public Property PlantillaImpresion_Presupuestos() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_Presupuestos")) Then Return Convert.ToString(Campo("PlantillaImpresion_Presupuestos"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_Presupuestos") = Valor
            End Set
        End Property

        Public Property PlantillaImpresion_PedidosPro() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_PedidosPro")) Then Return Convert.ToString(Campo("PlantillaImpresion_PedidosPro"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_PedidosPro") = Valor
            End Set
        End Property

        Public Property PlantillaImpresion_AlbaranesReci() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_AlbaranesReci")) Then Return Convert.ToString(Campo("PlantillaImpresion_AlbaranesReci"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_AlbaranesReci") = Valor
            End Set
        End Property

        Public Property PlantillaImpresion_FacturasReci() As String
            Get
                If Not IsDBNull(Campo("PlantillaImpresion_FacturasReci")) Then Return Convert.ToString(Campo("PlantillaImpresion_FacturasReci"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("PlantillaImpresion_FacturasReci") = Valor
            End Set
        End Property

        Public Property PlantillaImpresionFacturas_Usar() As Boolean
            Get
                ' Defaults to True on DBNull, unlike most Boolean columns here, which default to
                ' False. A row that never set this column therefore reads as enabled.
                If Not IsDBNull(Campo("PlantillaImpresionFacturas_Usar")) Then Return Convert.ToBoolean(Campo("PlantillaImpresionFacturas_Usar"))
                Return True
            End Get
            Set(ByVal Valor As Boolean)
                Campo("PlantillaImpresionFacturas_Usar") = Valor
            End Set
        End Property

        Public Property Seguridad_TiempoCambioPWD() As Integer
            Get
                If Not IsDBNull(Campo("Seguridad_TiempoCambioPWD")) Then Return Convert.ToInt32(Campo("Seguridad_TiempoCambioPWD"))
                ' DBNull reads as 30. Any stored integer, including 0 or a negative number, is
                ' returned unchanged, since no range is checked on read or write.
                Return 30
            End Get
            Set(ByVal Valor As Integer)
                Campo("Seguridad_TiempoCambioPWD") = Valor
            End Set
        End Property
        Public Property Seguridad_PermitirPWDBlanco() As Boolean
            Get
                If Not IsDBNull(Campo("Seguridad_PermitirPWDBlanco")) Then Return Convert.ToBoolean(Campo("Seguridad_PermitirPWDBlanco"))
                Return False
            End Get
            Set(ByVal Valor As Boolean)
                Campo("Seguridad_PermitirPWDBlanco") = Valor
            End Set
        End Property
        Public Property Seguridad_ActivarAuditoriaBasica() As Boolean
            Get
                ' The basic and advanced auditing flags are separate columns, each defaulting to
                ' False. Nothing here makes one imply the other, so Avanzada can read True while
                ' Basica reads False.
                If Not IsDBNull(Campo("Seguridad_ActivarAuditoriaBasica")) Then Return Convert.ToBoolean(Campo("Seguridad_ActivarAuditoriaBasica"))
                Return False
            End Get
            Set(ByVal Valor As Boolean)
                Campo("Seguridad_ActivarAuditoriaBasica") = Valor
            End Set
        End Property
        Public Property Seguridad_ActivarAuditoriaAvanzada() As Boolean
            Get
                If Not IsDBNull(Campo("Seguridad_ActivarAuditoriaAvanzada")) Then Return Convert.ToBoolean(Campo("Seguridad_ActivarAuditoriaAvanzada"))
                Return False
            End Get
            Set(ByVal Valor As Boolean)
                Campo("Seguridad_ActivarAuditoriaAvanzada") = Valor
            End Set
        End Property

        Public Property PlantillaRecordatorioCitas() As Integer
            Get
                If Not IsDBNull(Campo("PlantillaRecordatorioCitas")) Then Return Convert.ToInt32(Campo("PlantillaRecordatorioCitas"))
                ' Return Nothing in an Integer getter yields 0, the default Integer value. A
                ' DBNull column and a stored 0 are therefore indistinguishable to callers: both
                ' read as 0.
                Return Nothing
            End Get
            Set(ByVal Valor As Integer)
                Campo("PlantillaRecordatorioCitas") = Valor
            End Set
        End Property

        Public Property PlantillaRecordatorioSMS() As Integer
            Get
                If Not IsDBNull(Campo("PlantillaRecordatorioSMS")) Then Return Convert.ToInt32(Campo("PlantillaRecordatorioSMS"))
                Return Nothing
            End Get
            Set(ByVal Valor As Integer)
                Campo("PlantillaRecordatorioSMS") = Valor
            End Set
        End Property

        Public Property CuentaPredMail() As Integer
            Get
                If Not IsDBNull(Campo("CuentaPredMail")) Then Return Convert.ToInt32(Campo("CuentaPredMail"))
                ' As with the reminder templates above, Nothing becomes 0 here, so an unset
                ' default mail account and a stored 0 read the same.
                Return Nothing
            End Get
            Set(ByVal Valor As Integer)
                Campo("CuentaPredMail") = Valor
            End Set
        End Property
        Public Property CuentaPredSMS() As Integer
            Get
                If Not IsDBNull(Campo("CuentaPredSMS")) Then Return Convert.ToInt32(Campo("CuentaPredSMS"))
                Return Nothing
            End Get
            Set(ByVal Valor As Integer)
                Campo("CuentaPredSMS") = Valor
            End Set
        End Property

        Public Property Idioma() As String
            Get
                If Not IsDBNull(Campo("Idioma")) Then Return Convert.ToString(Campo("Idioma"))
                ' An unset language reads as the literal "Español-ES", while IdiomaImpresion below
                ' defaults to "" instead.
                Return "Español-ES"
            End Get
            Set(ByVal Valor As String)
                Campo("Idioma") = Valor
            End Set
        End Property
        Public Property IdiomaImpresion() As String
            Get
                If Not IsDBNull(Campo("IdiomaImpresion")) Then Return Convert.ToString(Campo("IdiomaImpresion"))
                Return ""
            End Get
            Set(ByVal Valor As String)
                Campo("IdiomaImpresion") = Valor
            End Set
        End Property

        Public Property IdiomaImpresion_Seleccionar() As Boolean
            Get
                If Not IsDBNull(Campo("IdiomaImpresion_Seleccionar")) Then Return Convert.ToBoolean(Campo("IdiomaImpresion_Seleccionar"))
                Return False
            End Get
            Set(ByVal Valor As Boolean)
                Campo("IdiomaImpresion_Seleccionar") = Valor
            End Set
        End Property

        Public ReadOnly Property IdiomaParaImprimir() As String
            Get
                ' When IdiomaImpresion_Seleccionar is True this returns "" regardless of
                ' IdiomaImpresion. Otherwise it returns IdiomaImpresion, which is itself "" on
                ' DBNull. Example: flag False with IdiomaImpresion "English" gives "English"; flag
                ' True gives "".
                If IdiomaImpresion_Seleccionar Then Return ""
                Return IdiomaImpresion
            End Get
        End Property

        Public Property Cumpleaños_AvisoGeneral() As Boolean
            Get
                ' AvisoGeneral defaults to False, while Cumpleaños_AvisoCitados just below
                ' defaults to True. A row with both columns DBNull therefore reads with only the
                ' second enabled.
                If Not IsDBNull(Campo("Cumpleaños_AvisoGeneral")) Then Return Convert.ToBoolean(Campo("Cumpleaños_AvisoGeneral"))
                Return False
            End Get
            Set(ByVal Valor As Boolean)
                Campo("Cumpleaños_AvisoGeneral") = Valor
            End Set
        End Property
        Public Property Cumpleaños_AvisoCitados() As Boolean
            Get
                If Not IsDBNull(Campo("Cumpleaños_AvisoCitados")) Then Return Convert.ToBoolean(Campo("Cumpleaños_AvisoCitados"))
                Return True
            End Get
            Set(ByVal Valor As Boolean)
                Campo("Cumpleaños_AvisoCitados") = Valor
            End Set
        End Property

        Public Property Morosos_Avisar() As Boolean
            Get
                If Not IsDBNull(Campo("Morosos_Avisar")) Then Return Convert.ToBoolean(Campo("Morosos_Avisar"))
                ' Defaults to True on DBNull, like PlantillaImpresionFacturas_Usar and
                ' Cumpleaños_AvisoCitados.
                Return True
            End Get
            Set(ByVal Valor As Boolean)
                Campo("Morosos_Avisar") = Valor
            End Set
        End Property

        Public Property TotalSalasClinica() As Integer
            Get
                ' DBNull reads as 0. No lower or upper bound is checked when reading or writing.
                If Not IsDBNull(Campo("TotalSalasClinica")) Then Return Convert.ToInt32(Campo("TotalSalasClinica"))
                Return 0
            End Get
            Set(ByVal Valor As Integer)
                Campo("TotalSalasClinica") = Valor
            End Set
        End Property

        Public Property AvisoOverooking() As Boolean
            Get
                If Not IsDBNull(Campo("AvisoOverooking")) Then Return Convert.ToBoolean(Campo("AvisoOverooking"))
                Return False
            End Get
            Set(ByVal Valor As Boolean)
                Campo("AvisoOverooking") = Valor
            End Set
        End Property

        Public Property SerieCompras() As String
            Get
                ' DBNull reads as the literal "C". A stored empty string is returned as "", not
                ' "C", because only DBNull triggers the default.
                If Not IsDBNull(Campo("SerieCompras")) Then Return Convert.ToString(Campo("SerieCompras"))
                Return "C"
            End Get
            Set(ByVal Valor As String)
                Campo("SerieCompras") = Valor
            End Set
        End Property

        ''' <summary>
        ''' Shared, so it needs no instance or loaded row. It only returns the text of a four-column
        ''' query with no WHERE or ORDER BY, leaving execution and row order to the caller.
        ''' </summary>
        Public Shared Function SQL_Listado() As String
            Dim SQL As String
            SQL = "Select Empresas.CodEmpresa,Empresas.CIF,Empresas.RazonSocial,Empresas.NombreComercial From Empresas"

            Return SQL
        End Function

        ''' <summary>
        ''' Builds a three-column query sorted by CodEmpresa, passes it to the inherited ConsultaSQL
        ''' and returns that call's Boolean result unchanged. Unlike SQL_Listado, it leaves out CIF
        ''' and fixes the row order.
        ''' </summary>
        Public Function SeleccionarEmpresas() As Boolean
            Dim SQL As Text.StringBuilder = New Text.StringBuilder
            ' The trailing space here, together with the leading space in the next Append, keeps
            ' NombreComercial and "from" apart. Dropping both would join them into one word and
            ' break the query.
            SQL.Append("Select CodEmpresa,RazonSocial,NombreComercial ")
            SQL.Append(" from Empresas Order by CodEmpresa")
            Return ConsultaSQL(SQL.ToString)
        End Function

    End Class

End Namespace
