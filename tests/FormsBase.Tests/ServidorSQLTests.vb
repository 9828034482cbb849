Imports System.Windows.Forms
Imports FormsBase

' L23: the SQL Server address dialog and the network server list.
Public Class ServidorSQLTests
    Inherits ConIdioma

    <Fact>
    Public Sub L23_ServerAddress_ReturnsTypedServer_AndAnEmptyOneIsRefused()
        Dim vacio As Boolean
        AlAbrir(Sub(f)
                    Pulsar(f, "bGuardar")
                    vacio = f.Visible
                    Ctl(Of TextBox)(f, "txtServidor").Text = "127.0.0.1"
                    Pulsar(f, "bGuardar")
                End Sub)
        Dim frm As New frmDireccionServidorSQL
        Assert.Equal(DialogResult.OK, frm.ShowDialog())
        Assert.True(vacio)
        Assert.Equal("127.0.0.1", frm.Codigo)
    End Sub

    <Fact>
    Public Sub L23_ServerList_NotOnMono_FailsWithoutCrashingTheCaller()
        Dim servidores As Integer = -1
        Dim avisos As New List(Of String)
        AlAbrir(Sub(f)
                    Ctl(Of TextBox)(f, "txtServidor").Text = "SRV01"
                    Pulsar(f, "F1")
                    Pulsar(f, "bGuardar")
                End Sub,
                Sub(f) Cuando(Function() Not Ctl(Of Control)(f, "Prog").Visible,
                              Sub()
                                  servidores = Ctl(Of ListBox)(f, "lServidores").Items.Count
                                  Pulsar(f, "bCancelar")
                              End Sub),
                Boton("bAceptar", avisos))
        Dim frm As New frmDireccionServidorSQL
        Assert.Equal(DialogResult.OK, frm.ShowDialog())
        ' Cancelling the list keeps the typed address.
        Assert.Equal("SRV01", frm.Codigo)
        ' The failed search is reported through Dialogo.Aviso and ends with an empty list.
        Assert.Single(avisos)
        Assert.Equal(0, servidores)
    End Sub
End Class
