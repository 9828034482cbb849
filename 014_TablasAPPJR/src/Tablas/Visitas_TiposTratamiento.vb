' Maps the Visitas_TiposTratamiento table, a code, a description and a colour, onto properties
' read through the inherited Campo accessor. ObtenerRegistro copies them into a
' Registros.Visita_TipoTratamiento record. The colour is stored as a 32-bit ARGB integer and
' rebuilt on read.
Imports System.Text

Namespace Tablas


''' -----------------------------------------------------------------------------
''' <summary>
''' Clase que mapea la tabla [Visitas_TiposTratamiento] 
''' </summary>
''' -----------------------------------------------------------------------------
Public Class Visitas_TiposTratamiento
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

    Public Property Descripcion() As String
        Get
            Return System.Convert.ToString(Me.Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("Descripcion") = Value
        End Set
    End Property

    ''' <summary>
    ''' The integer keeps alpha as well as RGB, so values round-trip. For example, opaque red is
    ''' stored as -65536 (hex FFFF0000), and FromArgb(-65536) gives alpha 255, red 255, green 0 and
    ''' blue 0. A DBNull column makes Convert.ToInt32 throw.
    ''' </summary>
    Public Property Color() As System.Drawing.Color
        Get
            Return System.Drawing.Color.FromArgb(System.Convert.ToInt32(Me.Campo("Color")))
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.Campo("Color") = Value.ToArgb
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Shared, unfiltered query text for the three mapped columns, each qualified by the table
    ''' name.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim strSQL As String = ""

        strSQL = strSQL & "Select " & NombreTablaBD
        strSQL = strSQL & ".CodTipo"
        strSQL = strSQL & "," & NombreTablaBD & ".Descripcion"
        strSQL = strSQL & "," & NombreTablaBD & ".Color"

        strSQL = strSQL & " From " & NombreTablaBD

        Return strSQL
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Funcion Encargada de Llevar la tabla al registro
    ''' </summary>
    ''' <returns>Registro</returns>
    ''' -----------------------------------------------------------------------------
    Public Function ObtenerRegistro() As Registros.Visita_TipoTratamiento
        ' Copies through the getters, so Color arrives already rebuilt from the stored integer.
        Dim Registro As New Registros.Visita_TipoTratamiento

        Registro.CodTipo = CodTipo
        Registro.Descripcion = Descripcion
        Registro.Color = Color

        Return Registro
    End Function

#Region " Nombre Tabla "

    Private Const NombreTablaBD As String = "Visitas_TiposTratamiento"

#End Region

End Class
End Namespace
