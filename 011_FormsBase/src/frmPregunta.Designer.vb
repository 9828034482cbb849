<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPregunta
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lTexto = New DevComponents.DotNetBar.LabelX
        Me.bSi = New DevComponents.DotNetBar.ButtonX
        Me.bNo = New DevComponents.DotNetBar.ButtonX
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lTexto
        '
        Me.lTexto.BackColor = System.Drawing.Color.Transparent
        Me.lTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lTexto.Location = New System.Drawing.Point(173, 23)
        Me.lTexto.Name = "lTexto"
        Me.lTexto.Size = New System.Drawing.Size(353, 128)
        Me.lTexto.TabIndex = 2
        Me.lTexto.Text = "LabelX1"
        Me.lTexto.WordWrap = True
        '
        'bSi
        '
        Me.bSi.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bSi.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bSi.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.bSi.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bSi.Location = New System.Drawing.Point(130, 162)
        Me.bSi.Name = "bSi"
        Me.bSi.Size = New System.Drawing.Size(131, 34)
        Me.bSi.TabIndex = 0
        Me.bSi.Text = "Si"
        '
        'bNo
        '
        Me.bNo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bNo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.bNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bNo.Location = New System.Drawing.Point(277, 162)
        Me.bNo.Name = "bNo"
        Me.bNo.Size = New System.Drawing.Size(131, 34)
        Me.bNo.TabIndex = 1
        Me.bNo.Text = "No"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(12, 23)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'frmPregunta
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.bNo
        Me.ClientSize = New System.Drawing.Size(538, 203)
        Me.ControlBox = False
        Me.Controls.Add(Me.lTexto)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.bSi)
        Me.Controls.Add(Me.bNo)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPregunta"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmPregunta"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bSi As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bNo As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lTexto As DevComponents.DotNetBar.LabelX
End Class
