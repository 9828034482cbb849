Imports System.Text

Namespace Tablas


''' -----------------------------------------------------------------------------
''' <summary>
''' Clase que mapea la tabla [Visitas_Rec] 
''' </summary>
''' -----------------------------------------------------------------------------
Public Class Visitas_Rec
    Inherits ElreVo.BD.TablaBD_SQL

#Region "Miembros"


    ''' <summary>
    ''' Binds this mapper to the Visitas_Rec table on the ConexionSQL connection.
    ''' </summary>
    Public Sub New()
        MyBase.New(NombreTablaBD, ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodVisita() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("CodVisita"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("CodVisita") = Value
        End Set
    End Property

    Public Property Linea() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("Linea"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("Linea") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return System.Convert.ToString(Me.Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("Descripcion") = Value
        End Set
    End Property


    Public Property Ejercicio() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("Ejercicio"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("Ejercicio") = Value
        End Set
    End Property

    ''' <summary>
    ''' Orden is the only column in this class whose NULL is handled. A NULL reads as 0, so an
    ''' unordered row looks the same as one stored with 0.
    ''' </summary>
    Public Property Orden() As Int32
        Get
            'Gestinamos el Valor Nulo
            If Not System.Convert.IsDBNull(Me.Campo("Orden")) Then
                Return System.Convert.ToInt32(Me.Campo("Orden"))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("Orden") = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Orden is not in this listing, so a listing built on it cannot be sorted by that column.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim strSQL As String = ""

        strSQL = strSQL & "Select " & NombreTablaBD
        strSQL = strSQL & ".CodVisita"
        strSQL = strSQL & "," & NombreTablaBD & ".Linea"
        strSQL = strSQL & "," & NombreTablaBD & ".Descripcion"
        strSQL = strSQL & "," & NombreTablaBD & ".Ejercicio"

        strSQL = strSQL & " From " & NombreTablaBD

        Return strSQL
    End Function

#Region "Funciones y sub Privadas"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Funcion encargada de Leer los Ejercicios mapeados en la tabla [Visitas_Rec]
    ''' </summary>
    ''' <param name="CodVis">Número de Visita</param>
    ''' <param name="Linea">Línea</param>
    ''' <returns>Verdadero o falso, segun D.B la composion de registros</returns>
    ''' -----------------------------------------------------------------------------
    Public Function ObtenerEjercicio(ByVal CodVis As Integer, ByVal Linea As Integer) As Boolean
        ' CodVisita and Linea together pick one exercise line. Both are integers, so they are
        ' appended without quotes.
        Dim sql As New StringBuilder
        sql.Append("Select * from ")
        sql.Append(ObtenerNombreTabla)
        sql.Append(" Where CodVisita=")
        sql.Append(CodVis.ToString)
        sql.Append(" and Linea=")
        sql.Append(Linea.ToString)

        Return ConsultaSQL(sql.ToString)
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Funcion Encargada de Eliminar un Ejercicio Mapeado en la Tabla [Visitas_Rec] 
    ''' </summary>
    ''' <param name="CodVis">Numero de Visita</param>
    ''' <param name="Linea">Línea</param>
    ''' <returns>Numero de Registros Afectados</returns>
    ''' -----------------------------------------------------------------------------
    Public Function EliminarEjercicio(ByVal CodVis As Integer, ByVal Linea As Integer) As Integer
        ' Removes only the line that matches both keys. The result is the affected row count, 0
        ' when nothing matched.
        Dim sql As New StringBuilder
        sql.Append("Delete  from ")
        sql.Append(ObtenerNombreTabla)
        sql.Append(" Where CodVisita=")
        sql.Append(CodVis.ToString)
        sql.Append(" and Linea=")
        sql.Append(Linea.ToString)

        Return EjecutarSQL(sql.ToString)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Funcion Encargada de contar los Ejercicios de una Visita
    ''' </summary>
    ''' <param name="CodigoVisita">Numero de Visita</param>
    ''' <returns>Numero de Ejercicios de la Visita</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function TotalEjercicios(ByVal CodigoVisita As Integer) As Integer
        ' Shared helper that builds its own Visitas_Rec to run the query, so no instance held by
        ' the caller is used.
        Dim Visita As Visitas_Rec
        Dim sql As New StringBuilder
        ' Count(*) gives 0 for a visit with no lines, so the first field always holds a number.
        ' The table name here is a literal, not NombreTablaBD.
        sql.Append("Select IsNull(Count(*),0) from ")
        sql.Append(" Visitas_Rec ")
        sql.Append(" Where CodVisita=")
        sql.Append(CodigoVisita.ToString)
        sql.Append(" ")

        Visita = New Visitas_Rec
        Visita.ConsultaSQL(sql.ToString)

        ' Reads the first column of the single result row.
        Return System.Convert.ToInt32(Visita.Campo(0))
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Funcion Encargada de Leer los Ejercicios Mapeados en la Tabla [Visitas_Rec] 
    ''' de un determinado numero de ejercicio
    ''' </summary>
    ''' <param name="Codigo">Identificador del Ejercicio</param>
    ''' <returns>verdadero falso segun el DB, si existe el ejercicio</returns>
    ''' -----------------------------------------------------------------------------
    Public Function SeleccionarEjercicios(ByVal Codigo As Integer) As Boolean
        ' Only CodVisita and Linea are loaded, so after this call only those two properties have
        ' columns to read.
        Dim sql As New StringBuilder
        sql.Append("Select CodVisita,Linea from ")
        sql.Append(ObtenerNombreTabla)
        sql.Append(" Where Ejercicio=")
        sql.Append(Codigo.ToString)
        sql.Append(" ")

        Return ConsultaSQL(sql.ToString)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Funcion Encargada de Leer los Ejercicios Mapeados en la Tabla [Visitas_Rec] 
    ''' Ordenados por el Orden
    ''' </summary>
    ''' <param name="Codigo">Identificador de la Visita</param>
    ''' <returns>verdadero falso segun el DB</returns>
    ''' -----------------------------------------------------------------------------
    Public Function SeleccionarEjerciciosOrden(ByVal Codigo As Integer) As Boolean
        ' In SQL Server, ascending order puts NULL Orden values before every stored number, while
        ' the Orden property reports them as 0.
        Dim sql As New StringBuilder
        sql.Append("Select * from ")
        sql.Append(ObtenerNombreTabla)
        sql.Append(" Where CodVisita=")
        sql.Append(Codigo.ToString)
        sql.Append(" Order by Orden")

        Return ConsultaSQL(sql.ToString)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Funcion Encargada de Eliminar los Ejercicios Mapeados en la Tabla [Visitas_Rec]
    ''' </summary>
    ''' <param name="Codigo">Identificador del Ejercicio</param>
    ''' <returns>Numero de registros Afectados</returns>
    ''' -----------------------------------------------------------------------------
    Public Function EliminarEjercicios(ByVal Codigo As Integer) As Integer
        ' Filters on Ejercicio, not on a visit, so this deletes that exercise from every visit
        ' that contains it.
        Dim sql As New StringBuilder
        sql.Append("Delete  from ")
        sql.Append(ObtenerNombreTabla)
        sql.Append(" Where Ejercicio=")
        sql.Append(Codigo.ToString)
        sql.Append("  ")

        Return EjecutarSQL(sql.ToString)
    End Function
#End Region

#Region " Nombre Tabla "

    Private Const NombreTablaBD As String = "Visitas_Rec"

#End Region
End Class
End Namespace
