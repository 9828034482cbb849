<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmBusquedaProdServ
    Inherits TfrmGuardarCancelar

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmBusquedaProdServ))
        Me.Iconos32X32 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel = New System.Windows.Forms.Panel
        Me.Fichas = New DevComponents.DotNetBar.TabControl
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.Rejilla = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.txtDescripcionServ = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtFamiliaServ = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtDescripcionProd = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtFamiliaProd = New DevComponents.DotNetBar.Controls.TextBoxX
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel.SuspendLayout()
        CType(Me.Fichas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fichas.SuspendLayout()
        Me.TabControlPanel2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlPanel1.SuspendLayout()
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
        Me.Panel.Controls.Add(Me.Fichas)
        Me.Panel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel.Location = New System.Drawing.Point(2, 2)
        Me.Panel.Name = "Panel"
        Me.Panel.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel.Size = New System.Drawing.Size(822, 119)
        Me.Panel.TabIndex = 0
        '
        'Fichas
        '
        Me.Fichas.AntiAlias = True
        Me.Fichas.BackColor = System.Drawing.Color.Transparent
        Me.Fichas.CanReorderTabs = True
        Me.Fichas.Controls.Add(Me.TabControlPanel2)
        Me.Fichas.Controls.Add(Me.TabControlPanel1)
        Me.Fichas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Fichas.Location = New System.Drawing.Point(5, 5)
        Me.Fichas.Name = "Fichas"
        Me.Fichas.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Fichas.SelectedTabIndex = 1
        Me.Fichas.Size = New System.Drawing.Size(812, 109)
        Me.Fichas.Style = DevComponents.DotNetBar.eTabStripStyle.Office2007Dock
        Me.Fichas.TabIndex = 0
        Me.Fichas.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.Fichas.Tabs.Add(Me.TabItem2)
        Me.Fichas.Tabs.Add(Me.TabItem1)
        Me.Fichas.Text = "TabControl1"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.txtFamiliaServ)
        Me.TabControlPanel2.Controls.Add(Me.txtDescripcionServ)
        Me.TabControlPanel2.Controls.Add(Me.Label8)
        Me.TabControlPanel2.Controls.Add(Me.PictureBox2)
        Me.TabControlPanel2.Controls.Add(Me.Label9)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 33)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(812, 76)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        Me.TabControlPanel2.TabItem = Me.TabItem2
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(63, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(99, 22)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Descripcion"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(63, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 22)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Familia"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(14, 12)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 15
        Me.PictureBox2.TabStop = False
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Image = CType(resources.GetObject("TabItem2.Image"), System.Drawing.Image)
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "Servicios"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.txtFamiliaProd)
        Me.TabControlPanel1.Controls.Add(Me.txtDescripcionProd)
        Me.TabControlPanel1.Controls.Add(Me.Label2)
        Me.TabControlPanel1.Controls.Add(Me.PictureBox1)
        Me.TabControlPanel1.Controls.Add(Me.Label3)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 33)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(812, 76)
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 0
        Me.TabControlPanel1.TabItem = Me.TabItem1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(63, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Descripcion"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(63, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 22)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Familia"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(14, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'TabItem1
        '
        Me.TabItem1.AttachedControl = Me.TabControlPanel1
        Me.TabItem1.Image = CType(resources.GetObject("TabItem1.Image"), System.Drawing.Image)
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "Productos"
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
        Me.Rejilla.Location = New System.Drawing.Point(2, 121)
        Me.Rejilla.Name = "Rejilla"
        Me.Rejilla.Rows.DefaultSize = 19
        Me.Rejilla.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.Rejilla.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WithFocus
        Me.Rejilla.ShowCursor = True
        Me.Rejilla.Size = New System.Drawing.Size(822, 355)
        Me.Rejilla.StyleInfo = resources.GetString("Rejilla.StyleInfo")
        Me.Rejilla.TabIndex = 1
        Me.Rejilla.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'txtDescripcionServ
        '
        '
        '
        '
        Me.txtDescripcionServ.Border.Class = "TextBoxBorder"
        Me.txtDescripcionServ.FocusHighlightEnabled = True
        Me.txtDescripcionServ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcionServ.Location = New System.Drawing.Point(167, 14)
        Me.txtDescripcionServ.MaxLength = 50
        Me.txtDescripcionServ.Name = "txtDescripcionServ"
        Me.txtDescripcionServ.Size = New System.Drawing.Size(457, 22)
        Me.txtDescripcionServ.TabIndex = 18
        '
        'txtFamiliaServ
        '
        '
        '
        '
        Me.txtFamiliaServ.Border.Class = "TextBoxBorder"
        Me.txtFamiliaServ.FocusHighlightEnabled = True
        Me.txtFamiliaServ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFamiliaServ.Location = New System.Drawing.Point(168, 42)
        Me.txtFamiliaServ.MaxLength = 50
        Me.txtFamiliaServ.Name = "txtFamiliaServ"
        Me.txtFamiliaServ.Size = New System.Drawing.Size(456, 22)
        Me.txtFamiliaServ.TabIndex = 19
        '
        'txtDescripcionProd
        '
        '
        '
        '
        Me.txtDescripcionProd.Border.Class = "TextBoxBorder"
        Me.txtDescripcionProd.FocusHighlightEnabled = True
        Me.txtDescripcionProd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcionProd.Location = New System.Drawing.Point(167, 13)
        Me.txtDescripcionProd.MaxLength = 50
        Me.txtDescripcionProd.Name = "txtDescripcionProd"
        Me.txtDescripcionProd.Size = New System.Drawing.Size(457, 22)
        Me.txtDescripcionProd.TabIndex = 8
        '
        'txtFamiliaProd
        '
        '
        '
        '
        Me.txtFamiliaProd.Border.Class = "TextBoxBorder"
        Me.txtFamiliaProd.FocusHighlightEnabled = True
        Me.txtFamiliaProd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFamiliaProd.Location = New System.Drawing.Point(168, 40)
        Me.txtFamiliaProd.MaxLength = 50
        Me.txtFamiliaProd.Name = "txtFamiliaProd"
        Me.txtFamiliaProd.Size = New System.Drawing.Size(456, 22)
        Me.txtFamiliaProd.TabIndex = 9
        '
        'TfrmBusquedaProdServ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(826, 528)
        Me.Controls.Add(Me.Rejilla)
        Me.Controls.Add(Me.Panel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = True
        Me.Name = "TfrmBusquedaProdServ"
        Me.Text = "BusquedaProdServ"
        Me.TipoBoton1 = FormsBase.TfrmGuardarCancelar.EnumTipoBoton1.Seleccionar
        Me.Controls.SetChildIndex(Me.Panel, 0)
        Me.Controls.SetChildIndex(Me.Rejilla, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel.ResumeLayout(False)
        CType(Me.Fichas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fichas.ResumeLayout(False)
        Me.TabControlPanel2.ResumeLayout(False)
        Me.TabControlPanel2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlPanel1.ResumeLayout(False)
        Me.TabControlPanel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Rejilla, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Iconos32X32 As System.Windows.Forms.ImageList
    Friend WithEvents Panel As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Fichas As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Protected Friend WithEvents Rejilla As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents txtFamiliaServ As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtDescripcionServ As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtFamiliaProd As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtDescripcionProd As DevComponents.DotNetBar.Controls.TextBoxX
End Class
