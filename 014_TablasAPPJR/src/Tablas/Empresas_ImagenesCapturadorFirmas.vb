' Maps the Empresas_ImagenesCapturadorFirmas table. Each row, identified by company code and Tipo,
' stores an image as bytes together with the position and size of a button (BotonX, BotonY,
' BotonAncho, BotonAlto). The Imagen property converts between System.Drawing.Image and the stored
' bytes through the base class helpers, and ImagenArchivo fills the same column straight from a
' file. Seleccionar loads one row by its two text keys.
Imports System.Text
Imports ElreVo.BD
Imports TablasAPP.JR.Tablas

Namespace Tablas
Public Class Empresas_ImagenesCapturadorFirmas
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("Empresas_ImagenesCapturadorFirmas", FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodEmpresa() As String
        Get
            Return Convert.ToString(MyBase.Campo("CodEmpresa"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("CodEmpresa") = Value
        End Set
    End Property


    Public Property Tipo() As String
        Get
            Return Convert.ToString(MyBase.Campo("Tipo"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Tipo") = Value
        End Set
    End Property


    ''' <summary>
    ''' The getter tests for DBNull first because CType of DBNull to Byte() throws
    ''' InvalidCastException, so an empty column yields Nothing. The setter stores Nothing instead
    ''' of converting when it is given no image.
    ''' </summary>
    Public Property Imagen() As System.Drawing.Image
        Get
            If Not Convert.IsDBNull(MyBase.Campo("Imagen")) Then
                Return TablaBD_SQL.Bytes2Image(CType(MyBase.Campo("Imagen"), Byte()))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As System.Drawing.Image)
            If Not Value Is Nothing Then
                MyBase.Campo("Imagen") = TablaBD_SQL.Image2Bytes(Value)
            Else
                MyBase.Campo("Imagen") = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Write-only, and it shares the Imagen column: Archivo2Bytes turns the file named by the path
    ''' into bytes, and the picture is read back through Imagen.
    ''' </summary>
    Public WriteOnly Property ImagenArchivo() As String
        Set(ByVal Value As String)
            MyBase.Campo("Imagen") = TablaBD_SQL.Archivo2Bytes(Value)
        End Set
    End Property


    Public Property BotonX() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("BotonX"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("BotonX") = Value
        End Set
    End Property


    Public Property BotonY() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("BotonY"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("BotonY") = Value
        End Set
    End Property


    Public Property BotonAncho() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("BotonAncho"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("BotonAncho") = Value
        End Set
    End Property


    Public Property BotonAlto() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("BotonAlto"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("BotonAlto") = Value
        End Set
    End Property


    Public Shared Function SQL_Listado() As String

        SQL_Listado = "Select Empresas_ImagenesCapturadorFirmas.CodEmpresa,Empresas_ImagenesCapturadorFirmas.Tipo,Empresas_ImagenesCapturadorFirmas.Imagen,Empresas_ImagenesCapturadorFirmas.BotonX,Empresas_ImagenesCapturadorFirmas.BotonY,Empresas_ImagenesCapturadorFirmas.BotonAncho,Empresas_ImagenesCapturadorFirmas.BotonAlto From Empresas_ImagenesCapturadorFirmas"

    End Function

    ''' <summary>
    ''' Both keys are text, so both are quoted with their single quotes doubled; a Tipo of a'b is
    ''' sent as 'a''b'.
    ''' </summary>
    Public Function Seleccionar(ByVal Empresa As String, ByVal Tipo As String) As Boolean
        Dim SQL As StringBuilder
        SQL = New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodEmpresa='")
        SQL.Append(Replace(Empresa, "'", "''"))
        SQL.Append("' And Tipo='")
        SQL.Append(Replace(Tipo, "'", "''"))
        SQL.Append("' ")

        Seleccionar = ConsultaSQL(SQL.ToString)
    End Function

End Class
End Namespace
