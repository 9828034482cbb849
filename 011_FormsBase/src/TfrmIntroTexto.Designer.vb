<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmIntroTexto
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lTexto As System.Windows.Forms.Label

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Iconos As System.Windows.Forms.ImageList
    Friend WithEvents PanelDegradado21 As GallaLor.PanelDegradado2
    Friend WithEvents bCancelar As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtTexto As SoltaNix.Textbox3
    Friend WithEvents bGuardar As DevComponents.DotNetBar.ButtonX

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmIntroTexto))
        Me.lTexto = New System.Windows.Forms.Label
        Me.Iconos = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelDegradado21 = New GallaLor.PanelDegradado2
        Me.bCancelar = New DevComponents.DotNetBar.ButtonX
        Me.bGuardar = New DevComponents.DotNetBar.ButtonX
        Me.txtTexto = New SoltaNix.Textbox3
        Me.PanelDegradado21.SuspendLayout()
        Me.SuspendLayout()
        '
        'lTexto
        '
        Me.lTexto.BackColor = System.Drawing.Color.Transparent
        Me.lTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lTexto.ForeColor = System.Drawing.Color.Navy
        Me.lTexto.Location = New System.Drawing.Point(12, 21)
        Me.lTexto.Name = "lTexto"
        Me.lTexto.Size = New System.Drawing.Size(497, 21)
        Me.lTexto.TabIndex = 5
        Me.lTexto.Text = "Descripcion"
        Me.lTexto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Iconos
        '
        Me.Iconos.ImageStream = CType(resources.GetObject("Iconos.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Iconos.TransparentColor = System.Drawing.Color.Transparent
        Me.Iconos.Images.SetKeyName(0, "delete2.ico")
        Me.Iconos.Images.SetKeyName(1, "document_check.ico")
        '
        'PanelDegradado21
        '
        Me.PanelDegradado21.ColorFinal = System.Drawing.Color.White
        Me.PanelDegradado21.ColorInicial = System.Drawing.Color.Lavender
        Me.PanelDegradado21.Controls.Add(Me.bCancelar)
        Me.PanelDegradado21.Controls.Add(Me.bGuardar)
        Me.PanelDegradado21.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDegradado21.Location = New System.Drawing.Point(0, 93)
        Me.PanelDegradado21.Name = "PanelDegradado21"
        Me.PanelDegradado21.Orientacion = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.PanelDegradado21.PintarDegradado = False
        Me.PanelDegradado21.Size = New System.Drawing.Size(521, 48)
        Me.PanelDegradado21.TabIndex = 7
        '
        'bCancelar
        '
        Me.bCancelar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bCancelar.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.bCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.bCancelar.Image = Global.FormsBase.My.Resources.Resources.delete
        Me.bCancelar.Location = New System.Drawing.Point(169, 1)
        Me.bCancelar.Name = "bCancelar"
        Me.bCancelar.Size = New System.Drawing.Size(153, 44)
        Me.bCancelar.Style = CType(7, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.bCancelar.TabIndex = 3
        Me.bCancelar.Text = "Cancelar [Esc]"
        '
        'bGuardar
        '
        Me.bGuardar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bGuardar.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.bGuardar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bGuardar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.bGuardar.Image = CType(resources.GetObject("bGuardar.Image"), System.Drawing.Image)
        Me.bGuardar.Location = New System.Drawing.Point(10, 1)
        Me.bGuardar.Name = "bGuardar"
        Me.bGuardar.Size = New System.Drawing.Size(153, 44)
        Me.bGuardar.Style = CType(7, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.bGuardar.TabIndex = 2
        Me.bGuardar.Text = "Aceptar [F5]"
        '
        'txtTexto
        '
        '
        '
        '
        Me.txtTexto.Border.Class = "TextBoxBorder"
        Me.txtTexto.FocusHighlightEnabled = True
        Me.txtTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTexto.Location = New System.Drawing.Point(12, 45)
        Me.txtTexto.Name = "txtTexto"
        Me.txtTexto.Numeros = SoltaNix.Textbox3.TiposEntrada.Letras
        Me.txtTexto.Size = New System.Drawing.Size(497, 24)
        Me.txtTexto.SustituirComillaAlta = ""
        Me.txtTexto.TabIndex = 8
        '
        'TfrmIntroTexto
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(521, 141)
        Me.Controls.Add(Me.txtTexto)
        Me.Controls.Add(Me.PanelDegradado21)
        Me.Controls.Add(Me.lTexto)
        Me.DoubleBuffered = True
        Me.EnableGlass = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TfrmIntroTexto"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        Me.PanelDegradado21.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
