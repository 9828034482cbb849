<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmPais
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmPais))
        Me.Iconos24X24 = New System.Windows.Forms.ImageList(Me.components)
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel
        Me.txtPrefijo = New SoltaNix.Textbox3
        Me.Label2 = New System.Windows.Forms.Label
        Me.comEtiqueta = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtLetras = New SoltaNix.Textbox3
        Me.chkExcluirStock = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.txtStockMax = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtStockMin = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtDescripcion = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCodProvincia = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.RequiredFieldValidator1 = New DevComponents.DotNetBar.Validator.RequiredFieldValidator("Your error message here.")
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Iconos24X24
        '
        Me.Iconos24X24.ImageStream = CType(resources.GetObject("Iconos24X24.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Iconos24X24.TransparentColor = System.Drawing.Color.Transparent
        Me.Iconos24X24.Images.SetKeyName(0, "document.ico")
        Me.Iconos24X24.Images.SetKeyName(1, "book_blue.ico")
        Me.Iconos24X24.Images.SetKeyName(2, "books.ico")
        Me.Iconos24X24.Images.SetKeyName(3, "find_text.ico")
        '
        'TabControl1
        '
        Me.TabControl1.AntiAlias = True
        Me.TabControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(2, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(667, 209)
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.SimulatedTheme
        Me.TabControl1.TabIndex = 4
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem2)
        Me.TabControl1.Text = "DatosGenerales"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.txtPrefijo)
        Me.TabControlPanel1.Controls.Add(Me.Label2)
        Me.TabControlPanel1.Controls.Add(Me.comEtiqueta)
        Me.TabControlPanel1.Controls.Add(Me.Label13)
        Me.TabControlPanel1.Controls.Add(Me.txtLetras)
        Me.TabControlPanel1.Controls.Add(Me.chkExcluirStock)
        Me.TabControlPanel1.Controls.Add(Me.txtStockMax)
        Me.TabControlPanel1.Controls.Add(Me.Label10)
        Me.TabControlPanel1.Controls.Add(Me.txtStockMin)
        Me.TabControlPanel1.Controls.Add(Me.Label9)
        Me.TabControlPanel1.Controls.Add(Me.Label7)
        Me.TabControlPanel1.Controls.Add(Me.Label3)
        Me.TabControlPanel1.Controls.Add(Me.txtDescripcion)
        Me.TabControlPanel1.Controls.Add(Me.Label1)
        Me.TabControlPanel1.Controls.Add(Me.txtCodProvincia)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 33)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(667, 176)
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 0
        Me.TabControlPanel1.TabItem = Me.TabItem2
        '
        'txtPrefijo
        '
        Me.txtPrefijo.Border.Class = "TextBoxBorder"
        Me.txtPrefijo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrefijo.Location = New System.Drawing.Point(201, 120)
        Me.txtPrefijo.MaxLength = 10
        Me.txtPrefijo.Name = "txtPrefijo"
        Me.txtPrefijo.Numeros = SoltaNix.Textbox3.TiposEntrada.Caracteres
        Me.txtPrefijo.Size = New System.Drawing.Size(62, 22)
        Me.txtPrefijo.SustituirComillaAlta = ""
        Me.txtPrefijo.TabIndex = 72
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(30, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(165, 22)
        Me.Label2.TabIndex = 73
        Me.Label2.Text = "PrefijoTelefonico"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'comEtiqueta
        '
        Me.comEtiqueta.DisplayMember = "Text"
        Me.comEtiqueta.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comEtiqueta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comEtiqueta.FocusCuesEnabled = False
        Me.comEtiqueta.FocusHighlightEnabled = True
        Me.comEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comEtiqueta.FormattingEnabled = True
        Me.comEtiqueta.ItemHeight = 16
        Me.comEtiqueta.Location = New System.Drawing.Point(150, 532)
        Me.comEtiqueta.Name = "comEtiqueta"
        Me.comEtiqueta.Size = New System.Drawing.Size(201, 22)
        Me.comEtiqueta.Sorted = True
        Me.comEtiqueta.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.comEtiqueta.TabIndex = 70
        Me.comEtiqueta.Tag = "Debe seleccionar un tipo para poder crear la forma de pago"
        Me.comEtiqueta.Visible = False
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(19, 532)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(125, 22)
        Me.Label13.TabIndex = 71
        Me.Label13.Text = "Tamaño etiqueta"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label13.Visible = False
        '
        'txtLetras
        '
        Me.txtLetras.Border.Class = "TextBoxBorder"
        Me.txtLetras.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLetras.Location = New System.Drawing.Point(201, 92)
        Me.txtLetras.MaxLength = 3
        Me.txtLetras.Name = "txtLetras"
        Me.txtLetras.Numeros = SoltaNix.Textbox3.TiposEntrada.Caracteres
        Me.txtLetras.Size = New System.Drawing.Size(45, 22)
        Me.txtLetras.SustituirComillaAlta = ""
        Me.txtLetras.TabIndex = 12
        '
        'chkExcluirStock
        '
        Me.chkExcluirStock.BackColor = System.Drawing.Color.Transparent
        Me.chkExcluirStock.BackgroundStyle.Class = ""
        Me.chkExcluirStock.Checked = True
        Me.chkExcluirStock.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcluirStock.CheckValue = CType("Y", Object)
        Me.chkExcluirStock.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcluirStock.Location = New System.Drawing.Point(188, 503)
        Me.chkExcluirStock.Name = "chkExcluirStock"
        Me.chkExcluirStock.Size = New System.Drawing.Size(88, 23)
        Me.chkExcluirStock.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkExcluirStock.TabIndex = 17
        Me.chkExcluirStock.Text = "Excluir este producto / servicio del sistema de control de stock"
        Me.chkExcluirStock.Visible = False
        '
        'txtStockMax
        '
        Me.txtStockMax.Border.Class = "TextBoxBorder"
        Me.txtStockMax.FocusHighlightEnabled = True
        Me.txtStockMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStockMax.Location = New System.Drawing.Point(562, 532)
        Me.txtStockMax.MaxLength = 10
        Me.txtStockMax.Name = "txtStockMax"
        Me.txtStockMax.Size = New System.Drawing.Size(63, 22)
        Me.txtStockMax.TabIndex = 16
        Me.txtStockMax.Tag = "El dato introducido no es un número válido"
        Me.txtStockMax.Visible = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(413, 532)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(143, 22)
        Me.Label10.TabIndex = 57
        Me.Label10.Text = "Stock máximo"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label10.Visible = False
        '
        'txtStockMin
        '
        Me.txtStockMin.Border.Class = "TextBoxBorder"
        Me.txtStockMin.FocusHighlightEnabled = True
        Me.txtStockMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStockMin.Location = New System.Drawing.Point(562, 504)
        Me.txtStockMin.MaxLength = 10
        Me.txtStockMin.Name = "txtStockMin"
        Me.txtStockMin.Size = New System.Drawing.Size(63, 22)
        Me.txtStockMin.TabIndex = 15
        Me.txtStockMin.Tag = "El dato introducido no es un número válido"
        Me.txtStockMin.Visible = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(413, 504)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(143, 22)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "Stock mínimo"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label9.Visible = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(30, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(165, 22)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "Letras"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(52, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(143, 22)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Nombre"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDescripcion
        '
        Me.txtDescripcion.Border.Class = "TextBoxBorder"
        Me.txtDescripcion.FocusHighlightEnabled = True
        Me.txtDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcion.Location = New System.Drawing.Point(201, 64)
        Me.txtDescripcion.MaxLength = 50
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.Size = New System.Drawing.Size(405, 22)
        Me.txtDescripcion.TabIndex = 6
        Me.SuperValidator1.SetValidator1(Me.txtDescripcion, Me.RequiredFieldValidator1)
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(95, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 22)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Codigo"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCodProvincia
        '
        Me.txtCodProvincia.Border.Class = "TextBoxBorder"
        Me.txtCodProvincia.FocusHighlightEnabled = True
        Me.txtCodProvincia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodProvincia.Location = New System.Drawing.Point(201, 36)
        Me.txtCodProvincia.MaxLength = 5
        Me.txtCodProvincia.Name = "txtCodProvincia"
        Me.txtCodProvincia.ReadOnly = True
        Me.txtCodProvincia.Size = New System.Drawing.Size(45, 22)
        Me.txtCodProvincia.TabIndex = 0
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel1
        Me.TabItem2.Image = CType(resources.GetObject("TabItem2.Image"), System.Drawing.Image)
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "DatosGenerales"
        '
        'RequiredFieldValidator1
        '
        Me.RequiredFieldValidator1.ErrorMessage = "Your error message here."
        Me.RequiredFieldValidator1.HighlightColor = DevComponents.DotNetBar.Validator.eHighlightColor.Red
        '
        'TfrmPais
        '
        Me.ClientSize = New System.Drawing.Size(671, 263)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "TfrmPais"
        Me.Text = "Paises"
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Iconos24X24 As System.Windows.Forms.ImageList
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents comEtiqueta As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtLetras As SoltaNix.Textbox3
    Friend WithEvents chkExcluirStock As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents txtStockMax As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtStockMin As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescripcion As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCodProvincia As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents txtPrefijo As SoltaNix.Textbox3
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RequiredFieldValidator1 As DevComponents.DotNetBar.Validator.RequiredFieldValidator
End Class
