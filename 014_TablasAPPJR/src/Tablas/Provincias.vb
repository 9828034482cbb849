' Maps rows of the Provincias table onto typed properties (code, description, Letras and CA) and
' builds the listing SQL for them. The query builders only return text. ObtenerRegistro copies the
' loaded row into a Registros.Provincia value.
Imports System.Text
Imports ElreVo.BD

Namespace Tablas


Public Class Provincias
    Inherits TablaBD_SQL


    Sub New()
        MyBase.New("Provincias", FuncionesBD.ConexionSQL)

    End Sub

    Public Property CodProvincia() As String
        Get
            Return Convert.ToString(Campo("CodProvincia"))
        End Get
        Set(ByVal value As String)
            Campo("CodProvincia") = value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal value As String)
            Campo("Descripcion") = value
        End Set
    End Property

    Public Property Letras() As String
        Get
            Return Convert.ToString(Campo("Letras"))
        End Get
        Set(ByVal value As String)
            Campo("Letras") = value
        End Set
    End Property

    ''' <summary>
    ''' CA is the only property in this class with a DBNull check, so an empty column reads as 0.
    ''' </summary>
    Public Property CA() As Integer
        Get
            If Not Convert.IsDBNull(Campo("CA")) Then
                Return Convert.ToInt32(Campo("CA"))
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            Campo("CA") = value
        End Set
    End Property

    ''' <summary>
    ''' The key is aliased as Codigo for the listing.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim Sql As String
        Sql = "Select " & _
              "Provincias.CodProvincia as Codigo," & _
              "Provincias.Descripcion," & _
              "Provincias.Letras " & _
              "From Provincias"

        Return Sql
    End Function

    ''' <summary>
    ''' There is no join here, so the filter starts with Where instead of And, and an empty Campo
    ''' leaves the table unfiltered. Texto has its single quotes doubled: with BuscarLike, "a'b"
    ''' gives Like '%a''b%'. Unlike the parameterless overload, CodProvincia is not aliased as
    ''' Codigo.
    ''' </summary>
    Public Shared Function SQL_Listado(Campo As String, Texto As String, BuscarLike As Boolean) As String
        Dim Sql As StringBuilder
        Sql = New StringBuilder()

        Sql.Append("Select " & _
              "Provincias.CodProvincia," & _
              "Provincias.Descripcion," & _
              "Provincias.Letras " & _
              "From Provincias ")
        If Campo.Length > 0 Then
            Sql.Append(" Where ")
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
    ''' CA is read through its property, so a DBNull column is copied as 0.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.Provincia
        Dim Reg As Registros.Provincia
        Reg.CodProvincia = Me.CodProvincia
        Reg.Descripcion = Me.Descripcion
        Reg.Letras = Me.Letras
        Reg.CA = Me.CA

        Return Reg

    End Function

End Class
End Namespace
