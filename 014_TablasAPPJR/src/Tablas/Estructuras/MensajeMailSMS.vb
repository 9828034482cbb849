' Carries a message's subject, body and patient text as three plain strings.
Namespace Tablas.Estructuras
	Public Structure MensajeMailSMS
		Public Asunto As String
		Public Mensaje As String
		Public Paciente As String
	End Structure
End Namespace
