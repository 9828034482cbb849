' Maps the Visitas_Tipos table, a code and a description, onto two properties read through the
' inherited Campo accessor. ObtenerRegistro copies the current values into a
' Registros.Visitas_Tipo record.
Imports System.Text


Namespace Tablas


''' -----------------------------------------------------------------------------
''' <summary>
''' Clase que mapea la tabla [Visitas_Tipos] 
''' </summary>
''' -----------------------------------------------------------------------------
Public Class Visitas_Tipos
    Inherits ElreVo.BD.TablaBD_SQL

#Region "Miembros"


    Public Sub New()
        MyBase.New(NombreTablaBD, ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodTipo() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("CodTipo"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("CodTipo") = Value
        End Set
    End Property

    Public Property DescripcionTipo() As String
        Get
            Return System.Convert.ToString(Me.Campo("DescripcionTipo"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("DescripcionTipo") = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Shared text "Select Visitas_Tipos.CodTipo,Visitas_Tipos.DescripcionTipo From Visitas_Tipos",
    ''' with no filter.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim strSQL As String = ""

        strSQL = strSQL & "Select " & NombreTablaBD
        strSQL = strSQL & ".CodTipo"
        strSQL = strSQL & "," & NombreTablaBD & ".DescripcionTipo"

        strSQL = strSQL & " From " & NombreTablaBD

        Return strSQL
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Function encargada de llevar la tabla al registro 
    ''' </summary>
    ''' <returns>Registro</returns>
    ''' -----------------------------------------------------------------------------
    Public Function ObtenerRegistro() As Registros.Visitas_Tipo
        ' Fills a new record through the property getters, so their conversion rules apply. A
        ' DBNull CodTipo throws in Convert.ToInt32, while a DBNull description becomes an empty
        ' string.
        Dim Registro As New Registros.Visitas_Tipo

        Registro.CodTipo = Me.CodTipo
        Registro.DescripcionTipo = Me.DescripcionTipo

        Return Registro
    End Function


#Region " Nombre Tabla "

    ''' <summary>
    ''' Table name used by the constructor and SQL_Listado.
    ''' </summary>
    Private Const NombreTablaBD As String = "Visitas_Tipos"

#End Region


End Class
End Namespace
