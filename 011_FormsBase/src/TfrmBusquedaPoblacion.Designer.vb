<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmBusquedaPoblacion
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmBusquedaPoblacion))
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Iconos32X32 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel = New System.Windows.Forms.Panel
        Me.txtCodigoPostal = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPoblacion = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.Label1 = New System.Windows.Forms.Label
        Me.comProvincia = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Rejilla = New DevComponents.DotNetBar.Controls.DataGridViewX
        Me.barStatus = New DevComponents.DotNetBar.Bar
        Me.LabelItem1 = New DevComponents.DotNetBar.LabelItem
        Me.bSeleccionar = New DevComponents.DotNetBar.ButtonItem
        Me.LabelItem2 = New DevComponents.DotNetBar.LabelItem
        Me.bCancelar = New DevComponents.DotNetBar.ButtonItem
        Me.Panel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Rejilla, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barStatus, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Panel.Controls.Add(Me.txtCodigoPostal)
        Me.Panel.Controls.Add(Me.Label4)
        Me.Panel.Controls.Add(Me.txtPoblacion)
        Me.Panel.Controls.Add(Me.Label1)
        Me.Panel.Controls.Add(Me.comProvincia)
        Me.Panel.Controls.Add(Me.Label5)
        Me.Panel.Controls.Add(Me.Label3)
        Me.Panel.Controls.Add(Me.PictureBox1)
        Me.Panel.Controls.Add(Me.Label2)
        Me.Panel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel.Location = New System.Drawing.Point(0, 0)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(794, 104)
        Me.Panel.TabIndex = 0
        '
        'txtCodigoPostal
        '
        '
        '
        '
        Me.txtCodigoPostal.Border.Class = "TextBoxBorder"
        Me.txtCodigoPostal.FocusHighlightEnabled = True
        Me.txtCodigoPostal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigoPostal.Location = New System.Drawing.Point(178, 72)
        Me.txtCodigoPostal.Name = "txtCodigoPostal"
        Me.txtCodigoPostal.Size = New System.Drawing.Size(80, 22)
        Me.txtCodigoPostal.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(74, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 24)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Poblacion"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPoblacion
        '
        '
        '
        '
        Me.txtPoblacion.Border.Class = "TextBoxBorder"
        Me.txtPoblacion.ButtonCustom.Enabled = False
        Me.txtPoblacion.ButtonCustom.Image = CType(resources.GetObject("txtPoblacion.ButtonCustom.Image"), System.Drawing.Image)
        Me.txtPoblacion.ButtonCustom.Text = "F2"
        Me.txtPoblacion.ButtonCustom.Visible = True
        Me.txtPoblacion.FocusHighlightEnabled = True
        Me.txtPoblacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPoblacion.Location = New System.Drawing.Point(178, 40)
        Me.txtPoblacion.Name = "txtPoblacion"
        Me.txtPoblacion.Size = New System.Drawing.Size(458, 26)
        Me.txtPoblacion.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(74, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 21)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Provincia"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'comProvincia
        '
        Me.comProvincia.DisplayMember = "Text"
        Me.comProvincia.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comProvincia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comProvincia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comProvincia.FormattingEnabled = True
        Me.comProvincia.ItemHeight = 16
        Me.comProvincia.Location = New System.Drawing.Point(178, 12)
        Me.comProvincia.Name = "comProvincia"
        Me.comProvincia.Size = New System.Drawing.Size(339, 22)
        Me.comProvincia.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.comProvincia.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(74, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 19)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "CodigoPostal"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(74, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 21)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Población"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(74, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Provincia"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Rejilla
        '
        Me.Rejilla.AllowUserToAddRows = False
        Me.Rejilla.AllowUserToDeleteRows = False
        Me.Rejilla.AllowUserToResizeRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.White
        Me.Rejilla.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.Rejilla.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.Rejilla.BackgroundColor = System.Drawing.Color.White
        Me.Rejilla.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.Rejilla.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Rejilla.DefaultCellStyle = DataGridViewCellStyle10
        Me.Rejilla.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Rejilla.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.Rejilla.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.Rejilla.HighlightSelectedColumnHeaders = False
        Me.Rejilla.Location = New System.Drawing.Point(0, 104)
        Me.Rejilla.MultiSelect = False
        Me.Rejilla.Name = "Rejilla"
        Me.Rejilla.ReadOnly = True
        Me.Rejilla.SelectAllSignVisible = False
        Me.Rejilla.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Rejilla.Size = New System.Drawing.Size(794, 423)
        Me.Rejilla.StandardTab = True
        Me.Rejilla.TabIndex = 1
        '
        'barStatus
        '
        Me.barStatus.AccessibleDescription = "DotNetBar Bar (barStatus)"
        Me.barStatus.AccessibleName = "DotNetBar Bar"
        Me.barStatus.AccessibleRole = System.Windows.Forms.AccessibleRole.StatusBar
        Me.barStatus.AntiAlias = True
        Me.barStatus.BarType = DevComponents.DotNetBar.eBarType.StatusBar
        Me.barStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.barStatus.GrabHandleStyle = DevComponents.DotNetBar.eGrabHandleStyle.ResizeHandle
        Me.barStatus.Images = Me.Iconos32X32
        Me.barStatus.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem1, Me.bSeleccionar, Me.LabelItem2, Me.bCancelar})
        Me.barStatus.ItemSpacing = 2
        Me.barStatus.Location = New System.Drawing.Point(0, 527)
        Me.barStatus.Name = "barStatus"
        Me.barStatus.Size = New System.Drawing.Size(794, 41)
        Me.barStatus.Stretch = True
        Me.barStatus.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.barStatus.TabIndex = 11
        Me.barStatus.TabStop = False
        '
        'LabelItem1
        '
        Me.LabelItem1.BorderSide = DevComponents.DotNetBar.eBorderSide.Left
        Me.LabelItem1.BorderType = DevComponents.DotNetBar.eBorderType.Sunken
        Me.LabelItem1.Name = "LabelItem1"
        '
        'bSeleccionar
        '
        Me.bSeleccionar.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.TextOnlyAlways
        Me.bSeleccionar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bSeleccionar.ForeColor = System.Drawing.Color.White
        Me.bSeleccionar.ImageIndex = 2
        Me.bSeleccionar.Name = "bSeleccionar"
        Me.bSeleccionar.Text = "Seleccionar [F5]"
        '
        'LabelItem2
        '
        Me.LabelItem2.BorderSide = DevComponents.DotNetBar.eBorderSide.Left
        Me.LabelItem2.BorderType = DevComponents.DotNetBar.eBorderType.Sunken
        Me.LabelItem2.Name = "LabelItem2"
        '
        'bCancelar
        '
        Me.bCancelar.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.TextOnlyAlways
        Me.bCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bCancelar.ForeColor = System.Drawing.Color.White
        Me.bCancelar.ImageIndex = 1
        Me.bCancelar.Name = "bCancelar"
        Me.bCancelar.Text = "Cancelar [Esc]"
        '
        'TfrmBusquedaPoblacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 568)
        Me.Controls.Add(Me.Rejilla)
        Me.Controls.Add(Me.barStatus)
        Me.Controls.Add(Me.Panel)
        Me.DoubleBuffered = True
        Me.EnableGlass = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TfrmBusquedaPoblacion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "BusquedaPoblacion"
        Me.Panel.ResumeLayout(False)
        Me.Panel.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Rejilla, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Iconos32X32 As System.Windows.Forms.ImageList
    Friend WithEvents Panel As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Rejilla As DevComponents.DotNetBar.Controls.DataGridViewX
    Private WithEvents barStatus As DevComponents.DotNetBar.Bar
    Friend WithEvents LabelItem1 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents bSeleccionar As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelItem2 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents bCancelar As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents comProvincia As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents txtCodigoPostal As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPoblacion As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
