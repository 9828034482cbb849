' Maps one row of the Visitas_Trat table onto seven properties, each read and written through the
' inherited Campo accessor. It offers three queries that run through ConsultaSQL on this instance:
' all lines of a visit in line order, the distinct treatment names for one history, and one row by
' treatment ID, treatment line and visit. ObtenerRegistro copies the current property values into
' a Registros.Visita_Trat record. Integer getters have no DBNull check, while text getters rely on
' Convert.ToString, which maps DBNull to an empty string.
Imports System.Text

Namespace Tablas


''' -----------------------------------------------------------------------------
''' <summary>
''' Clase que mapea la tabla [Visitas_Trat] 
''' </summary>
''' -----------------------------------------------------------------------------
Public Class Visitas_Trat
    Inherits ElreVo.BD.TablaBD_SQL

#Region "Miembros"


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

    ''' <summary>
    ''' Id_Trat and Linea_Trat, together with CodVisita, form the filter used by Seleccionar.
    ''' </summary>
    Public Property Id_Trat() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("Id_Trat"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("Id_Trat") = Value
        End Set
    End Property

    Public Property Linea_Trat() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("Linea_Trat"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("Linea_Trat") = Value
        End Set
    End Property

    Public Property Tratamiento() As String
        Get
            Return System.Convert.ToString(Me.Campo("Tratamiento"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("Tratamiento") = Value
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

    Public Property Categoria() As String
        Get
            Return System.Convert.ToString(Me.Campo("Categoria"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("Categoria") = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Shared, unfiltered query text over the seven mapped columns, each qualified by the table
    ''' name, for example "Select Visitas_Trat.CodVisita,...,Visitas_Trat.Categoria From
    ''' Visitas_Trat".
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim strSQL As String = ""

        strSQL = strSQL & "Select " & NombreTablaBD
        strSQL = strSQL & ".CodVisita"
        strSQL = strSQL & "," & NombreTablaBD & ".Linea"
        strSQL = strSQL & "," & NombreTablaBD & ".Id_Trat"
        strSQL = strSQL & "," & NombreTablaBD & ".Linea_Trat"
        strSQL = strSQL & "," & NombreTablaBD & ".Tratamiento"
        strSQL = strSQL & "," & NombreTablaBD & ".Descripcion"
        strSQL = strSQL & "," & NombreTablaBD & ".Categoria"

        strSQL = strSQL & " From " & NombreTablaBD

        Return strSQL
    End Function

#Region "Funciones y sub Privadas"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Funcion encargada de Leer los Tratamientos Mapeados en la Tabla [Visitas_Trat]
    ''' </summary>
    ''' <param name="Visita">Identificador de la Visita</param>
    ''' <returns>Verdadero o falso,segun el tratamiento</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TratamientoVisita(ByVal Visita As Integer) As Boolean

        ' Selects every column for one visit, ordered by linea. For example, visit 12 gives "...
        ' Where CodVisita=12 Order by linea". The integer argument needs no quoting.
        Dim sql As New StringBuilder
        sql.Append("Select * from ")
        sql.Append(ObtenerNombreTabla)
        sql.Append(" Where CodVisita=")
        sql.Append(Visita.ToString)
        sql.Append(" Order by linea")

        Return ConsultaSQL(sql.ToString)

    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Funcion Encargada de Leer Los Tratamientos Diferentes dada una Historia
    ''' </summary>
    ''' <param name="Hist">Numero de Historial</param>
    ''' <returns>Verdadero falso segun el Numero de Tratamientos</returns>
    ''' -----------------------------------------------------------------------------
    Public Function TratamientosDiferentes(ByVal Hist As String) As Boolean

        Dim sql As New StringBuilder
        ' Joins Visitas_Trat to Visitas by CodVisita and Visitas to Historiales by CodHistorial,
        ' keeping each treatment name once. Only the Tratamiento column is returned, so the other
        ' properties have no column to read after this query. The table names are written out here
        ' rather than taken from ObtenerNombreTabla.
        sql.Append("select Distinct Visitas_Trat.Tratamiento from Visitas_Trat,Visitas,Historiales where Visitas_trat.CodVisita=Visitas.CodVisita ")
        sql.Append(" and Visitas.CodHistorial=Historiales.CodHistorial and Historiales.CodHistorial='")
        ' The history code is compared as text, so single quotes are doubled to keep it inside the
        ' literal. For example, A'1 becomes 'A''1'.
        sql.Append(Replace(Hist, "'", "''"))
        sql.Append("' ")


        Return ConsultaSQL(sql.ToString)

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Function Encargada de Llevar la tabla de Visitas_trat al Registro
    ''' </summary>
    ''' <returns>Registro de Visitas_trat </returns>
    ''' -----------------------------------------------------------------------------
    Public Function ObtenerRegistro() As Registros.Visita_Trat

        ' Copies through the getters. A DBNull in any of the four integer columns therefore throws
        ' during the copy, while text columns arrive as empty strings.
        Dim Registro As New Registros.Visita_Trat

        Registro.CodVisita = Me.CodVisita
        Registro.Linea = Me.Linea
        Registro.Id_Trat = Me.Id_Trat
        Registro.Linea_Trat = Me.Linea_Trat
        Registro.Tratamiento = Me.Tratamiento
        Registro.Descripcion = Me.Descripcion
        Registro.Categoria = Categoria

        Return Registro

    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Funcion encargada de Leer los Tratamientos mapeados en la tabla [Visitas_Trat]
    ''' </summary>
    ''' <param name="ID">Id del Tratamiento</param>
    ''' <param name="Lineatrat">Linea del Tratamiento</param>
    ''' <param name="CodVisita">Numero de Visita .</param>
    ''' <returns>Verdadero o Falso segun el Tratamiento</returns>
    ''' -----------------------------------------------------------------------------
    Public Function Seleccionar(ByVal ID As Integer, ByVal Lineatrat As Integer, ByVal CodVisita As Integer) As Boolean

        Dim sql As New StringBuilder

        sql.Append("Select * from ")
        sql.Append(ObtenerNombreTabla)
        sql.Append(" Where Id_Trat=")
        sql.Append(ID.ToString)
        sql.Append(" AND linea_Trat=")
        sql.Append(Lineatrat.ToString)
        sql.Append(" And CodVisita=")
        sql.Append(CodVisita.ToString)


        Return ConsultaSQL(sql.ToString)

    End Function

#End Region

#Region " Nombre Tabla "

    ''' <summary>
    ''' Table name used by the constructor and SQL_Listado.
    ''' </summary>
    Private Const NombreTablaBD As String = "Visitas_Trat"

#End Region


End Class
End Namespace
