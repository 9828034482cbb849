<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmGuardarCancelar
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
        Me.components = New System.ComponentModel.Container
        Me.PanelInferior = New System.Windows.Forms.Panel
        Me.bCancelar = New DevComponents.DotNetBar.ButtonX
        Me.bGuardar = New DevComponents.DotNetBar.ButtonX
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.SuperValidator1 = New DevComponents.DotNetBar.Validator.SuperValidator
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelInferior.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelInferior
        '
        Me.PanelInferior.BackColor = System.Drawing.Color.Transparent
        Me.PanelInferior.Controls.Add(Me.bCancelar)
        Me.PanelInferior.Controls.Add(Me.bGuardar)
        Me.PanelInferior.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelInferior.Location = New System.Drawing.Point(0, 250)
        Me.PanelInferior.Name = "PanelInferior"
        Me.PanelInferior.Size = New System.Drawing.Size(600, 50)
        Me.PanelInferior.TabIndex = 100
        '
        'bCancelar
        '
        Me.bCancelar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.bCancelar.Image = Global.FormsBase.My.Resources.Resources.delete
        Me.bCancelar.Location = New System.Drawing.Point(169, 3)
        Me.bCancelar.Name = "bCancelar"
        Me.bCancelar.Size = New System.Drawing.Size(153, 44)
        Me.bCancelar.TabIndex = 102
        Me.bCancelar.Text = "Cancelar [Esc]"
        '
        'bGuardar
        '
        Me.bGuardar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bGuardar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bGuardar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.bGuardar.Location = New System.Drawing.Point(10, 3)
        Me.bGuardar.Name = "bGuardar"
        Me.bGuardar.Size = New System.Drawing.Size(153, 44)
        Me.bGuardar.TabIndex = 101
        Me.bGuardar.Text = "Aceptar [F5]"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'SuperValidator1
        '
        Me.SuperValidator1.ContainerControl = Me
        Me.SuperValidator1.ErrorProvider = Me.ErrorProvider1
        '
        'TfrmGuardarCancelar
        '
        Me.ClientSize = New System.Drawing.Size(600, 300)
        Me.Controls.Add(Me.PanelInferior)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TfrmGuardarCancelar"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TfrmGuardarCancelar"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelInferior.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelInferior As System.Windows.Forms.Panel
    Friend WithEvents bGuardar As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bCancelar As DevComponents.DotNetBar.ButtonX
    Protected Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Protected Friend WithEvents SuperValidator1 As DevComponents.DotNetBar.Validator.SuperValidator
End Class
