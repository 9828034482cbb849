' Maps one row of the CorreosEnviados_Cab table to typed properties, builds listing queries over
' that table, and sends a stored email to each of its recipients. EnviarCorreo loads three things
' before sending: an account from CuentasCorreoElectronico by Cuenta, the header row here by
' CodEnvio, and the CorreosEnviados_Lin recipient rows under the same CodEnvio. It then sends the
' message once per recipient and records each result in that recipient's EnviadoACliente. Last, it
' marks the header sent with a timestamp. Every edit is made between ModificarRegistro and
' GuardarModificaciones.
Option Strict On

Imports System.Windows.Forms
Imports System.Text
Imports ElreVo.BD
Imports System.Net.Mail
Imports System.Net

Namespace Tablas

  Public Class CorreosEnviados_Cab
    Inherits TablaBD_SQL

    ' ESTA ES UNA CLASE CREADA AUTOMÁTICAMENTE POR EL 
    ' ASISTENTE DE CREACIÓN DE CLASES DE TABLAS DE MI BIBLIOTECA
    ' DE ACCESO A DATOS Y POR LO TANTO ESTÁ TOTALMENTE RELACIONADA
    ' CON UNA TABLA DE MI BASE DE DATOS.

    ' Nombre de la Tabla relacionada: CorreosEnviados_Cab


    Public Sub New()
      ' Binds the instance to the table name and the shared FuncionesBD connection. SQL_Listado
      ' names the same table in its text, so both must change together.
      MyBase.New("CorreosEnviados_Cab", FuncionesBD.ConexionSQL)

    End Sub
#Region " Campos de la Tabla "



    Public Property CodEnvio() As Integer
      Get
        ' Getters convert the raw Campo value with Convert. A DBNull in a column without an
        ' IsDBNull check raises InvalidCastException for Integer, Boolean and DateTime, while
        ' Convert.ToString turns it into an empty string.
        Return Convert.ToInt32(Campo("CodEnvio"))
      End Get
      Set(value As Integer)
        Campo("CodEnvio") = value
      End Set
    End Property


    Public Property Fecha() As DateTime
      Get
        Return Convert.ToDateTime(Campo("Fecha"))
      End Get
      Set(value As DateTime)
        Campo("Fecha") = value
      End Set
    End Property


    Public Property Asunto() As String
      Get
        Return Convert.ToString(Campo("Asunto"))
      End Get
      Set(value As String)
        Campo("Asunto") = value
      End Set
    End Property


    Public Property TextoMensaje() As String
      Get
        Return Convert.ToString(Campo("TextoMensaje"))
      End Get
      Set(value As String)
        Campo("TextoMensaje") = value
      End Set
    End Property


    Public Property EnviadoYa() As Boolean
      Get
        Return Convert.ToBoolean(Campo("EnviadoYa"))
      End Get
      Set(value As Boolean)
        Campo("EnviadoYa") = value
      End Set
    End Property


    Public Property FalloEnEnvio() As Boolean
      Get
        Return Convert.ToBoolean(Campo("FalloEnEnvio"))
      End Get
      Set(value As Boolean)
        Campo("FalloEnEnvio") = value
      End Set
    End Property


    Public Property Programado() As Boolean
      Get
        Return Convert.ToBoolean(Campo("Programado"))
      End Get
      Set(value As Boolean)
        Campo("Programado") = value
      End Set
    End Property


    Public Property ProgramadoFecha() As DateTime
      Get
        Return Convert.ToDateTime(Campo("ProgramadoFecha"))
      End Get
      Set(value As DateTime)
        Campo("ProgramadoFecha") = value
      End Set
    End Property


    Public Property EnviadoFecha() As DateTime
      Get
        Return Convert.ToDateTime(Campo("EnviadoFecha"))
      End Get
      Set(value As DateTime)
        Campo("EnviadoFecha") = value
      End Set
    End Property

    Public Property CodEmpresa As String
      Get
        ' A null company column reads as "01", so callers and filters never see a missing company
        ' code.
        If Not Convert.IsDBNull(Campo("CodEmpresa")) Then Return Convert.ToString(Campo("CodEmpresa"))
        Return "01"
      End Get
      Set(value As String)
        Campo("CodEmpresa") = value
      End Set
    End Property

    Public Property ArchivosAdjuntos As String
      Get
        ' A null column reads as an empty string. EnviarCorreo relies on this when it tests Length
        ' without a null check.
        If Not Convert.IsDBNull(Campo("ArchivosAdjuntos")) Then Return Convert.ToString(Campo("ArchivosAdjuntos"))
        Return ""
      End Get
      Set(value As String)
        Campo("ArchivosAdjuntos") = value
      End Set
    End Property

#End Region

