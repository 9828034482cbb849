' Holds one user account: establishment, group number, login name and key, linked employee,
' fingerprint pattern, and a disabled flag with its date and reason. ToString returns
' NombreUsuario.
Namespace Registros


Public Structure Usuarios_Cuenta

	Public CodUsuario As String
	Public CodEstablecimiento As String
	Public GrupoUsuarios As Integer
	Public NombreUsuario As String
	Public ClaveUsuario As String
	Public CodEmpleado As String
	Public Deshabilitado As Boolean
	Public Deshabilitado_Fecha As Date
	Public Deshabilitado_Motivo As String

	Public PatronHuellaDigital As String

	Public Overrides Function ToString() As String
		Return Me.NombreUsuario
	End Function

End Structure
End Namespace
