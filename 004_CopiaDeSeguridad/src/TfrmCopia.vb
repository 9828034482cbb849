' Backs up a fixed list of six SQL Server databases to .BAK files in the all-users application
' data folder, packs every .BAK file found there into one zip, and copies that zip to a folder the
' user picks. On load the form reads the server from the stored paths configuration. Picking a
' folder and pressing Next enables the copy button. The copy handler then runs CopiarBases, which
' calls CopiarBD for each database, and AñadirArchivos, which fills the shared _FicheroZIP. Both
' methods set _CopiaConErrores instead of stopping the run, and the handler checks that flag only
' after the zip has been copied.
Imports System.Data.SqlClient

Public Class TfrmCopia

    ''' <summary>
    ''' Stays empty when ObtenerRutas fails, so CopiarBD then receives an empty server.
    ''' </summary>
    Private RutaSQL As String = ""
    ''' <summary>
    ''' Reset at the start of each run. It decides whether the temporary files are deleted and the
    ''' success dialog is shown.
    ''' </summary>
    Private _CopiaConErrores As Boolean = False
    ''' <summary>
    ''' Shared by the copy handler, which creates and closes it, and AñadirArchivos, which adds
    ''' entries between those two calls.
    ''' </summary>
    Private _FicheroZIP As New C1.C1Zip.C1ZipFile

#Region "Eventos"

    Private Sub Formulario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        RecuperaConfiguracion()

    End Sub

    Private Sub Formulario_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        GuardaConfiguracion()

    End Sub

    Private Sub Formulario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode
            Case Keys.F1
            Case Keys.F2
            Case Keys.F5
        End Select

    End Sub

    Private Sub Formulario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub

    Private Sub bSeleccionarCarpeta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSeleccionarCarpeta.Click

        ' Next stays disabled until a folder has been chosen. A name the user has already typed is
        ' kept.
        If Carpeta.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lCarpeta.Text = Carpeta.SelectedPath

            If txtNombreArchivo.Text.Length = 0 Then
                ' The date parts are zero padded. Day 5 of month 3 gives "IFISIO5_COPIA_0503"
                ' followed by the year, which stays within the 28-character limit.
                txtNombreArchivo.Text = "IFISIO5_COPIA_" + Date.Today.ToString("ddMMyyyy")
            End If
            bSiguiente.Enabled = True
        End If

    End Sub

    Private Sub bSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSiguiente.Click

        ' The buttons swap so that Next works only on the first tab, and Anterior and the copy
        ' button work only on the second.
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

#End Region

#Region "Configuración "

    Private Sub RecuperaConfiguracion()

        Dim Rutas As New FormsBase.Config.BD.Rutas

        If Rutas.ObtenerRutas() Then
            Me.RutaSQL = Rutas.Servidor
        End If

    End Sub

    Private Sub GuardaConfiguracion()


    End Sub

#End Region

#Region "Métodos y funciones"

    ''' <summary>
    ''' Returns True only when the BACKUP statement runs without a SqlException. CopiarBases ignores
    ''' the result, so failures reach the caller only through _CopiaConErrores.
    ''' </summary>
    Private Function CopiarBD(ByVal ServidorSQL As String, ByVal Nombre As String) As Boolean

        Dim Actualizaciones As Integer
        Dim SQL As New System.Text.StringBuilder

        txtInfo.Text += "Copiando: " + Nombre + vbCrLf
        txtInfo.Refresh()

        ' BACKUP DATABASE takes the database name and disk path as variables, so all three values
        ' are passed as parameters. INIT overwrites any earlier backup set in the same .BAK file.
        SQL.Append("BACKUP DATABASE ")
        SQL.Append(" @Nombre ")
        SQL.Append(" TO DISK=")
        SQL.Append("@Ruta")
        SQL.Append(" WITH NOFORMAT, INIT, " + " NAME = @Descripcion, SKIP, NOREWIND, NOUNLOAD,  STATS = 10")

        Me.Cursor = Cursors.WaitCursor

        Dim BD As New SqlConnection
        ' Connects to master as sa. Errors from connecting or opening occur before the Try and are
        ' not handled here.
        ElreVo.BD.FuncionesBD.ConectarBD(ServidorSQL, "Master", "sa", My.Settings.ClaveSA, BD)
        BD.Open()

        Dim Orden As New SqlCommand
        Orden.Connection = BD
        Orden.Parameters.AddWithValue("@Nombre", Nombre)
        Orden.Parameters.AddWithValue("@Ruta", My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData + "\" + Nombre + ".BAK")
        Orden.Parameters.AddWithValue("@Descripcion", Nombre + " Completa Base de datos Copia de seguridad")

        Try
            Orden.CommandType = CommandType.Text
            Orden.CommandText = SQL.ToString
            ' Allows 1080 seconds, which is 18 minutes, per database backup.
            Orden.CommandTimeout = 1080

            Actualizaciones = Orden.ExecuteNonQuery

            CopiarBD = True

        Catch ex As SqlException
            MsgBox(ex.Message)
            Actualizaciones = 0
            CopiarBD = False
            _CopiaConErrores = True
        Finally
            ' The connection is closed whether or not the backup succeeded.
            BD.Close()
        End Try

        Return CopiarBD

    End Function

#End Region

    Private Sub bRealizarCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bRealizarCopia.Click

        _CopiaConErrores = False
        ProgesoCopia.Value = 0
        Me.CopiarBases()

        'Comprimimos el archivo
        Dim Archivos() As String = IO.Directory.GetFiles(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData, "*.BAK")

        Application.DoEvents()

        _FicheroZIP.Create(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData + "\" + txtNombreArchivo.Text + ".zip")
        AñadirArchivos(Archivos, 0)
        _FicheroZIP.Close()

        txtInfo.Text += "Transfiriendo datos al dispositivo..." + vbCrLf
        txtInfo.Refresh()

        ' Copiamos el archivo a la carpeta definitiva
        System.IO.File.Copy(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData + "\" + txtNombreArchivo.Text + ".zip", lCarpeta.Text + "\" + txtNombreArchivo.Text + ".ZIP", True)

        ' The bar advances once per database, once per zipped file and once for this copy. Six
        ' databases and six .BAK files give 13 steps.
        ProgesoCopia.Value += 1

        ' On error the method exits early, so the .BAK files and local zip are left in place and
        ' the form stays open.
        If _CopiaConErrores Then
            MsgBox("La copia de seguridad no se ha completado correctamente")
            Exit Sub
        End If

        txtInfo.Text += "Eliminado archivos temporales..." + vbCrLf
        txtInfo.Refresh()

        For Each Archivo As String In Archivos
            System.IO.File.Delete(Archivo)
        Next

        System.IO.File.Delete(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData + "\" + txtNombreArchivo.Text + ".zip")


        ' The application language global is set to Spanish before the success dialog is shown.
        FormsBase.Globales.IdiomaAPP = "Español-ES"
        FormsBase.Dialogo.Info("Copia de seguridad", "La copia se seguridad se ha realizado de forma satisfactoria")
        Me.Close()

    End Sub

    ''' <summary>
    ''' The databases run one after another. DoEvents after each one lets the progress bar and log
    ''' repaint.
    ''' </summary>
    Private Sub CopiarBases()

        CopiarBD(Me.RutaSQL, "IFISIO")
        ProgesoCopia.Value += 1 : Application.DoEvents()

        CopiarBD(Me.RutaSQL, "IFISIO_ER")
        ProgesoCopia.Value += 1 : Application.DoEvents()

        CopiarBD(Me.RutaSQL, "IFISIO_GRAFICOS")
        ProgesoCopia.Value += 1 : Application.DoEvents()

        CopiarBD(Me.RutaSQL, "IFISIO_INFORMES")
        ProgesoCopia.Value += 1 : Application.DoEvents()

        CopiarBD(Me.RutaSQL, "IFISIO_PRUEBAS")
        ProgesoCopia.Value += 1 : Application.DoEvents()

        CopiarBD(Me.RutaSQL, "IFISIO_ACL")
        ProgesoCopia.Value += 1 : Application.DoEvents()

    End Sub

    Private Sub AñadirArchivos(ByVal Archivos() As String, ByVal Niveles As Integer)

        Dim Errores As String = ""

        For Each Archivo As String In Archivos
            Try
                txtInfo.Text += "Comprimiendo: " + IO.Path.GetFileName(Archivo) + vbCrLf
                txtInfo.Refresh()

                ' Niveles is passed unchanged, and the copy handler always passes 0.
                Me._FicheroZIP.Entries.Add(Archivo, Niveles)
                ProgesoCopia.Value += 1
                Application.DoEvents()

            Catch ex As Exception
                ' A failing file is skipped, and its message is collected so that all failures
                ' appear in one box at the end.
                Errores += vbCrLf + ex.Message
            End Try
        Next

        If Errores.Length > 0 Then
            MsgBox(Errores)
            _CopiaConErrores = True
        End If

    End Sub

End Class
