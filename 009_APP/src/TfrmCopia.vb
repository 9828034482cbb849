' Restores a set of SQL Server databases from a ZIP backup that the user picks. On load, the
' server is read from the stored database routes. The user chooses a ZIP file, moves to the next
' tab and starts the restore. The restore unpacks the archive into the application folder,
' skipping entries that resolve outside it. It then runs RESTORE DATABASE for six fixed names,
' each from its own .BAK file in that folder. A shared flag, reset before the restores and cleared
' by any SQL error, decides whether the success message is shown and the form closes.
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar
Imports FormsBase

Public Class TfrmCopia

  ''' <summary>
  ''' Server name, set on load by RecuperaConfiguracion and passed to every RestaurarBD call.
  ''' </summary>
  Dim RutaSQL As String = ""
  ''' <summary>
  ''' Cleared by RestaurarBD on any SqlException, so one failure among the six restores is enough to
  ''' skip the success message.
  ''' </summary>
  Dim RestauracionCorrecta As Boolean = True

  Private _FicheroZIP As New C1.C1Zip.C1ZipFile

#Region " Eventos del formulario "
  Private Sub Formulario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    RecuperaConfiguracion()
  End Sub

  Private Sub Formulario_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    GuardaConfiguracion()
  End Sub

  Private Sub Formulario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    Select Case e.KeyCode
      Case Keys.Escape
    End Select
  End Sub

  Private Sub Formulario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

  End Sub

#End Region

#Region " Funciones privadas "

  ''' <summary>
  ''' Only .ZIP files are offered. The chosen path is kept in lCarpeta, which ExtraerArchivos later
  ''' opens. Cancelling leaves the form unchanged.
  ''' </summary>
  Private Sub bSeleccionarCarpeta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSeleccionarCarpeta.Click

    Dim Dialogo As New OpenFileDialog
    Dialogo.Filter = "Archivos de copia de seguridad|*.ZIP"

    If (Dialogo.ShowDialog = Windows.Forms.DialogResult.OK) Then
      lCarpeta.Text = Dialogo.FileName
      bSiguiente.Enabled = True

      Dim fic As New System.IO.FileInfo(Dialogo.FileName)

      lInfoArchivo.Text = "Información del archivo:" & vbCrLf _
          & "Última modificación: " & fic.LastWriteTime.ToString
    End If
  End Sub

  ''' <summary>
  ''' Next and Previous toggle the same three buttons in opposite ways, so the restore button is
  ''' usable only on the tab after file selection.
  ''' </summary>
  Private Sub bSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSiguiente.Click
    Fichas.SelectNextTab()
    bAnterior.Enabled = True
    bRealizarCopia.Enabled = True
    bSiguiente.Enabled = False
  End Sub

  Private Sub bAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAnterior.Click
    Fichas.SelectPreviousTab()
    bAnterior.Enabled = False
    bRealizarCopia.Enabled = False
    bSiguiente.Enabled = True
  End Sub

  ''' <summary>
  ''' Of the stored routes, only the server is kept.
  ''' </summary>
  Private Sub RecuperaConfiguracion()
    Dim Rutas As New FormsBase.Config.BD.Rutas
    Rutas.ObtenerRutas()
    RutaSQL = Rutas.Servidor
  End Sub

  Private Sub GuardaConfiguracion()

  End Sub
