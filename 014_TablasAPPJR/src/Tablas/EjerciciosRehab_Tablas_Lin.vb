' Maps rows of EjerciciosRehab_Tablas_Lin, each identified by CodTabla plus Linea, pointing to an
' exercise through Ejercicio and placed by Orden. Its queries address one line by that pair, all
' lines of one CodTabla, or all lines using a given Ejercicio. Keys are Int32 values appended with
' ToString, so the SQL needs no quoting.
Imports ElreVo.BD


Namespace Tablas
''' <summary>Representa la tabla EjerciciosRehab_Tablas_Lin en la Base de Datos.</summary>
Public Class EjerciciosRehab_Tablas_Lin
	Inherits TablaBD_SQL

	Public Sub New()
		Mybase.New("EjerciciosRehab_Tablas_Lin", ConexionSQL)
	End Sub

#Region "Campos"
	''' <summary>
	''' CodTabla and Linea have no DBNull check, so a null in either throws InvalidCastException;
	''' Ejercicio and Orden instead read null as 0.
	''' </summary>
	Public Property CodTabla() As Int32
		Get
			Return Convert.ToInt32(Campo("CodTabla"))
		End Get
		Set(ByVal Valor As Int32)
			Campo("CodTabla") = Valor
		End Set
	End Property
	Public Property Linea() As Int32
		Get
			Return Convert.ToInt32(Campo("Linea"))
		End Get
		Set(ByVal Valor As Int32)
			Campo("Linea") = Valor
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
	Public Property Ejercicio() As Int32
		Get
            If Convert.IsDBNull(Campo("Ejercicio")) = False Then
                Return Convert.ToInt32(Campo("Ejercicio"))
            Else
                Return 0
            End If
		End Get
		Set(ByVal Valor As Int32)
			Campo("Ejercicio") = Valor
		End Set
	End Property
    Public Property Orden() As Int32
        Get
            If Convert.IsDBNull(Campo("Orden")) = False Then
                Return Convert.ToInt32(Campo("Orden"))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Valor As Int32)
            Campo("Orden") = Valor
        End Set
    End Property

#End Region

#Region "Listado"
	Public Shared Function SQL_Listado() As String
        Dim SQL As String = "Select EjerciciosRehab_Tablas_Lin.CodTabla,EjerciciosRehab_Tablas_Lin.Linea,EjerciciosRehab_Tablas_Lin.Descripcion,EjerciciosRehab_Tablas_Lin.Ejercicio,EjerciciosRehab_Tablas_Lin.Orden From EjerciciosRehab_Tablas_Lin"
        Return SQL
    End Function
#End Region

#Region "Funciones SQL"
    ''' <summary>
    ''' Removes a single line by its CodTabla and Linea pair; the remaining lines are not renumbered
    ''' and keep their Orden values.
    ''' </summary>
    Public Function EliminarEjercicio(ByVal CodTabla As Int32, ByVal Linea As Int32) As Int32
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Delete  from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodTabla=")
        SQL.Append(CodTabla.ToString)
        SQL.Append(" and " & _
            "Linea=")
        SQL.Append(Linea.ToString)
        Return EjecutarSQL(SQL.ToString)
    End Function

    Public Function ObtenerEjercicio(ByVal CodTabla As Int32, ByVal Linea As Int32) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodTabla=")
        SQL.Append(CodTabla.ToString)
        SQL.Append(" and " & _
            "Linea=")
        SQL.Append(Linea.ToString)
        Return ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Filters on Ejercicio rather than CodTabla and returns only the key columns. For example,
    ''' Codigo 7 yields each CodTabla and Linea pair whose Ejercicio is 7, which shows every table
    ''' that uses that exercise.
    ''' </summary>
    Public Function SeleccionarEjercicios(ByVal Codigo As Int32) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select CodTabla,Linea from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where Ejercicio=")
        SQL.Append(Codigo.ToString)
        SQL.Append(" ")
        Return ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Loads every column of one table's lines, sorted by Orden rather than by Linea.
    ''' </summary>
    Public Function SeleccionarEjerciciosOrden(ByVal Codigo As Int32) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodTabla=")
        SQL.Append(Codigo.ToString)
        SQL.Append(" Order by Orden")
        Return ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Deletes all lines of the given CodTabla in one statement and returns EjecutarSQL's result.
    ''' </summary>
    Public Function EliminarEjercicios(ByVal Codigo As Int32) As Int32
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Delete  from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodTabla=")
        SQL.Append(Codigo.ToString)
        SQL.Append("  ")
        Return EjecutarSQL(SQL.ToString)
    End Function


#End Region

End Class
End Namespace
