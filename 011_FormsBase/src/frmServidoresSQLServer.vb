''' <summary>
''' Searches the network for SQL Server instances and lets the user pick one, which the save handler
''' stores in Codigo. When the form is shown, it disables saving and starts a background worker.
''' DoWork enumerates the data sources off the UI thread and returns the unique names as a
''' Collection. RunWorkerCompleted then fills the list, re-enables saving and hides the progress
''' bar. Saving with no server selected shows a warning and cancels.
''' </summary>
Public Class frmServidoresSQLServer

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        Me.AsignarIdioma = IdiomaAPP
        Me.Label1.Text = ObtenerFrase("_ListaServidoresEncontrados")

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    Private Sub frmServidoresSQLServer_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        ' Setting Cancelar to True rejects the save, so the form stays open for another pick.
        If lServidores.Items.Count > 0 And lServidores.SelectedIndex > -1 Then
            Me.Codigo = lServidores.SelectedItem.ToString

        Else
            Dialogo.Aviso("Operación no válida", "Seleccione un servidor de la lista")
            Cancelar = True
        End If
    End Sub

    Private Sub Formulario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        RecuperaConfiguracion()

    End Sub

    Private Sub Formulario_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        GuardaConfiguracion()
    End Sub
    Private Sub Formulario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
        End Select
    End Sub

    Private Sub Formulario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    Private Sub RecuperaConfiguracion()

    End Sub

    Private Sub GuardaConfiguracion()

    End Sub

    Private Sub frmServidoresSQLServer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Saving stays off until the search finishes, so a list that is still loading can't be
        ' confirmed.
        Me.bGuardar.Enabled = False

        Me.Prog.Style = ProgressBarStyle.Marquee
        ' RunWorkerAsync returns at once, so the wait cursor only covers starting the worker; the
        ' marquee bar shows the search is still running.
        Cursor.Current = Cursors.WaitCursor
        Me.BackgroundWorker1.RunWorkerAsync()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim insSQLServer As System.Data.Sql.SqlDataSourceEnumerator
        insSQLServer = System.Data.Sql.SqlDataSourceEnumerator.Instance

        Dim tableServers As System.Data.DataTable
        Dim rowServer As System.Data.DataRow
        Dim strServer As String
        Dim ColResult As New Collection
        tableServers = insSQLServer.GetDataSources()
        For Each rowServer In tableServers.Rows
            ' Named instances are written as Server\Instance, e.g. ServerName SRV1 with
            ' InstanceName SQLEXPRESS gives SRV1\SQLEXPRESS; an empty InstanceName leaves just
            ' SRV1.
            strServer = rowServer.Item("ServerName").ToString
            If rowServer.Item("InstanceName").ToString.Length > 0 Then
                strServer = strServer & "\" & rowServer.Item("InstanceName").ToString
            End If
            ' The name doubles as the key, so a server reported twice is listed once.
            If Not ColResult.Contains(strServer) Then ColResult.Add(strServer, strServer)
        Next

        ' DoWork runs on a worker thread, so it touches no controls and hands the names to
        ' RunWorkerCompleted through e.Result.
        e.Result = ColResult
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' A search that failed (no network, or no server listing in this runtime) is reported and lists nothing.
        Dim ColResult As Collection = If(e.Error Is Nothing, e.Result, New Collection)
        If e.Error IsNot Nothing Then Dialogo.Aviso(Me.Text, e.Error.Message)
        Dim i As Integer

        ' VB Collection indexes start at 1, so the loop runs from 1 to Count; an empty result adds
        ' nothing.
        For i = 1 To ColResult.Count
            Me.lServidores.Items.Add(ColResult(i).ToString)
        Next i
        ' Saving is enabled even when nothing was found; the save handler then refuses with its
        ' warning.
        Me.bGuardar.Enabled = True

        Me.Prog.Style = ProgressBarStyle.Continuous
        Me.Prog.Hide()
    End Sub
End Class
