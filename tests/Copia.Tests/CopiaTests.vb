Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Compression
Imports System.Windows.Forms

' P4 and P5: the backup (004) and restore (009) windows driven through their buttons, against the six databases
' under their real names on the SQL Server stand-in, which RutaBD.txt in the program folder names as the installer
' writes it (server, then terminal).
<Collection("BaseDatos")>
Public Class CopiaTests
    Inherits ConIdioma
    Implements IDisposable

    Private ReadOnly Bases As BaseDatos = BaseDatos.ConNombresReales()
    Private ReadOnly Programa As String = Application.StartupPath
    Private ReadOnly Destino As String = Path.Combine(Path.GetTempPath(), "copia-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        File.WriteAllText(Path.Combine(Programa, "RutaBD.txt"), BaseDatos.Servidor & vbCrLf & "1" & vbCrLf)
        Directory.CreateDirectory(Destino)
    End Sub

    <Fact>
    Public Sub P4_P5_BackupThenRestore_BringsTheRowBack()
        Cliente("ANTES")
        Dim zip As String
        Using f As New CopiaDeSeguridad.TfrmCopia
            f.Show()
            Miembro(Of FolderBrowserDialog)(f, "Carpeta").SelectedPath = Destino
            Assert.Equal("Copia de seguridad", Asistente(f, Sub(d) Pulsar(d, "OK"),
                Sub() zip = Path.Combine(Ctl(Of Label)(f, "lCarpeta").Text, Ctl(Of TextBox)(f, "txtNombreArchivo").Text & ".ZIP")))
        End Using
        Using z = ZipFile.OpenRead(zip)
            Assert.Equal(BaseDatos.Bases.Select(Function(b) b & ".BAK").OrderBy(Function(n) n), z.Entries.Select(Function(e) e.FullName).OrderBy(Function(n) n))
        End Using
        Assert.Empty(Directory.GetFiles(FileIO.SpecialDirectories.AllUsersApplicationData))

        Cliente("DESPUES")
        Restaurar(zip)
        Assert.Equal("ANTES", Cliente())
    End Sub

    <Fact>
    Public Sub P5_Restore_SkipsAnEntryOutsideTheProgramFolder()
        Cliente("CAMBIADO")
        Dim zip As String = Path.Combine(Destino, "CON-SALIDA.ZIP")
        Using z = ZipFile.Open(zip, ZipArchiveMode.Create)
            For Each b In BaseDatos.Bases
                z.CreateEntryFromFile(Path.Combine(BaseDatos.CarpetaBak(), b & ".BAK"), b & ".BAK")
            Next
            Using w As New StreamWriter(z.CreateEntry("..\fuera.txt").Open())
                w.Write("x")
            End Using
        End Using
        Restaurar(zip)
        Assert.False(File.Exists(Path.Combine(Path.GetDirectoryName(Programa), "fuera.txt")))
        Assert.Equal("", Cliente())
    End Sub

    ' 009: open the zip's folder in the open-file dialog, find the zip listed there (its filter matched case by case,
    ' as Mono's dialog matches), choose it, next step, restore; the success message is answered.
    Private Sub Restaurar(zip As String)
        Using f As New APP.TfrmCopia
            f.Show()
            Assert.Equal("Restauración de copia", Asistente(f, Sub(d)
                                                                   Dim nombre = Todos(d).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                                                   nombre.Text = Path.GetDirectoryName(zip)
                                                                   Pulsar(d, "Open")
                                                                   Dim lista = Todos(d).OfType(Of ListView)().Single()
                                                                   Dim hasta = Now.AddSeconds(5)
                                                                   While lista.Items.Count = 0 AndAlso Now < hasta : Application.DoEvents() : End While
                                                                   Assert.Contains(Path.GetFileName(zip), lista.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
                                                                   nombre.Text = zip
                                                                   Pulsar(d, "Open")
                                                               End Sub, Sub() Assert.Equal(zip, Ctl(Of Label)(f, "lCarpeta").Text)))
        End Using
    End Sub

    ' The two steps of either window: choose (answering the dialog), look at the choice, next, run; gives the title of
    ' the one message box shown at the end, which closes the window.
    Private Function Asistente(f As Form, elegir As Action(Of Form), eleccion As Action) As String
        AlAbrir(elegir)
        Ctl(Of Button)(f, "bSeleccionarCarpeta").PerformClick()
        eleccion()
        Ctl(Of Button)(f, "bSiguiente").PerformClick()
        Dim avisos As New List(Of String)
        AlAbrir(Boton("bAceptar", avisos))
        Ctl(Of Button)(f, "bRealizarCopia").PerformClick()
        Assert.False(f.Visible)
        Return avisos.Single()
    End Function

    ' RazonSocial of customer 0000000000 in IFISIO: set when a value is given, read back either way.
    Private Function Cliente(Optional valor As String = Nothing) As String
        Using con As New SqlConnection("Server=" & BaseDatos.Servidor & ";Database=IFISIO;User ID=sa;Password=sa;Pooling=False")
            con.Open()
            If valor IsNot Nothing Then
                Using c As New SqlCommand("UPDATE Clientes SET RazonSocial = @v WHERE CodCliente = '0000000000'", con)
                    c.Parameters.AddWithValue("@v", valor)
                    c.ExecuteNonQuery()
                End Using
            End If
            Using c As New SqlCommand("SELECT RazonSocial FROM Clientes WHERE CodCliente = '0000000000'", con)
                Return CStr(c.ExecuteScalar())
            End Using
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Bases.Dispose()
        Directory.Delete(Destino, True)
        ' What the restore leaves in the program folder: the extracted .BAK files and the databases' Datos folder.
        For Each b In BaseDatos.Bases
            File.Delete(Path.Combine(Programa, b & ".BAK"))
        Next
        Directory.Delete(Path.Combine(Programa, "Datos"), True)
        File.Delete(Path.Combine(Programa, "RutaBD.txt"))
    End Sub
End Class
