<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmBusquedaPais
    Inherits TfrmGuardarCancelar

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmBusquedaPais))
        Me.Iconos32X32 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel = New System.Windows.Forms.Panel
        Me.txtDescripcion = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Rejilla = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Rejilla, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Iconos32X32
        '
        Me.Iconos32X32.ImageStream = CType(resources.GetObject("Iconos32X32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Iconos32X32.TransparentColor = System.Drawing.Color.Transparent
        Me.Iconos32X32.Images.SetKeyName(0, "disk_blue.ico")
        Me.Iconos32X32.Images.SetKeyName(1, "delete2.ico")
        Me.Iconos32X32.Images.SetKeyName(2, "document_check.ico")
        '
        'Panel
        '
        Me.Panel.BackColor = System.Drawing.Color.Transparent
        Me.Panel.Controls.Add(Me.txtDescripcion)
        Me.Panel.Controls.Add(Me.Label1)
        Me.Panel.Controls.Add(Me.PictureBox1)
        Me.Panel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel.Location = New System.Drawing.Point(2, 2)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(701, 78)
        Me.Panel.TabIndex = 0
        '
        'txtDescripcion
        '
        Me.txtDescripcion.Border.Class = "TextBoxBorder"
        Me.txtDescripcion.FocusHighlightEnabled = True
        Me.txtDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcion.Location = New System.Drawing.Point(88, 37)
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.Size = New System.Drawing.Size(575, 22)
        Me.txtDescripcion.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(85, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Nombre"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(9, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'Rejilla
        '
        Me.Rejilla.AllowEditing = False
        Me.Rejilla.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes
        Me.Rejilla.ColumnInfo = "10,1,0,0,0,95,Columns:0{Width:19;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.Rejilla.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Rejilla.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.Rejilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Rejilla.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.Rejilla.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.Rejilla.Location = New System.Drawing.Point(2, 80)
        Me.Rejilla.Name = "Rejilla"
        Me.Rejilla.Rows.DefaultSize = 19
        Me.Rejilla.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.Rejilla.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.None
        Me.Rejilla.ShowCursor = True
        Me.Rejilla.Size = New System.Drawing.Size(701, 436)
        Me.Rejilla.StyleInfo = resources.GetString("Rejilla.StyleInfo")
        Me.Rejilla.TabIndex = 1
        Me.Rejilla.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'TfrmBusquedaPais
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(705, 568)
        Me.Controls.Add(Me.Rejilla)
        Me.Controls.Add(Me.Panel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TfrmBusquedaPais"
        Me.Text = "BusquedaPais"
        Me.TipoBoton1 = FormsBase.TfrmGuardarCancelar.EnumTipoBoton1.Seleccionar
        Me.Controls.SetChildIndex(Me.Panel, 0)
        Me.Controls.SetChildIndex(Me.Rejilla, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel.ResumeLayout(False)
        Me.Panel.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Rejilla, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Iconos32X32 As System.Windows.Forms.ImageList
    Friend WithEvents Panel As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Protected Friend WithEvents Rejilla As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents txtDescripcion As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
