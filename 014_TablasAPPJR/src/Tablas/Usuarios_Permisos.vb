Imports System
Imports System.Text

Imports ElreVo.BD

Namespace Tablas

''' <summary>
''' Row wrapper over Usuarios_Permisos, the per-user grants that ComprobarPermiso and
''' ComprobarPemiso combine with group grants.
''' </summary>
Public Class Usuarios_Permisos
	Inherits TablaBD_SQL

	Public Sub New()
		MyBase.New("Usuarios_Permisos", FuncionesBD.ConexionSQL)
	End Sub

	Public Property CodUsuario() As String
		Get
			Return Convert.ToString(Campo("CodUsuario"))
		End Get
		Set(ByVal Valor As String)
			Campo("CodUsuario") = Valor
		End Set
	End Property

	Public Property CodPermiso() As Integer
		Get
			Return Convert.ToInt32(Campo("CodPermiso"))
		End Get
		Set(ByVal Valor As Integer)
			Campo("CodPermiso") = Valor
		End Set
	End Property

	Public Property Conceder() As Boolean
		Get
			Return Convert.ToBoolean(Campo("Conceder"))
		End Get
		Set(ByVal Valor As Boolean)
			Campo("Conceder") = Valor
		End Set
	End Property

	Public Shared Function SQL_Listado() As String
		Dim Cadena As String

		Cadena = "Select "
		Cadena &= "Usuarios_Permisos.CodUsuario,"
		Cadena &= "Usuarios_Permisos.CodPermiso,"
		Cadena &= "Usuarios_Permisos.Conceder,"
		Cadena &= "Usuarios_Permisos.Anyadir,"
		Cadena &= "Usuarios_Permisos.Modificar,"
		Cadena &= "Usuarios_Permisos.Eliminar,"
		Cadena &= "Usuarios_Permisos.Ver "
		Cadena &= "From Usuarios_Permisos"

		Return Cadena
	End Function

	Public Function ObtenerRegistro() As Registros.Usuarios_Permiso
		Dim Usu As Registros.Usuarios_Permiso

		Usu.CodUsuario = CodUsuario
		Usu.CodPermiso = CodPermiso
		Usu.Conceder = Conceder

		Return Usu
	End Function

	''' <summary>
	''' For each loaded row, looks up the same permission for the group of the user on the current
	''' row at call time, and sets Conceder to the Or of both flags. For example, user False and
	''' group True becomes True, while user True stays True. The account and group are fetched once,
	''' so every loaded row is assumed to belong to that user.
	''' </summary>
	Public Sub CombinarPermisos()
		Dim NoUsuarios As New Usuarios_Grupos_Permisos
		Dim GrUsuarios As New Usuarios_Grupos

		Dim Cuenta As New Usuarios_Cuentas
		Cuenta.BuscarPorCP(Me.CodUsuario)
		GrUsuarios.BuscarPorCP(Cuenta.GrupoUsuarios)
		MoverPrimero()
		Do While Not(EOF)
			If NoUsuarios.BuscarPar(GrUsuarios.CodGrupoUsuarios, Me.CodPermiso) Then
				' ModificarRegistro is called before Conceder is assigned. Rows without a matching
				' group entry are left as they are.
				ModificarRegistro()
				Conceder = Conceder Or NoUsuarios.Conceder
			End If
			MoverSiguiente()
		Loop
	End Sub

	''' <summary>
	''' Filters the rows already loaded rather than querying. The result is True only when CreaVista
	''' returns True and that row's Conceder is True.
	''' </summary>
	Public Function ObtenerPermiso(ByVal CodPermiso As Integer) As Boolean
		If CreaVista("CodPermiso=" & CodPermiso.ToString, "") Then
			If Conceder Then Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Queries the database and replaces the loaded rows. A missing row and a row with Conceder
	''' False both give False.
	''' </summary>
	Public Function ObtenerPermiso(ByVal CodUsuario As String, ByVal CodPermiso As Integer) As Boolean
		If BuscarPar(CodUsuario, CodPermiso) Then
			If Conceder Then Return True
		End If
		Return False
	End Function

	Public Function BuscarPar(ByVal CodigoUsuario As String, ByVal CodigoPermiso As Integer) As Boolean
		Dim Cadena As New StringBuilder

		Cadena.Append("Select * from ")
		Cadena.Append(Me.ObtenerNombreTabla)
		Cadena.Append(" Where CodUsuario='")
		' Nothing becomes "", and quotes in the user code are doubled so they stay inside the
		' literal.
		Cadena.Append(If(CodigoUsuario, "").Replace("'", "''"))
		Cadena.Append("' And CodPermiso=")
		Cadena.Append(CodigoPermiso.ToString)

		Return ConsultaSQL(Cadena.ToString)
	End Function

End Class

End Namespace
