<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmBusquedaProd
    Inherits FormsBase.TfrmGuardarCancelar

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

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento.
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmBusquedaProd))
        Me.Iconos32X32 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel = New System.Windows.Forms.Panel
        Me.Fichas = New DevComponents.DotNetBar.TabControl
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel
        Me.comOrden = New GallaLor.ComboBoxFoco2
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtTexto = New GallaLor.TextBoxFoco2
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtTexto2 = New GallaLor.TextBoxFoco2
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtTexto3 = New GallaLor.TextBoxFoco2
        Me.Label6 = New System.Windows.Forms.Label
        Me.comOrden3 = New GallaLor.ComboBoxFoco2
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.comOrden2 = New GallaLor.ComboBoxFoco2
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtRef1 = New GallaLor.TextBoxFoco2
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtRef2 = New GallaLor.TextBoxFoco2
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtRef3 = New GallaLor.TextBoxFoco2
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.Rejilla = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel.SuspendLayout()
        CType(Me.Fichas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fichas.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlPanel2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Panel.Size = New System.Drawing.Size(822, 157)
        Me.Panel.TabIndex = 0
        '
        'Fichas
        '
        Me.Fichas.AntiAlias = True
        Me.Fichas.BackColor = System.Drawing.Color.Transparent
        Me.Fichas.CanReorderTabs = True
        Me.Fichas.Controls.Add(Me.TabControlPanel1)
        Me.Fichas.Controls.Add(Me.TabControlPanel2)
        Me.Fichas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Fichas.Location = New System.Drawing.Point(5, 5)
        Me.Fichas.Name = "Fichas"
        Me.Fichas.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Fichas.SelectedTabIndex = 1
        Me.Fichas.Size = New System.Drawing.Size(812, 147)
        Me.Fichas.Style = DevComponents.DotNetBar.eTabStripStyle.Office2007Document
        Me.Fichas.TabIndex = 0
        Me.Fichas.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.Fichas.Tabs.Add(Me.TabItem1)
        Me.Fichas.Tabs.Add(Me.TabItem2)
        Me.Fichas.Text = "TabControl1"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.comOrden)
        Me.TabControlPanel1.Controls.Add(Me.Label5)
        Me.TabControlPanel1.Controls.Add(Me.txtTexto)
        Me.TabControlPanel1.Controls.Add(Me.Label6)
        Me.TabControlPanel1.Controls.Add(Me.Label1)
        Me.TabControlPanel1.Controls.Add(Me.txtTexto3)
        Me.TabControlPanel1.Controls.Add(Me.Label2)
        Me.TabControlPanel1.Controls.Add(Me.comOrden3)
        Me.TabControlPanel1.Controls.Add(Me.PictureBox1)
        Me.TabControlPanel1.Controls.Add(Me.Label3)
        Me.TabControlPanel1.Controls.Add(Me.comOrden2)
        Me.TabControlPanel1.Controls.Add(Me.Label4)
        Me.TabControlPanel1.Controls.Add(Me.txtTexto2)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 22)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(812, 125)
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
        'comOrden
        '
        Me.comOrden.AntControl = Nothing
        Me.comOrden.AyudaAñadir = True
        Me.comOrden.AyudaBuscar = True
        Me.comOrden.AyudaModificar = True
        Me.comOrden.AyudaMostrar = False
        Me.comOrden.AyudaTexto = ""
        Me.comOrden.BackColor = System.Drawing.Color.White
        Me.comOrden.ColorEnFoco = System.Drawing.Color.Yellow
        Me.comOrden.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comOrden.etiqueta = Me.Label1
        Me.comOrden.EtiquetaAñadir = Nothing
        Me.comOrden.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comOrden.Location = New System.Drawing.Point(166, 23)
        Me.comOrden.MaxDropDownItems = 20
        Me.comOrden.Name = "comOrden"
        Me.comOrden.Numeros = GallaLor.ComboBoxFoco2.TiposEntrada.Normal
        Me.comOrden.SaltarConReturn = True
        Me.comOrden.SigControl = Nothing
        Me.comOrden.Size = New System.Drawing.Size(163, 24)
        Me.comOrden.TabIndex = 0
        Me.comOrden.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.comOrden.TeclaAnteriorModif = GallaLor.ComboBoxFoco2.eModificadores.Ninguna
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(84, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Buscar por"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(337, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 21)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Texto a buscar"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTexto
        '
        Me.txtTexto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTexto.AntControl = Nothing
        Me.txtTexto.AyudaAñadir = True
        Me.txtTexto.AyudaBuscar = True
        Me.txtTexto.AyudaModificar = True
        Me.txtTexto.AyudaMostrar = False
        Me.txtTexto.AyudaTexto = ""
        Me.txtTexto.BackColor = System.Drawing.Color.White
        Me.txtTexto.CampoObligatorio = False
        Me.txtTexto.ColorEnFoco = System.Drawing.Color.Yellow
        Me.txtTexto.ColorObligatorio = System.Drawing.Color.LavenderBlush
        Me.txtTexto.Etiqueta = Me.Label2
        Me.txtTexto.EtiquetaBusqueda = Nothing
        Me.txtTexto.EtiquetaCampo = Nothing
        Me.txtTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTexto.Formato = ""
        Me.txtTexto.Location = New System.Drawing.Point(441, 25)
        Me.txtTexto.Name = "txtTexto"
        Me.txtTexto.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Normal
        Me.txtTexto.SaltarConReturn = True
        Me.txtTexto.SigControl = Me.txtTexto2
        Me.txtTexto.Size = New System.Drawing.Size(323, 22)
        Me.txtTexto.SustituirComillaAlta = ""
        Me.txtTexto.TabIndex = 3
        Me.txtTexto.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtTexto.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguna
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(337, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Texto a buscar"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTexto2
        '
        Me.txtTexto2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTexto2.AntControl = Nothing
        Me.txtTexto2.AyudaAñadir = True
        Me.txtTexto2.AyudaBuscar = True
        Me.txtTexto2.AyudaModificar = True
        Me.txtTexto2.AyudaMostrar = False
        Me.txtTexto2.AyudaTexto = ""
        Me.txtTexto2.BackColor = System.Drawing.Color.White
        Me.txtTexto2.CampoObligatorio = False
        Me.txtTexto2.ColorEnFoco = System.Drawing.Color.Yellow
        Me.txtTexto2.ColorObligatorio = System.Drawing.Color.LavenderBlush
        Me.txtTexto2.Etiqueta = Me.Label3
        Me.txtTexto2.EtiquetaBusqueda = Nothing
        Me.txtTexto2.EtiquetaCampo = Nothing
        Me.txtTexto2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTexto2.Formato = ""
        Me.txtTexto2.Location = New System.Drawing.Point(441, 54)
        Me.txtTexto2.Name = "txtTexto2"
        Me.txtTexto2.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Normal
        Me.txtTexto2.SaltarConReturn = True
        Me.txtTexto2.SigControl = Me.txtTexto3
        Me.txtTexto2.Size = New System.Drawing.Size(323, 22)
        Me.txtTexto2.SustituirComillaAlta = ""
        Me.txtTexto2.TabIndex = 4
        Me.txtTexto2.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtTexto2.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguna
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(337, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 21)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Texto a buscar"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTexto3
        '
        Me.txtTexto3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTexto3.AntControl = Nothing
        Me.txtTexto3.AyudaAñadir = True
        Me.txtTexto3.AyudaBuscar = True
        Me.txtTexto3.AyudaModificar = True
        Me.txtTexto3.AyudaMostrar = False
        Me.txtTexto3.AyudaTexto = ""
        Me.txtTexto3.BackColor = System.Drawing.Color.White
        Me.txtTexto3.CampoObligatorio = False
        Me.txtTexto3.ColorEnFoco = System.Drawing.Color.Yellow
        Me.txtTexto3.ColorObligatorio = System.Drawing.Color.LavenderBlush
        Me.txtTexto3.Etiqueta = Me.Label5
        Me.txtTexto3.EtiquetaBusqueda = Nothing
        Me.txtTexto3.EtiquetaCampo = Nothing
        Me.txtTexto3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTexto3.Formato = ""
        Me.txtTexto3.Location = New System.Drawing.Point(441, 84)
        Me.txtTexto3.Name = "txtTexto3"
        Me.txtTexto3.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Normal
        Me.txtTexto3.SaltarConReturn = True
        Me.txtTexto3.SigControl = Nothing
        Me.txtTexto3.Size = New System.Drawing.Size(323, 22)
        Me.txtTexto3.SustituirComillaAlta = ""
        Me.txtTexto3.TabIndex = 5
        Me.txtTexto3.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtTexto3.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguna
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(84, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 24)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Buscar por"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'comOrden3
        '
        Me.comOrden3.AntControl = Nothing
        Me.comOrden3.AyudaAñadir = True
        Me.comOrden3.AyudaBuscar = True
        Me.comOrden3.AyudaModificar = True
        Me.comOrden3.AyudaMostrar = False
        Me.comOrden3.AyudaTexto = ""
        Me.comOrden3.BackColor = System.Drawing.Color.White
        Me.comOrden3.ColorEnFoco = System.Drawing.Color.Yellow
        Me.comOrden3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comOrden3.etiqueta = Me.Label6
        Me.comOrden3.EtiquetaAñadir = Nothing
        Me.comOrden3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comOrden3.Location = New System.Drawing.Point(166, 83)
        Me.comOrden3.MaxDropDownItems = 20
        Me.comOrden3.Name = "comOrden3"
        Me.comOrden3.Numeros = GallaLor.ComboBoxFoco2.TiposEntrada.Normal
        Me.comOrden3.SaltarConReturn = True
        Me.comOrden3.SigControl = Nothing
        Me.comOrden3.Size = New System.Drawing.Size(163, 24)
        Me.comOrden3.TabIndex = 2
        Me.comOrden3.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.comOrden3.TeclaAnteriorModif = GallaLor.ComboBoxFoco2.eModificadores.Ninguna
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(17, 29)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'comOrden2
        '
        Me.comOrden2.AntControl = Nothing
        Me.comOrden2.AyudaAñadir = True
        Me.comOrden2.AyudaBuscar = True
        Me.comOrden2.AyudaModificar = True
        Me.comOrden2.AyudaMostrar = False
        Me.comOrden2.AyudaTexto = ""
        Me.comOrden2.BackColor = System.Drawing.Color.White
        Me.comOrden2.ColorEnFoco = System.Drawing.Color.Yellow
        Me.comOrden2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comOrden2.etiqueta = Me.Label4
        Me.comOrden2.EtiquetaAñadir = Nothing
        Me.comOrden2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comOrden2.Location = New System.Drawing.Point(166, 53)
        Me.comOrden2.MaxDropDownItems = 20
        Me.comOrden2.Name = "comOrden2"
        Me.comOrden2.Numeros = GallaLor.ComboBoxFoco2.TiposEntrada.Normal
        Me.comOrden2.SaltarConReturn = True
        Me.comOrden2.SigControl = Nothing
        Me.comOrden2.Size = New System.Drawing.Size(163, 24)
        Me.comOrden2.TabIndex = 1
        Me.comOrden2.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.comOrden2.TeclaAnteriorModif = GallaLor.ComboBoxFoco2.eModificadores.Ninguna
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(84, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 24)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Buscar por"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabItem1
        '
        Me.TabItem1.AttachedControl = Me.TabControlPanel1
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "Normal"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.Label7)
        Me.TabControlPanel2.Controls.Add(Me.txtRef1)
        Me.TabControlPanel2.Controls.Add(Me.txtRef3)
        Me.TabControlPanel2.Controls.Add(Me.Label8)
        Me.TabControlPanel2.Controls.Add(Me.PictureBox2)
        Me.TabControlPanel2.Controls.Add(Me.Label9)
        Me.TabControlPanel2.Controls.Add(Me.txtRef2)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 22)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(812, 125)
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
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(121, 79)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(99, 21)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Proveedor"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRef1
        '
        Me.txtRef1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRef1.AntControl = Nothing
        Me.txtRef1.AyudaAñadir = True
        Me.txtRef1.AyudaBuscar = True
        Me.txtRef1.AyudaModificar = True
        Me.txtRef1.AyudaMostrar = False
        Me.txtRef1.AyudaTexto = ""
        Me.txtRef1.BackColor = System.Drawing.Color.White
        Me.txtRef1.CampoObligatorio = False
        Me.txtRef1.ColorEnFoco = System.Drawing.Color.Yellow
        Me.txtRef1.ColorObligatorio = System.Drawing.Color.LavenderBlush
        Me.txtRef1.Etiqueta = Me.Label8
        Me.txtRef1.EtiquetaBusqueda = Nothing
        Me.txtRef1.EtiquetaCampo = Nothing
        Me.txtRef1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRef1.Formato = ""
        Me.txtRef1.Location = New System.Drawing.Point(225, 20)
        Me.txtRef1.Name = "txtRef1"
        Me.txtRef1.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Normal
        Me.txtRef1.SaltarConReturn = True
        Me.txtRef1.SigControl = Me.txtRef2
        Me.txtRef1.Size = New System.Drawing.Size(323, 22)
        Me.txtRef1.SustituirComillaAlta = ""
        Me.txtRef1.TabIndex = 12
        Me.txtRef1.Tag = "ReferenciaProveedor"
        Me.txtRef1.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtRef1.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguna
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(121, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(99, 21)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Ref. Proveedor"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRef2
        '
        Me.txtRef2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRef2.AntControl = Nothing
        Me.txtRef2.AyudaAñadir = True
        Me.txtRef2.AyudaBuscar = True
        Me.txtRef2.AyudaModificar = True
        Me.txtRef2.AyudaMostrar = False
        Me.txtRef2.AyudaTexto = ""
        Me.txtRef2.BackColor = System.Drawing.Color.White
        Me.txtRef2.CampoObligatorio = False
        Me.txtRef2.ColorEnFoco = System.Drawing.Color.Yellow
        Me.txtRef2.ColorObligatorio = System.Drawing.Color.LavenderBlush
        Me.txtRef2.Etiqueta = Me.Label9
        Me.txtRef2.EtiquetaBusqueda = Nothing
        Me.txtRef2.EtiquetaCampo = Nothing
        Me.txtRef2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRef2.Formato = ""
        Me.txtRef2.Location = New System.Drawing.Point(225, 49)
        Me.txtRef2.Name = "txtRef2"
        Me.txtRef2.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Normal
        Me.txtRef2.SaltarConReturn = True
        Me.txtRef2.SigControl = Me.txtRef3
        Me.txtRef2.Size = New System.Drawing.Size(323, 22)
        Me.txtRef2.SustituirComillaAlta = ""
        Me.txtRef2.TabIndex = 0
        Me.txtRef2.Tag = "DescripcionProducto"
        Me.txtRef2.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtRef2.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguna
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(121, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 21)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Descripcion"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRef3
        '
        Me.txtRef3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRef3.AntControl = Nothing
        Me.txtRef3.AyudaAñadir = True
        Me.txtRef3.AyudaBuscar = True
        Me.txtRef3.AyudaModificar = True
        Me.txtRef3.AyudaMostrar = False
        Me.txtRef3.AyudaTexto = ""
        Me.txtRef3.BackColor = System.Drawing.Color.White
        Me.txtRef3.CampoObligatorio = False
        Me.txtRef3.ColorEnFoco = System.Drawing.Color.Yellow
        Me.txtRef3.ColorObligatorio = System.Drawing.Color.LavenderBlush
        Me.txtRef3.Etiqueta = Me.Label7
        Me.txtRef3.EtiquetaBusqueda = Nothing
        Me.txtRef3.EtiquetaCampo = Nothing
        Me.txtRef3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRef3.Formato = ""
        Me.txtRef3.Location = New System.Drawing.Point(225, 79)
        Me.txtRef3.Name = "txtRef3"
        Me.txtRef3.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Normal
        Me.txtRef3.SaltarConReturn = True
        Me.txtRef3.SigControl = Nothing
        Me.txtRef3.Size = New System.Drawing.Size(323, 22)
        Me.txtRef3.SustituirComillaAlta = ""
        Me.txtRef3.TabIndex = 1
        Me.txtRef3.Tag = "Proveedor"
        Me.txtRef3.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtRef3.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguna
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(33, 31)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 15
        Me.PictureBox2.TabStop = False
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "Por referencia de proveedor"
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
        Me.Rejilla.Location = New System.Drawing.Point(2, 159)
        Me.Rejilla.Name = "Rejilla"
        Me.Rejilla.Rows.DefaultSize = 19
        Me.Rejilla.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.Rejilla.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WithFocus
        Me.Rejilla.ShowCursor = True
        Me.Rejilla.Size = New System.Drawing.Size(822, 317)
        Me.Rejilla.StyleInfo = resources.GetString("Rejilla.StyleInfo")
        Me.Rejilla.TabIndex = 1
        Me.Rejilla.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'TfrmBusquedaProd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(826, 528)
        Me.Controls.Add(Me.Rejilla)
        Me.Controls.Add(Me.Panel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = True
        Me.Name = "TfrmBusquedaProd"
        Me.Text = "frmBusqueda3"
        Me.TipoBoton1 = FormsBase.TfrmGuardarCancelar.EnumTipoBoton1.Seleccionar
        Me.Controls.SetChildIndex(Me.Panel, 0)
        Me.Controls.SetChildIndex(Me.Rejilla, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel.ResumeLayout(False)
        CType(Me.Fichas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fichas.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.TabControlPanel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlPanel2.ResumeLayout(False)
        Me.TabControlPanel2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Rejilla, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Iconos32X32 As System.Windows.Forms.ImageList
    Friend WithEvents Panel As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtTexto3 As GallaLor.TextBoxFoco2
    Friend WithEvents comOrden3 As GallaLor.ComboBoxFoco2
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTexto2 As GallaLor.TextBoxFoco2
    Friend WithEvents comOrden2 As GallaLor.ComboBoxFoco2
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTexto As GallaLor.TextBoxFoco2
    Friend WithEvents comOrden As GallaLor.ComboBoxFoco2
    Friend WithEvents Fichas As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtRef1 As GallaLor.TextBoxFoco2
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtRef2 As GallaLor.TextBoxFoco2
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtRef3 As GallaLor.TextBoxFoco2
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Protected Friend WithEvents Rejilla As C1.Win.C1FlexGrid.C1FlexGrid

End Class