#End Region

  ''' <summary>
  ''' Restores Nombre from StartupPath\Nombre.BAK, replacing any existing database, and moves its
  ''' logical files into the Datos subfolder. Example: "IFISIO_ER" reads IFISIO_ER.BAK and moves
  ''' IFISIO_ER and IFISIO_ER_Log to Datos\IFISIO_ER.mdf and Datos\IFISIO_ER.Log.
  ''' </summary>
  Private Function RestaurarBD(ByVal ServidorSQL As String, ByVal Nombre As String) As Boolean

    Dim sql As New Text.StringBuilder
    Dim comando As SqlClient.SqlCommand
    Dim conBD As SqlClient.SqlConnection
    Dim n As Integer

    sql.Append("RESTORE DATABASE ")
    sql.Append(" @Nombre ")
    sql.Append(" FROM DISK=")
    sql.Append("@Disco")
    sql.Append(" WITH REPLACE,")

    sql.Append("MOVE @Nombre TO @RutaDatos,")
    sql.Append("MOVE @NombreLog TO @RutaLog")

    Cursor = Cursors.WaitCursor

    txtInfo.Text &= "Restaurando: " & Nombre & vbCrLf

    ' Repaints the log box now, since the restore blocks the UI thread until it finishes.
    txtInfo.Refresh()

    conBD = New SqlClient.SqlConnection
    ' Connects to master, not to the database being restored.
    ElreVo.BD.FuncionesBD.ConectarBD(ServidorSQL, "Master", "sa", My.Settings.ClaveSA, conBD)
    conBD.Open()
    comando = New SqlClient.SqlCommand
    comando.Connection = conBD
    ' Allows up to 1080 seconds (18 minutes) for a large restore.
    comando.CommandTimeout = 1080
    comando.Parameters.AddWithValue("@Nombre", Nombre)
    comando.Parameters.AddWithValue("@NombreLog", Nombre & "_Log")
    comando.Parameters.AddWithValue("@Disco", Application.StartupPath & "\" & Nombre & ".BAK")
    comando.Parameters.AddWithValue("@RutaDatos", Application.StartupPath & "\Datos\" & Nombre & ".mdf")
    comando.Parameters.AddWithValue("@RutaLog", Application.StartupPath & "\Datos\" & Nombre & ".Log")

    Try
      comando.CommandType = CommandType.Text
      comando.CommandText = sql.ToString
      n = comando.ExecuteNonQuery()
      Return True
    Catch ex As SqlClient.SqlException
      MsgBox(ex.Message)
      n = 0
      RestauracionCorrecta = False
      Return False
    Finally
      comando.Dispose()
      conBD.Close()
    End Try
  End Function

#Region " Funciones relacionadas con la copia de seguridad "


  ''' <summary>
  ''' Extraction must come first, because each RESTORE reads its .BAK from the folder the archive
  ''' was unpacked into.
  ''' </summary>
  Private Sub bRealizarCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bRealizarCopia.Click
    ProgesoCopia.Value = 0
    ExtraerArchivos()
    Dim Archivos() As String = IO.Directory.GetFiles(Application.StartupPath, "*.bak")
    RestauracionCorrecta = True
    CopiarBases()
    If Not RestauracionCorrecta Then
      Exit Sub
    End If

    ' Reached only when none of the six restores failed.
    Globales.IdiomaAPP = "Español-ES"

    Dialogo.Info("Restauración de copia", "La restauracion de la copia se seguridad se ha realizado de forma satisfactoria")
    Me.Close()
  End Sub

  ''' <summary>
  ''' Restores in fixed order, adding one to the progress bar and calling DoEvents after each so the
  ''' form repaints. Later databases are still attempted after a failure.
  ''' </summary>
  Private Sub CopiarBases()
    RestaurarBD(RutaSQL, "IFISIO")

    ProgesoCopia.Value += 1

    Application.DoEvents()

    RestaurarBD(RutaSQL, "IFISIO_ER")

    ProgesoCopia.Value += 1

    Application.DoEvents()

    RestaurarBD(RutaSQL, "IFISIO_GRAFICOS")

    ProgesoCopia.Value += 1

    Application.DoEvents()

    RestaurarBD(RutaSQL, "IFISIO_INFORMES")

    ProgesoCopia.Value += 1

    Application.DoEvents()

    RestaurarBD(RutaSQL, "IFISIO_PRUEBAS")

    ProgesoCopia.Value += 1

    Application.DoEvents()

    RestaurarBD(RutaSQL, "IFISIO_ACL")

    ProgesoCopia.Value += 1

    Application.DoEvents()
  End Sub


  Private Sub ExtraerArchivos()

    Dim pathDestino As String
    _FicheroZIP.Open(lCarpeta.Text)

    For i As Integer = 0 To _FicheroZIP.Entries.Count - 1

      ' GetFullPath collapses ".." segments. For example, "..\x.bak" resolves to the parent of the
      ' application folder, which the check below skips.
      pathDestino = IO.Path.GetFullPath(IO.Path.Combine(Application.StartupPath, _FicheroZIP.Entries(i).FileName))

      If Not RutaDentroDeCarpeta(Application.StartupPath, pathDestino) Then
        Continue For
      End If

      ' The attributes must equal Directory exactly. Any other entry only gets its parent folder
      ' created, so Extract can write nested paths.
      If _FicheroZIP.Entries(i).Attributes = IO.FileAttributes.Directory Then
        ' crear un directorio
        If Not IO.Directory.Exists(pathDestino) Then
          IO.Directory.CreateDirectory(pathDestino)
        End If
      Else
        ' crear los directorios padres si no existen
        If Not IO.Directory.Exists(IO.Path.GetDirectoryName(pathDestino)) Then
          IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(pathDestino))
        End If
      End If
      _FicheroZIP.Entries.Extract(i, pathDestino)

      txtInfo.Text &= "Extrayendo archivo: " & IO.Path.GetFileName(pathDestino) & vbCrLf

      ' The progress bar advances once per extracted entry.
      ProgesoCopia.Value += 1
    Next


  End Sub

  ''' <summary>
  ''' A trailing separator is added so that a sibling folder such as "C:\App2" does not match the
  ''' base "C:\App". The prefix test ignores case.
  ''' </summary>
  Private Function RutaDentroDeCarpeta(ByVal carpetaBase As String, ByVal ruta As String) As Boolean
    Dim baseCompleta As String = IO.Path.GetFullPath(carpetaBase)
    If Not baseCompleta.EndsWith(IO.Path.DirectorySeparatorChar.ToString) Then
      baseCompleta &= IO.Path.DirectorySeparatorChar
    End If
    Return IO.Path.GetFullPath(ruta).StartsWith(baseCompleta, StringComparison.OrdinalIgnoreCase)
  End Function

#End Region

End Class
