' Maps rows of EjerciciosRehab_Tablas, keyed by the integer CodTabla, with text accessors that
' read DBNull as an empty string.
Imports ElreVo.BD


Namespace Tablas
''' <summary>Representa la tabla EjerciciosRehab_Tablas en la Base de Datos.</summary>
Public Class EjerciciosRehab_Tablas
	Inherits TablaBD_SQL

	Public Sub New()
		Mybase.New("EjerciciosRehab_Tablas", ConexionSQL)
	End Sub

#Region "Campos"
	''' <summary>
	''' Unlike the text fields, a DBNull CodTabla is not defaulted: Convert.ToInt32 throws
	''' InvalidCastException.
	''' </summary>
	Public Property CodTabla() As Int32
		Get
			Return Convert.ToInt32(Campo("CodTabla"))
		End Get
		Set(ByVal Valor As Int32)
			Campo("CodTabla") = Valor
		End Set
	End Property
	Public Property Descripcion() As String
		Get
            If Convert.IsDBNull(Campo("Descripcion")) = False Then
                Return Convert.ToString(Campo("Descripcion"))
            Else
                Return ""
            End If
		End Get
		Set(ByVal Valor As String)
			Campo("Descripcion") = Valor
		End Set
	End Property
	Public Property Observaciones() As String
		Get
            If Convert.IsDBNull(Campo("Observaciones")) = False Then
                Return Convert.ToString(Campo("Observaciones"))
            Else
                Return ""
            End If
        End Get
		Set(ByVal Valor As String)
			Campo("Observaciones") = Valor
		End Set
	End Property
#End Region

	''' <summary>
	''' Has no WHERE clause, so it returns all three columns of every row.
	''' </summary>
	Public Shared Function SQL_Listado() As String
        Dim SQL As String = "Select EjerciciosRehab_Tablas.CodTabla,EjerciciosRehab_Tablas.Descripcion,EjerciciosRehab_Tablas.Observaciones From EjerciciosRehab_Tablas"
        Return SQL
    End Function

    ''' <summary>
    ''' Fills a Registros.EjerciciosRehab_Tabla from the current row; null text columns arrive as
    ''' empty strings through the getters.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.EjerciciosRehab_Tabla
        ObtenerRegistro.CodTabla = Me.CodTabla
        ObtenerRegistro.Descripcion = Me.Descripcion
        ObtenerRegistro.Observaciones = Me.Observaciones
    End Function

End Class
End Namespace
