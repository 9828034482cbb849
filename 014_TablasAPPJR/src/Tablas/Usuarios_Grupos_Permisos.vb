Imports System.Text

Imports ElreVo.BD

Namespace Tablas

''' <summary>
''' Row wrapper over Usuarios_Grupos_Permisos, one row per group and permission. Its Conceder flag
''' is combined with the user-level flag in Usuarios_Cuentas and Usuarios_Permisos.
''' </summary>
Public Class Usuarios_Grupos_Permisos
	Inherits TablaBD_SQL

	Public Sub New()
		MyBase.New("Usuarios_Grupos_Permisos",FuncionesBD.ConexionSQL)
	End Sub

	Public Property CodGrupoUsuarios() As Integer
		Get
			Return Convert.ToInt32(Campo("CodGrupoUsuarios"))
		End Get
		Set(ByVal Valor As Integer)
			Campo("CodGrupoUsuarios") = Valor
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

	''' <summary>
	''' Also lists Anyadir, Modificar, Eliminar and Ver, which have no properties here and are not
	''' copied by ObtenerRegistro.
	''' </summary>
	Public Shared Function SQL_Listado() As String
		Dim Cadena As String

		Cadena = "Select "
		Cadena &= "Usuarios_Grupos_Permisos.CodGrupoUsuarios,"
		Cadena &= "Usuarios_Grupos_Permisos.CodPermiso,"
		Cadena &= "Usuarios_Grupos_Permisos.Conceder,"
		Cadena &= "Usuarios_Grupos_Permisos.Anyadir,"
		Cadena &= "Usuarios_Grupos_Permisos.Modificar,"
		Cadena &= "Usuarios_Grupos_Permisos.Eliminar,"
		Cadena &= "Usuarios_Grupos_Permisos.Ver "
		Cadena &= "From Usuarios_Grupos_Permisos"

		Return Cadena
	End Function

	Public Function ObtenerRegistro() As Registros.Usuarios_Grupos_Permiso
		Dim Usu As Registros.Usuarios_Grupos_Permiso

		Usu.CodGrupoUsuarios = CodGrupoUsuarios
		Usu.CodPermiso = CodPermiso
		Usu.Conceder = Conceder

		Return Usu
	End Function


	''' <summary>
	''' Loads the single group-permission pair. Both keys are integers, so they are appended without
	''' quotes. ComprobarPermiso and CombinarPermisos read Conceder only when this returns True.
	''' </summary>
	Public Function BuscarPar(ByVal CodigoGrupo As Integer,ByVal CodigoPermiso As Integer) As Boolean
		Dim Cadena As New StringBuilder

		Cadena.Append("Select * from ")
		Cadena.Append(Me.ObtenerNombreTabla)
		Cadena.Append(" Where CodGrupoUsuarios=")
		Cadena.Append(CodigoGrupo.ToString)
		Cadena.Append(" And CodPermiso=")
		Cadena.Append(CodigoPermiso.ToString)

		Return ConsultaSQL(Cadena.ToString)
	End Function

End Class

End Namespace
