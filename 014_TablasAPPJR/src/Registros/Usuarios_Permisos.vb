' Two link records tie a permission code to a user or to a user group, each with a Conceder flag.
' Both ToString overrides return an empty string.
Namespace Registros
Public Structure Usuarios_Permiso
	Public CodUsuario As String
	Public CodPermiso As Integer
	Public Conceder As Boolean
	Public Overrides Function ToString() As String
		Return ""
	End Function
End Structure
Public Structure Usuarios_Grupos_Permiso
	Public CodGrupoUsuarios As Integer
	Public CodPermiso As Integer
	Public Conceder As Boolean
	Public Overrides Function ToString() As String
		Return ""
	End Function
End Structure
End Namespace
