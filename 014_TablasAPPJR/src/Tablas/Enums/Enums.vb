' Enumerations for panel display, scanner interface, report output type and activation result;
' only TipoInforme sets explicit values.
Namespace Tablas.Enums

	Public Enum MostrarPanelSup
		Nunca
		Siempre
		CuandoLaterarColapsado
	End Enum

	Public Enum Scanner_Tipo
		WIA
		TWAIN
	End Enum
	Public Enum TipoInforme
		NoDefinido = 0
		WORD = 1
		Excel = 2
		PDF = 3
		Imagen = 4
	End Enum
	Public Enum RespuestaActivacion
		NO_ACTIVADO
		CLAVE_INCORRECTA
		ACTIVACION_OK
	End Enum
End Namespace
