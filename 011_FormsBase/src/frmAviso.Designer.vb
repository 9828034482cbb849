<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAviso
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAviso))
        Me.lTexto = New DevComponents.DotNetBar.LabelX
        Me.bAceptar = New DevComponents.DotNetBar.ButtonX
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lTexto
        '
        Me.lTexto.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lTexto.BackgroundStyle.Class = ""
        Me.lTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lTexto.Location = New System.Drawing.Point(173, 23)
        Me.lTexto.Name = "lTexto"
        Me.lTexto.Size = New System.Drawing.Size(353, 128)
        Me.lTexto.TabIndex = 2
        Me.lTexto.Text = "LabelX1"
        Me.lTexto.WordWrap = True
        '
        'bAceptar
        '
        Me.bAceptar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bAceptar.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bAceptar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bAceptar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bAceptar.FocusCuesEnabled = False
        Me.bAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bAceptar.Image = CType(resources.GetObject("bAceptar.Image"), System.Drawing.Image)
        Me.bAceptar.Location = New System.Drawing.Point(218, 162)
        Me.bAceptar.Name = "bAceptar"
        Me.bAceptar.Size = New System.Drawing.Size(131, 34)
        Me.bAceptar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bAceptar.TabIndex = 0
        Me.bAceptar.Text = "Leido"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 23)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'frmAviso
        '
        Me.AcceptButton = Me.bAceptar
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.bAceptar
        Me.ClientSize = New System.Drawing.Size(538, 203)
        Me.ControlBox = False
        Me.Controls.Add(Me.lTexto)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.bAceptar)
        Me.DoubleBuffered = True
        Me.EnableGlass = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAviso"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmAviso"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bAceptar As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lTexto As DevComponents.DotNetBar.LabelX
End Class
