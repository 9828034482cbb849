' Sets up the application's SQL Server databases from the command line, and the third argument
' picks demo, server, network-workstation or client mode. In server modes each database in Bases
' is restored from a .BAK file beside the executable. Outside demo, each one is then initialised,
' and after the loop a serial-number dialog is shown; demo instead writes a fixed licence. Apart
' from the workstation path, every run that gets through setup writes RutaBD.txt beside the
' executable. The process reports its outcome through its exit code: 0 on success, 15 on failure.
Imports ElreVo.BD
Imports System.IO
Imports System.Data.SqlClient
Imports TablasAPP.JR.Tablas

Module Main

    Public DEMO As Boolean
    Public Servidor, RutaDatos, PWD As String
    ''' <summary>
    ''' Restores run in this array's order, and a failed restore ends the process, so later names
    ''' are left untouched.
    ''' </summary>
    Public Bases() As String = New String() {"IFISIO", "IFISIO_ER", "IFISIO_GRAFICOS", "IFISIO_INFORMES", "IFISIO_ACL", "IFISIO_PRUEBAS"}
    Public EsServidor As Object = True

    <STAThread()> _
    Sub Main(ByVal args As String())
        ' Exactly three arguments are needed (server, data folder, mode); any other count ends the
        ' process silently.
        If args.Length <> 3 Then End
        Servidor = args(0)
        RutaDatos = args(1)
        Try
            ' A mode word other than DEMO, SERVIDOR or RED falls through to client mode, which
            ' skips all restores and writes an empty RutaBD.txt.
            If args(2) = "DEMO" Then
                DEMO = True
                EsServidor = True
                GoTo Continuar
            ElseIf args(2) = "SERVIDOR" Then
                DEMO = False
                EsServidor = True
                GoTo Continuar
            ElseIf args(2) = "RED" Then
                ' Workstation installs never reach the restore loop: the dialog writes its own
                ' RutaBD.txt for the enterprise edition, and the process exits here.
                InstalarPuestoRed()
                Environment.Exit(0)
                GoTo Continuar
            End If
            DEMO = False
            EsServidor = False
        Catch ex As Exception
            DEMO = False
            EsServidor = False
        End Try
Continuar:
        System.Threading.Thread.Sleep(1000)
        Try
            If EsServidor = True Then
                Dim Base As String
                ' Each database is restored and then initialised before the next one; with six
                ' names and no demo, InicializarDatos runs six times.
                For Each Base In Bases
                    If Not RestaurarBD(Servidor, Base, RutaDatos) Then
                        Environment.Exit(15)
                    Else
                        System.Threading.Thread.Sleep(1000)
                    End If
               
                    If Not DEMO Then
                        Dim iniciar As New InicializarDatos(RutaDatos)
                        iniciar.Inicializar()
                    End If

                Next
                If Not DEMO Then
                    Dim frmNumeroSerie As New TfrmNumeroSerie(Servidor)
                    frmNumeroSerie.ShowDialog()
                Else
                    ' Demo installs skip the serial dialog and store the fixed demo serial, with
                    ' an empty activation code, in the freshly restored IFISIO database.
                    FuncionesBD.ConectarBD(Servidor, "IFISIO", "sa", "<sa-password>", FuncionesBD.ConexionSQL, False)
                    Dim lic As New Registro
                    lic.SeleccionarTabla("")
                    lic.ModificarRegistro()
                    lic.NumeroSerie = "DEMOIF5"
                    lic.CodigoActivacion = ""
                    lic.GuardarModificaciones()
                End If
            End If
            ' Server installs write the server name and terminal number 1 on two lines, while
            ' clients write a single empty line.
            Dim sw As New StreamWriter(Path.Combine(Application.StartupPath, "RutaBD.txt"))
            If EsServidor = True Then
                sw.WriteLine(Servidor) ' Servidor
                sw.WriteLine("1")
            Else
                sw.WriteLine("")
            End If
            sw.Close()
            Environment.Exit(0)
        Catch Ex As Exception
            MsgBox(Ex.Message)
            Environment.Exit(15)
        End Try
    End Sub

    ''' <summary>
    ''' Restores one database, returning False only when SQL Server rejects the RESTORE. For
    ''' example, Nombre "IFISIO_ER" with RutaAPP "D:\Datos" reads StartupPath\IFISIO_ER.BAK. It
    ''' moves the logical files IFISIO_ER and IFISIO_ER_Log to D:\Datos\IFISIO_ER.mdf and
    ''' D:\Datos\IFISIO_ER.Log, replacing any existing database of that name.
    ''' </summary>
    Private Function RestaurarBD(ByVal ServidorSQL As String, ByVal Nombre As String, ByVal RutaAPP As String) As Boolean

        Dim Sql As New System.Text.StringBuilder
        Sql.Append("RESTORE DATABASE ")
        Sql.Append(" @Nombre ")
        Sql.Append(" FROM DISK=")
        Sql.Append("@Disco")
        Sql.Append(" WITH REPLACE,")
        Sql.Append("MOVE @Nombre TO @RutaMdf,")
        Sql.Append("MOVE @NombreLog TO @RutaLog")

        Dim r As Integer
        Dim Ok As Boolean

        Cursor.Current = Cursors.WaitCursor

        Dim COn As New SqlConnection
        FuncionesBD.ConectarBD(ServidorSQL, "Master", "sa", My.Settings.ClaveSA, COn, False)
        COn.Open()
        Dim Com As New SqlCommand
        With Com
            .Connection = COn
            ' Only before restoring IFISIO are the built-in Windows group logins dropped; any
            ' failure, such as a missing login, is ignored so the restore still runs.
            If Nombre = "IFISIO" Then
                Try
                    .CommandType = CommandType.Text
                    .CommandText = "DROP LOGIN [BUILTIN\Administradores]"
                    r = .ExecuteNonQuery()
                Catch ex As Exception

                End Try
                Try
                    .CommandType = CommandType.Text
                    .CommandText = "DROP LOGIN [BUILTIN\Usuarios]"
                    r = .ExecuteNonQuery()
                Catch ex2 As Exception

                End Try
            End If
            Try
                .CommandType = CommandType.Text

                .CommandText = Sql.ToString
                .Parameters.AddWithValue("@Nombre", Nombre)
                .Parameters.AddWithValue("@Disco", System.Windows.Forms.Application.StartupPath & "\" & Nombre & ".BAK")
                .Parameters.AddWithValue("@RutaMdf", RutaAPP & "\" & Nombre & ".mdf")
                .Parameters.AddWithValue("@NombreLog", Nombre & "_Log")
                .Parameters.AddWithValue("@RutaLog", RutaAPP & "\" & Nombre & ".Log")

                r = .ExecuteNonQuery()
                Ok = True
            Catch exs As SqlClient.SqlException
                MsgBox(exs.Message)
                r = 0
                Ok = False
            End Try
        End With
        Com.Dispose()
        COn.Dispose()

        Return Ok

    End Function


    ''' <summary>
    ''' Any dialog result other than OK ends the process with code -15.
    ''' </summary>
    Private Sub InstalarPuestoRed()
        Dim frmNumeroSerieRed As New TfrmNumeroSerieRED("")
        If frmNumeroSerieRed.ShowDialog() <> Windows.Forms.DialogResult.OK Then Environment.Exit(-15)
    End Sub
End Module
