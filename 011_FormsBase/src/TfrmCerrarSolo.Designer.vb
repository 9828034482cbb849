<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmCerrarSolo
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bCerrar = New DevComponents.DotNetBar.ButtonX
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.bCerrar)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 250)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 50)
        Me.Panel1.TabIndex = 100
        '
        'bCerrar
        '
        Me.bCerrar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bCerrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bCerrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.bCerrar.Image = Global.FormsBase.My.Resources.Resources.delete
        Me.bCerrar.Location = New System.Drawing.Point(10, 3)
        Me.bCerrar.Name = "bCerrar"
        Me.bCerrar.Size = New System.Drawing.Size(153, 44)
        Me.bCerrar.TabIndex = 101
        Me.bCerrar.Text = "Cerrar [Esc]"
        '
        'TfrmCerrarSolo
        '
        Me.ClientSize = New System.Drawing.Size(600, 300)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.Name = "TfrmCerrarSolo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TfrmCerrarSolo"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents bCerrar As DevComponents.DotNetBar.ButtonX
End Class
