' Holds one visit type, and ToString returns DescripcionTipo.
Namespace Registros
Public Structure Visitas_Tipo
	Public CodTipo As Integer
	Public DescripcionTipo As String
	Public Overrides Function ToString() As String
		Return Me.DescripcionTipo
	End Function
End Structure
End Namespace
