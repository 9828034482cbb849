' Maps rows of the CuentasSMS table, which hold SMS account settings, to typed properties.
' MensajesEnviados_Cab reads Usuario, Contrasenya, Remitente and DireccionCorreo from a row loaded
' by CodCuenta to authenticate with the providers. BoolA01 turns message flags into the "0"/"1"
' text the HTTP gateway receives, and SeleccionarCuentaEmpresa loads the accounts that belong to
' one company.
Option Strict On

Imports ElreVo.BD


Namespace Tablas

  Public Class CuentasSMS
    Inherits TablaBD_SQL

    ' ESTA ES UNA CLASE CREADA AUTOMÁTICAMENTE POR EL 
    ' ASISTENTE DE CREACIÓN DE CLASES DE TABLAS DE MI BIBLIOTECA
    ' DE ACCESO A DATOS Y POR LO TANTO ESTÁ TOTALMENTE RELACIONADA
    ' CON UNA TABLA DE MI BASE DE DATOS.

    ' Nombre de la Tabla relacionada: CuentasSMS


    Public Sub New()
      ' Binds the instance to the CuentasSMS table on the shared FuncionesBD connection.
      MyBase.New("CuentasSMS", FuncionesBD.ConexionSQL)

    End Sub
#Region " Campos de la Tabla "


    Public Property CodCuenta() As Integer
      Get
        Return Convert.ToInt32(Campo("CodCuenta"))
      End Get
      Set(value As Integer)
        Campo("CodCuenta") = value
      End Set
    End Property

    Public Property CodEmpresa As String
      Get
        ' A null company column reads as "01" rather than an empty string.
        If Not Convert.IsDBNull(Campo("CodEmpresa")) Then Return Convert.ToString(Campo("CodEmpresa"))
        Return "01"
      End Get
      Set(value As String)
        Campo("CodEmpresa") = value
      End Set
    End Property

    Public Property Descripcion() As String
      Get
        Return Convert.ToString(Campo("Descripcion"))
      End Get
      Set(value As String)
        Campo("Descripcion") = value
      End Set
    End Property


    Public Property DireccionCorreo() As String
      Get
        Return Convert.ToString(Campo("DireccionCorreo"))
      End Get
      Set(value As String)
        Campo("DireccionCorreo") = value
      End Set
    End Property


    Public Property Usuario() As String
      Get
        Return Convert.ToString(Campo("Usuario"))
      End Get
      Set(value As String)
        Campo("Usuario") = value
      End Set
    End Property


    Public Property Contrasenya() As String
      Get
        Return Convert.ToString(Campo("Contrasenya"))
      End Get
      Set(value As String)
        Campo("Contrasenya") = value
      End Set
    End Property


    Public Property Remitente() As String
      Get
        Return Convert.ToString(Campo("Remitente"))
      End Get
      Set(value As String)
        Campo("Remitente") = value
      End Set
    End Property


    Public Property Proveedor() As String
      Get
        Return Convert.ToString(Campo("Proveedor"))
      End Get
      Set(value As String)
        Campo("Proveedor") = value
      End Set
    End Property

    Public Property UsarDescuento As Boolean
      Get
        ' This getter has no DBNull guard, so a null column raises InvalidCastException.
        ' InformesEntrega, below, guards its column.
        Return Convert.ToBoolean(Campo("UsarDescuento"))
      End Get
      Set(value As Boolean)
        Campo("UsarDescuento") = value
      End Set
    End Property

    Public Property InformesEntrega As Boolean
      Get
        ' A null column reads as False, so older rows without the column set behave as if delivery
        ' reports were off.
        If Not Convert.IsDBNull(Campo("InformesEntrega")) Then
          Return Convert.ToBoolean(Campo("InformesEntrega"))
        End If
        Return False
      End Get
      Set(value As Boolean)
        Campo("InformesEntrega") = value
      End Set
    End Property

#End Region

#Region " Listado de Registros "

    ''' <summary>
    ''' The listing leaves out CodEmpresa, UsarDescuento and InformesEntrega.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
      Dim tSQL As String

      tSQL = "Select " & _
    "CuentasSMS.CodCuenta," & _
    "CuentasSMS.Descripcion," & _
    "CuentasSMS.DireccionCorreo," & _
    "CuentasSMS.Usuario," & _
    "CuentasSMS.Contrasenya," & _
    "CuentasSMS.Remitente," & _
    "CuentasSMS.Proveedor" & _
    " From CuentasSMS"

      Return tSQL
    End Function

#End Region

    ''' <summary>
    ''' Uses Select * so every column is loaded, unlike SQL_Listado. The table name comes from
    ''' ObtenerNombreTabla, and single quotes in Empresa are doubled to stay inside the literal.
    ''' </summary>
    Public Function SeleccionarCuentaEmpresa(Empresa As String) As Boolean
      Dim Consulta As New Text.StringBuilder

      Consulta.Append("Select * from ")
      Consulta.Append(ObtenerNombreTabla)
      Consulta.Append(" Where CodEmpresa='")
      Consulta.Append(Replace(Empresa, "'", "''"))
      Consulta.Append("' ")

      ' ====================================================
      ' Esta instrucción es la que finalmente hace que se 
      ' carguen los datos en la propiedad DTRegistros
      Return ConsultaSQL(Consulta.ToString)
      ' ====================================================
    End Function

    ''' <summary>
    ''' Gives "1" for True and "0" for False. EnviarMensajeMensatek uses it for the Report and
    ''' Descuento query values.
    ''' </summary>
    Public Function BoolA01(Valor As Boolean) As String
      Dim Verdadero As Boolean
      Verdadero = True

      If Not Valor Then Return "0"
      If Valor = Verdadero Then Return "1"

      Return "0"
    End Function

  End Class
End Namespace
