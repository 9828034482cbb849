Option Strict On

Imports System.Windows.Forms
Imports System.Text
Imports ElreVo.BD


Namespace Tablas
  ''' <summary>
  ''' One row per recipient of an email send, keyed by CodEnvio. EnviadoACliente holds whether the
  ''' SMTP send to that address went through.
  ''' </summary>
  Public Class CorreosEnviados_Lin
    Inherits TablaBD_SQL

    ' ESTA ES UNA CLASE CREADA AUTOMÁTICAMENTE POR EL 
    ' ASISTENTE DE CREACIÓN DE CLASES DE TABLAS DE MI BIBLIOTECA
    ' DE ACCESO A DATOS Y POR LO TANTO ESTÁ TOTALMENTE RELACIONADA
    ' CON UNA TABLA DE MI BASE DE DATOS.

    ' Nombre de la Tabla relacionada: CorreosEnviados_Lin


    Public Sub New()
      MyBase.New("CorreosEnviados_Lin", FuncionesBD.ConexionSQL)

    End Sub
#Region " Campos de la Tabla "


    Public Property CodEnvio() As Integer
      Get
        Return Convert.ToInt32(Campo("CodEnvio"))
      End Get
      Set(value As Integer)
        Campo("CodEnvio") = value
      End Set
    End Property


    Public Property Linea() As String
      Get
        Return Convert.ToString(Campo("Linea"))
      End Get
      Set(value As String)
        Campo("Linea") = value
      End Set
    End Property


    Public Property EnviadoACliente() As Boolean
      Get
        Return Convert.ToBoolean(Campo("EnviadoACliente"))
      End Get
      Set(value As Boolean)
        Campo("EnviadoACliente") = value
      End Set
    End Property


    Public Property CodCliente() As String
      Get
        Return Convert.ToString(Campo("CodCliente"))
      End Get
      Set(value As String)
        Campo("CodCliente") = value
      End Set
    End Property


    Public Property EMail() As String
      Get
        Return Convert.ToString(Campo("EMail"))
      End Get
      Set(value As String)
        Campo("EMail") = value
      End Set
    End Property

#End Region

#Region " Listado de Registros "

    Public Shared Function SQL_Listado() As String
      Dim tSQL As String

      tSQL = "Select " & _
    "CorreosEnviados_Lin.CodEnvio," & _
    "CorreosEnviados_Lin.Linea," & _
    "CorreosEnviados_Lin.EnviadoACliente," & _
    "CorreosEnviados_Lin.CodCliente," & _
    "CorreosEnviados_Lin.EMail" & _
    " From CorreosEnviados_Lin"

      Return tSQL
    End Function

    ''' <summary>
    ''' Lists a send's recipients with customer name and result. The join keeps only lines whose
    ''' CodCliente exists in Clientes. Under SQL Server's default null handling, a null surname or
    ''' first name makes the Cliente column null.
    ''' </summary>
    Public Function ResultadoEnvio(CodEnvio As Integer) As Boolean
      Dim Consulta As New System.Text.StringBuilder

      Consulta.Append("SELECT     CorreosEnviados_Lin.CodEnvio, Clientes.Apellidos + ', ' + Clientes.Nombre AS Cliente, CorreosEnviados_Lin.EMail, CorreosEnviados_Lin.EnviadoACliente ")
      Consulta.Append("FROM         CorreosEnviados_Lin,Clientes ")
      Consulta.Append(" where CorreosEnviados_Lin.CodCliente = Clientes.CodCliente")
      Consulta.Append(" And CorreosEnviados_Lin.CodEnvio=")
      ' CodEnvio is an integer, so it goes in without quotes.
      Consulta.Append(CodEnvio.ToString)

      ' ====================================================
      ' Esta instrucción es la que finalmente hace que se 
      ' carguen los datos en la propiedad DTRegistros
      Return ConsultaSQL(Consulta.ToString)
      ' ====================================================
    End Function

#End Region

  End Class
End Namespace
