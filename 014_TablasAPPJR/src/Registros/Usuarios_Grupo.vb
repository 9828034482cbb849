' Holds one user group, and ToString returns NombreGrupo.
Namespace Registros
Public Structure Usuarios_Grupo
	Public CodGrupoUsuarios As Integer
	Public NombreGrupo As String
	Public DescripcionGrupo As String


	Public Overrides Function ToString() As String
		Return Me.NombreGrupo
	End Function
End Structure
End Namespace
