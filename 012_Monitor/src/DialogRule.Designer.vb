<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogRule
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogRule))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblSepBOttom = New System.Windows.Forms.Label
        Me.cboAction = New System.Windows.Forms.ComboBox
        Me.lblAction = New System.Windows.Forms.Label
        Me.lblSepAction = New System.Windows.Forms.Label
        Me.lvDialogButtons = New System.Windows.Forms.ListView
        Me.chControlText = New System.Windows.Forms.ColumnHeader
        Me.chControlId = New System.Windows.Forms.ColumnHeader
        Me.lblButtons = New System.Windows.Forms.Label
        Me.lblText = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.txtDialogText = New System.Windows.Forms.TextBox
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.rbPostControlIdOfButtonText = New System.Windows.Forms.RadioButton
        Me.rbPostControlId = New System.Windows.Forms.RadioButton
        Me.numConsistentId = New System.Windows.Forms.NumericUpDown
        Me.lblDescription = New System.Windows.Forms.Label
        Me.chkRuleIsEnabled = New System.Windows.Forms.CheckBox
        Me.cboIdForButton = New System.Windows.Forms.ComboBox
        CType(Me.numConsistentId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(280, 431)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(199, 431)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblSepBOttom
        '
        Me.lblSepBOttom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSepBOttom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepBOttom.Location = New System.Drawing.Point(12, 419)
        Me.lblSepBOttom.Name = "lblSepBOttom"
        Me.lblSepBOttom.Size = New System.Drawing.Size(343, 2)
        Me.lblSepBOttom.TabIndex = 2
        '
        'cboAction
        '
        Me.cboAction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction.FormattingEnabled = True
        Me.cboAction.Items.AddRange(New Object() {"", "Ignore", "Post message"})
        Me.cboAction.Location = New System.Drawing.Point(93, 318)
        Me.cboAction.Name = "cboAction"
        Me.cboAction.Size = New System.Drawing.Size(262, 21)
        Me.cboAction.TabIndex = 9
        '
        'lblAction
        '
        Me.lblAction.AutoSize = True
        Me.lblAction.Location = New System.Drawing.Point(12, 321)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(43, 13)
        Me.lblAction.TabIndex = 8
        Me.lblAction.Text = "Action: "
        '
        'lblSepAction
        '
        Me.lblSepAction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSepAction.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepAction.Location = New System.Drawing.Point(12, 287)
        Me.lblSepAction.Name = "lblSepAction"
        Me.lblSepAction.Size = New System.Drawing.Size(343, 2)
        Me.lblSepAction.TabIndex = 5
        '
        'lvDialogButtons
        '
        Me.lvDialogButtons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvDialogButtons.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chControlText, Me.chControlId})
        Me.lvDialogButtons.GridLines = True
        Me.lvDialogButtons.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvDialogButtons.HideSelection = False
        Me.lvDialogButtons.Location = New System.Drawing.Point(93, 207)
        Me.lvDialogButtons.MultiSelect = False
        Me.lvDialogButtons.Name = "lvDialogButtons"
        Me.lvDialogButtons.Size = New System.Drawing.Size(262, 70)
        Me.lvDialogButtons.TabIndex = 6
        Me.lvDialogButtons.UseCompatibleStateImageBehavior = False
        Me.lvDialogButtons.View = System.Windows.Forms.View.Details
        '
        'chControlText
        '
        Me.chControlText.Text = "Text"
        Me.chControlText.Width = 180
        '
        'chControlId
        '
        Me.chControlId.Text = "Control Id"
        '
        'lblButtons
        '
        Me.lblButtons.AutoSize = True
        Me.lblButtons.Location = New System.Drawing.Point(12, 207)
        Me.lblButtons.Name = "lblButtons"
        Me.lblButtons.Size = New System.Drawing.Size(49, 13)
        Me.lblButtons.TabIndex = 5
        Me.lblButtons.Text = "Buttons: "
        '
        'lblText
        '
        Me.lblText.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(12, 109)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(34, 13)
        Me.lblText.TabIndex = 3
        Me.lblText.Text = "Text: "
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(12, 62)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(33, 13)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Title: "
        '
        'txtDialogText
        '
        Me.txtDialogText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDialogText.Location = New System.Drawing.Point(93, 109)
        Me.txtDialogText.Multiline = True
        Me.txtDialogText.Name = "txtDialogText"
        Me.txtDialogText.Size = New System.Drawing.Size(262, 92)
        Me.txtDialogText.TabIndex = 4
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Location = New System.Drawing.Point(93, 62)
        Me.txtTitle.Multiline = True
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(262, 41)
        Me.txtTitle.TabIndex = 2
        '
        'rbPostControlIdOfButtonText
        '
        Me.rbPostControlIdOfButtonText.AutoSize = True
        Me.rbPostControlIdOfButtonText.Checked = True
        Me.rbPostControlIdOfButtonText.Location = New System.Drawing.Point(93, 346)
        Me.rbPostControlIdOfButtonText.Name = "rbPostControlIdOfButtonText"
        Me.rbPostControlIdOfButtonText.Size = New System.Drawing.Size(88, 17)
        Me.rbPostControlIdOfButtonText.TabIndex = 10
        Me.rbPostControlIdOfButtonText.TabStop = True
        Me.rbPostControlIdOfButtonText.Text = "Id for button: "
        Me.rbPostControlIdOfButtonText.UseVisualStyleBackColor = True
        '
        'rbPostControlId
        '
        Me.rbPostControlId.AutoSize = True
        Me.rbPostControlId.Location = New System.Drawing.Point(93, 371)
        Me.rbPostControlId.Name = "rbPostControlId"
        Me.rbPostControlId.Size = New System.Drawing.Size(92, 17)
        Me.rbPostControlId.TabIndex = 12
        Me.rbPostControlId.Text = "Consistent Id: "
        Me.rbPostControlId.UseVisualStyleBackColor = True
        '
        'numConsistentId
        '
        Me.numConsistentId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numConsistentId.Location = New System.Drawing.Point(206, 371)
        Me.numConsistentId.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numConsistentId.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numConsistentId.Name = "numConsistentId"
        Me.numConsistentId.Size = New System.Drawing.Size(149, 20)
        Me.numConsistentId.TabIndex = 13
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(12, 9)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(350, 45)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "Define the action to take when this dialog is activated."
        '
        'chkRuleIsEnabled
        '
        Me.chkRuleIsEnabled.AutoSize = True
        Me.chkRuleIsEnabled.Checked = True
        Me.chkRuleIsEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRuleIsEnabled.Location = New System.Drawing.Point(12, 293)
        Me.chkRuleIsEnabled.Name = "chkRuleIsEnabled"
        Me.chkRuleIsEnabled.Size = New System.Drawing.Size(65, 17)
        Me.chkRuleIsEnabled.TabIndex = 7
        Me.chkRuleIsEnabled.Text = "Enabled"
        Me.chkRuleIsEnabled.UseVisualStyleBackColor = True
        '
        'cboIdForButton
        '
        Me.cboIdForButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboIdForButton.FormattingEnabled = True
        Me.cboIdForButton.Location = New System.Drawing.Point(206, 345)
        Me.cboIdForButton.Name = "cboIdForButton"
        Me.cboIdForButton.Size = New System.Drawing.Size(149, 21)
        Me.cboIdForButton.TabIndex = 11
        '
        'DialogRule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(367, 466)
        Me.Controls.Add(Me.cboIdForButton)
        Me.Controls.Add(Me.chkRuleIsEnabled)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.numConsistentId)
        Me.Controls.Add(Me.rbPostControlId)
        Me.Controls.Add(Me.rbPostControlIdOfButtonText)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.txtDialogText)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.lblButtons)
        Me.Controls.Add(Me.lvDialogButtons)
        Me.Controls.Add(Me.lblSepAction)
        Me.Controls.Add(Me.lblAction)
        Me.Controls.Add(Me.cboAction)
        Me.Controls.Add(Me.lblSepBOttom)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(375, 500)
        Me.Name = "DialogRule"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DialogRule"
        CType(Me.numConsistentId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblSepBOttom As System.Windows.Forms.Label
    Friend WithEvents cboAction As System.Windows.Forms.ComboBox
    Friend WithEvents lblAction As System.Windows.Forms.Label
    Friend WithEvents lblSepAction As System.Windows.Forms.Label
    Friend WithEvents lvDialogButtons As System.Windows.Forms.ListView
    Friend WithEvents lblButtons As System.Windows.Forms.Label
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtDialogText As System.Windows.Forms.TextBox
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents rbPostControlIdOfButtonText As System.Windows.Forms.RadioButton
    Friend WithEvents rbPostControlId As System.Windows.Forms.RadioButton
    Friend WithEvents numConsistentId As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents chkRuleIsEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chControlText As System.Windows.Forms.ColumnHeader
    Friend WithEvents chControlId As System.Windows.Forms.ColumnHeader
    Friend WithEvents cboIdForButton As System.Windows.Forms.ComboBox
End Class
