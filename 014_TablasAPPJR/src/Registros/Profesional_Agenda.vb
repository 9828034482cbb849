' Holds how one professional appears in one agenda: background and text colours, label text, sort
' position and visibility. ToString returns the label.
Namespace Registros
Public Structure Profesional_Agenda
	Public CodProfesional As String
	Public CodAgenda As Integer
	Public ColorDeFondo As System.Drawing.Color
	Public ColorDeTexto As System.Drawing.Color
	Public TextoAMostrar As String
	Public Orden As Integer
	Public Visible As Boolean

	Public Overrides Function ToString() As String
		Return Me.TextoAMostrar
	End Function
End Structure
End Namespace
