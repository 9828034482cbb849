' Holds one professional's personal, contact and bank data as public fields, and ToString joins
' Nombre and Apellidos with a single space.
Namespace Registros
Public Structure Profesional
	Public CodProfesional As String
	Public Nombre As String
	Public Apellidos As String
	Public DNI As String
	Public SEXO As String
	Public FechaNacimiento As Date
	Public Direccion As String
	Public Poblacion As String
	Public Provincia As String
	Public Pais As String
	Public CodigoPostal As String
	Public TelefonoFijo As String
	Public TelefonoMovil As String
	Public NumeroColegiado As String
	Public EMail As String
	Public Observaciones As String


	''' <summary>
	''' Bank data: the entity's name and address, then the account number split into NumEntidad,
	''' NumOficina, NumDC and NumCuenta.
	''' </summary>
	Public EntidadNombre As String
	Public EntidadDireccion As String
	Public NumEntidad As String
	Public NumOficina As String
	Public NumDC As String
	Public NumCuenta As String

	Public Overrides Function ToString() As String
		Return Me.Nombre & " " & Me.Apellidos
	End Function
End Structure
End Namespace
