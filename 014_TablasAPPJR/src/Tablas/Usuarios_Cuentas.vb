Imports System
Imports System.Text
Imports System.Drawing

Imports ElreVo.BD

Namespace Tablas

''' <summary>
''' Row wrapper over Usuarios_Cuentas. It adds lookups by code, establishment, name, employee or
''' RFID, permission checks against Usuarios_Permisos and Usuarios_Grupos_Permisos, and generation
''' of the next user code.
''' </summary>
Public Class Usuarios_Cuentas
	Inherits TablaBD_SQL

	Public Sub New()
		MyBase.New("Usuarios_Cuentas", FuncionesBD.ConexionSQL)
	End Sub

	Public Property CodUsuario() As String
		Get
			Return Convert.ToString(Campo("CodUsuario"))
		End Get
		Set(ByVal Valor As String)
			Campo("CodUsuario") = Valor
		End Set
	End Property

	Public Property CodEstablecimiento() As String
		Get
			Return Convert.ToString(Campo("CodEstablecimiento"))
		End Get
		Set(ByVal Valor As String)
			Campo("CodEstablecimiento") = Valor
		End Set
	End Property

	Public Property GrupoUsuarios() As Integer
		Get
			Return Convert.ToInt32(Campo("GrupoUsuarios"))
		End Get
		Set(ByVal Valor As Integer)
			Campo("GrupoUsuarios") = Valor
		End Set
	End Property

	Public Property NombreUsuario() As String
		Get
			Return Convert.ToString(Campo("NombreUsuario"))
		End Get
		Set(ByVal Valor As String)
			Campo("NombreUsuario") = Valor
		End Set
	End Property

	''' <summary>
	''' The column holds ciphertext. The getter decrypts with Rijndael and the setter encrypts, so
	''' callers only handle plain text. Both accessors must use the same key and IV, or values
	''' written by one cannot be read back by the other.
	''' </summary>
	Public Property ClaveUsuario() As String
		Get
			Dim Encriptada As String = Convert.ToString(Campo("ClaveUsuario"))
			Dim Descifrada As String = ""
			Dim ServCripto As New Crypto(Crypto.CryptoProvider.Rijndael)
			ServCripto.Key = "CRYPTO_KEY_PLACEHOLDER"
			ServCripto.IV = "CRYPTO_IV_PLACEHOLDER"
			Descifrada = ServCripto.DescifrarCadena(Encriptada)
			Return Descifrada
		End Get
		Set(ByVal Valor As String)
			Dim ServCripto As New Crypto(Crypto.CryptoProvider.Rijndael)
			ServCripto.Key = "CRYPTO_KEY_PLACEHOLDER"
			ServCripto.IV = "CRYPTO_IV_PLACEHOLDER"
			Campo("ClaveUsuario") = ServCripto.CifrarCadena(Valor)
		End Set
	End Property

	Public Property CodEmpleado() As String
		Get
			Return Convert.ToString(Campo("CodEmpleado"))
		End Get
		Set(ByVal Valor As String)
			Campo("CodEmpleado") = Valor
		End Set
	End Property

	''' <summary>
	''' Convert.ToString turns a null CodEmpleado into "", so a null column counts as no employee
	''' assigned.
	''' </summary>
	Public ReadOnly Property HayEmpleadoAsignado() As Boolean
		Get
			If CodEmpleado.Length>0 Then _
				Return True
			Return False
		End Get
	End Property

	Public Property Deshabilitado() As Boolean
		Get
			Return Convert.ToBoolean(Campo("Deshabilitado"))
		End Get
		Set(ByVal Valor As Boolean)
			Campo("Deshabilitado") = Valor
		End Set
	End Property

	''' <summary>
	''' A null date reads as today's date, so callers cannot tell an unset date from one set today.
	''' </summary>
	Public Property Deshabilitado_Fecha() As Date
		Get
			If Not(Convert.IsDBNull(Campo("Deshabilitado_Fecha"))) Then _
				Return Convert.ToDateTime(Campo("Deshabilitado_Fecha"))
			Return Date.Today
		End Get
		Set(ByVal Valor As Date)
			Campo("Deshabilitado_Fecha") = Valor
		End Set
	End Property

	Public Property Deshabilitado_Motivo() As String
		Get
			If Not(Convert.IsDBNull(Campo("Deshabilitado_Motivo"))) Then _
				Return Convert.ToString(Campo("Deshabilitado_Motivo"))
			Return ""
		End Get
		Set(ByVal Valor As String)
			Campo("Deshabilitado_Motivo") = Valor
		End Set
	End Property

	Public Property PatronHuellaDigital() As String
		Get
			If Not(Convert.IsDBNull(Campo("PatronHuellaDigital"))) Then _
				Return Convert.ToString(Campo("PatronHuellaDigital"))
			Return ""
		End Get
		Set(ByVal Valor As String)
			Campo("PatronHuellaDigital") = Valor
		End Set
	End Property

	Public Property ContraseñaCaduca() As Boolean
		Get
			Return Convert.ToBoolean(Campo("ContraseñaCaduca"))
		End Get
		Set(ByVal Valor As Boolean)
			Campo("ContraseñaCaduca") = Valor
		End Set
	End Property

	''' <summary>
	''' Unlike Deshabilitado_Fecha, this getter has no null check, so a null ContraseñaFechaCad
	''' makes Convert.ToDateTime throw.
	''' </summary>
	Public Property ContraseñaFechaCad() As Date
		Get
			Return Convert.ToDateTime(Campo("ContraseñaFechaCad"))
		End Get
		Set(ByVal Valor As Date)
			Campo("ContraseñaFechaCad") = Valor
		End Set
	End Property

	''' <summary>
	''' A null Foto gives Nothing; otherwise the stored bytes are turned back into an Image.
	''' </summary>
	Public Property DatosImagen() As Image
		Get
			If Not(Convert.IsDBNull(Campo("Foto"))) Then _
				Return Bytes2Image(CType(Campo("Foto"), Byte()))
			Return Nothing
		End Get
		Set(ByVal Valor As Image)
			Campo("Foto") = Image2Bytes(Valor)
		End Set
	End Property

	''' <summary>
	''' Writes the file's bytes into the same Foto column that DatosImagen uses, so HayImagen and
	''' DatosImagen see the new picture.
	''' </summary>
	Public WriteOnly Property DatosImagenArchivo() As String
		Set(ByVal Valor As String)
			Campo("Foto") = Archivo2Bytes(Valor)
		End Set
	End Property

	Public ReadOnly Property HayImagen() As Boolean
		Get
			If Convert.IsDBNull(Campo("Foto")) Then Return False
			Return True
		End Get
	End Property

	Public Property RibbonApariencia() As Integer
		Get
			Return Convert.ToInt32(Campo("RibbonApariencia"))
		End Get
		Set(ByVal Valor As Integer)
			Campo("RibbonApariencia") = Valor
		End Set
	End Property

	Public Property Ribbon_Tinta() As Color
		Get
			' Both null and 0 read as Color.Empty. The setter stores ToArgb, and
			' Color.Empty.ToArgb() is 0, so Empty round-trips. Any colour whose ARGB value is 0,
			' such as fully transparent black, also comes back as Empty.
			If Convert.IsDBNull(Campo("Ribbon_Tinta")) OrElse Convert.ToInt32(Campo("Ribbon_Tinta")) = 0 Then
				Return Color.Empty
			Else
				Return Color.FromArgb(Convert.ToInt32(Campo("Ribbon_Tinta")))
			End If
		End Get
		Set(ByVal Valor As Color)
			Campo("Ribbon_Tinta") = Valor.ToArgb()
		End Set
	End Property

	''' <summary>
	''' Uses the same null-or-zero test as Ribbon_Tinta, so it is True exactly when that getter
	''' returns a non-empty colour.
	''' </summary>
	Public ReadOnly Property HayTinta() As Boolean
		Get
			If Convert.IsDBNull(Campo("Ribbon_Tinta")) OrElse Convert.ToInt32(Campo("Ribbon_Tinta")) = 0 Then
				Return False
			Else
				Return True
			End If
		End Get
	End Property

	Public Property RibbonConfig() As String
		Get
			Return Convert.ToString(Campo("RibbonConfig"))
		End Get
		Set(ByVal Valor As String)
			Campo("RibbonConfig") = Valor
		End Set
	End Property

	Public Property Empleado() As String
		Get
			If Not(Convert.IsDBNull(Campo("Empleado"))) Then _
				Return Convert.ToString(Campo("Empleado"))
			Return ""
		End Get
		Set(ByVal Valor As String)
			Campo("Empleado") = Valor
		End Set
	End Property

	Public Property Anamnesis() As Integer
		Get
			If Not(Convert.IsDBNull(Campo("Anamnesis"))) Then _
				Return Convert.ToInt32(Campo("Anamnesis"))
			Return 0
		End Get
		Set(ByVal Valor As Integer)
			Campo("Anamnesis") = Valor
		End Set
	End Property

	Public Property PlantillaTratamiento() As Integer
		Get
			If Not(Convert.IsDBNull(Campo("PlantillaTratamiento"))) Then _
				Return Convert.ToInt32(Campo("PlantillaTratamiento"))
			Return 0
		End Get
		Set(ByVal Valor As Integer)
			Campo("PlantillaTratamiento") = Valor
		End Set
	End Property

	Public Property Agenda() As Integer
		Get
			If Not(Convert.IsDBNull(Campo("Agenda"))) Then _
				Return Convert.ToInt32(Campo("Agenda"))
			Return 0
		End Get
		Set(ByVal Valor As Integer)
			Campo("Agenda") = Valor
		End Set
	End Property

	Public Property Agenda_PermitirOtras() As Boolean
		Get
			' A null reads as True, not False, here and in Empresa_PermitirOtras.
			If Not(Convert.IsDBNull(Campo("Agenda_PermitirOtras"))) Then _
				Return Convert.ToBoolean(Campo("Agenda_PermitirOtras"))
			Return True
		End Get
		Set(ByVal Valor As Boolean)
			Campo("Agenda_PermitirOtras") = Valor
		End Set
	End Property

	Public Property Empresa() As String
		Get
			If Not(Convert.IsDBNull(Campo("Empresa"))) Then _
				Return Convert.ToString(Campo("Empresa"))
			Return ""
		End Get
		Set(ByVal Valor As String)
			Campo("Empresa") = Valor
		End Set
	End Property

	Public Property Empresa_PermitirOtras() As Boolean
		Get
			If Not(Convert.IsDBNull(Campo("Empresa_PermitirOtras"))) Then _
				Return Convert.ToBoolean(Campo("Empresa_PermitirOtras"))
			Return True
		End Get
		Set(ByVal Valor As Boolean)
			Campo("Empresa_PermitirOtras") = Valor
		End Set
	End Property

	Public Property Idioma() As String
		Get
			' A null reads as the default "Español-ES" rather than "".
			If Not(Convert.IsDBNull(Campo("Idioma"))) Then _
				Return Convert.ToString(Campo("Idioma"))
			Return "Español-ES"
		End Get
		Set(ByVal Valor As String)
			Campo("Idioma") = Valor
		End Set
	End Property

	Public Property IdRFID() As String
		Get
			If Not(Convert.IsDBNull(Campo("IdRFID"))) Then _
				Return Convert.ToString(Campo("IdRFID"))
			Return ""
		End Get
		Set(ByVal Valor As String)
			Campo("IdRFID") = Valor
		End Set
	End Property

	''' <summary>
	''' Lists nine columns. ClaveUsuario comes back as stored ciphertext, and columns such as
	''' PatronHuellaDigital or Foto are not included.
	''' </summary>
	Public Shared Function SQL_Listado() As String
		Dim Cadena As String

		Cadena = "Select "
		Cadena &= "Usuarios_Cuentas.CodUsuario,"
		Cadena &= "Usuarios_Cuentas.CodEstablecimiento,"
		Cadena &= "Usuarios_Cuentas.GrupoUsuarios,"
		Cadena &= "Usuarios_Cuentas.NombreUsuario,"
		Cadena &= "Usuarios_Cuentas.ClaveUsuario,"
		Cadena &= "Usuarios_Cuentas.CodEmpleado,"
		Cadena &= "Usuarios_Cuentas.Deshabilitado,"
		Cadena &= "Usuarios_Cuentas.Deshabilitado_Fecha,"
		Cadena &= "Usuarios_Cuentas.Deshabilitado_Motivo "
		Cadena &= "From Usuarios_Cuentas"

		Return Cadena
	End Function

	''' <summary>
	''' Copies the current row into a record. ClaveUsuario goes through the getter, so the record
	''' holds the decrypted password. PatronHuellaDigital is read too, so the row must come from a
	''' query that returns that column, such as the Select * queries below.
	''' </summary>
	Public Function ObtenerRegistro() As Registros.Usuarios_Cuenta
		Dim Usu As Registros.Usuarios_Cuenta

		Usu.CodUsuario = CodUsuario
		Usu.CodEstablecimiento = CodEstablecimiento
		Usu.GrupoUsuarios = GrupoUsuarios
		Usu.NombreUsuario = NombreUsuario
		Usu.ClaveUsuario = ClaveUsuario
		Usu.CodEmpleado = CodEmpleado
		Usu.Deshabilitado = Deshabilitado
		Usu.Deshabilitado_Fecha = Deshabilitado_Fecha
		Usu.Deshabilitado_Motivo = Deshabilitado_Motivo
		Usu.PatronHuellaDigital = PatronHuellaDigital

		Return Usu
	End Function


	Public Function SeleccionarUsuarios(Optional ByVal Codigo As String = "") As Boolean
		Dim Cadena As New StringBuilder

		' The join in the Where clause drops users whose GrupoUsuarios has no matching
		' Usuarios_Grupos row. An empty Codigo returns all remaining users, ordered by code.
		Cadena.Append("Select Usuarios_Cuentas.*,Usuarios_Grupos.NombreGrupo from Usuarios_Cuentas,Usuarios_Grupos ")
		Cadena.Append(" Where Usuarios_Cuentas.GrupoUsuarios=Usuarios_Grupos.CodGrupoUsuarios ")
		If Codigo.Length>0 Then
			Cadena.Append(" And CodUsuario='")
			Cadena.Append(Codigo.Replace("'", "''"))
			Cadena.Append("' ")
		End If
		Cadena.Append(" Order by CodUsuario")

		Return ConsultaSQL(Cadena.ToString)
	End Function

	Public Function SeleccionarUsuario(ByVal Establecimiento As String,ByVal Nombre As String) As Boolean
		Dim Cadena As New StringBuilder

		Cadena.Append("Select * from Usuarios_Cuentas")
		Cadena.Append(" Where CodEstablecimiento='")
		' A Nothing argument becomes "", and single quotes are doubled so they stay inside the
		' literal.
		Cadena.Append(If(Establecimiento, "").Replace("'", "''"))
		Cadena.Append("'And NombreUsuario='")
		Cadena.Append(If(Nombre, "").Replace("'", "''"))
		Cadena.Append("' ")

		Return ConsultaSQL(Cadena.ToString)
	End Function

	Public Function SeleccionarUsuarioRFID(ByVal ID As String) As Boolean
		Dim Cadena As New StringBuilder

		Cadena.Append("Select * from Usuarios_Cuentas")
		Cadena.Append(" Where IdRFID='")
		Cadena.Append(If(ID, "").Replace("'", "''"))
		Cadena.Append("' ")

		Return ConsultaSQL(Cadena.ToString)
	End Function

	Public Function SeleccionarEmpleado(ByVal Establecimiento As String,ByVal Empleado As String) As Boolean
		Dim Cadena As New StringBuilder

		Cadena.Append("Select * from Usuarios_Cuentas")
		Cadena.Append(" Where CodEstablecimiento='")
		Cadena.Append(If(Establecimiento, "").Replace("'", "''"))
		Cadena.Append("'And CodEmpleado='")
		Cadena.Append(If(Empleado, "").Replace("'", "''"))
		Cadena.Append("' ")

		Return ConsultaSQL(Cadena.ToString)
	End Function

	''' <summary>
	''' Codes ending in nine zeros are granted every permission without any lookup. Otherwise the
	''' account is loaded to learn its group. The grant is the Or of the user-level and group-level
	''' Conceder flags, and a missing row counts as False. So a user row with Conceder False does
	''' not override a group row with True.
	''' </summary>
	Public Shared Function ComprobarPermiso(ByVal CodigoUsu As String, ByVal CodPermiso As Integer) As Boolean
		If CodigoUsu.EndsWith("000000000") Then Return True
		Dim UsuGru As New Usuarios_Cuentas
		Dim PU As New TablasAPP.JR.Tablas.Usuarios_Permisos
		Dim PG As New TablasAPP.JR.Tablas.Usuarios_Grupos_Permisos
		Dim Usuario As Boolean
		Dim Grupo As Boolean

		UsuGru.BuscarPorCP(CodigoUsu)
		If PU.BuscarPar(CodigoUsu, CodPermiso) Then
			Usuario = PU.Conceder
		Else
			Usuario = False
		End If
		If PG.BuscarPar(UsuGru.GrupoUsuarios, CodPermiso) Then
			Grupo = PG.Conceder
		Else
			Grupo = False
		End If
		Return Usuario Or Grupo
	End Function

	''' <summary>
	''' Applies the same Or rule as ComprobarPermiso, but to the account on the current row. ROOT is
	''' recognised by NombreUsuario, and the caller's already loaded PU and PG are filtered through
	''' CreaVista instead of queried.
	''' </summary>
	Public Function ComprobarPemiso(ByVal CodPermiso As Integer, ByRef PU As TablasAPP.JR.Tablas.Usuarios_Permisos,
			ByRef PG As TablasAPP.JR.Tablas.Usuarios_Grupos_Permisos) As Boolean
		Dim Usuario As Boolean = False
		Dim Grupo As Boolean = False

		If Me.NombreUsuario="ROOT" Then _
			Return True 'El root tiene todos los permisos.

		If PU.CreaVista("CodUsuario='" & Me.CodUsuario & "' And CodPermiso=" & CodPermiso.ToString, "") Then
			Usuario = PU.Conceder
		End If
		' The view is turned off after each filter, whether or not it matched, so a later call on
		' the same object does not start from this filter.
		PU.DesactivarVista()

		If PG.CreaVista("CodGrupoUsuarios=" & Me.GrupoUsuarios.ToString & " And CodPermiso=" & CodPermiso.ToString, "") Then
			Grupo = PG.Conceder
		End If
		PG.DesactivarVista()

		Return Usuario Or Grupo
	End Function

	''' <summary>
	''' Builds the next code as Establecimiento, "_" and the highest existing nine-digit suffix plus
	''' one, zero-padded. The query runs on a separate instance so this object's current row is left
	''' untouched.
	''' </summary>
	Public Function SiguienteCodigo(ByVal Establecimiento As String) As String
		Dim Cadena As New StringBuilder
		Dim Tabla As New Usuarios_Cuentas
		Dim Cadresultado As String

		' substring(codUsuario,7,9) reads characters 7 to 15, which are the nine digits only when
		' the establishment code has five characters. Because the suffixes are zero-padded to
		' equal width, Max over the text gives the numeric maximum. isnull gives 0 when the
		' establishment has no users.
		Cadena.Append("Select isnull(Max(substring(codUsuario,7,9)),0) from ")
		Cadena.Append(Me.ObtenerNombreTabla)
		Cadena.Append(" Where CodEstablecimiento='")
		Cadena.Append(If(Establecimiento, "").Replace("'", "''"))
		Cadena.Append("' ")
		Tabla.ConsultaSQL(Cadena.ToString)

		Cadresultado = ""

		' Example: establishment "AB123" with top suffix "000000041" yields "AB123_000000042".
		' With no users it yields "AB123_000000001".
		Cadresultado = Establecimiento & "_" & (Convert.ToInt32(Tabla.Campo(0)) + 1).ToString.PadLeft(9, "0"c)

		Return Cadresultado
	End Function

	''' <summary>
	''' Moves every user of the removed group to group 0, so no account keeps pointing at a deleted
	''' group. SeleccionarUsuarios then lists those users only if a Usuarios_Grupos row with code 0
	''' exists.
	''' </summary>
	Public Sub ActualizarUsuariosDeGrupoEliminado(ByVal CodGrupo As Integer)
		Dim Cadena As New StringBuilder

		Cadena.Append("Update Usuarios_Cuentas Set GrupoUsuarios=0 Where GrupoUsuarios=")
		Cadena.Append(CodGrupo.ToString)
		Me.EjecutarSQL(Cadena.ToString)
	End Sub

End Class

End Namespace
