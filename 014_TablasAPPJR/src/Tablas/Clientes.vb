Imports ElreVo.BD
Imports TablasAPP.JR.Registros

Namespace Tablas
    ''' <summary>
    ''' Maps the Clientes table onto typed properties that read and write columns of the current row
    ''' through the inherited Campo accessor. It also builds queries for the three code prefixes
    ''' used in the table: PAC, MUT and CON. Shared SQL_ functions only return query text, while
    ''' instance methods pass their text to the inherited ConsultaSQL or EjecutarSQL.
    ''' </summary>
    Public Class Clientes
        Inherits TablaBD_SQL

        Public Sub New()
            ' Passes the table name Clientes and the connection from FuncionesBD.ConexionSQL to
            ' the base constructor.
            MyBase.New("Clientes", FuncionesBD.ConexionSQL)
        End Sub
#Region "Propiedades"
        ''' <summary>
        ''' The first three characters are the type prefix (PAC, MUT or CON) that the queries below
        ''' filter on. Generated codes are that prefix plus seven zero-padded digits; see
        ''' SiguienteCodigo. Like most string properties here, it uses Convert.ToString, so a DBNull
        ''' column reads as an empty string.
        ''' </summary>
        Public Property CodCliente() As String
            Get
                Return Convert.ToString(Campo("CodCliente"))
            End Get
            Set(ByVal Value As String)
                Campo("CodCliente") = Value
            End Set
        End Property
        Public Property RazonSocial() As String
            Get
                Return Convert.ToString(Campo("RazonSocial"))
            End Get
            Set(ByVal Value As String)
                Campo("RazonSocial") = Value
            End Set
        End Property
        Public Property NombreComercial() As String
            Get
                Return Convert.ToString(Campo("NombreComercial"))
            End Get
            Set(ByVal Value As String)
                Campo("NombreComercial") = Value
            End Set
        End Property
        Public Property PersonaContacto() As String
            Get
                Return Convert.ToString(Campo("PersonaContacto"))
            End Get
            Set(ByVal Value As String)
                Campo("PersonaContacto") = Value
            End Set
        End Property
        Public Property Nombre() As String
            Get
                Return Convert.ToString(Campo("Nombre"))
            End Get
            Set(ByVal Value As String)
                Campo("Nombre") = Value
            End Set
        End Property
        Public Property Apellidos() As String
            Get
                Return Convert.ToString(Campo("Apellidos"))
            End Get
            Set(ByVal Value As String)
                Campo("Apellidos") = Value
            End Set
        End Property
        Public Property DNI() As String
            Get
                Return Convert.ToString(Campo("DNI"))
            End Get
            Set(ByVal Value As String)
                Campo("DNI") = Value
            End Set
        End Property
        Public Property SEXO() As String
            Get
                Return Convert.ToString(Campo("SEXO"))
            End Get
            Set(ByVal Value As String)
                Campo("SEXO") = Value
            End Set
        End Property
        ''' <summary>
        ''' A null column reads as Nothing, which for Date is its minimum value rather than a
        ''' missing marker. Check HayFechaNacimiento first to tell a real date from an empty column.
        ''' </summary>
        Public Property FechaNacimiento() As Date
            Get
                If Convert.IsDBNull(Campo("FechaNacimiento")) = False Then
                    Return Convert.ToDateTime(Campo("FechaNacimiento"))
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As Date)
                Campo("FechaNacimiento") = Value
            End Set
        End Property
        ''' <summary>
        ''' True when the FechaNacimiento column holds a value, which the FechaNacimiento getter
        ''' cannot show because it returns the minimum Date for null.
        ''' </summary>
        Public ReadOnly Property HayFechaNacimiento() As Boolean
            Get
                If Convert.IsDBNull(Campo("FechaNacimiento")) = False Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
        Public Property Profesion() As String
            Get
                Return Convert.ToString(Campo("Profesion"))
            End Get
            Set(ByVal Value As String)
                Campo("Profesion") = Value
            End Set
        End Property
        Public Property Direccion() As String
            Get
                Return Convert.ToString(Campo("Direccion"))
            End Get
            Set(ByVal Value As String)
                Campo("Direccion") = Value
            End Set
        End Property
        ''' <summary>
        ''' SQL_ListadoTodo matches this column against Poblaciones.CodPoblacion to show the town
        ''' name, so it holds that code rather than the name.
        ''' </summary>
        Public Property Poblacion() As String
            Get
                Return Convert.ToString(Campo("Poblacion"))
            End Get
            Set(ByVal Value As String)
                Campo("Poblacion") = Value
            End Set
        End Property
        ''' <summary>
        ''' SQL_ListadoTodo matches this column against Provincias.CodProvincia and shows
        ''' Provincias.Descripcion instead.
        ''' </summary>
        Public Property Provincia() As String
            Get
                Return Convert.ToString(Campo("Provincia"))
            End Get
            Set(ByVal Value As String)
                Campo("Provincia") = Value
            End Set
        End Property
        Public Property Pais() As String
            Get
                Return Convert.ToString(Campo("Pais"))
            End Get
            Set(ByVal Value As String)
                Campo("Pais") = Value
            End Set
        End Property
        ''' <summary>
        ''' A null column reads as an empty string here, the same result Convert.ToString gives for
        ''' DBNull.
        ''' </summary>
        Public Property Estado() As String
            Get
                If Convert.IsDBNull(Campo("Estado")) = False Then
                    Return Convert.ToString(Campo("Estado"))
                End If
                Return ""
            End Get
            Set(ByVal Value As String)
                Campo("Estado") = Value
            End Set
        End Property
        Public Property CodigoPostal() As String
            Get
                Return Convert.ToString(Campo("CodigoPostal"))
            End Get
            Set(ByVal Value As String)
                Campo("CodigoPostal") = Value
            End Set
        End Property
        Public Property TelefonoFijo() As String
            Get
                Return Convert.ToString(Campo("TelefonoFijo"))
            End Get
            Set(ByVal Value As String)
                Campo("TelefonoFijo") = Value
            End Set
        End Property
        Public Property TelefonoMovil() As String
            Get
                Return Convert.ToString(Campo("TelefonoMovil"))
            End Get
            Set(ByVal Value As String)
                Campo("TelefonoMovil") = Value
            End Set
        End Property
        Public Property TelefonoFijo2() As String
            Get
                Return Convert.ToString(Campo("TelefonoFijo2"))
            End Get
            Set(ByVal Value As String)
                Campo("TelefonoFijo2") = Value
            End Set
        End Property
        Public Property FAX() As String
            Get
                Return Convert.ToString(Campo("FAX"))
            End Get
            Set(ByVal Value As String)
                Campo("FAX") = Value
            End Set
        End Property
        Public Property EMail() As String
            Get
                Return Convert.ToString(Campo("EMail"))
            End Get
            Set(ByVal Value As String)
                Campo("EMail") = Value
            End Set
        End Property
        Public Property WEB() As String
            Get
                Return Convert.ToString(Campo("WEB"))
            End Get
            Set(ByVal Value As String)
                Campo("WEB") = Value
            End Set
        End Property
        Public Property Observaciones() As String
            Get
                Return Convert.ToString(Campo("Observaciones"))
            End Get
            Set(ByVal Value As String)
                Campo("Observaciones") = Value
            End Set
        End Property
        ''' <summary>
        ''' Unlike FechaNacimiento there is no null check, so Convert.ToDateTime throws
        ''' InvalidCastException when the column is DBNull. ObtenerRegistro reads this property, so
        ''' that call needs a stored value.
        ''' </summary>
        Public Property FechaAlta() As Date
            Get
                Return Convert.ToDateTime(Campo("FechaAlta"))
            End Get
            Set(ByVal Value As Date)
                Campo("FechaAlta") = Value
            End Set
        End Property
        ''' <summary>
        ''' Convert.ToBoolean throws on a DBNull column, so ImprimirFechas, TodasLasFechas and
        ''' Automatico need a stored value. Bloqueado, Eliminado and ConsienteNotificacionesEMailSMS
        ''' instead read null as False.
        ''' </summary>
        Public Property ImprimirFechas() As Boolean
            Get
                Return Convert.ToBoolean(Campo("ImprimirFechas"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("ImprimirFechas") = Value
            End Set
        End Property
        Public Property TodasLasFechas() As Boolean
            Get
                Return Convert.ToBoolean(Campo("TodasLasFechas"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("TodasLasFechas") = Value
            End Set
        End Property
        ''' <summary>
        ''' Returns the prefix part of CodCliente; for example, PAC0000042 gives PAC. Substring
        ''' throws ArgumentOutOfRangeException when the code has fewer than three characters,
        ''' including the empty string a null code reads as.
        ''' </summary>
        Public ReadOnly Property TipoCliente() As String
            Get
                Return Me.CodCliente.Substring(0, 3)
            End Get
        End Property
        Public Property ConsienteNotificacionesEMailSMS() As Boolean
            Get
                If Convert.IsDBNull(Campo("ConsienteNotificacionesEMailSMS")) = False Then
                    Return Convert.ToBoolean(Campo("ConsienteNotificacionesEMailSMS"))
                End If
                Return False
            End Get
            Set(ByVal Value As Boolean)
                Campo("ConsienteNotificacionesEMailSMS") = Value
            End Set
        End Property
        Public Property ServicioAsociado() As String
            Get
                If Convert.IsDBNull(Campo("ServicioAsociado")) = False Then
                    Return Campo("ServicioAsociado").ToString()
                End If
                Return ""
            End Get
            Set(ByVal Value As String)
                Campo("ServicioAsociado") = Value
            End Set
        End Property
        Public Property Bloqueado() As Boolean
            Get
                If Convert.IsDBNull(Campo("Bloqueado")) = False Then
                    Return Convert.ToBoolean(Campo("Bloqueado"))
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                Campo("Bloqueado") = Value
            End Set
        End Property
        Public Property Bloqueado_Montivo() As String
            Get
                Return Convert.ToString(Campo("Bloqueado_Montivo"))
            End Get
            Set(ByVal Value As String)
                Campo("Bloqueado_Montivo") = Value
            End Set
        End Property
        ''' <summary>
        ''' A null column reads as 0, so a stored 0 and a missing day look the same to callers;
        ''' DiaFijoPago2 behaves the same way.
        ''' </summary>
        Public Property DiaFijoPago1() As Integer
            Get
                If Convert.IsDBNull(Campo("DiaFijoPago1")) = False Then
                    Return Convert.ToInt32(Campo("DiaFijoPago1"))
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                Campo("DiaFijoPago1") = Value
            End Set
        End Property
        Public Property DiaFijoPago2() As Integer
            Get
                If Convert.IsDBNull(Campo("DiaFijoPago2")) = False Then
                    Return Convert.ToInt32(Campo("DiaFijoPago2"))
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                Campo("DiaFijoPago2") = Value
            End Set
        End Property
        Public Property Automatico() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Automatico"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("Automatico") = Value
            End Set
        End Property
        ''' <summary>
        ''' A null column reads as -1 rather than 0, so callers can test for -1 to detect that no
        ''' account is set.
        ''' </summary>
        Public Property CuentaBancariaPagos() As Integer
            Get
                If Convert.IsDBNull(Campo("CuentaBancariaPagos")) = False Then
                    Return Convert.ToInt32(Campo("CuentaBancariaPagos"))
                Else
                    Return -1
                End If
            End Get
            Set(ByVal Value As Integer)
                Campo("CuentaBancariaPagos") = Value
            End Set
        End Property
        Public Property FormaDePago() As String
            Get
                Return Convert.ToString(Campo("FormaDePago"))
            End Get
            Set(ByVal Value As String)
                Campo("FormaDePago") = Value
            End Set
        End Property
        ''' <summary>
        ''' The column holds a byte array: the getter converts it with Bytes2Image and the setter
        ''' with Image2Bytes. Setting Nothing stores Nothing in the column instead of converting an
        ''' image.
        ''' </summary>
        Public Property ImagenFirmaLOPD() As System.Drawing.Image
            Get
                If Convert.IsDBNull(Campo("ImagenFirmaLOPD")) = False Then
                    ' CType requires the stored value to be a Byte array; any other type raises an
                    ' InvalidCastException.
                    Return Bytes2Image(CType(Campo("ImagenFirmaLOPD"), Byte()))
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As System.Drawing.Image)
                If Value Is Nothing = False Then
                    Campo("ImagenFirmaLOPD") = Image2Bytes(Value)
                Else
                    Campo("ImagenFirmaLOPD") = Nothing
                End If
            End Set
        End Property
        ''' <summary>
        ''' Fills the same ImagenFirmaLOPD column from a file path through Archivo2Bytes. Setting it
        ''' overwrites what ImagenFirmaLOPD holds, and the result is read back through that
        ''' property.
        ''' </summary>
        Public WriteOnly Property ImagenFirmaLOPDArchivo() As String
            Set(ByVal Value As String)
                Campo("ImagenFirmaLOPD") = Archivo2Bytes(Value)
            End Set
        End Property

        ''' <summary>
        ''' Works like ImagenFirmaLOPD on its own column: byte array in storage, Image outside, and
        ''' Nothing stored as Nothing.
        ''' </summary>
        Public Property ImagenFirmaConsentimiento() As System.Drawing.Image
            Get
                If Convert.IsDBNull(Campo("ImagenFirmaConsentimiento")) = False Then
                    Return Bytes2Image(CType(Campo("ImagenFirmaConsentimiento"), Byte()))
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As System.Drawing.Image)
                If Value Is Nothing = False Then
                    Campo("ImagenFirmaConsentimiento") = Image2Bytes(Value)
                Else
                    Campo("ImagenFirmaConsentimiento") = Nothing
                End If
            End Set
        End Property
        ''' <summary>
        ''' Fills the ImagenFirmaConsentimiento column from a file path, overwriting any image set
        ''' through ImagenFirmaConsentimiento.
        ''' </summary>
        Public WriteOnly Property ImagenFirmaConsentimientoArchivo() As String
            Set(ByVal Value As String)
                Campo("ImagenFirmaConsentimiento") = Archivo2Bytes(Value)
            End Set
        End Property

        Public Property PatronHuellaDigital() As String
            Get
                If Convert.IsDBNull(Campo("PatronHuellaDigital")) = False Then
                    Return Convert.ToString(Campo("PatronHuellaDigital"))
                End If
                Return ""
            End Get
            Set(ByVal Value As String)
                Campo("PatronHuellaDigital") = Value
            End Set
        End Property

        ''' <summary>
        ''' SQL_Listado shows PAC and MUT rows only where Eliminado=0; a null column reads as False
        ''' here.
        ''' </summary>
        Public Property Eliminado() As Boolean
            Get
                If Convert.IsDBNull(Campo("Eliminado")) = False Then
                    Return Convert.ToBoolean(Campo("Eliminado"))
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                Campo("Eliminado") = Value
            End Set
        End Property

        ''' <summary>
        ''' This code is what the optional Empresa filters in SQL_Listado and
        ''' SeleccionarPacientesLista compare against; a null column reads as an empty string.
        ''' </summary>
        Public Property CodEmpresa() As String
            Get
                If Convert.IsDBNull(Campo("CodEmpresa")) = False Then
                    Return Convert.ToString(Campo("CodEmpresa"))
                End If
                Return ""
            End Get
            Set(ByVal Value As String)
                Campo("CodEmpresa") = Value
            End Set
        End Property

        Public Property Idioma() As String
            Get
                If Convert.IsDBNull(Campo("Idioma")) = False Then
                    Return Convert.ToString(Campo("Idioma"))
                End If
                Return ""
            End Get
            Set(ByVal Value As String)
                Campo("Idioma") = Value
            End Set
        End Property
        ''' <summary>
        ''' Free text whose distinct non-empty values DistintasFormasDeConocernos lists and
        ''' SQL_TotalPacientesNuevosSemanaFormaConocernos groups by.
        ''' </summary>
        Public Property ComoNosConocio() As String
            Get
                If Convert.IsDBNull(Campo("ComoNosConocio")) = False Then
                    Return Convert.ToString(Campo("ComoNosConocio"))
                End If
                Return ""
            End Get
            Set(ByVal Value As String)
                Campo("ComoNosConocio") = Value
            End Set
        End Property


#End Region
#Region "Métodos"

#Region "Listados"
        ''' <summary>
        ''' Returns the full listing text for PAC, with person columns, or MUT, with company
        ''' columns; any other Tipo gives an empty string. The comma joins with Poblaciones and
        ''' Provincias act as inner joins, so a client whose Poblacion or Provincia code has no
        ''' match there is left out. Eliminado is not tested.
        ''' </summary>
        Public Shared Function SQL_ListadoTodo(ByVal Tipo As String) As String
            Dim SQL As String = ""

            Select Case Tipo
                Case "PAC"
                    SQL = "Select Clientes.CodCliente,Clientes.DNI,Clientes.Nombre,Clientes.Apellidos,Clientes.Sexo,Clientes.Profesion,Clientes.CodigoPostal,Poblaciones.Poblacion,Provincias.Descripcion as Provincia,Clientes.Direccion,Clientes.TelefonoFijo,Clientes.TelefonoMovil,Clientes.EMail From Clientes,Poblaciones,Provincias Where Poblaciones.CodPoblacion=CLientes.Poblacion and Provincias.CodProvincia=Clientes.Provincia And clientes.CodCliente Like 'PAC%'"
                Case "MUT"
                    SQL = "Select Clientes.CodCliente,Clientes.DNI,Clientes.RazonSocial,Clientes.NombreComercial,Clientes.PersonaContacto,Clientes.CodigoPostal,Poblaciones.Poblacion,Provincias.Descripcion as Provincia,Clientes.Direccion,Clientes.TelefonoFijo,Clientes.TelefonoMovil,Clientes.FAX,Clientes.EMail From Clientes,Poblaciones,Provincias Where Poblaciones.CodPoblacion=CLientes.Poblacion and Provincias.CodProvincia=Clientes.Provincia And clientes.CodCliente Like 'MUT%'"
            End Select

            Return SQL
        End Function

        ''' <summary>
        ''' Builds the grid listing for one prefix; each type has its own code alias:
        ''' CodigoPaciente, CodigoMutua or Codigo. Empresa and MostrarDT only affect PAC. MostrarDT
        ''' True adds FechaAlta as FAlta, the phones and e-mail, and a non-empty Empresa adds a
        ''' CodEmpresa filter with its quotes doubled. PAC and MUT keep only Eliminado=0 rows, CON
        ''' does not test that column, and an unknown Tipo returns an empty string.
        ''' </summary>
        Public Shared Function SQL_Listado(ByVal Tipo As String, Optional ByVal Empresa As String = "", Optional ByVal MostrarDT As Boolean = True) As String
            Dim SQL As String = ""

            Select Case Tipo
                Case "PAC"

                    If MostrarDT = True Then
                        If Empresa.Length = 0 Then
                            SQL = "Select Clientes.CodCliente as CodigoPaciente,Clientes.FechaAlta as FAlta,Clientes.DNI,Clientes.Nombre,Clientes.Apellidos,Clientes.TelefonoFijo,Clientes.TelefonoMovil,Clientes.EMail From Clientes Where clientes.CodCliente Like 'PAC%' And Eliminado=0 "
                        Else
                            SQL = "Select Clientes.CodCliente as CodigoPaciente,Clientes.FechaAlta  as FAlta,Clientes.DNI,Clientes.Nombre,Clientes.Apellidos,Clientes.TelefonoFijo,Clientes.TelefonoMovil,Clientes.EMail From Clientes Where clientes.CodCliente Like 'PAC%' And Eliminado=0 and CodEmpresa='" & Empresa.Replace("'", "''") & "' "
                        End If
                    Else
                        If Empresa.Length = 0 Then
                            SQL = "Select Clientes.CodCliente as CodigoPaciente,Clientes.DNI,Clientes.Nombre,Clientes.Apellidos From Clientes Where clientes.CodCliente Like 'PAC%' And Eliminado=0 "
                        Else
                            SQL = "Select Clientes.CodCliente as CodigoPaciente,Clientes.DNI,Clientes.Nombre,Clientes.Apellidos From Clientes Where clientes.CodCliente Like 'PAC%' And Eliminado=0 and CodEmpresa='" & Empresa.Replace("'", "''") & "' "
                        End If
                    End If

                Case "MUT"
                    SQL = "Select Clientes.CodCliente as CodigoMutua,Clientes.DNI,Clientes.RazonSocial,Clientes.NombreComercial,Clientes.PersonaContacto,Clientes.TelefonoFijo,Clientes.TelefonoMovil From Clientes  Where clientes.CodCliente Like 'MUT%' And Eliminado=0 "
                Case "CON"
                    SQL = "Select Clientes.CodCliente as Codigo,Clientes.RazonSocial as Nombre,Clientes.NombreComercial as Empresa,Clientes.PersonaContacto,Clientes.TelefonoFijo,Clientes.TelefonoMovil From Clientes  Where clientes.CodCliente Like 'CON%' "

            End Select

            Return SQL
        End Function
        ''' <summary>
        ''' Narrows the listing from the overload above by a prefix test and an optional column
        ''' filter. Campo is a column name placed into the text as given, while Texto has its quotes
        ''' doubled. Example: Tipo PAC, Campo DNI, Texto 12 and BuscarLike True end with
        ''' subString(CodCliente,1,3)='PAC'  AND DNI Like '%12%'. With BuscarLike False the last
        ''' part is DNI='12', and an empty Campo adds only the prefix test.
        ''' </summary>
        Public Shared Function SQL_Listado(ByVal Tipo As String, ByVal Campo As String, ByVal Texto As String, ByVal BuscarLike As Boolean) As String
            Dim SQL As New System.Text.StringBuilder

            ' Empresa stays at its default empty string and MostrarDT is True, so the base text is
            ' the full PAC listing with no CodEmpresa filter.
            SQL.Append(Clientes.SQL_Listado(Tipo, , True))
            SQL.Append(" And subString(CodCliente,1,3)='")
            SQL.Append(Replace(Tipo, "'", "''"))
            SQL.Append("' ")
            If Campo.Length > 0 Then
                SQL.Append(" AND ")
                SQL.Append(Campo)
                If BuscarLike = True Then
                    SQL.Append(" Like '%")
                    SQL.Append(Replace(Texto, "'", "''"))
                    SQL.Append("%' ")
                Else
                    SQL.Append("='")
                    SQL.Append(Replace(Texto, "'", "''"))
                    SQL.Append("' ")
                End If

            End If

            Return SQL.ToString
        End Function
        ''' <summary>
        ''' Runs SQL_ListadoTodo for tipo with a prefix test appended. For PAC and MUT that test
        ''' repeats the LIKE filter already in the text. Returns whatever ConsultaSQL returns.
        ''' </summary>
        Public Function ListadoClientesTodo(ByVal tipo As String) As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append(Clientes.SQL_ListadoTodo(tipo))
            SQL.Append(" And subString(CodCliente,1,3)='")
            SQL.Append(Replace(tipo, "'", "''"))
            SQL.Append("' ")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Copies 26 properties of the current row into a new Cliente. Estado, the consent and
        ''' blocking flags, payment fields, signatures, fingerprint, Eliminado, CodEmpresa, Idioma
        ''' and ComoNosConocio are not copied. A null FechaAlta makes this throw through its getter,
        ''' while a null FechaNacimiento copies as the minimum Date.
        ''' </summary>
        Public Function ObtenerRegistro() As Cliente
            Dim CX As New Cliente

            CX.CodCliente = Me.CodCliente
            CX.RazonSocial = Me.RazonSocial
            CX.NombreComercial = Me.NombreComercial
            CX.PersonaContacto = Me.PersonaContacto
            CX.Nombre = Me.Nombre
            CX.Apellidos = Me.Apellidos
            CX.DNI = Me.DNI
            CX.SEXO = Me.SEXO
            CX.FechaNacimiento = Me.FechaNacimiento
            CX.Profesion = Me.Profesion
            CX.Direccion = Me.Direccion
            CX.Poblacion = Me.Poblacion
            CX.Provincia = Me.Provincia
            CX.Pais = Me.Pais
            CX.CodigoPostal = Me.CodigoPostal
            CX.TelefonoFijo = Me.TelefonoFijo
            CX.TelefonoMovil = Me.TelefonoMovil
            CX.TelefonoFijo2 = Me.TelefonoFijo2
            CX.FAX = Me.FAX
            CX.EMail = Me.EMail
            CX.WEB = Me.WEB
            CX.Observaciones = Me.Observaciones
            CX.FechaAlta = Me.FechaAlta
            CX.ImprimirFechas = Me.ImprimirFechas
            CX.TodasLasFechas = Me.TodasLasFechas

            CX.ServicioAsociado = Me.ServicioAsociado

            Return CX
        End Function
        ''' <summary>
        ''' Reads exactly the four columns that SeleccionarClienteCorto selects, so the two can be
        ''' used together.
        ''' </summary>
        Public Function ObtenerRegistroCorto() As ClienteCorto
            Dim CC As New ClienteCorto

            CC.Codigo = Me.CodCliente
            ' There is no separator before RazonSocial. A PAC row with empty RazonSocial gives
            ' Nombre, a space and Apellidos, and a MUT row with empty Nombre and Apellidos gives
            ' RazonSocial with one leading space.
            CC.Nombre = Me.Nombre & " " & Me.Apellidos & Me.RazonSocial
            Return CC
        End Function
        ''' <summary>
        ''' Builds the next free code for Tipo by running the MAX query on a separate Clientes
        ''' instance rather than on Me. MAX over the seven characters after the prefix compares
        ''' text, which follows numeric order only while every code keeps seven zero-padded digits.
        ''' </summary>
        Public Function SiguienteCodigo(ByVal Tipo As String) As String

            Dim Cliente As New Clientes

            Cliente.ConsultaSQL("Select isnull(MAX(substring(CodCliente,4,7)),0) from Clientes Where subString(CodCliente,1,3)='" & Replace(Tipo, "'", "''") & "'")

            ' Example: if the highest code is PAC0000041, MAX gives 0000041, and 41 + 1 padded to
            ' seven digits yields PAC0000042. With no PAC rows, isnull yields 0 and the result is
            ' PAC0000001. Past 9999999, PadLeft no longer limits the length, so codes grow longer.
            Return Tipo & (Convert.ToInt32(Cliente.Campo(0)) + 1).ToString.PadLeft(7, "0"c)
        End Function
        ''' <summary>
        ''' Selects every client whose TelefonoMovil has exactly nine characters as counted by SQL
        ''' Server LEN, which ignores trailing spaces. There is no prefix filter, so every type
        ''' qualifies.
        ''' </summary>
        Public Function SeleccionarClientesConMovil() As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Select CodCliente,TelefonoMovil from clientes ")
            SQL.Append(" Where Len(TelefonoMovil)=9 ")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Lists each code with a display name joined the same way as ObtenerRegistroCorto, but in
        ''' SQL. Under SQL Server's default null handling, a NULL in Nombre, Apellidos or
        ''' RazonSocial makes the whole name NULL.
        ''' </summary>
        Public Function SeleccionarClientesLista() As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Select Clientes.CodCliente,((Clientes.Nombre+' '+Clientes.Apellidos)+''+Clientes.RazonSocial) as Nombre from ")
            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Order by Nombre,Apellidos,RazonSocial ")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Returns the distinct non-empty ComoNosConocio values in sorted order. LEN&gt;0 also
        ''' drops NULL, since LEN of NULL is NULL.
        ''' </summary>
        Public Function DistintasFormasDeConocernos() As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Select distinct comonosconocio from ")
            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" where len(ComoNosConocio)>0 Order by ComoNosConocio")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Selects MUT rows only, with code and RazonSocial sorted by RazonSocial.
        ''' ObtenerMutuaNinguna supplies an extra (NINGUNA) entry built in memory.
        ''' </summary>
        Public Function SeleccionarMutuasLista() As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Select Clientes.CodCliente,Clientes.RazonSocial from ")
            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Where SubString(CodCliente,1,3)='")
            SQL.Append("MUT")
            SQL.Append("' Order by RazonSocial ")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Returns distinct PAC clients who have at least one visit with Facturada=0, linked
        ''' through Historiales.CodPaciente and Visitas.CodHistorial. An empty Mutua skips the
        ''' Historiales.Mutua filter, so histories of every Mutua value are included.
        ''' </summary>
        Public Function SeleccionarPacientesListaConVisitas(ByVal Mutua As String) As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Select distinct Clientes.CodCliente,(Clientes.Nombre+' '+Clientes.Apellidos) as Paciente from ")
            SQL.Append(Me.ObtenerNombreTabla & ",Visitas,Historiales ")
            SQL.Append(" Where SubString(Clientes.CodCliente,1,3)='")
            SQL.Append("PAC")
            SQL.Append("' ")
            SQL.Append(" And Clientes.CodCliente=Historiales.CodPaciente ")
            SQL.Append(" And Visitas.CodHistorial=Historiales.CodHistorial ")
            If Mutua.Length > 0 Then
                SQL.Append(" And Historiales.Mutua='")
                SQL.Append(Mutua.Replace("'", "''"))
                SQL.Append("' ")
            End If
            SQL.Append(" And Visitas.CodVisita in(Select CodVisita From Visitas Where Facturada=0) ")

            SQL.Append(" Order by Paciente")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Lists patients with the name in the chosen order: NombrePrimero True gives Nombre, a
        ''' space and Apellidos, and False gives Apellidos, a comma and Nombre. Rows are sorted on
        ''' that combined text. An empty Empresa returns patients of every company.
        ''' </summary>
        Public Function SeleccionarPacientesLista(ByVal NombrePrimero As Boolean, Optional ByVal Empresa As String = "") As Boolean
            Dim SQL As New System.Text.StringBuilder

            If NombrePrimero = True Then
                SQL.Append("Select Clientes.CodCliente,(Clientes.Nombre+' '+Clientes.Apellidos) as Paciente from ")
            Else
                SQL.Append("Select Clientes.CodCliente,(Clientes.Apellidos+', '+Clientes.Nombre) as Paciente from ")
            End If

            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Where SubString(CodCliente,1,3)='")
            SQL.Append("PAC")
            SQL.Append("' ")
            If Empresa.Length > 0 Then
                SQL.Append(" And CodEmpresa='")
                SQL.Append(Empresa.Replace("'", "''"))
                SQL.Append("' ")
            End If
            SQL.Append(" Order by Paciente")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Adds contains-matches on both name parts to the overload above. An empty Nombre or
        ''' Apellidos becomes LIKE '%%', which matches any non-NULL value, so passing both empty
        ''' still drops rows where either column is NULL.
        ''' </summary>
        Public Function SeleccionarPacientesLista(ByVal NombrePrimero As Boolean, ByVal Nombre As String, ByVal Apellidos As String, Optional ByVal Empresa As String = "") As Boolean
            Dim SQL As New System.Text.StringBuilder

            If NombrePrimero = True Then
                SQL.Append("Select Clientes.CodCliente,(Clientes.Nombre+' '+Clientes.Apellidos) as Paciente from ")
            Else
                SQL.Append("Select Clientes.CodCliente,(Clientes.Apellidos+', '+Clientes.Nombre) as Paciente from ")
            End If

            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Where SubString(CodCliente,1,3)='")
            SQL.Append("PAC")
            SQL.Append("' ")

            SQL.Append(" And Nombre Like '%")
            SQL.Append(Replace(Nombre, "'", "''"))
            SQL.Append("%' And Apellidos Like '%")
            SQL.Append(Replace(Apellidos, "'", "''"))
            SQL.Append("%' ")

            If Empresa.Length > 0 Then
                SQL.Append(" And CodEmpresa='")
                SQL.Append(Empresa.Replace("'", "''"))
                SQL.Append("' ")
            End If

            SQL.Append(" Order by Paciente")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Selects all columns for one prefix, so every property can be read from the result. Orden
        ''' is appended after ORDER BY as given and must therefore be valid column text. An empty
        ''' Orden adds no ORDER BY clause.
        ''' </summary>
        Public Function SeleccionarClientes(ByVal Tipo As String, Optional ByVal Orden As String = "") As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Select * from ")
            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Where SubString(CodCliente,1,3)='")
            SQL.Append(Replace(Tipo, "'", "''"))
            SQL.Append("' ")
            If Orden.Length > 0 Then
                SQL.Append(" Order by ")
                SQL.Append(Orden)
            End If

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Builds the (NINGUNA) choice as a MUT entry in memory. Its code keeps the MUT prefix and
        ''' the ten-character length of generated codes, so a three-character prefix check still
        ''' reads MUT.
        ''' </summary>
        Public Shared Function ObtenerMutuaNinguna() As Cliente
            Dim Mutua As New Cliente
            Mutua.CodCliente = "MUT*******"
            Mutua.RazonSocial = "(NINGUNA)"
            Mutua.NombreComercial = ""
            Return Mutua
        End Function
#End Region
        ''' <summary>
        ''' Counts PAC rows of every company, including those with Eliminado set. The count is read
        ''' back through Me.Campo(0) after the query, so it depends on that query's result being
        ''' current on this instance.
        ''' </summary>
        Public Function NumeroPacientesClientes() As Integer
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Select Isnull(Count(*),0) from ")
            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Where SubString(CodCliente,1,3)='")
            SQL.Append("PAC")
            SQL.Append("' ")

            Call Me.ConsultaSQL(SQL.ToString)

            Return Convert.ToInt32(Me.Campo(0))
        End Function
        ''' <summary>
        ''' Looks for a matching patient: Nombre and Apellidos match as prefixes, and the stored
        ''' mobile must equal Movil once its own spaces are trimmed on both sides. Movil itself is
        ''' not trimmed, so pass it without padding. Every prefix type is searched, not only PAC.
        ''' </summary>
        Public Function PacienteCoincidente(ByVal Nombre As String, ByVal Apellidos As String, ByVal Movil As String) As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Select * from ")
            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Where Nombre Like '")
            SQL.Append(Replace(Nombre, "'", "''"))
            SQL.Append("%' And Apellidos Like '")
            SQL.Append(Replace(Apellidos, "'", "''"))
            SQL.Append("%' And LTRIM(RTRIM(TelefonoMovil))='")
            SQL.Append(Replace(Movil, "'", "''"))
            SQL.Append("' ")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function

#Region "Estadística"
        ''' <summary>
        ''' Returns a pivot of clients by FechaAlta between Desde and Hasta, both inclusive. The
        ''' inner query counts per year and month, and PIVOT turns months 1 to 12 into columns Ene
        ''' to Dic, with one row per year. A month with no rows comes out NULL, not 0. It groups by
        ''' month, not by week, and counts every prefix.
        ''' </summary>
        Public Shared Function SQL_TotalPacientesNuevosSemana(ByVal Desde As Date, ByVal Hasta As Date) As String
            Dim SQL As New System.Text.StringBuilder
            SQL.Append(" select Año, [1] Ene, [2] Feb, [3] Mar, [4] Abr, [5] May, [6] Jun,[7] Jul, [8] Ago, [9] Sep, [10] Oct, [11] Nov, [12] Dic  ")
            SQL.Append(" from ")
            SQL.Append(" ( select Year(fechaAlta) as Año,Mes=Month(FechaAlta),Total=IsNull(Count(CodCliente),0)  from cLIENTES Where FechaAlta between ")
            ' The custom format writes year, month and day as eight digits inside single quotes, a
            ' form SQL Server reads the same under any language setting. The time of day is
            ' dropped.
            SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
            SQL.Append(" AND ")
            SQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
            SQL.Append(" group by Year(FechaAlta),Month(fechaAlta) ) ")
            ' PIVOT sums the per-month totals into the twelve columns. Since each year and month
            ' pair has a single row, each cell is just that month's count.
            SQL.Append(" V PIVOT (sum(total) for MES IN ([1], [2], [3], [4], [5], [6], [7], [8], [9], [10], [11], [12]) ) as PT ")
            Return SQL.ToString
        End Function
        ''' <summary>
        ''' Builds the same pivot with ComoNosConocio added to the grouping, so each year yields one
        ''' row per distinct value, NULL included.
        ''' </summary>
        Public Shared Function SQL_TotalPacientesNuevosSemanaFormaConocernos(ByVal Desde As Date, ByVal Hasta As Date) As String
            Dim SQL As New System.Text.StringBuilder
            SQL.Append(" select Año,ComoNosConocio, [1] Ene, [2] Feb, [3] Mar, [4] Abr, [5] May, [6] Jun,[7] Jul, [8] Ago, [9] Sep, [10] Oct, [11] Nov, [12] Dic  ")
            SQL.Append(" from ")
            SQL.Append(" ( select Year(fechaAlta) as Año,ComoNosConocio,Mes=Month(FechaAlta),Total=IsNull(Count(CodCliente),0)  from cLIENTES Where FechaAlta between ")
            SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
            SQL.Append(" AND ")
            SQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
            SQL.Append(" group by Year(FechaAlta),ComoNosConocio,Month(fechaAlta) ) ")
            SQL.Append(" V PIVOT (sum(total) for MES IN ([1], [2], [3], [4], [5], [6], [7], [8], [9], [10], [11], [12]) ) as PT ")
            Return SQL.ToString
        End Function
        ''' <summary>
        ''' Builds the same text as SQL_TotalPacientesNuevosSemana and runs it through ConsultaSQL,
        ''' so a change to one must be repeated in the other.
        ''' </summary>
        Public Function TotalPacientesNuevosSemana(ByVal Desde As Date, ByVal Hasta As Date) As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append(" select Año, [1] Ene, [2] Feb, [3] Mar, [4] Abr, [5] May, [6] Jun,[7] Jul, [8] Ago, [9] Sep, [10] Oct, [11] Nov, [12] Dic  ")
            SQL.Append(" from ")
            SQL.Append(" ( select Year(fechaAlta) as Año,Mes=Month(FechaAlta),Total=IsNull(Count(CodCliente),0)  from cLIENTES Where FechaAlta between ")
            SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
            SQL.Append(" AND ")
            SQL.Append(Hasta.ToString("\'yyyyMMdd\'"))
            SQL.Append(" group by Year(FechaAlta),Month(fechaAlta) ) ")
            SQL.Append(" V PIVOT (sum(total) for MES IN ([1], [2], [3], [4], [5], [6], [7], [8], [9], [10], [11], [12]) ) as PT ")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Groups clients by DATEDIFF(yy, GETDATE(), fechanacimiento) * -1, which counts year
        ''' boundaries crossed, not full years lived. For example, someone born in the last month of
        ''' one year already counts as 1 in the first month of the next. Only values above 0 and
        ''' within Desde to Hasta, both inclusive, are kept, which leaves out clients born this year
        ''' and NULL dates.
        ''' </summary>
        Public Function TotalPacientesEdades(ByVal Desde As Integer, ByVal Hasta As Integer) As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("select (DATEDIFF(yy,GETDATE(), fechanacimiento)*-1) AS edad,Count((DATEDIFF(yy,GETDATE(), fechanacimiento)*-1)) as Total ")
            SQL.Append("from clientes ")
            SQL.Append(" where (DATEDIFF(yy,GETDATE(), fechanacimiento)*-1)>0 ")
            SQL.Append(" and (DATEDIFF(yy,GETDATE(), fechanacimiento)*-1) between " & Desde.ToString & " and " & Hasta.ToString)
            SQL.Append(" group by (DATEDIFF(yy,GETDATE(), fechanacimiento)*-1) ")
            SQL.Append(" order by Edad ")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Counts per Sexo over the same year-boundary age range. There is no &gt;0 test here, so
        ''' with Desde 0 clients born in the current year are counted too, and totals can differ
        ''' from TotalPacientesEdades. NULL Sexo forms its own group.
        ''' </summary>
        Public Function SumaPacientesEdadesSexo(ByVal Desde As Integer, ByVal Hasta As Integer) As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append(" select Sexo,count(CodCliente) as Total from Clientes ")
            SQL.Append(" where  (DATEDIFF(yy,GETDATE(), fechanacimiento)*-1) between " & Desde.ToString & " and " & Hasta.ToString)
            SQL.Append(" Group by Sexo Order by Sexo ")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
#End Region
        ''' <summary>
        ''' Selects only the columns ObtenerRegistroCorto reads, for the client whose code equals
        ''' Codigo exactly.
        ''' </summary>
        Public Function SeleccionarClienteCorto(ByVal Codigo As String) As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Select CodCliente,Nombre,Apellidos,RazonSocial from Clientes Where CodCliente='")
            SQL.Append(Replace(Codigo, "'", "''"))
            SQL.Append("'")

            Return Me.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Pads Codigo with leading zeros to seven characters and tries BuscarPorCP first; for
        ''' example, 42 becomes 0000042, while codes of seven or more characters pass unchanged.
        ''' Only if that returns False does it call Buscar on DNI with the unpadded text.
        ''' </summary>
        Public Function BuscarPorCodigoCIF(ByVal Codigo As String) As Boolean
            Dim Encontrado As Boolean = False

            If BuscarPorCP(Codigo.PadLeft(7, "0"c)) = True Then
                Encontrado = True
            Else
                Encontrado = Buscar("DNI", Codigo, "")
            End If

            Return Encontrado
        End Function
        ''' <summary>
        ''' Runs a prefix search on RazonSocial or NombreComercial, selecting only CodCliente. It
        ''' returns True only when exactly one row matches, so no rows and several rows both give
        ''' False.
        ''' </summary>
        Public Function BuscarPorRazon_O_Nombre(ByVal Texto As String) As Boolean
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Select CodCliente from ")
            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Where RazonSocial Like '")
            SQL.Append(Replace(Texto, "'", "''"))
            SQL.Append("%' Or NombreComercial Like '")
            SQL.Append(Replace(Texto, "'", "''"))
            SQL.Append("%'")

            If Me.ConsultaSQL(SQL.ToString) = True Then
                If Me.NumRegistros = 1 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        End Function
        ''' <summary>
        ''' Uses its own Clientes instance to check whether this client's FechaNacimiento has
        ''' today's month and day. Today comes from the clock of the machine running this code, not
        ''' the server. A birthday on the leap day matches only in leap years.
        ''' </summary>
        Public Shared Function EsCumpleañosCliente(ByVal Codigo As String) As Boolean
            Dim Cliente As New Clientes
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Select CodCliente from Clientes Where CodCliente='")
            SQL.Append(Replace(Codigo, "'", "''"))
            SQL.Append("' And Month(FechaNacimiento)=")
            SQL.Append(Date.Today.Month.ToString)
            SQL.Append(" And Day(FechaNacimiento)=")
            SQL.Append(Date.Today.Day.ToString)

            Return Cliente.ConsultaSQL(SQL.ToString)
        End Function
        ''' <summary>
        ''' Deletes every row of the table except the one whose CodCliente is '0000000000', whatever
        ''' its prefix, company or Eliminado value.
        ''' </summary>
        Public Sub EliminarClientes()
            Dim SQL As New System.Text.StringBuilder

            SQL.Append("Delete from ")
            SQL.Append(Me.ObtenerNombreTabla)
            SQL.Append(" Where CodCliente<>'0000000000' ")

            Me.EjecutarSQL(SQL.ToString)
        End Sub
#End Region
    End Class
End Namespace
