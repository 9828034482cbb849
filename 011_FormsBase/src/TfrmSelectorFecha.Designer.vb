<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmSelectorFecha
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmSelectorFecha))
        Me.Fecha = New System.Windows.Forms.MonthCalendar()
        Me.SuspendLayout()
        '
        'bGuardar
        '
        Me.bGuardar.Text = "Seleccionar [F5]"
        '
        'Fecha
        '
        Me.Fecha.CalendarDimensions = New System.Drawing.Size(2, 2)
        Me.Fecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Fecha.Location = New System.Drawing.Point(6, 11)
        Me.Fecha.MaxSelectionCount = 1
        Me.Fecha.Name = "Fecha"
        Me.Fecha.ShowWeekNumbers = True
        Me.Fecha.TabIndex = 3
        '
        'TfrmSelectorFecha
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(519, 387)
        Me.Controls.Add(Me.Fecha)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TfrmSelectorFecha"
        Me.Text = "Selector de fecha"
        Me.TipoBoton1 = FormsBase.TfrmGuardarCancelar.EnumTipoBoton1.Seleccionar
        Me.Controls.SetChildIndex(Me.Fecha, 0)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Fecha As System.Windows.Forms.MonthCalendar
End Class
