<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDireccionServidorSQL
    Inherits FormsBase.TfrmGuardarCancelar

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDireccionServidorSQL))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtServidor = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.RequiredFieldValidator1 = New DevComponents.DotNetBar.Validator.RequiredFieldValidator("Your error message here.")
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "DireccionServidorBD"
        '
        'txtServidor
        '
        Me.txtServidor.FocusHighlightEnabled = True
        '
        '
        '
        Me.txtServidor.Border.Class = "TextBoxBorder"
        Me.txtServidor.ButtonCustom.Image = CType(resources.GetObject("txtServidor.ButtonCustom.Image"), System.Drawing.Image)
        Me.txtServidor.ButtonCustom.Text = "F1"
        Me.txtServidor.ButtonCustom.Visible = True
        Me.txtServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.txtServidor.Location = New System.Drawing.Point(21, 48)
        Me.txtServidor.MaxLength = 50
        Me.txtServidor.Name = "txtServidor"
        Me.txtServidor.Size = New System.Drawing.Size(527, 26)
        Me.txtServidor.TabIndex = 4
        Me.SuperValidator1.SetValidator1(Me.txtServidor, Me.RequiredFieldValidator1)
        '
        'RequiredFieldValidator1
        '
        Me.RequiredFieldValidator1.ErrorMessage = "Your error message here."
        Me.RequiredFieldValidator1.HighlightColor = DevComponents.DotNetBar.Validator.eHighlightColor.Red
        '
        'frmDireccionServidorSQL
        '
        Me.ClientSize = New System.Drawing.Size(585, 164)
        Me.Controls.Add(Me.txtServidor)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDireccionServidorSQL"
        Me.Text = "ServidorBaseDeDatos"
        Me.TipoBoton1 = FormsBase.TfrmGuardarCancelar.EnumTipoBoton1.Aceptar
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.txtServidor, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtServidor As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents RequiredFieldValidator1 As DevComponents.DotNetBar.Validator.RequiredFieldValidator
End Class
