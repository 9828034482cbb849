' Maps rows of Terminales_FichasAbiertas, each tying a terminal to a client, a history record and
' a user, plus a window title and extra text. AñadirFicha looks up the client to build the title
' before inserting. EliminarFicha, both BuscarFicha overloads and SeleccionarFichas build SQL
' filtered by terminal and further keys, doubling single quotes in each value. ObtenerRegistro
' copies the current row into a Registros.Terminales_FichasAbierta.
Imports System.Text
Namespace Tablas
Public Class Terminales_FichasAbiertas
	Inherits ElreVo.BD.TablaBD_SQL


	''' <summary>
	''' Binds to the Terminales_FichasAbiertas table on the shared connection.
	''' </summary>
	Public Sub New()
		MyBase.New("Terminales_FichasAbiertas", ElreVo.BD.FuncionesBD.ConexionSQL)
	End Sub
	Public Property CodTerminal() As Integer
		Get
			Return Convert.ToInt32(Campo("CodTerminal"))
		End Get
		Set(ByVal Value As Integer)
			Campo("CodTerminal") = Value
		End Set
	End Property

	Public Property CodCliente() As String
		Get
			Return Convert.ToString(Campo("CodCliente"))
		End Get
		Set(ByVal Value As String)
			Campo("CodCliente") = Value
		End Set
	End Property

	Public Property CodHistorial() As String
		Get
			Return Convert.ToString(Campo("CodHistorial"))
		End Get
		Set(ByVal Value As String)
			Campo("CodHistorial") = Value
		End Set
	End Property

	Public Property CodUsuario() As String
		Get
			Return Convert.ToString(Campo("CodUsuario"))
		End Get
		Set(ByVal Value As String)
			Campo("CodUsuario") = Value
		End Set
	End Property

	Public Property TituloVentana() As String
		Get
			Return Convert.ToString(Campo("TituloVentana"))
		End Get
		Set(ByVal Value As String)
			Campo("TituloVentana") = Value
		End Set
	End Property

	Public Property TextoAdicional() As String
		Get
			Return Convert.ToString(Campo("TextoAdicional"))
		End Get
		Set(ByVal Value As String)
			Campo("TextoAdicional") = Value
		End Set
	End Property

	Public Shared Function SQL_Listado() As String
		Dim Sql As String
		Sql = "Select Terminales_FichasAbiertas.CodTerminal,Terminales_FichasAbiertas.CodCliente,Terminales_FichasAbiertas.CodHistorial,Terminales_FichasAbiertas.CodUsuario,Terminales_FichasAbiertas.TituloVentana,Terminales_FichasAbiertas.TextoAdicional From Terminales_FichasAbiertas"
		Return Sql
	End Function
	''' <summary>
	''' Fills the record from the current row; CodTerminal is turned into text with CStr because the
	''' record holds it as a string.
	''' </summary>
	Public Function ObtenerRegistro() As Registros.Terminales_FichasAbierta

		Dim reg As Registros.Terminales_FichasAbierta

		reg.CodTerminal = CStr(CodTerminal)
		reg.CodCliente = CodCliente
		reg.CodHistorial = CodHistorial
		reg.CodUsuario = CodUsuario

		reg.TituloVentana = TituloVentana

		reg.TextoAdicional = TextoAdicional

		Return reg

	End Function


	''' <summary>
	''' Loads the client with key Paciente only to build TituloVentana as Nombre, a space, then
	''' Apellidos, e.g. "Ana" and "Ruiz" give "Ana Ruiz".
	''' </summary>
	Public Sub AñadirFicha(ByVal Terminal As Integer, ByVal Paciente As String, ByVal Historial As String,
						   ByVal Usuario As String, Optional ByVal TextoAdicional As String = "")

		Dim pacObj As Clientes
		pacObj = New Clientes
		pacObj.BuscarPorCP(Paciente)
		NuevoRegistro()
		CodTerminal = Terminal
		CodCliente = Paciente
		CodHistorial = Historial
		CodUsuario = Usuario
		TituloVentana = pacObj.Nombre & " " & pacObj.Apellidos
		' Me. is required here: the TextoAdicional parameter shadows the property, and without it
		' the parameter would just be assigned to itself.
		Me.TextoAdicional = TextoAdicional
		AñadirRegistro()
		GuardarNuevos()

	End Sub

	''' <summary>
	''' Deletes only the rows that match terminal, client and history together; the terminal is
	''' compared as a quoted string although the property maps it as an integer.
	''' </summary>
	Public Sub EliminarFicha(ByVal Terminal As String, ByVal Paciente As String, ByVal Historial As String)
		Dim SqlDel As System.Text.StringBuilder
		SqlDel = New System.Text.StringBuilder
		SqlDel.Append("Delete from ")
		SqlDel.Append(ObtenerNombreTabla)
		SqlDel.Append(" Where CodTerminal='")
		SqlDel.Append(Replace(Terminal, "'", "''"))
		SqlDel.Append("' And CodCliente='")
		SqlDel.Append(Replace(Paciente, "'", "''"))
		SqlDel.Append("' And CodHistorial='")
		SqlDel.Append(Replace(Historial, "'", "''"))
		SqlDel.Append("' ")
		EjecutarSQL(SqlDel.ToString)

	End Sub
	Public Function BuscarFicha(ByVal Terminal As String, ByVal Paciente As String, ByVal Historial As String) As Boolean
		Dim SqlSel As System.Text.StringBuilder

		SqlSel = New System.Text.StringBuilder
		SqlSel.Append("Select * from ")
		SqlSel.Append(ObtenerNombreTabla)
		SqlSel.Append(" Where CodTerminal='")
		SqlSel.Append(Replace(Terminal, "'", "''"))
		SqlSel.Append("' And CodCliente='")
		SqlSel.Append(Replace(Paciente, "'", "''"))
		SqlSel.Append("' And CodHistorial='")
		SqlSel.Append(Replace(Historial, "'", "''"))
		SqlSel.Append("' ")
		Return ConsultaSQL(SqlSel.ToString)

	End Function
	''' <summary>
	''' Same as the overload above but without the history filter, so it matches any open record of
	''' that client on the terminal.
	''' </summary>
	Public Function BuscarFicha(ByVal Terminal As String, ByVal Paciente As String) As Boolean
		Dim SqlSel As System.Text.StringBuilder
		SqlSel = New StringBuilder
		SqlSel.Append("Select * from ")
		SqlSel.Append(ObtenerNombreTabla)


		SqlSel.Append(" Where CodTerminal='")
		SqlSel.Append(Replace(Terminal, "'", "''"))
		SqlSel.Append("' And CodCliente='")
		SqlSel.Append(Replace(Paciente, "'", "''"))

		SqlSel.Append("' ")
		Return ConsultaSQL(SqlSel.ToString)

	End Function
	Public Function SeleccionarFichas(ByVal Terminal As String, Optional ByVal Usuario As String = "") As Boolean
		Dim SqlSel As System.Text.StringBuilder
		SqlSel = New System.Text.StringBuilder
		SqlSel.Append("Select * from ")
		SqlSel.Append(ObtenerNombreTabla)
		SqlSel.Append(" Where CodTerminal='")
		SqlSel.Append(Replace(Terminal, "'", "''"))
		SqlSel.Append("' ")
		' An empty Usuario, the default, leaves out the user filter and selects all records of the
		' terminal.
		If Usuario.Length > 0 Then

			SqlSel.Append(" And CodUsuario='")
			SqlSel.Append(Replace(Usuario, "'", "''"))
			SqlSel.Append("' ")
		End If
		Return ConsultaSQL(SqlSel.ToString)

	End Function

End Class
End Namespace
