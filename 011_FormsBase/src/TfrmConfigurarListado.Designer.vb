<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class TfrmConfigurarListado
    Inherits TfrmGuardarCancelar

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmConfigurarListado))
        Me.Lista = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.bColorLinAltImp = New MyXPButton.MyXPButton()
        Me.bColorLNormalImp = New MyXPButton.MyXPButton()
        Me.RejlImp = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.rbHorizontal = New System.Windows.Forms.RadioButton()
        Me.rbVertical = New System.Windows.Forms.RadioButton()
        Me.Fichas = New DevComponents.DotNetBar.TabControl()
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel()
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel3 = New DevComponents.DotNetBar.TabControlPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTitulo = New SoltaNix.Textbox3()
        Me.TabItem3 = New DevComponents.DotNetBar.TabItem(Me.components)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Lista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RejlImp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fichas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fichas.SuspendLayout()
        Me.TabControlPanel2.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        Me.TabControlPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Lista
        '
        Me.Lista.BackColorAlternate = System.Drawing.Color.CornflowerBlue
        Me.Lista.BackColorBkg = System.Drawing.SystemColors.Control
        Me.Lista.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes
        Me.Lista.Cols = 5
        Me.Lista.ColumnInfo = resources.GetString("Lista.ColumnInfo")
        Me.Lista.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lista.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.Lista.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lista.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.Lista.Location = New System.Drawing.Point(4, 4)
        Me.Lista.Name = "Lista"
        Me.Lista.NodeClosedPicture = Nothing
        Me.Lista.NodeOpenPicture = Nothing
        Me.Lista.OutlineCol = -1
        Me.Lista.ShowCursor = True
        Me.Lista.Size = New System.Drawing.Size(643, 378)
        Me.Lista.StyleInfo = resources.GetString("Lista.StyleInfo")
        Me.Lista.TabIndex = 3
        Me.Lista.TreeColor = System.Drawing.Color.DarkGray
        '
        'bColorLinAltImp
        '
        Me.bColorLinAltImp.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.bColorLinAltImp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.bColorLinAltImp.BtnShape = MyXPButton.BtnShape.Rectangle
        Me.bColorLinAltImp.BtnStyle = MyXPButton.XPStyle.Default
        Me.bColorLinAltImp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bColorLinAltImp.Location = New System.Drawing.Point(387, 122)
        Me.bColorLinAltImp.Name = "bColorLinAltImp"
        Me.bColorLinAltImp.Size = New System.Drawing.Size(172, 25)
        Me.bColorLinAltImp.TabIndex = 9
        Me.bColorLinAltImp.Text = "ColorFilaAlterno"
        '
        'bColorLNormalImp
        '
        Me.bColorLNormalImp.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.bColorLNormalImp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.bColorLNormalImp.BackColor = System.Drawing.SystemColors.Control
        Me.bColorLNormalImp.BtnShape = MyXPButton.BtnShape.Rectangle
        Me.bColorLNormalImp.BtnStyle = MyXPButton.XPStyle.Default
        Me.bColorLNormalImp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bColorLNormalImp.Location = New System.Drawing.Point(97, 122)
        Me.bColorLNormalImp.Name = "bColorLNormalImp"
        Me.bColorLNormalImp.Size = New System.Drawing.Size(172, 25)
        Me.bColorLNormalImp.TabIndex = 8
        Me.bColorLNormalImp.Text = "ColorFilaNormal"
        Me.bColorLNormalImp.UseVisualStyleBackColor = False
        '
        'RejlImp
        '
        Me.RejlImp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RejlImp.BackColorBkg = System.Drawing.Color.Transparent
        Me.RejlImp.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes
        Me.RejlImp.Cols = 5
        Me.RejlImp.ColumnInfo = "5,1,0,0,0,85,Columns:"
        Me.RejlImp.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.RejlImp.Location = New System.Drawing.Point(98, 153)
        Me.RejlImp.Name = "RejlImp"
        Me.RejlImp.NodeClosedPicture = Nothing
        Me.RejlImp.NodeOpenPicture = Nothing
        Me.RejlImp.OutlineCol = -1
        Me.RejlImp.Rows = 6
        Me.RejlImp.SheetBorder = System.Drawing.SystemColors.WindowText
        Me.RejlImp.Size = New System.Drawing.Size(461, 117)
        Me.RejlImp.StyleInfo = resources.GetString("RejlImp.StyleInfo")
        Me.RejlImp.TabIndex = 7
        Me.RejlImp.TreeColor = System.Drawing.Color.DarkGray
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.PictureBox2)
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Controls.Add(Me.rbHorizontal)
        Me.GroupBox3.Controls.Add(Me.rbVertical)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(127, 38)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(367, 130)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "OrientacionPapel"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(31, 60)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(206, 60)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'rbHorizontal
        '
        Me.rbHorizontal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbHorizontal.ForeColor = System.Drawing.Color.Navy
        Me.rbHorizontal.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbHorizontal.Location = New System.Drawing.Point(245, 63)
        Me.rbHorizontal.Name = "rbHorizontal"
        Me.rbHorizontal.Size = New System.Drawing.Size(91, 27)
        Me.rbHorizontal.TabIndex = 1
        Me.rbHorizontal.Text = "Horizontal"
        '
        'rbVertical
        '
        Me.rbVertical.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbVertical.ForeColor = System.Drawing.Color.Navy
        Me.rbVertical.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbVertical.Location = New System.Drawing.Point(75, 63)
        Me.rbVertical.Name = "rbVertical"
        Me.rbVertical.Size = New System.Drawing.Size(77, 27)
        Me.rbVertical.TabIndex = 0
        Me.rbVertical.Text = "Vertical"
        '
        'Fichas
        '
        Me.Fichas.AntiAlias = True
        Me.Fichas.BackColor = System.Drawing.Color.Transparent
        Me.Fichas.CanReorderTabs = True
        Me.Fichas.Controls.Add(Me.TabControlPanel2)
        Me.Fichas.Controls.Add(Me.TabControlPanel1)
        Me.Fichas.Controls.Add(Me.TabControlPanel3)
        Me.Fichas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Fichas.Location = New System.Drawing.Point(2, 2)
        Me.Fichas.Name = "Fichas"
        Me.Fichas.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Fichas.SelectedTabIndex = 1
        Me.Fichas.Size = New System.Drawing.Size(657, 433)
        Me.Fichas.Style = DevComponents.DotNetBar.eTabStripStyle.Metro
        Me.Fichas.TabIndex = 5
        Me.Fichas.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.Fichas.Tabs.Add(Me.TabItem2)
        Me.Fichas.Tabs.Add(Me.TabItem1)
        Me.Fichas.Tabs.Add(Me.TabItem3)
        Me.Fichas.Text = "TabControl1"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.Lista)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 41)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(657, 392)
        '
        '
        '
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        Me.TabControlPanel2.TabItem = Me.TabItem2
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Image = CType(resources.GetObject("TabItem2.Image"), System.Drawing.Image)
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "TitulosVisibilidad"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.bColorLinAltImp)
        Me.TabControlPanel1.Controls.Add(Me.RejlImp)
        Me.TabControlPanel1.Controls.Add(Me.bColorLNormalImp)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 41)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(657, 392)
        '
        '
        '
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 0
        Me.TabControlPanel1.TabItem = Me.TabItem1
        '
        'TabItem1
        '
        Me.TabItem1.AttachedControl = Me.TabControlPanel1
        Me.TabItem1.Image = CType(resources.GetObject("TabItem1.Image"), System.Drawing.Image)
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "Lineas"
        '
        'TabControlPanel3
        '
        Me.TabControlPanel3.Controls.Add(Me.Label1)
        Me.TabControlPanel3.Controls.Add(Me.txtTitulo)
        Me.TabControlPanel3.Controls.Add(Me.GroupBox3)
        Me.TabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel3.Location = New System.Drawing.Point(0, 41)
        Me.TabControlPanel3.Name = "TabControlPanel3"
        Me.TabControlPanel3.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel3.Size = New System.Drawing.Size(657, 392)
        '
        '
        '
        Me.TabControlPanel3.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabControlPanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel3.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.TabControlPanel3.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel3.Style.GradientAngle = 90
        Me.TabControlPanel3.TabIndex = 3
        Me.TabControlPanel3.TabItem = Me.TabItem3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(63, 241)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "TituloListado"
        '
        'txtTitulo
        '
        '
        '
        '
        Me.txtTitulo.Border.Class = "TextBoxBorder"
        Me.txtTitulo.FocusHighlightEnabled = True
        Me.txtTitulo.Location = New System.Drawing.Point(66, 257)
        Me.txtTitulo.MaxLength = 300
        Me.txtTitulo.Name = "txtTitulo"
        Me.txtTitulo.Numeros = SoltaNix.Textbox3.TiposEntrada.SoloTexto
        Me.txtTitulo.Size = New System.Drawing.Size(534, 20)
        Me.txtTitulo.SustituirComillaAlta = ""
        Me.txtTitulo.TabIndex = 2
        '
        'TabItem3
        '
        Me.TabItem3.AttachedControl = Me.TabControlPanel3
        Me.TabItem3.Image = CType(resources.GetObject("TabItem3.Image"), System.Drawing.Image)
        Me.TabItem3.Name = "TabItem3"
        Me.TabItem3.Text = "Impresion"
        '
        'TfrmConfigurarListado
        '
        Me.ClientSize = New System.Drawing.Size(661, 487)
        Me.Controls.Add(Me.Fichas)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TfrmConfigurarListado"
        Me.Text = "ConfiguracionListado"
        Me.TipoBoton1 = TfrmGuardarCancelar.EnumTipoBoton1.Aceptar
        Me.Controls.SetChildIndex(Me.Fichas, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Lista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RejlImp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Fichas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fichas.ResumeLayout(False)
        Me.TabControlPanel2.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.TabControlPanel3.ResumeLayout(False)
        Me.TabControlPanel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Lista As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents bColorLinAltImp As MyXPButton.MyXPButton
    Friend WithEvents bColorLNormalImp As MyXPButton.MyXPButton
    Friend WithEvents RejlImp As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents rbHorizontal As System.Windows.Forms.RadioButton
    Friend WithEvents rbVertical As System.Windows.Forms.RadioButton
    Friend WithEvents Fichas As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel3 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem3 As DevComponents.DotNetBar.TabItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTitulo As SoltaNix.Textbox3
End Class
