' Maps rows of the Poblaciones table onto typed properties: each row has its own code, province
' code, name and postal code. The class also builds the SQL for listing and searching those rows.
' The listing functions only return query text; they join Provincias on CodProvincia so each row
' carries its province description. The BuscarPor methods instead run their query through the
' inherited ConsultaSQL against this instance's table. Text values are embedded as quoted literals
' with single quotes doubled.
Imports System.Text
Imports ElreVo.BD

Namespace Tablas


Public Class Poblaciones
    Inherits TablaBD_SQL


    Sub New()
        MyBase.New("Poblaciones", FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodPoblacion() As String
        Get
            Return Convert.ToString(Campo("CodPoblacion"))
        End Get
        Set(ByVal value As String)
            Campo("CodPoblacion") = value
        End Set
    End Property

    Public Property CodProvincia() As String
        Get
            Return Convert.ToString(Campo("CodProvincia"))
        End Get
        Set(ByVal value As String)
            Campo("CodProvincia") = value
        End Set
    End Property
    Public Property Poblacion() As String
        Get
            Return Convert.ToString(Campo("Poblacion"))
        End Get
        Set(ByVal value As String)
            Campo("Poblacion") = value
        End Set
    End Property

    Public Property CodigoPostal() As String
        Get
            Return Convert.ToString(Campo("CodigoPostal"))
        End Get
        Set(ByVal value As String)
            Campo("CodigoPostal") = value
        End Set
    End Property

    ''' <summary>
    ''' A comma join filtered in WHERE behaves as an inner join, so a town whose CodProvincia has no
    ''' match in Provincias is left out. The code is aliased as Codigo and the province description
    ''' as Provincia.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim Sql As StringBuilder
        Sql = New StringBuilder()

        Sql.Append("Select " & _
              "Poblaciones.CodPoblacion as Codigo," & _
              "Poblaciones.Poblacion," & _
              "Poblaciones.CodigoPostal," & _
              "Poblaciones.CodProvincia," & _
              "Provincias.Descripcion as Provincia " & _
              "From Poblaciones,Provincias " & _
              "Where Poblaciones.CodProvincia=Provincias.CodProvincia  ")

        Return Sql.ToString
    End Function


    ''' <summary>
    ''' Campo is inserted as written, so it must be a column expression such as
    ''' Poblaciones.Poblacion, and an empty Campo returns the unfiltered join. With BuscarLike,
    ''' Texto "ab'c" becomes Like '%ab''c%'; otherwise it becomes ='ab''c'. Here the province
    ''' description keeps the column name Descripcion.
    ''' </summary>
    Public Shared Function SQL_Listado(Campo As String, Texto As String, BuscarLike As Boolean) As String
        Dim Sql As StringBuilder
        Sql = New StringBuilder()

        Sql.Append("Select  Poblaciones.CodPoblacion as Codigo,Poblaciones.Poblacion," & _
              "Poblaciones.CodigoPostal," & _
              "Poblaciones.CodProvincia," & _
              "Provincias.Descripcion " & _
              "From Poblaciones,Provincias " & _
              "Where Poblaciones.CodProvincia=Provincias.CodProvincia  ")
        If Campo.Length > 0 Then
            Sql.Append(" And ")
            Sql.Append(Campo)
            If BuscarLike Then
                Sql.Append(" Like '%")
                Sql.Append(Replace(Texto, "'", "''"))
                Sql.Append("%' ")
            Else
                Sql.Append("='")
                Sql.Append(Replace(Texto, "'", "''"))
                Sql.Append("' ")
            End If
        End If

        Return Sql.ToString
    End Function

    ''' <summary>
    ''' Returns an exact match on the province code, with the province description as the first
    ''' column and no Codigo alias.
    ''' </summary>
    Public Shared Function SQL_ListadoBusqueda(Provincia As String) As String
        Dim Sql As StringBuilder
        Sql = New StringBuilder()

        Sql.Append("Select Provincias.Descripcion as Provincia,Poblaciones.Poblacion,Poblaciones.CodigoPostal," & _
            "Poblaciones.CodPoblacion,Poblaciones.CodProvincia From Poblaciones,Provincias " & _
            "Where Poblaciones.CodProvincia=Provincias.CodProvincia  ")
        Sql.Append(" And Poblaciones.CodProvincia='")
        Sql.Append(Replace(Provincia, "'", "''"))
        Sql.Append("' ")

        Return Sql.ToString
    End Function
    ''' <summary>
    ''' Copies the loaded row's four fields into a Registros.Poblacion value.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.Poblacion
        Dim Reg As Registros.Poblacion
        Reg.CodPoblacion = Me.CodPoblacion
        Reg.CodProvincia = Me.CodProvincia
        Reg.Poblacion = Me.Poblacion
        Reg.CodigoPostal = Me.CodigoPostal
        Return Reg
    End Function
    ''' <summary>
    ''' The table name comes from ObtenerNombreTabla rather than a literal. The Boolean returned is
    ''' whatever ConsultaSQL reports for this query.
    ''' </summary>
    Public Function BuscarPorCodigoPostal(ByVal CP As String) As Boolean
        Dim Sql As StringBuilder

        Sql = New StringBuilder
        Sql.Append("Select * from ")
        Sql.Append(Me.ObtenerNombreTabla)
        Sql.Append(" Where CodigoPostal='")
        Sql.Append(Replace(CP, "'", "''"))
        Sql.Append("' ")

        Return Me.ConsultaSQL(Sql.ToString)
    End Function

    ''' <summary>
    ''' This works like BuscarPorCodigoPostal but filters by exact province code; "0'8" is sent as
    ''' '0''8'.
    ''' </summary>
    Public Function BuscarPorProvincia(ByVal Provincia As String) As Boolean
        Dim Sql As StringBuilder

        Sql = New StringBuilder
        Sql.Append("Select * from ")
        Sql.Append(Me.ObtenerNombreTabla)
        Sql.Append(" Where CodProvincia='")
        Sql.Append(Replace(Provincia, "'", "''"))
        Sql.Append("' ")

        Return Me.ConsultaSQL(Sql.ToString)
    End Function
End Class
End Namespace
