' Maps rows of the MensajesEnviados_Lin table, one per recipient phone under a CodEnvio, to typed
' properties. The send methods in MensajesEnviados_Cab walk these rows to collect Telefono values.
' SeleccionarPar loads the row that matches both a send code and an exact phone text, which is how
' delivery statuses are written back into EnviadoACliente.
Option Strict On

Imports System.Windows.Forms
Imports System.Text
Imports ElreVo.BD

Namespace Tablas

  Public Class MensajesEnviados_Lin
    Inherits TablaBD_SQL

    ' ESTA ES UNA CLASE CREADA AUTOMÁTICAMENTE POR EL 
    ' ASISTENTE DE CREACIÓN DE CLASES DE TABLAS DE MI BIBLIOTECA
    ' DE ACCESO A DATOS Y POR LO TANTO ESTÁ TOTALMENTE RELACIONADA
    ' CON UNA TABLA DE MI BASE DE DATOS.

    ' Nombre de la Tabla relacionada: MensajesEnviados_Lin


    Public Sub New()
      ' Binds the instance to the MensajesEnviados_Lin table on the shared FuncionesBD connection.
      MyBase.New("MensajesEnviados_Lin", FuncionesBD.ConexionSQL)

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


    Public Property Telefono() As String
      Get
        Return Convert.ToString(Campo("Telefono"))
      End Get
      Set(value As String)
        Campo("Telefono") = value
      End Set
    End Property

#End Region


#Region " Listado de Registros "
    ''' <summary>
    ''' Lists all five columns of the recipient table.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
      Dim tSQL As String

      tSQL = "Select " & _
    "MensajesEnviados_Lin.CodEnvio," & _
    "MensajesEnviados_Lin.Linea," & _
    "MensajesEnviados_Lin.EnviadoACliente," & _
    "MensajesEnviados_Lin.CodCliente," & _
    "MensajesEnviados_Lin.Telefono" & _
    " From MensajesEnviados_Lin"

      Return tSQL
    End Function


#End Region

    ''' <summary>
    ''' Uses Select * with the table name from ObtenerNombreTabla and doubles single quotes in the
    ''' phone. The Boolean from ConsultaSQL is what the status updater uses as its found test before
    ''' editing the row.
    ''' </summary>
    Public Function SeleccionarPar(Codenvio As Integer, Telefono As String) As Boolean

      Dim Consulta As New Text.StringBuilder

      Consulta.Append("Select * from ")
      Consulta.Append(MyBase.ObtenerNombreTabla)
      Consulta.Append(" Where codEnvio=")
      Consulta.Append(Codenvio.ToString)
      Consulta.Append(" AND Telefono='")
      Consulta.Append(Replace(Telefono, "'", "''"))
      Consulta.Append("' ")
      Return ConsultaSQL(Consulta.ToString)
    End Function


  End Class
End Namespace
