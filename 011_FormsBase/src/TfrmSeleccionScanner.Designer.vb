<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmSeleccionScanner
    Inherits FormsBase.TfrmGuardarCancelar

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmSeleccionScanner))
        Me.lScanner = New System.Windows.Forms.ListBox()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lScanner
        '
        Me.lScanner.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lScanner.FormattingEnabled = True
        Me.lScanner.ItemHeight = 20
        Me.lScanner.Location = New System.Drawing.Point(5, 5)
        Me.lScanner.Name = "lScanner"
        Me.lScanner.Size = New System.Drawing.Size(456, 244)
        Me.lScanner.TabIndex = 3
        '
        'TfrmSeleccionScanner
        '
        Me.ClientSize = New System.Drawing.Size(463, 306)
        Me.Controls.Add(Me.lScanner)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TfrmSeleccionScanner"
        Me.Text = "SeleccionScanner"
        Me.TipoBoton1 = FormsBase.TfrmGuardarCancelar.EnumTipoBoton1.Seleccionar
        Me.Controls.SetChildIndex(Me.lScanner, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lScanner As System.Windows.Forms.ListBox
End Class
