<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmVistaPrevia
    Inherits FormsBase.TfrmCerrarSolo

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmVistaPrevia))
        Me.VP = New System.Windows.Forms.PrintPreviewControl()
        Me.Bar1 = New DevComponents.DotNetBar.Bar()
        Me.LabelItem1 = New DevComponents.DotNetBar.LabelItem()
        Me.comZoom = New DevComponents.DotNetBar.ComboBoxItem()
        Me.ComboItem1 = New DevComponents.Editors.ComboItem()
        Me.ComboItem2 = New DevComponents.Editors.ComboItem()
        Me.ComboItem3 = New DevComponents.Editors.ComboItem()
        Me.ComboItem4 = New DevComponents.Editors.ComboItem()
        Me.ComboItem5 = New DevComponents.Editors.ComboItem()
        Me.ComboItem6 = New DevComponents.Editors.ComboItem()
        Me.ComboItem7 = New DevComponents.Editors.ComboItem()
        Me.ComboItem8 = New DevComponents.Editors.ComboItem()
        Me.ComboItem9 = New DevComponents.Editors.ComboItem()
        Me.ComboItem10 = New DevComponents.Editors.ComboItem()
        Me.LabelItem2 = New DevComponents.DotNetBar.LabelItem()
        Me.PaginaMenos = New DevComponents.DotNetBar.ButtonItem()
        Me.PaginaMas = New DevComponents.DotNetBar.ButtonItem()
        Me.bImprimir = New DevComponents.DotNetBar.ButtonItem()
        Me.bPDF = New DevComponents.DotNetBar.ButtonItem()
        Me.bImpresoras = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem3 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem4 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem5 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem6 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem7 = New DevComponents.DotNetBar.ButtonItem()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(0, 569)
        Me.Panel1.Size = New System.Drawing.Size(879, 50)
        '
        'VP
        '
        Me.VP.BackColor = System.Drawing.SystemColors.Control
        Me.VP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VP.Location = New System.Drawing.Point(0, 57)
        Me.VP.Name = "VP"
        Me.VP.Size = New System.Drawing.Size(879, 512)
        Me.VP.TabIndex = 5
        '
        'Bar1
        '
        Me.Bar1.AntiAlias = True
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem1, Me.comZoom, Me.LabelItem2, Me.PaginaMenos, Me.PaginaMas, Me.bImprimir, Me.bPDF, Me.bImpresoras})
        Me.Bar1.Location = New System.Drawing.Point(0, 0)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(879, 57)
        Me.Bar1.Stretch = True
        Me.Bar1.Style = CType(7, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.Bar1.TabIndex = 6
        Me.Bar1.TabStop = False
        Me.Bar1.Text = "Bar1"
        '
        'LabelItem1
        '
        Me.LabelItem1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelItem1.Name = "LabelItem1"
        Me.LabelItem1.Text = "    ZOOM"
        '
        'comZoom
        '
        Me.comZoom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.comZoom.DropDownHeight = 200
        Me.comZoom.ItemHeight = 16
        Me.comZoom.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2, Me.ComboItem3, Me.ComboItem4, Me.ComboItem5, Me.ComboItem6, Me.ComboItem7, Me.ComboItem8, Me.ComboItem9, Me.ComboItem10})
        Me.comZoom.Name = "comZoom"
        '
        'ComboItem1
        '
        Me.ComboItem1.FontSize = 10.0!
        Me.ComboItem1.Text = "AUTO"
        '
        'ComboItem2
        '
        Me.ComboItem2.FontSize = 10.0!
        Me.ComboItem2.Text = "20"
        '
        'ComboItem3
        '
        Me.ComboItem3.FontSize = 10.0!
        Me.ComboItem3.Text = "40"
        '
        'ComboItem4
        '
        Me.ComboItem4.FontSize = 10.0!
        Me.ComboItem4.Text = "50"
        '
        'ComboItem5
        '
        Me.ComboItem5.FontSize = 10.0!
        Me.ComboItem5.Text = "70"
        '
        'ComboItem6
        '
        Me.ComboItem6.FontSize = 10.0!
        Me.ComboItem6.Text = "90"
        '
        'ComboItem7
        '
        Me.ComboItem7.FontSize = 10.0!
        Me.ComboItem7.Text = "100"
        '
        'ComboItem8
        '
        Me.ComboItem8.FontSize = 10.0!
        Me.ComboItem8.Text = "150"
        '
        'ComboItem9
        '
        Me.ComboItem9.FontSize = 10.0!
        Me.ComboItem9.Text = "200"
        '
        'ComboItem10
        '
        Me.ComboItem10.FontSize = 10.0!
        Me.ComboItem10.Text = "250"
        '
        'LabelItem2
        '
        Me.LabelItem2.BeginGroup = True
        Me.LabelItem2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelItem2.Name = "LabelItem2"
        Me.LabelItem2.Text = "  Pagina"
        '
        'PaginaMenos
        '
        Me.PaginaMenos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PaginaMenos.Image = CType(resources.GetObject("PaginaMenos.Image"), System.Drawing.Image)
        Me.PaginaMenos.Name = "PaginaMenos"
        '
        'PaginaMas
        '
        Me.PaginaMas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PaginaMas.Image = CType(resources.GetObject("PaginaMas.Image"), System.Drawing.Image)
        Me.PaginaMas.Name = "PaginaMas"
        '
        'bImprimir
        '
        Me.bImprimir.BeginGroup = True
        Me.bImprimir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bImprimir.Image = CType(resources.GetObject("bImprimir.Image"), System.Drawing.Image)
        Me.bImprimir.Name = "bImprimir"
        Me.bImprimir.Text = "ButtonItem1"
        '
        'bPDF
        '
        Me.bPDF.BeginGroup = True
        Me.bPDF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bPDF.Image = CType(resources.GetObject("bPDF.Image"), System.Drawing.Image)
        Me.bPDF.Name = "bPDF"
        Me.bPDF.Text = "ButtonItem1"
        '
        'bImpresoras
        '
        Me.bImpresoras.AutoExpandOnClick = True
        Me.bImpresoras.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bImpresoras.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bImpresoras.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bImpresoras.Image = CType(resources.GetObject("bImpresoras.Image"), System.Drawing.Image)
        Me.bImpresoras.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Far
        Me.bImpresoras.Name = "bImpresoras"
        Me.bImpresoras.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem3, Me.ButtonItem4, Me.ButtonItem5, Me.ButtonItem6, Me.ButtonItem7})
        Me.bImpresoras.Text = "ButtonItem2"
        Me.bImpresoras.Tooltip = "Impresora activa del programa"
        '
        'ButtonItem3
        '
        Me.ButtonItem3.Name = "ButtonItem3"
        Me.ButtonItem3.Text = "New Item"
        '
        'ButtonItem4
        '
        Me.ButtonItem4.Name = "ButtonItem4"
        Me.ButtonItem4.Text = "New Item"
        '
        'ButtonItem5
        '
        Me.ButtonItem5.Name = "ButtonItem5"
        Me.ButtonItem5.Text = "New Item"
        '
        'ButtonItem6
        '
        Me.ButtonItem6.Name = "ButtonItem6"
        Me.ButtonItem6.Text = "New Item"
        '
        'ButtonItem7
        '
        Me.ButtonItem7.Name = "ButtonItem7"
        Me.ButtonItem7.Text = "New Item"
        '
        'TfrmVistaPrevia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(879, 619)
        Me.Controls.Add(Me.VP)
        Me.Controls.Add(Me.Bar1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.MostrarPanelInferior = True
        Me.Name = "TfrmVistaPrevia"
        Me.Text = "VistaPrevia"
        Me.Controls.SetChildIndex(Me.Bar1, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.VP, 0)
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents VP As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents Bar1 As DevComponents.DotNetBar.Bar
    Friend WithEvents bImprimir As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents comZoom As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents bPDF As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem3 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem4 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem5 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem6 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem7 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem8 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem9 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem10 As DevComponents.Editors.ComboItem
    Friend WithEvents bImpresoras As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem4 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem5 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem6 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem7 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelItem1 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents LabelItem2 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents PaginaMenos As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PaginaMas As DevComponents.DotNetBar.ButtonItem
End Class
