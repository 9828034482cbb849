' The address dialog is driven by one action. Saving with an empty box leaves the dialog visible,
' which vacio records. After an address is typed, saving closes it with OK, and Codigo returns
' that address.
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
End Class
