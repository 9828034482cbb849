Imports System.Text

Imports ElreVo.BD

Namespace Tablas

''' <summary>
''' Row wrapper over the Permisos table. Each property reads or writes the named column of the
''' current row through Campo.
''' </summary>
Public Class Permisos
	Inherits TablaBD_SQL

	Public Sub New()
		MyBase.New("Permisos", ElreVo.BD.FuncionesBD.ConexionSQL)
	End Sub

	Public Property CodPermiso() As Integer
		Get
			Return Convert.ToInt32(Campo("CodPermiso"))
		End Get
		Set(ByVal Valor As Integer)
			Campo("CodPermiso") = Valor
		End Set
	End Property

	Public Property RutaPermiso() As String
		Get
			Return Convert.ToString(Campo("RutaPermiso"))
		End Get
		Set(ByVal Valor As String)
			Campo("RutaPermiso") = Valor
		End Set
	End Property

	Public Property Edicion() As Integer
		Get
			' A null Edicion reads as 0. The Edicion<= filter in SeleccionarPermisos still drops
			' such rows, because a NULL comparison in SQL is not true.
			If Not(Convert.IsDBNull(Campo("Edicion"))) Then _
				Return Convert.ToInt32(Campo("Edicion"))
			Return 0
		End Get
		Set(ByVal Valor As Integer)
			Campo("Edicion") = Valor
		End Set
	End Property

	Public Property OrdenGlobal() As Integer
		Get
			If Not(Convert.IsDBNull(Campo("OrdenGlobal"))) Then _
				Return Convert.ToInt32(Campo("OrdenGlobal"))
			Return 0
		End Get
		Set(ByVal Valor As Integer)
			Campo("OrdenGlobal") = Valor
		End Set
	End Property

	Public Property Orden() As Integer
		Get
			If Not(Convert.IsDBNull(Campo("Orden"))) Then _
				Return Convert.ToInt32(Campo("Orden"))
			Return 0
		End Get
		Set(ByVal Valor As Integer)
			Campo("Orden") = Valor
		End Set
	End Property

	''' <summary>
	''' Lists SubPermisos, which has no matching property here. ObtenerRegistro copies only the code
	''' and the path.
	''' </summary>
	Public Shared Function SQL_Listado() As String
		Dim Cadena As String

		Cadena = "Select "
		Cadena &= "Permisos.CodPermiso,"
		Cadena &= "Permisos.RutaPermiso,"
		Cadena &= "Permisos.SubPermisos "
		Cadena &= "From Permisos"

		Return Cadena
	End Function

	Public Function ObtenerRegistro() As Registros.Permiso
		Dim Permiso As Registros.Permiso

		Permiso.CodPermiso = CodPermiso
		Permiso.RutaPermiso = RutaPermiso

		Return Permiso
	End Function

	Public Function SeleccionarPermisos(ByVal RutaInicial As String) As Boolean
		Dim Cadena As New StringBuilder

		' Prefix match: "A" selects both "A" and "AB", and Nothing or "" selects every row.
		' Doubling quotes keeps a quote in the path from ending the literal, but % and _ in
		' RutaInicial still act as wildcards.
		Cadena.Append("Select * from Permisos Where RutaPermiso Like '")
		Cadena.Append(If(RutaInicial, "").Replace("'", "''"))
		Cadena.Append("%' order by OrdenGlobal,Orden ")

		Return ConsultaSQL(Cadena.ToString)
	End Function

	Public Function SeleccionarPermisos(ByVal Edicion As Enums.EdicionPrograma) As Boolean
		Dim Cadena As New StringBuilder

		Cadena.Append("Select * from ")
		Cadena.Append(Me.ObtenerNombreTabla)
		' Keeps permissions whose edition is at or below the given one, ordered by OrdenGlobal and
		' then Orden. An enum value of 2 keeps rows with 0, 1 or 2.
		Cadena.Append(" Where Edicion<=")
		Cadena.Append(CType(Edicion,Integer).ToString)
		Cadena.Append(" Order by OrdenGlobal,Orden ")

		Return ConsultaSQL(Cadena.ToString)
	End Function

End Class

End Namespace
