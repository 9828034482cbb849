Option Strict On
Option Explicit On

''' <summary>
''' Lists the sources; OK accepts the selected one.
''' </summary>
Public Class SelectSource
    Inherits Form

    Friend WithEvents lbSources As ListBox
    Friend WithEvents bOk As Button
    Friend WithEvents bCancel As Button

    Public Sub New()
        ' With IntegralHeight False the list stays exactly 150 pixels tall, which leaves the
        ' buttons at y 160 inside the 195-pixel client area.
        lbSources = New ListBox With {.Dock = DockStyle.Top, .Height = 150, .IntegralHeight = False}
        ' Setting DialogResult lets the button close a ShowDialog call with that result, with no
        ' click handler needed.
        bOk = New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(110, 160)}
        bCancel = New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(195, 160)}
        Text = "Select Source"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(280, 195)
        ' Enter presses OK and Esc presses Cancel.
        AcceptButton = bOk
        CancelButton = bCancel
        Controls.AddRange(New Control() {lbSources, bOk, bCancel})
    End Sub

End Class
