Namespace Tablas.Estructuras
	''' <summary>
	''' The gateway's answer to a send: the first whole number in the text is Resultado (greater
	''' than 0 on success) and the next one the message identifier. Text without numbers gives 0.
	''' </summary>
	Public Structure TResultadoEnvio
		Public Resultado As Integer
		Public IdentificadorMensaje As Integer

		Public Sub New(ByVal Respuesta As String)
			Dim Numeros = System.Text.RegularExpressions.Regex.Matches(If(Respuesta, ""), "-?\d+")
			If Numeros.Count > 0 Then Integer.TryParse(Numeros(0).Value, Resultado)
			If Numeros.Count > 1 Then Integer.TryParse(Numeros(1).Value, IdentificadorMensaje)
		End Sub
	End Structure
End Namespace