#Region " Listado de Registros "
    ''' <summary>
    ''' Only seven columns are selected. Rows loaded through ListadoCorreos carry no TextoMensaje,
    ''' FalloEnEnvio, CodEmpresa or ArchivosAdjuntos.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
      Dim tSQL As String

      tSQL = "Select " & _
    "CorreosEnviados_Cab.CodEnvio," & _
    "CorreosEnviados_Cab.Fecha," & _
    "CorreosEnviados_Cab.Asunto," & _
    "CorreosEnviados_Cab.EnviadoYa," & _
    "CorreosEnviados_Cab.EnviadoFecha," & _
    "CorreosEnviados_Cab.Programado," & _
    "CorreosEnviados_Cab.ProgramadoFecha" & _
    " From CorreosEnviados_Cab"

      Return tSQL
    End Function

    ''' <summary>
    ''' A Codigo of 0 filters by Fecha between Desde and Hasta (both ends included), by Empresa and,
    ''' optionally, by EnviadoYa=0. Any other Codigo selects that single CodEnvio and ignores the
    ''' dates, SoloPendientes and Empresa.
    ''' </summary>
    Public Function ListadoCorreos(Desde As DateTime, Hasta As DateTime, SoloPendientes As Boolean, Codigo As Integer, Empresa As String) As Boolean
      Dim Consulta As New System.Text.StringBuilder

      Consulta.Append(SQL_Listado())
      If Codigo = 0 Then
        Consulta.Append(" Where dbo.DateOnly(Fecha) between ")
        ' The escaped quotes in the format string wrap the yyyyMMdd text in single quotes, so the
        ' date goes into the query as a string literal.
        Consulta.Append(Desde.ToString("\'yyyyMMdd\'"))
        Consulta.Append(" And ")
        Consulta.Append(Hasta.ToString("\'yyyyMMdd\'"))
        Consulta.Append(" And CodEmpresa='")
        ' Doubling single quotes keeps an apostrophe in the company code inside the literal, so
        ' O'B becomes 'O''B'.
        Consulta.Append(Replace(Empresa, "'", "''"))
        Consulta.Append("' ")

        If SoloPendientes Then Consulta.Append(" And EnviadoYa=0 ")
      Else
        Consulta.Append(" Where CodEnvio=")
        Consulta.Append(Codigo.ToString)
      End If

      ' ====================================================
      ' Esta instrucción es la que finalmente hace que se 
      ' carguen los datos en la propiedad DTRegistros
      Return ConsultaSQL(Consulta.ToString)
      ' ====================================================
    End Function

    ''' <summary>
    ''' Returns False when the account is missing or when saving the header throws. A True result
    ''' does not mean every recipient got the mail; per-recipient failures live only in
    ''' EnviadoACliente.
    ''' </summary>
    Public Shared Function EnviarCorreo(CodEnvio As Integer, Cuenta As Integer) As Boolean
      Dim Correo As New CorreosEnviados_Cab
      Dim ClienteSMTP As SmtpClient
      Dim Destinatario As New CorreosEnviados_Lin
      Dim CuentasCorreo As New CuentasCorreoElectronico

      If CuentasCorreo.BuscarPorCP(Cuenta) = True Then
        Correo.BuscarPorCP(CodEnvio)

        ' Header and recipients are looked up by the same CodEnvio. The recipient object is then
        ' walked row by row with EOF and MoverSiguiente.
        Destinatario.BuscarPorCP(CodEnvio)

        Dim Destinatarios As New StringBuilder
        Dim Mensaje As New MailMessage()

        ' The sender shows the account's DireccionCorreo, with Descripcion as the display name.
        Mensaje.From = New MailAddress(CuentasCorreo.DireccionCorreo, CuentasCorreo.Descripcion)


        ClienteSMTP = New SmtpClient

        Mensaje.Subject = Correo.Asunto
        Mensaje.Body = Correo.TextoMensaje
        ' ArchivosAdjuntos is treated as one file path, so at most one attachment is added.
        If Correo.ArchivosAdjuntos.Length > 0 Then
          Mensaje.Attachments.Add(New Attachment(Correo.ArchivosAdjuntos))
        End If

        ClienteSMTP.Host = CuentasCorreo.ServidorSMTP
        ClienteSMTP.Credentials = New NetworkCredential(CuentasCorreo.Usuario, CuentasCorreo.Contrasenya)
        ClienteSMTP.Port = CuentasCorreo.PuertoSMTP
        ' SSL is switched on or off by the account's AutenticacionSMTP flag.
        ClienteSMTP.EnableSsl = CuentasCorreo.AutenticacionSMTP

        Do While Not Destinatario.EOF
          Try
            ' One MailMessage is reused for all recipients. Clearing To each pass makes every send
            ' go to a single address, and no recipient sees the others.
            Mensaje.To.Clear()
            Mensaje.To.Add(New MailAddress(Destinatario.EMail))

            ClienteSMTP.Send(Mensaje)
            Destinatario.ModificarRegistro()
            Destinatario.EnviadoACliente = True
            Destinatario.GuardarModificaciones()
          Catch ex As Exception
            Destinatario.ModificarRegistro()
            Destinatario.EnviadoACliente = False
            Destinatario.GuardarModificaciones()
          End Try
          ' The move sits after both branches, so the loop advances even when a send fails.
          Destinatario.MoverSiguiente()
        Loop

        Mensaje.Dispose()
        ClienteSMTP.Dispose()

        ' The header is marked sent with the current time once the loop ends. Only if that save
        ' throws is it retried as EnviadoYa False with FalloEnEnvio True, and False returned.
        Try
          Correo.ModificarRegistro()
          Correo.EnviadoYa = True
          Correo.EnviadoFecha = DateTime.Now
          Correo.GuardarModificaciones()
          Return True
        Catch ex As Exception
          Correo.ModificarRegistro()
          Correo.EnviadoYa = False
          Correo.FalloEnEnvio = True
          Correo.GuardarModificaciones()
          Return False
        End Try

      End If
      ' Reached only when the account lookup fails; nothing is sent or saved.
      Return False

    End Function




#End Region


  End Class
End Namespace
