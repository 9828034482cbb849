<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmBusquedaPoblacion_ant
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmBusquedaPoblacion_ant))
        Me.Iconos32X32 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel = New System.Windows.Forms.Panel()
        Me.bAñadirPoblacion = New DevComponents.DotNetBar.ButtonX()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCodigoPostal = New GallaLor.TextBoxFoco2()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPoblacion = New GallaLor.TextBoxFoco2()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtProvincia = New GallaLor.TextBoxFoco2()
        Me.Rejilla = New C1.Win.C1FlexGrid.C1FlexGrid()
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
        Me.Panel.Controls.Add(Me.bAñadirPoblacion)
        Me.Panel.Controls.Add(Me.Label5)
        Me.Panel.Controls.Add(Me.txtCodigoPostal)
        Me.Panel.Controls.Add(Me.Label3)
        Me.Panel.Controls.Add(Me.txtPoblacion)
        Me.Panel.Controls.Add(Me.PictureBox1)
        Me.Panel.Controls.Add(Me.Label2)
        Me.Panel.Controls.Add(Me.txtProvincia)
        Me.Panel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel.Location = New System.Drawing.Point(2, 2)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(790, 104)
        Me.Panel.TabIndex = 0
        '
        'bAñadirPoblacion
        '
        Me.bAñadirPoblacion.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bAñadirPoblacion.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.bAñadirPoblacion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bAñadirPoblacion.FocusCuesEnabled = False
        Me.bAñadirPoblacion.Image = CType(resources.GetObject("bAñadirPoblacion.Image"), System.Drawing.Image)
        Me.bAñadirPoblacion.Location = New System.Drawing.Point(642, 41)
        Me.bAñadirPoblacion.Name = "bAñadirPoblacion"
        Me.bAñadirPoblacion.Size = New System.Drawing.Size(128, 22)
        Me.bAñadirPoblacion.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bAñadirPoblacion.TabIndex = 6
        Me.bAñadirPoblacion.TabStop = False
        Me.bAñadirPoblacion.Text = "Añadir población"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(74, 71)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 21)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "CodigoPostal"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCodigoPostal
        '
        Me.txtCodigoPostal.AntControl = Nothing
        Me.txtCodigoPostal.AyudaAñadir = True
        Me.txtCodigoPostal.AyudaBuscar = True
        Me.txtCodigoPostal.AyudaModificar = True
        Me.txtCodigoPostal.AyudaMostrar = False
        Me.txtCodigoPostal.AyudaTexto = ""
        Me.txtCodigoPostal.BackColor = System.Drawing.Color.White
        Me.txtCodigoPostal.CampoObligatorio = False
        Me.txtCodigoPostal.ColorEnFoco = System.Drawing.Color.Yellow
        Me.txtCodigoPostal.ColorObligatorio = System.Drawing.Color.LavenderBlush
        Me.txtCodigoPostal.Etiqueta = Me.Label5
        Me.txtCodigoPostal.EtiquetaBusqueda = Nothing
        Me.txtCodigoPostal.EtiquetaCampo = Nothing
        Me.txtCodigoPostal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigoPostal.Formato = ""
        Me.txtCodigoPostal.Location = New System.Drawing.Point(178, 71)
        Me.txtCodigoPostal.MaxLength = 5
        Me.txtCodigoPostal.Name = "txtCodigoPostal"
        Me.txtCodigoPostal.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Todos
        Me.txtCodigoPostal.SaltarConReturn = True
        Me.txtCodigoPostal.SigControl = Nothing
        Me.txtCodigoPostal.Size = New System.Drawing.Size(80, 22)
        Me.txtCodigoPostal.SustituirComillaAlta = ""
        Me.txtCodigoPostal.TabIndex = 5
        Me.txtCodigoPostal.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtCodigoPostal.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguno
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(74, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 21)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Poblacion"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPoblacion
        '
        Me.txtPoblacion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPoblacion.AntControl = Nothing
        Me.txtPoblacion.AyudaAñadir = True
        Me.txtPoblacion.AyudaBuscar = True
        Me.txtPoblacion.AyudaModificar = True
        Me.txtPoblacion.AyudaMostrar = False
        Me.txtPoblacion.AyudaTexto = ""
        Me.txtPoblacion.BackColor = System.Drawing.Color.White
        Me.txtPoblacion.CampoObligatorio = False
        Me.txtPoblacion.ColorEnFoco = System.Drawing.Color.Yellow
        Me.txtPoblacion.ColorObligatorio = System.Drawing.Color.LavenderBlush
        Me.txtPoblacion.Etiqueta = Me.Label3
        Me.txtPoblacion.EtiquetaBusqueda = Nothing
        Me.txtPoblacion.EtiquetaCampo = Nothing
        Me.txtPoblacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPoblacion.Formato = ""
        Me.txtPoblacion.Location = New System.Drawing.Point(178, 41)
        Me.txtPoblacion.Name = "txtPoblacion"
        Me.txtPoblacion.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Todos
        Me.txtPoblacion.SaltarConReturn = True
        Me.txtPoblacion.SigControl = Me.txtCodigoPostal
        Me.txtPoblacion.Size = New System.Drawing.Size(454, 22)
        Me.txtPoblacion.SustituirComillaAlta = ""
        Me.txtPoblacion.TabIndex = 3
        Me.txtPoblacion.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtPoblacion.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguno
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
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Provincia"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtProvincia
        '
        Me.txtProvincia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProvincia.AntControl = Nothing
        Me.txtProvincia.AyudaAñadir = True
        Me.txtProvincia.AyudaBuscar = True
        Me.txtProvincia.AyudaModificar = True
        Me.txtProvincia.AyudaMostrar = False
        Me.txtProvincia.AyudaTexto = ""
        Me.txtProvincia.BackColor = System.Drawing.Color.White
        Me.txtProvincia.CampoObligatorio = False
        Me.txtProvincia.ColorEnFoco = System.Drawing.Color.Yellow
        Me.txtProvincia.ColorObligatorio = System.Drawing.Color.LavenderBlush
        Me.txtProvincia.Etiqueta = Me.Label2
        Me.txtProvincia.EtiquetaBusqueda = Nothing
        Me.txtProvincia.EtiquetaCampo = Nothing
        Me.txtProvincia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProvincia.Formato = ""
        Me.txtProvincia.Location = New System.Drawing.Point(178, 12)
        Me.txtProvincia.Name = "txtProvincia"
        Me.txtProvincia.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Todos
        Me.txtProvincia.SaltarConReturn = True
        Me.txtProvincia.SigControl = Me.txtPoblacion
        Me.txtProvincia.Size = New System.Drawing.Size(588, 22)
        Me.txtProvincia.SustituirComillaAlta = ""
        Me.txtProvincia.TabIndex = 1
        Me.txtProvincia.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtProvincia.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguno
        '
        'Rejilla
        '
        Me.Rejilla.AllowEditing = False
        Me.Rejilla.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.Rejilla.ColumnInfo = "10,1,0,0,0,95,Columns:0{Width:19;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.Rejilla.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Rejilla.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.Rejilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Rejilla.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.Rejilla.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.Rejilla.Location = New System.Drawing.Point(2, 106)
        Me.Rejilla.Name = "Rejilla"
        Me.Rejilla.Rows.DefaultSize = 19
        Me.Rejilla.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.Rejilla.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WithFocus
        Me.Rejilla.ShowCursor = True
        Me.Rejilla.Size = New System.Drawing.Size(790, 410)
        Me.Rejilla.StyleInfo = resources.GetString("Rejilla.StyleInfo")
        Me.Rejilla.TabIndex = 1
        Me.Rejilla.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'TfrmBusquedaPoblacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 568)
        Me.Controls.Add(Me.Rejilla)
        Me.Controls.Add(Me.Panel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TfrmBusquedaPoblacion"
        Me.Text = "BusquedaPoblacion"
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
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoPostal As GallaLor.TextBoxFoco2
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPoblacion As GallaLor.TextBoxFoco2
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtProvincia As GallaLor.TextBoxFoco2
    Friend WithEvents bAñadirPoblacion As DevComponents.DotNetBar.ButtonX
    Protected Friend WithEvents Rejilla As C1.Win.C1FlexGrid.C1FlexGrid
End Class
