<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmFamilia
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmFamilia))
        Me.Iconos24X24 = New System.Windows.Forms.ImageList(Me.components)
        Me.Fichas = New DevComponents.DotNetBar.TabControl()
        Me.PaginaGenerales = New DevComponents.DotNetBar.TabControlPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDescripcion = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCodigo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.FichaGenerales = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.RequiredFieldValidator1 = New DevComponents.DotNetBar.Validator.RequiredFieldValidator("Your error message here.")
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fichas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fichas.SuspendLayout()
        Me.PaginaGenerales.SuspendLayout()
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
        'Fichas
        '
        Me.Fichas.AntiAlias = True
        Me.Fichas.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Fichas.CanReorderTabs = False
        Me.Fichas.Controls.Add(Me.PaginaGenerales)
        Me.Fichas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Fichas.Location = New System.Drawing.Point(2, 2)
        Me.Fichas.Name = "Fichas"
        Me.Fichas.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fichas.SelectedTabIndex = 0
        Me.Fichas.Size = New System.Drawing.Size(711, 151)
        Me.Fichas.Style = DevComponents.DotNetBar.eTabStripStyle.VS2005Dock
        Me.Fichas.TabIndex = 3
        Me.Fichas.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.Fichas.Tabs.Add(Me.FichaGenerales)
        Me.Fichas.Text = "Datos generales"
        '
        'PaginaGenerales
        '
        Me.PaginaGenerales.Controls.Add(Me.Label3)
        Me.PaginaGenerales.Controls.Add(Me.txtDescripcion)
        Me.PaginaGenerales.Controls.Add(Me.Label1)
        Me.PaginaGenerales.Controls.Add(Me.txtCodigo)
        Me.PaginaGenerales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaginaGenerales.Location = New System.Drawing.Point(0, 33)
        Me.PaginaGenerales.Name = "PaginaGenerales"
        Me.PaginaGenerales.Padding = New System.Windows.Forms.Padding(1)
        Me.PaginaGenerales.Size = New System.Drawing.Size(711, 118)
        Me.PaginaGenerales.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaginaGenerales.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PaginaGenerales.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.PaginaGenerales.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.PaginaGenerales.Style.GradientAngle = 90
        Me.PaginaGenerales.TabIndex = 1
        Me.PaginaGenerales.TabItem = Me.FichaGenerales
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(55, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(143, 22)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Descripcion"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDescripcion
        '
        '
        '
        '
        Me.txtDescripcion.Border.Class = "TextBoxBorder"
        Me.txtDescripcion.FocusHighlightEnabled = True
        Me.txtDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcion.Location = New System.Drawing.Point(204, 57)
        Me.txtDescripcion.MaxLength = 50
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.Size = New System.Drawing.Size(394, 22)
        Me.txtDescripcion.TabIndex = 8
        Me.SuperValidator1.SetValidator1(Me.txtDescripcion, Me.RequiredFieldValidator1)
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(98, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 22)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Codigo"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCodigo
        '
        '
        '
        '
        Me.txtCodigo.Border.Class = "TextBoxBorder"
        Me.txtCodigo.FocusHighlightEnabled = True
        Me.txtCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigo.Location = New System.Drawing.Point(204, 29)
        Me.txtCodigo.MaxLength = 5
        Me.txtCodigo.Name = "txtCodigo"
        Me.txtCodigo.ReadOnly = True
        Me.txtCodigo.Size = New System.Drawing.Size(63, 22)
        Me.txtCodigo.TabIndex = 7
        '
        'FichaGenerales
        '
        Me.FichaGenerales.AttachedControl = Me.PaginaGenerales
        Me.FichaGenerales.Image = CType(resources.GetObject("FichaGenerales.Image"), System.Drawing.Image)
        Me.FichaGenerales.Name = "FichaGenerales"
        Me.FichaGenerales.Text = "DatosGenerales"
        '
        'RequiredFieldValidator1
        '
        Me.RequiredFieldValidator1.ErrorMessage = "Your error message here."
        Me.RequiredFieldValidator1.HighlightColor = DevComponents.DotNetBar.Validator.eHighlightColor.Red
        '
        'TfrmFamilia
        '
        Me.ClientSize = New System.Drawing.Size(715, 205)
        Me.Controls.Add(Me.Fichas)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TfrmFamilia"
        Me.Text = "Familias"
        Me.Controls.SetChildIndex(Me.Fichas, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Fichas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fichas.ResumeLayout(False)
        Me.PaginaGenerales.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Iconos24X24 As System.Windows.Forms.ImageList
    Friend WithEvents Fichas As DevComponents.DotNetBar.TabControl
    Friend WithEvents PaginaGenerales As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents FichaGenerales As DevComponents.DotNetBar.TabItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescripcion As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCodigo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents RequiredFieldValidator1 As DevComponents.DotNetBar.Validator.RequiredFieldValidator
End Class
