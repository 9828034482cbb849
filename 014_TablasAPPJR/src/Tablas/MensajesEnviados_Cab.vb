' Maps rows of the MensajesEnviados_Cab table, the header of an SMS send, to typed properties and
' lists them. It also sends the stored text to the MensajesEnviados_Lin recipients through one of
' two channels: a query-string HTTP gateway or the SMStrend library. Each send loads the
' CuentasSMS account by Cuenta and the header and recipients by CodEnvio. It then writes the
' outcome back to the header (EnviadoYa, EnviadoFecha, FalloEnEnvio, ResultadoEnvio, IdMensaje)
' between ModificarRegistro and GuardarModificaciones. The SMStrend send uses CodEnvio as the
' order id, and ComprobarEstadoMensajesSMSTrend later queries by that same id to update each
' recipient's EnviadoACliente.
Option Strict On

Imports System.Windows.Forms
Imports System.Text
Imports ElreVo.BD
Imports SMStrend


Namespace Tablas

  Public Class MensajesEnviados_Cab
    Inherits TablaBD_SQL

    ' ESTA ES UNA CLASE CREADA AUTOMÁTICAMENTE POR EL 
    ' ASISTENTE DE CREACIÓN DE CLASES DE TABLAS DE MI BIBLIOTECA
    ' DE ACCESO A DATOS Y POR LO TANTO ESTÁ TOTALMENTE RELACIONADA
    ' CON UNA TABLA DE MI BASE DE DATOS.

    ' Nombre de la Tabla relacionada: MensajesEnviados_Cab


    Public Sub New()
      ' Binds the instance to the MensajesEnviados_Cab table on the shared FuncionesBD connection.
      MyBase.New("MensajesEnviados_Cab", FuncionesBD.ConexionSQL)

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


    Public Property Fecha() As DateTime
      Get
        Return Convert.ToDateTime(Campo("Fecha"))
      End Get
      Set(value As DateTime)
        Campo("Fecha") = value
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

    Public Property IdMensaje As Integer
      Get
        ' A null identifier reads as 0, the same value the SMStrend path stores on purpose.
        If Not Convert.IsDBNull(Campo("IdMensaje")) Then Return Convert.ToInt32(Campo("IdMensaje"))
        Return 0
      End Get
      Set(value As Integer)
        Campo("IdMensaje") = value
      End Set
    End Property

    Public Property UsarDescuento As Boolean
      Get
        Return Convert.ToBoolean(Campo("UsarDescuento"))
      End Get
      Set(value As Boolean)
        Campo("UsarDescuento") = value
      End Set
    End Property

    Public Property InformeEntrega As Boolean
      Get
        Return Convert.ToBoolean(Campo("InformeEntrega"))
      End Get
      Set(value As Boolean)
        Campo("InformeEntrega") = value
      End Set
    End Property

    Public Property ResultadoEnvio As Integer
      Get
        Return Convert.ToInt32(Campo("ResultadoEnvio"))
      End Get
      Set(value As Integer)
        Campo("ResultadoEnvio") = value
      End Set
    End Property

    Public Property CodEmpresa As String
      Get
        ' A null company column reads as "01".
        If Not Convert.IsDBNull(Campo("CodEmpresa")) Then Return Convert.ToString(Campo("CodEmpresa"))
        Return "01"
      End Get
      Set(value As String)
        Campo("CodEmpresa") = value
      End Set
    End Property
#End Region


