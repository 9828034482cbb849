Partial Class TfrmProgreso
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Prog As GallaLor.BarraProgresoTexto2
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Prog = New GallaLor.BarraProgresoTexto2()
        Me.SuspendLayout()
        '
        'Prog
        '
        Me.Prog.ColorTexto = System.Drawing.Color.Navy
        Me.Prog.FuenteTexto = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Prog.Location = New System.Drawing.Point(12, 12)
        Me.Prog.Name = "Prog"
        Me.Prog.Size = New System.Drawing.Size(465, 58)
        Me.Prog.TabIndex = 1
        Me.Prog.Valor = 0
        Me.Prog.ValorMaximo = 100
        '
        'TfrmProgreso
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(489, 74)
        Me.Controls.Add(Me.Prog)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "TfrmProgreso"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub

End Class
