' Lets the user type or pick a SQL Server name, then copies the chosen text into Codigo when the
' save button is pressed.
Option Strict On

Public Class frmDireccionServidorSQL
    Inherits FormsBase.TfrmGuardarCancelar
    Private Sub txtServidor_ButtonCustomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtServidor.ButtonCustomClick
        Using frm As New frmServidoresSQLServer
            ' A cancelled picker leaves the current text unchanged.
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.txtServidor.Text = frm.Codigo
            End If
        End Using
    End Sub
    Private Sub frmDireccionServidorSQL_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        ' Copies the text as it stands, even if empty or typed by hand.
        Me.Codigo = Me.txtServidor.Text
    End Sub
End Class