#Region " Listado de Registros "
    ''' <summary>
    ''' The listing includes TextoMensaje but not the result, identifier or company columns.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
      Dim tSQL As String

      tSQL = "Select " & _
    "MensajesEnviados_Cab.CodEnvio," & _
    "MensajesEnviados_Cab.Fecha," & _
    "MensajesEnviados_Cab.TextoMensaje," & _
    "MensajesEnviados_Cab.EnviadoYa," & _
    "MensajesEnviados_Cab.EnviadoFecha," & _
    "MensajesEnviados_Cab.Programado," & _
    "MensajesEnviados_Cab.ProgramadoFecha" & _
     " From MensajesEnviados_Cab"

      Return tSQL
    End Function


    ''' <summary>
    ''' Works like the email listing, except there is no company filter. A Codigo of 0 selects by
    ''' the inclusive Fecha range, optionally pending only; any other value selects that CodEnvio
    ''' alone.
    ''' </summary>
    Public Function ListadoMensajes(Desde As DateTime, Hasta As DateTime, SoloPendientes As Boolean, Codigo As Integer) As Boolean
      Dim Consulta As New System.Text.StringBuilder

      Consulta.Append(SQL_Listado())
      If Codigo = 0 Then
        Consulta.Append(" Where dbo.DateOnly(Fecha) between ")
        Consulta.Append(Desde.ToString("\'yyyyMMdd\'"))
        Consulta.Append(" And ")
        Consulta.Append(Hasta.ToString("\'yyyyMMdd\'"))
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

#End Region


#Region "Mensatek"

    ''' <summary>
    ''' Returns the TResultadoEnvio parsed from the gateway's reply, or Nothing when the account is
    ''' not found. The header is updated in both the success and failure cases.
    ''' </summary>
    Public Shared Function EnviarMensajeMensatek(CodEnvio As Integer, Cuenta As Integer) As TablasAPP.JR.Tablas.Estructuras.TResultadoEnvio
      Dim Mensaje As New MensajesEnviados_Cab
      Dim Destinatarios As New MensajesEnviados_Lin
      Dim CuentasMensajes As New CuentasSMS

      If CuentasMensajes.BuscarPorCP(Cuenta) = True Then
        Mensaje.BuscarPorCP(CodEnvio)

        Destinatarios.BuscarPorCP(CodEnvio)

        Dim Dest As System.Text.StringBuilder

        Dest = New StringBuilder
        Do While Not Destinatarios.EOF
          ' Each phone gets "34" in front, and EsUltimo keeps ";" off the last one. Phones A and B
          ' give "34A;34B". With no recipient rows the list is an empty string.
          Dest.Append("34" & Destinatarios.Telefono)
          If Not Destinatarios.EsUltimo Then
            Dest.Append(";")
          End If
          Destinatarios.MoverSiguiente()
        Loop

        Dim result As String
        Using Http As New Net.WebClient
        Http.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")
        ' WebClient appends every QueryString pair to the URL read from My.Settings at the
        ' OpenRead call, so the whole request is a single GET.
        Http.QueryString.Add("Correo", CuentasMensajes.DireccionCorreo)
        Http.QueryString.Add("Passwd", CuentasMensajes.Contrasenya)
        Http.QueryString.Add("Remitente", CuentasMensajes.Remitente)
        Http.QueryString.Add("Destinatarios", Dest.ToString)
        Http.QueryString.Add("Mensaje", Mensaje.TextoMensaje)
        Http.QueryString.Add("Flash", "0")
        ' The message's own InformeEntrega and UsarDescuento flags are sent, not the account's.
        Http.QueryString.Add("Report", CuentasMensajes.BoolA01(Mensaje.InformeEntrega))
        Http.QueryString.Add("Descuento", CuentasMensajes.BoolA01(Mensaje.UsarDescuento))

        Dim url As String = My.Settings.URLMensatek
        Using response As IO.Stream = Http.OpenRead(url)
        Using sr As IO.StreamReader = New IO.StreamReader(response)

        ' The whole reply body is read as text and handed unchanged to TResultadoEnvio.
        result = sr.ReadToEnd()

        response.Close()
        sr.Close()
        End Using
        End Using
        End Using

        ' Aquí Ya hay que interpretar los resultados
        Dim Res As New Estructuras.TResultadoEnvio(result)

        ' A positive Resultado counts as success and sets EnviadoYa and EnviadoFecha. Zero or a
        ' negative value sets FalloEnEnvio and leaves EnviadoYa as it was. Both branches store the
        ' returned code and identifier.
        If Res.Resultado > 0 Then
          ' There is a result greater than 0 if the result is OK

          Mensaje.ModificarRegistro()
          Mensaje.EnviadoYa = True
          Mensaje.EnviadoFecha = DateTime.Now
          Mensaje.ResultadoEnvio = Res.Resultado
          Mensaje.IdMensaje = Res.IdentificadorMensaje
          Mensaje.GuardarModificaciones()
        Else
          Mensaje.ModificarRegistro()
          Mensaje.FalloEnEnvio = True
          Mensaje.ResultadoEnvio = Res.Resultado
          Mensaje.IdMensaje = Res.IdentificadorMensaje
          Mensaje.GuardarModificaciones()
        End If

        ' The parsed result is returned whether the send succeeded or failed, so the caller can
        ' inspect the code.
        Return Res
      End If
      Return Nothing
    End Function


#End Region

#Region "SMSTrend"

    ''' <summary>
    ''' Asks SMStrend for the statuses of the order whose id is CodEnvio as text. For each status,
    ''' it loads the recipient row that has the same CodEnvio and phone. DELIVERED sets
    ''' EnviadoACliente True, NOTDELIVERED sets it False, and any other status saves the row
    ''' unchanged.
    ''' </summary>
    Public Shared Sub ComprobarEstadoMensajesSMSTrend(CodEnvio As Integer, Cuenta As Integer)
      Dim Mensaje As New MensajesEnviados_Cab
      Dim Destinatarios As New MensajesEnviados_Lin
      Dim CuentasMensajes As New CuentasSMS

      If CuentasMensajes.BuscarPorCP(Cuenta) = True Then
        Mensaje.BuscarPorCP(CodEnvio)

        Dim Conexion As New SMSCHTTPConnection(CuentasMensajes.Usuario, CuentasMensajes.Contrasenya)
        Dim Estados As List(Of MessageStatus) = Conexion.getMessageStatus(Mensaje.CodEnvio.ToString)

        For Each Estado As MessageStatus In Estados
          ' A row is touched only when SeleccionarPar finds one whose Telefono equals the returned
          ' Number text exactly; statuses with no match are skipped.
          If Destinatarios.SeleccionarPar(Mensaje.CodEnvio, CType(Estado.Recipient, PhoneNumber).Number) Then
            Destinatarios.ModificarRegistro()
            If Estado.Status = MessageStatus.SMSStatus.DELIVERED Then
              Destinatarios.EnviadoACliente = True
            ElseIf Estado.Status = MessageStatus.SMSStatus.NOTDELIVERED Then
              Destinatarios.EnviadoACliente = False
            End If
            Destinatarios.GuardarModificaciones()
          End If
        Next
      End If
    End Sub

    ''' <summary>
    ''' Returns CountSentSMS from the provider, or 0 when nothing was sent or the account is
    ''' missing.
    ''' </summary>
    Public Shared Function EnviarMensajeSMSTrend(CodEnvio As Integer, Cuenta As Integer) As Integer
      Dim Mensaje As New MensajesEnviados_Cab
      Dim Destinatarios As New MensajesEnviados_Lin
      Dim CuentasMensajes As New CuentasSMS

      If CuentasMensajes.BuscarPorCP(Cuenta) = True Then
        Mensaje.BuscarPorCP(CodEnvio)

        Destinatarios.BuscarPorCP(CodEnvio)

        Dim Conexion As New SMSCHTTPConnection(CuentasMensajes.Usuario, CuentasMensajes.Contrasenya)

        Dim oSMS As New SMStrend.SMS()
        oSMS.SMSSender = CuentasMensajes.Remitente
        oSMS.TypeOfSMS = SMStrend.SMSType.GOLD_PLUS

        Dim Destinatario As StringBuilder

        Destinatario = New StringBuilder
        Do While Not Destinatarios.EOF
          Try
            ' Empty phones are skipped and the rest get "+34" in front. If adding a recipient
            ' throws, two message boxes show the error and the CodCliente, and the loop goes on
            ' with the next row.
            If Destinatarios.Telefono.Length > 0 Then oSMS.addSMSRecipient("+34" & Destinatarios.Telefono)
          Catch ex As Exception
            MsgBox(ex.Message)
            MsgBox(Destinatarios.CodCliente)
          End Try


          Destinatarios.MoverSiguiente()
        Loop

        oSMS.Message = Mensaje.TextoMensaje
        ' The order id is the CodEnvio text, which is the key ComprobarEstadoMensajesSMSTrend
        ' queries by.
        oSMS.OrderId = Mensaje.CodEnvio.ToString

        ' An unscheduled header is sent at once; a scheduled one is handed ProgramadoFecha as its
        ' delivery time.
        If Not Mensaje.Programado Then
          oSMS.setImmediate()
        Else
          oSMS.ScheduledDelivery = Mensaje.ProgramadoFecha
        End If
        Dim myIdentifier As SendResult = Conexion.sendSMS(oSMS)

        ' On this path ResultadoEnvio is 0 on success and 1 on failure, the opposite of the
        ' gateway path where a positive code means success. IdMensaje is always 0 here.
        If myIdentifier.CountSentSMS > 0 Then
          Mensaje.ModificarRegistro()
          Mensaje.EnviadoYa = True
          Mensaje.EnviadoFecha = DateTime.Now
          Mensaje.ResultadoEnvio = 0
          Mensaje.IdMensaje = 0
          Mensaje.GuardarModificaciones()
          Return myIdentifier.CountSentSMS
        Else
          Mensaje.ModificarRegistro()
          Mensaje.FalloEnEnvio = True
          Mensaje.ResultadoEnvio = 1
          Mensaje.IdMensaje = 0
          Mensaje.GuardarModificaciones()
          Return 0
        End If
      End If
      ' Reached only when the account lookup fails; nothing is sent or saved.
      Return 0

    End Function

#End Region


  End Class
End Namespace
