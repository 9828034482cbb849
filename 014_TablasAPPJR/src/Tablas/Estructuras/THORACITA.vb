Namespace Tablas.Estructuras
	''' <summary>
	''' One appointment slot: start, end, length in minutes and the professional.
	''' </summary>
	Public Structure THORACITA
		Public Inicio As Date
		Public Fin As Date
		Public Duracion As Integer
		Public Profesional As String
	End Structure
End Namespace
