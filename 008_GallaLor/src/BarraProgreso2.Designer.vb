Partial Class BarraProgreso2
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
    Friend WithEvents Panel As System.Windows.Forms.Panel
    Friend WithEvents lp As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel = New System.Windows.Forms.Panel
        Me.lp = New System.Windows.Forms.Label
        Me.Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel
        '
        Me.Panel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.lp})
        Me.Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel.Location = New System.Drawing.Point(1, 1)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(511, 59)
        Me.Panel.TabIndex = 0
        '
        'lp
        '
        Me.lp.AutoSize = True
        Me.lp.BackColor = System.Drawing.Color.Transparent
        Me.lp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lp.ForeColor = System.Drawing.Color.Yellow
        Me.lp.Location = New System.Drawing.Point(241, 21)
        Me.lp.Name = "lp"
        Me.lp.Size = New System.Drawing.Size(24, 13)
        Me.lp.TabIndex = 0
        Me.lp.Text = "0 %"
        '
        'BarraProgreso
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel})
        Me.DockPadding.All = 1
        Me.Name = "BarraProgreso"
        Me.Size = New System.Drawing.Size(513, 61)
        Me.Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
