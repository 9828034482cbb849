<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TfrmBusqueda3
    Inherits FormsBase.TfrmGuardarCancelar

    'Version Monitor doble pantalla
    'Adaptado Monitor tactil
    'Version Profesional
    'Adaptado Idioma (Usar verbo infinitivo)
    'Adaptado SQL   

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TfrmBusqueda3))
        Me.Iconos32X32 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtTexto3 = New GallaLor.TextBoxFoco2
        Me.comOrden3 = New GallaLor.ComboBoxFoco2
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtTexto2 = New GallaLor.TextBoxFoco2
        Me.comOrden2 = New GallaLor.ComboBoxFoco2
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTexto = New GallaLor.TextBoxFoco2
        Me.comOrden = New GallaLor.ComboBoxFoco2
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
        Me.Panel.Controls.Add(Me.Label5)
        Me.Panel.Controls.Add(Me.Label6)
        Me.Panel.Controls.Add(Me.txtTexto3)
        Me.Panel.Controls.Add(Me.comOrden3)
        Me.Panel.Controls.Add(Me.Label3)
        Me.Panel.Controls.Add(Me.Label4)
        Me.Panel.Controls.Add(Me.txtTexto2)
        Me.Panel.Controls.Add(Me.comOrden2)
        Me.Panel.Controls.Add(Me.PictureBox1)
        Me.Panel.Controls.Add(Me.Label2)
        Me.Panel.Controls.Add(Me.Label1)
        Me.Panel.Controls.Add(Me.txtTexto)
        Me.Panel.Controls.Add(Me.comOrden)
        Me.Panel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel.Location = New System.Drawing.Point(2, 2)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(822, 104)
        Me.Panel.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(329, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(152, 21)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "TextoABuscar"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(78, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 24)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "BuscarPor"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.txtTexto3.Location = New System.Drawing.Point(486, 68)
        Me.txtTexto3.Name = "txtTexto3"
        Me.txtTexto3.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Todos
        Me.txtTexto3.SaltarConReturn = True
        Me.txtTexto3.SigControl = Nothing
        Me.txtTexto3.Size = New System.Drawing.Size(333, 22)
        Me.txtTexto3.SustituirComillaAlta = ""
        Me.txtTexto3.TabIndex = 5
        Me.txtTexto3.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtTexto3.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguna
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
        Me.comOrden3.Location = New System.Drawing.Point(160, 67)
        Me.comOrden3.MaxDropDownItems = 20
        Me.comOrden3.Name = "comOrden3"
        Me.comOrden3.Numeros = GallaLor.ComboBoxFoco2.TiposEntrada.Todos
        Me.comOrden3.SaltarConReturn = True
        Me.comOrden3.SigControl = Nothing
        Me.comOrden3.Size = New System.Drawing.Size(163, 24)
        Me.comOrden3.TabIndex = 2
        Me.comOrden3.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.comOrden3.TeclaAnteriorModif = GallaLor.ComboBoxFoco2.eModificadores.Ninguna
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(329, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 21)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "TextoABuscar"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(78, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 24)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "BuscarPor"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.txtTexto2.Location = New System.Drawing.Point(486, 38)
        Me.txtTexto2.Name = "txtTexto2"
        Me.txtTexto2.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Todos
        Me.txtTexto2.SaltarConReturn = True
        Me.txtTexto2.SigControl = Me.txtTexto3
        Me.txtTexto2.Size = New System.Drawing.Size(333, 22)
        Me.txtTexto2.SustituirComillaAlta = ""
        Me.txtTexto2.TabIndex = 4
        Me.txtTexto2.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtTexto2.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguna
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
        Me.comOrden2.Location = New System.Drawing.Point(160, 37)
        Me.comOrden2.MaxDropDownItems = 20
        Me.comOrden2.Name = "comOrden2"
        Me.comOrden2.Numeros = GallaLor.ComboBoxFoco2.TiposEntrada.Todos
        Me.comOrden2.SaltarConReturn = True
        Me.comOrden2.SigControl = Nothing
        Me.comOrden2.Size = New System.Drawing.Size(163, 24)
        Me.comOrden2.TabIndex = 1
        Me.comOrden2.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.comOrden2.TeclaAnteriorModif = GallaLor.ComboBoxFoco2.eModificadores.Ninguna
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
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(329, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "TextoABuscar"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(78, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "BuscarPor"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.txtTexto.Location = New System.Drawing.Point(486, 9)
        Me.txtTexto.Name = "txtTexto"
        Me.txtTexto.Numeros = GallaLor.TextBoxFoco2.TiposEntrada.Todos
        Me.txtTexto.SaltarConReturn = True
        Me.txtTexto.SigControl = Me.txtTexto2
        Me.txtTexto.Size = New System.Drawing.Size(333, 22)
        Me.txtTexto.SustituirComillaAlta = ""
        Me.txtTexto.TabIndex = 3
        Me.txtTexto.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.txtTexto.TeclaAnteriorModif = GallaLor.TextBoxFoco2.eModificadores.Ninguna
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
        Me.comOrden.Location = New System.Drawing.Point(160, 7)
        Me.comOrden.MaxDropDownItems = 20
        Me.comOrden.Name = "comOrden"
        Me.comOrden.Numeros = GallaLor.ComboBoxFoco2.TiposEntrada.Todos
        Me.comOrden.SaltarConReturn = True
        Me.comOrden.SigControl = Nothing
        Me.comOrden.Size = New System.Drawing.Size(163, 24)
        Me.comOrden.TabIndex = 0
        Me.comOrden.TeclaAnterior = System.Windows.Forms.Keys.Up
        Me.comOrden.TeclaAnteriorModif = GallaLor.ComboBoxFoco2.eModificadores.Ninguna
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
        Me.Rejilla.Location = New System.Drawing.Point(2, 106)
        Me.Rejilla.Name = "Rejilla"
        Me.Rejilla.Rows.DefaultSize = 19
        Me.Rejilla.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.Rejilla.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
        Me.Rejilla.ShowCursor = True
        Me.Rejilla.Size = New System.Drawing.Size(822, 370)
        Me.Rejilla.StyleInfo = resources.GetString("Rejilla.StyleInfo")
        Me.Rejilla.TabIndex = 1
        Me.Rejilla.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'TfrmBusqueda3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(826, 528)
        Me.Controls.Add(Me.Rejilla)
        Me.Controls.Add(Me.Panel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = True
        Me.Name = "TfrmBusqueda3"
        Me.Text = "frmBusqueda3"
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
    Protected Friend WithEvents Rejilla As C1.Win.C1FlexGrid.C1FlexGrid
End Class
