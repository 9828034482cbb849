Partial Class BarraProgresoTexto2
    Inherits System.Windows.Forms.UserControl

#Region " Código generado por el Diseñador de Windows Forms "

    'Descartar a invalidar en el método Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents lProg As System.Windows.Forms.Label
    Friend WithEvents Prog As System.Windows.Forms.ProgressBar
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Prog = New System.Windows.Forms.ProgressBar
        Me.lProg = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Prog
        '
        Me.Prog.Dock = System.Windows.Forms.DockStyle.Top
        Me.Prog.Name = "Prog"
        Me.Prog.Size = New System.Drawing.Size(481, 28)
        Me.Prog.Step = 1
        Me.Prog.TabIndex = 0
        '
        'lProg
        '
        Me.lProg.BackColor = System.Drawing.Color.Transparent
        Me.lProg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lProg.Location = New System.Drawing.Point(0, 28)
        Me.lProg.Name = "lProg"
        Me.lProg.Size = New System.Drawing.Size(481, 50)
        Me.lProg.TabIndex = 1
        Me.lProg.Text = "0 % Completado"
        Me.lProg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarraProgresoTexto
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lProg, Me.Prog})
        Me.Name = "BarraProgresoTexto"
        Me.Size = New System.Drawing.Size(481, 78)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
