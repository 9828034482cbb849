' Maps Ejercicios_Rehab rows and builds SQL that lists them with their Familias description. The
' parameterless SQL_Listado is the base query. Both filtered overloads append conditions to it
' with And, which works because the base already ends in a WHERE join condition. Text values are
' embedded with single quotes doubled. A caller-supplied field name is accepted only after
' EsNombreCampo checks its characters.
Imports ElreVo.BD


Namespace Tablas
''' <summary>Representa la tabla Ejercicios_Rehab en la Base de Datos.</summary>
Public Class Ejercicios_Rehab
	Inherits TablaBD_SQL

	Public Sub New()
		Mybase.New("Ejercicios_Rehab", ConexionSQL)
	End Sub

#Region "Campos"
	''' <summary>
	''' CodEjercicio throws on DBNull through Convert.ToInt32, while the text getters read DBNull as
	''' an empty string.
	''' </summary>
	Public Property CodEjercicio() As Int32
		Get
			Return Convert.ToInt32(Campo("CodEjercicio"))
		End Get
		Set(ByVal Valor As Int32)
			Campo("CodEjercicio") = Valor
		End Set
	End Property
	Public Property Familia() As String
		Get
			Return Convert.ToString(Campo("Familia"))
		End Get
		Set(ByVal Valor As String)
			Campo("Familia") = Valor
		End Set
	End Property
	Public Property Descripcion() As String
		Get
			Return Convert.ToString(Campo("Descripcion"))
		End Get
		Set(ByVal Valor As String)
			Campo("Descripcion") = Valor
		End Set
	End Property
	Public Property Explicacion() As String
		Get
			Return Convert.ToString(Campo("Explicacion"))
		End Get
		Set(ByVal Valor As String)
			Campo("Explicacion") = Valor
		End Set
	End Property
#End Region

#Region "Funciones Estaticas"
	Public Shared Function SQL_Listado() As String
        ' Joins the two tables in the WHERE clause and gives the two Descripcion columns different
        ' names. The trailing space lets callers append And conditions directly.
        Dim SQL As String = "Select Ejercicios_Rehab.CodEjercicio as Codigo,Ejercicios_Rehab.Descripcion,Familias.CodFamilia,Familias.Descripcion as DescripcionFamilia From Ejercicios_Rehab,Familias Where Ejercicios_Rehab.Familia=Familias.CodFamilia "
        Return SQL
    End Function

    ''' <summary>
    ''' An empty Familia or Campo skips that filter. For CodEjercicio the text is always compared
    ''' exactly, and an empty Texto adds no filter. For any other field, BuscarLike with "hombro"
    ''' gives " AND Ejercicios_Rehab.Descripcion Like '%hombro%' " when Campo is Descripcion.
    ''' </summary>
    Public Shared Function SQL_Listado(ByVal Familia As String, ByVal Campo As String, ByVal Texto As String, ByVal BuscarLike As Boolean) As String
        ' Familia and Campo are read through Length, so Nothing for either throws a
        ' NullReferenceException; pass empty strings to skip a filter.
        Dim SQL As New System.Text.StringBuilder
        SQL.Append(SQL_Listado())

        If Familia.Length > 0 Then
            SQL.Append(" And Ejercicios_Rehab.Familia='")
            SQL.Append(Replace(Familia, "'", "''"))
            SQL.Append("' ")
        End If

        If Campo.Length > 0 Then
            Select Case Campo
                Case "CodEjercicio"
                    If Texto.Length > 0 Then
                        SQL.Append(" AND ")
                        SQL.Append(Campo)
                        SQL.Append("='")
                        SQL.Append(Replace(Texto, "'", "''"))
                        SQL.Append("'")
                    End If
                Case Else
                    ' Campo is appended as raw SQL, so it is rejected unless every character is a
                    ' letter, digit, underscore or dot. Descripcion passes, while Descripcion;x
                    ' raises ArgumentException.
                    If Not EsNombreCampo(Campo) Then
                        Throw New ArgumentException("Nombre de campo no válido.", "Campo")
                    End If
                    SQL.Append(" AND ")
                    ' Both joined tables have a Descripcion column, so a bare name would be
                    ' ambiguous. Only this name, matched without regard to case, gets the
                    ' Ejercicios_Rehab prefix; any other name is used as given.
                    If String.Equals(Campo, "Descripcion", StringComparison.OrdinalIgnoreCase) Then
                        SQL.Append("Ejercicios_Rehab.")
                    End If
                    SQL.Append(Campo)
                    If BuscarLike Then
                        SQL.Append(" Like '%")
                        SQL.Append(Replace(Texto, "'", "''"))
                        SQL.Append("%' ")
                    Else
                        SQL.Append("='")
                        SQL.Append(Replace(Texto, "'", "''"))
                        SQL.Append("' ")
                    End If
            End Select
        End If

        Return SQL.ToString
    End Function

    ''' <summary>
    ''' Checks only the characters, not that the column exists; an empty string passes because the
    ''' loop never runs.
    ''' </summary>
    Private Shared Function EsNombreCampo(ByVal Nombre As String) As Boolean
        For Each c As Char In Nombre
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "."c) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Applies the same Familia filter as the four-argument overload, without the field search.
    ''' </summary>
    Public Shared Function SQL_Listado(ByVal Familia As String) As String
        Dim SQL As New System.Text.StringBuilder
        SQL.Append(SQL_Listado())

        If Familia.Length > 0 Then
            SQL.Append(" And Ejercicios_Rehab.Familia='")
            SQL.Append(Replace(Familia, "'", "''"))
            SQL.Append("' ")
        End If

        Return SQL.ToString
    End Function

#End Region

#Region "Registro"
	Public Function ObtenerRegistro() As Registros.Ejercicio_Rehab
		ObtenerRegistro.CodEjercicio = Me.CodEjercicio
        ObtenerRegistro.Familia = Me.Familia
        ObtenerRegistro.Descripcion = Me.Descripcion
        ObtenerRegistro.Explicacion = Me.Explicacion
    End Function
#End Region

#Region "Funciones SQL"
    ''' <summary>
    ''' Here an empty Familia means no WHERE clause, so all exercises are returned, sorted by
    ''' Descripcion.
    ''' </summary>
    Public Function SeleccionarEjercicios(ByVal Familia As String) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        If Familia.Length > 0 Then
            SQL.Append(" Where Familia='")
            SQL.Append(Replace(Familia, "'", "''"))
            SQL.Append("' ")
        End If
        SQL.Append(" Order by Descripcion ")
        Return ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Unlike SeleccionarEjercicios, an empty Familia is not skipped: the WHERE clause on Familia
    ''' is always added.
    ''' </summary>
    Public Function EliminarEjercicios(ByVal Familia As String) As Int32
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Delete  from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where Familia='")
        SQL.Append(Replace(Familia, "'", "''"))
        SQL.Append("' ")
        Return EjecutarSQL(SQL.ToString)
    End Function

#End Region

End Class
End Namespace
