<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmCopia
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
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmCopia))
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.Fichas = New DevComponents.DotNetBar.TabControl()
    Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel()
    Me.lInfoArchivo = New System.Windows.Forms.Label()
    Me.lCarpeta = New System.Windows.Forms.Label()
    Me.bSeleccionarCarpeta = New DevComponents.DotNetBar.ButtonX()
    Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
    Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
    Me.txtInfo = New System.Windows.Forms.TextBox()
    Me.ProgesoCopia = New DevComponents.DotNetBar.Controls.ProgressBarX()
    Me.PictureBox2 = New System.Windows.Forms.PictureBox()
    Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
    Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.bAnterior = New DevComponents.DotNetBar.ButtonX()
    Me.bRealizarCopia = New DevComponents.DotNetBar.ButtonX()
    Me.bSiguiente = New DevComponents.DotNetBar.ButtonX()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.ReflectionLabel1 = New DevComponents.DotNetBar.Controls.ReflectionLabel()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.Fichas, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Fichas.SuspendLayout()
    Me.TabControlPanel1.SuspendLayout()
    Me.TabControlPanel2.SuspendLayout()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Panel1.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.SuspendLayout()
    '
    'PictureBox1
    '
    Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(12, 78)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(256, 256)
    Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.PictureBox1.TabIndex = 0
    Me.PictureBox1.TabStop = False
    '
    'Fichas
    '
    Me.Fichas.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
    Me.Fichas.CanReorderTabs = True
    Me.Fichas.Controls.Add(Me.TabControlPanel1)
    Me.Fichas.Controls.Add(Me.TabControlPanel2)
    Me.Fichas.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Fichas.Location = New System.Drawing.Point(0, 53)
    Me.Fichas.Name = "Fichas"
    Me.Fichas.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.Fichas.SelectedTabIndex = 0
    Me.Fichas.Size = New System.Drawing.Size(594, 421)
    Me.Fichas.TabIndex = 1
    Me.Fichas.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
    Me.Fichas.Tabs.Add(Me.TabItem1)
    Me.Fichas.Tabs.Add(Me.TabItem2)
    Me.Fichas.TabsVisible = False
    Me.Fichas.Text = "TabControl1"
    '
    'TabControlPanel1
    '
    Me.TabControlPanel1.Controls.Add(Me.lInfoArchivo)
    Me.TabControlPanel1.Controls.Add(Me.lCarpeta)
    Me.TabControlPanel1.Controls.Add(Me.bSeleccionarCarpeta)
    Me.TabControlPanel1.Controls.Add(Me.LabelX1)
    Me.TabControlPanel1.Controls.Add(Me.PictureBox1)
    Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel1.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel1.Name = "TabControlPanel1"
    Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel1.Size = New System.Drawing.Size(594, 395)
    Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel1.Style.GradientAngle = 90
    Me.TabControlPanel1.TabIndex = 1
    Me.TabControlPanel1.TabItem = Me.TabItem1
    '
    'lInfoArchivo
    '
    Me.lInfoArchivo.BackColor = System.Drawing.Color.Transparent
    Me.lInfoArchivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lInfoArchivo.Location = New System.Drawing.Point(274, 255)
    Me.lInfoArchivo.Name = "lInfoArchivo"
    Me.lInfoArchivo.Size = New System.Drawing.Size(308, 79)
    Me.lInfoArchivo.TabIndex = 4
    Me.lInfoArchivo.Text = "..."
    '
    'lCarpeta
    '
    Me.lCarpeta.BackColor = System.Drawing.Color.Transparent
    Me.lCarpeta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lCarpeta.Location = New System.Drawing.Point(274, 123)
    Me.lCarpeta.Name = "lCarpeta"
    Me.lCarpeta.Size = New System.Drawing.Size(308, 79)
    Me.lCarpeta.TabIndex = 3
    Me.lCarpeta.Text = "..."
    '
    'bSeleccionarCarpeta
    '
    Me.bSeleccionarCarpeta.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.bSeleccionarCarpeta.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.bSeleccionarCarpeta.Cursor = System.Windows.Forms.Cursors.Hand
    Me.bSeleccionarCarpeta.Image = CType(resources.GetObject("bSeleccionarCarpeta.Image"), System.Drawing.Image)
    Me.bSeleccionarCarpeta.Location = New System.Drawing.Point(274, 78)
    Me.bSeleccionarCarpeta.Name = "bSeleccionarCarpeta"
    Me.bSeleccionarCarpeta.Size = New System.Drawing.Size(163, 42)
    Me.bSeleccionarCarpeta.TabIndex = 2
    Me.bSeleccionarCarpeta.Text = "Seleccionar Archivo"
    '
    'LabelX1
    '
    Me.LabelX1.BackColor = System.Drawing.Color.Transparent
    Me.LabelX1.BackgroundStyle.Class = ""
    Me.LabelX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabelX1.Location = New System.Drawing.Point(52, 4)
    Me.LabelX1.Name = "LabelX1"
    Me.LabelX1.Size = New System.Drawing.Size(496, 42)
    Me.LabelX1.TabIndex = 1
    Me.LabelX1.Text = "Paso 1: Seleccione el archivo de copia de seguridad"
    '
    'TabItem1
    '
    Me.TabItem1.AttachedControl = Me.TabControlPanel1
    Me.TabItem1.Name = "TabItem1"
    Me.TabItem1.Text = "TabItem1"
    '
    'TabControlPanel2
    '
    Me.TabControlPanel2.Controls.Add(Me.txtInfo)
    Me.TabControlPanel2.Controls.Add(Me.ProgesoCopia)
    Me.TabControlPanel2.Controls.Add(Me.PictureBox2)
    Me.TabControlPanel2.Controls.Add(Me.LabelX2)
    Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControlPanel2.Location = New System.Drawing.Point(0, 26)
    Me.TabControlPanel2.Name = "TabControlPanel2"
    Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
    Me.TabControlPanel2.Size = New System.Drawing.Size(594, 395)
    Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
    Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
    Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
    Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
    Me.TabControlPanel2.Style.GradientAngle = 90
    Me.TabControlPanel2.TabIndex = 2
    Me.TabControlPanel2.TabItem = Me.TabItem2
    '
    'txtInfo
    '
    Me.txtInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtInfo.Location = New System.Drawing.Point(274, 86)
    Me.txtInfo.Multiline = True
    Me.txtInfo.Name = "txtInfo"
    Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtInfo.Size = New System.Drawing.Size(316, 248)
    Me.txtInfo.TabIndex = 5
    '
    'ProgesoCopia
    '
    Me.ProgesoCopia.BackgroundStyle.Class = ""
    Me.ProgesoCopia.Location = New System.Drawing.Point(12, 48)
    Me.ProgesoCopia.Maximum = 12
    Me.ProgesoCopia.Name = "ProgesoCopia"
    Me.ProgesoCopia.Size = New System.Drawing.Size(579, 32)
    Me.ProgesoCopia.TabIndex = 3
    Me.ProgesoCopia.Text = "ProgressBarX1"
    '
    'PictureBox2
    '
    Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
    Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
    Me.PictureBox2.Location = New System.Drawing.Point(12, 78)
    Me.PictureBox2.Name = "PictureBox2"
    Me.PictureBox2.Size = New System.Drawing.Size(256, 256)
    Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.PictureBox2.TabIndex = 4
    Me.PictureBox2.TabStop = False
    '
    'LabelX2
    '
    Me.LabelX2.BackColor = System.Drawing.Color.Transparent
    Me.LabelX2.BackgroundStyle.Class = ""
    Me.LabelX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabelX2.Location = New System.Drawing.Point(52, 4)
    Me.LabelX2.Name = "LabelX2"
    Me.LabelX2.Size = New System.Drawing.Size(496, 42)
    Me.LabelX2.TabIndex = 2
    Me.LabelX2.Text = "Paso 2: Restaurar copia"
    Me.LabelX2.TextAlignment = System.Drawing.StringAlignment.Center
    '
    'TabItem2
    '
    Me.TabItem2.AttachedControl = Me.TabControlPanel2
    Me.TabItem2.Name = "TabItem2"
    Me.TabItem2.Text = "TabItem2"
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.bAnterior)
    Me.Panel1.Controls.Add(Me.bRealizarCopia)
    Me.Panel1.Controls.Add(Me.bSiguiente)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel1.Location = New System.Drawing.Point(0, 421)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(594, 53)
    Me.Panel1.TabIndex = 2
    '
    'bAnterior
    '
    Me.bAnterior.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.bAnterior.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.bAnterior.Cursor = System.Windows.Forms.Cursors.Hand
    Me.bAnterior.Enabled = False
    Me.bAnterior.Image = CType(resources.GetObject("bAnterior.Image"), System.Drawing.Image)
    Me.bAnterior.Location = New System.Drawing.Point(144, 7)
    Me.bAnterior.Name = "bAnterior"
    Me.bAnterior.Size = New System.Drawing.Size(134, 42)
    Me.bAnterior.TabIndex = 5
    Me.bAnterior.Text = "Paso anterior"
    '
    'bRealizarCopia
    '
    Me.bRealizarCopia.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.bRealizarCopia.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.bRealizarCopia.Cursor = System.Windows.Forms.Cursors.Hand
    Me.bRealizarCopia.Enabled = False
    Me.bRealizarCopia.Image = CType(resources.GetObject("bRealizarCopia.Image"), System.Drawing.Image)
    Me.bRealizarCopia.Location = New System.Drawing.Point(424, 7)
    Me.bRealizarCopia.Name = "bRealizarCopia"
    Me.bRealizarCopia.Size = New System.Drawing.Size(167, 42)
    Me.bRealizarCopia.TabIndex = 4
    Me.bRealizarCopia.Text = "Restaurar copia ahora"
    '
    'bSiguiente
    '
    Me.bSiguiente.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
    Me.bSiguiente.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
    Me.bSiguiente.Cursor = System.Windows.Forms.Cursors.Hand
    Me.bSiguiente.Enabled = False
    Me.bSiguiente.Image = CType(resources.GetObject("bSiguiente.Image"), System.Drawing.Image)
    Me.bSiguiente.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
    Me.bSiguiente.Location = New System.Drawing.Point(284, 7)
    Me.bSiguiente.Name = "bSiguiente"
    Me.bSiguiente.Size = New System.Drawing.Size(134, 42)
    Me.bSiguiente.TabIndex = 3
    Me.bSiguiente.Text = "Siguiente paso"
    '
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.ReflectionLabel1)
    Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel2.Location = New System.Drawing.Point(0, 0)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(594, 53)
    Me.Panel2.TabIndex = 3
    '
    'ReflectionLabel1
    '
    Me.ReflectionLabel1.BackgroundStyle.Class = ""
    Me.ReflectionLabel1.Location = New System.Drawing.Point(12, 11)
    Me.ReflectionLabel1.Name = "ReflectionLabel1"
    Me.ReflectionLabel1.Size = New System.Drawing.Size(570, 36)
    Me.ReflectionLabel1.TabIndex = 0
    Me.ReflectionLabel1.Text = "<b><font size=""+6""><i>Siga las instrucciones </i><font color=""#B02B2C"">para resta" & _
        "urar la copia de seguridad</font></font></b>"
    '
    'TfrmCopia
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
    Me.ClientSize = New System.Drawing.Size(594, 474)
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.Fichas)
    Me.Controls.Add(Me.Panel2)
    Me.DoubleBuffered = True
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "TfrmCopia"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Restauración de copia de seguridad de la base de datos I-FISIO"
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.Fichas, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Fichas.ResumeLayout(False)
    Me.TabControlPanel1.ResumeLayout(False)
    Me.TabControlPanel1.PerformLayout()
    Me.TabControlPanel2.ResumeLayout(False)
    Me.TabControlPanel2.PerformLayout()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Panel1.ResumeLayout(False)
    Me.Panel2.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents Fichas As DevComponents.DotNetBar.TabControl
  Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
  Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
  Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents ReflectionLabel1 As DevComponents.DotNetBar.Controls.ReflectionLabel
  Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
  Friend WithEvents bSeleccionarCarpeta As DevComponents.DotNetBar.ButtonX
  Friend WithEvents lCarpeta As System.Windows.Forms.Label
  Friend WithEvents bSiguiente As DevComponents.DotNetBar.ButtonX
  Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
  Friend WithEvents bRealizarCopia As DevComponents.DotNetBar.ButtonX
  Friend WithEvents ProgesoCopia As DevComponents.DotNetBar.Controls.ProgressBarX
  Friend WithEvents bAnterior As DevComponents.DotNetBar.ButtonX
  Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
  Friend WithEvents txtInfo As System.Windows.Forms.TextBox
  Friend WithEvents lInfoArchivo As System.Windows.Forms.Label


End Class
