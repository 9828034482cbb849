Partial Class frmInfoAyuda
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lTexto As System.Windows.Forms.Label
    Friend WithEvents pBotones As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents bBuscar As System.Windows.Forms.Button
    Friend WithEvents bAñadir As System.Windows.Forms.Button
    Friend WithEvents bModificar As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lTexto = New System.Windows.Forms.Label
        Me.pBotones = New System.Windows.Forms.FlowLayoutPanel
        Me.bBuscar = New System.Windows.Forms.Button
        Me.bAñadir = New System.Windows.Forms.Button
        Me.bModificar = New System.Windows.Forms.Button
        Me.pBotones.SuspendLayout()
        Me.SuspendLayout()
        '
        'lTexto
        '
        Me.lTexto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lTexto.Name = "lTexto"
        Me.lTexto.Padding = New System.Windows.Forms.Padding(4)
        '
        'pBotones
        '
        Me.pBotones.Controls.AddRange(New System.Windows.Forms.Control() {Me.bBuscar, Me.bAñadir, Me.bModificar})
        Me.pBotones.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pBotones.Name = "pBotones"
        Me.pBotones.Size = New System.Drawing.Size(300, 30)
        '
        'bBuscar
        '
        Me.bBuscar.Name = "bBuscar"
        Me.bBuscar.Size = New System.Drawing.Size(92, 23)
        Me.bBuscar.Text = "Buscar (F1)"
        '
        'bAñadir
        '
        Me.bAñadir.Name = "bAñadir"
        Me.bAñadir.Size = New System.Drawing.Size(92, 23)
        Me.bAñadir.Text = "Añadir (F2)"
        '
        'bModificar
        '
        Me.bModificar.Name = "bModificar"
        Me.bModificar.Size = New System.Drawing.Size(92, 23)
        Me.bModificar.Text = "Modificar (F3)"
        '
        'frmInfoAyuda
        '
        Me.BackColor = System.Drawing.Color.LightYellow
        Me.ClientSize = New System.Drawing.Size(300, 80)
        Me.Controls.Add(Me.lTexto)
        Me.Controls.Add(Me.pBotones)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmInfoAyuda"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.pBotones.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
