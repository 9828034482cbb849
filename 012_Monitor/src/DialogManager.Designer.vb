<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogManager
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
        Me.components = New System.ComponentModel.Container()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblSepBttom = New System.Windows.Forms.Label()
        Me.tcDialogs = New System.Windows.Forms.TabControl()
        Me.tpKnownDialogs = New System.Windows.Forms.TabPage()
        Me.dgvKnownDialogs = New System.Windows.Forms.DataGridView()
        Me.DialogEnabled = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DialogDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DialogText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmuKnownDialog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmuKnownDialog_EditRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmuKnownDialog_RemoveRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.tpUnknownDialogs = New System.Windows.Forms.TabPage()
        Me.dgvUnknownDialogs = New System.Windows.Forms.DataGridView()
        Me.UnknownDialogSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UnknownDialogTitle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UnknownDialogText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmuUnknownDialog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmuUnknownDialog_AddRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.tcDialogs.SuspendLayout()
        Me.tpKnownDialogs.SuspendLayout()
        CType(Me.dgvKnownDialogs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmuKnownDialog.SuspendLayout()
        Me.tpUnknownDialogs.SuspendLayout()
        CType(Me.dgvUnknownDialogs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmuUnknownDialog.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(707, 375)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblSepBttom
        '
        Me.lblSepBttom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSepBttom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSepBttom.Location = New System.Drawing.Point(12, 370)
        Me.lblSepBttom.Name = "lblSepBttom"
        Me.lblSepBttom.Size = New System.Drawing.Size(770, 2)
        Me.lblSepBttom.TabIndex = 2
        '
        'tcDialogs
        '
        Me.tcDialogs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcDialogs.Controls.Add(Me.tpKnownDialogs)
        Me.tcDialogs.Controls.Add(Me.tpUnknownDialogs)
        Me.tcDialogs.Location = New System.Drawing.Point(12, 12)
        Me.tcDialogs.Name = "tcDialogs"
        Me.tcDialogs.SelectedIndex = 0
        Me.tcDialogs.Size = New System.Drawing.Size(770, 355)
        Me.tcDialogs.TabIndex = 3
        '
        'tpKnownDialogs
        '
        Me.tpKnownDialogs.Controls.Add(Me.dgvKnownDialogs)
        Me.tpKnownDialogs.Location = New System.Drawing.Point(4, 22)
        Me.tpKnownDialogs.Name = "tpKnownDialogs"
        Me.tpKnownDialogs.Padding = New System.Windows.Forms.Padding(3)
        Me.tpKnownDialogs.Size = New System.Drawing.Size(762, 329)
        Me.tpKnownDialogs.TabIndex = 0
        Me.tpKnownDialogs.Text = "Known dialogs"
        Me.tpKnownDialogs.UseVisualStyleBackColor = True
        '
        'dgvKnownDialogs
        '
        Me.dgvKnownDialogs.AllowUserToAddRows = False
        Me.dgvKnownDialogs.AllowUserToDeleteRows = False
        Me.dgvKnownDialogs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvKnownDialogs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvKnownDialogs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DialogEnabled, Me.DialogDescription, Me.DialogText})
        Me.dgvKnownDialogs.ContextMenuStrip = Me.cmuKnownDialog
        Me.dgvKnownDialogs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvKnownDialogs.Location = New System.Drawing.Point(3, 3)
        Me.dgvKnownDialogs.MultiSelect = False
        Me.dgvKnownDialogs.Name = "dgvKnownDialogs"
        Me.dgvKnownDialogs.ReadOnly = True
        Me.dgvKnownDialogs.RowHeadersVisible = False
        Me.dgvKnownDialogs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvKnownDialogs.Size = New System.Drawing.Size(756, 323)
        Me.dgvKnownDialogs.TabIndex = 5
        '
        'DialogEnabled
        '
        Me.DialogEnabled.HeaderText = "Enabled"
        Me.DialogEnabled.Name = "DialogEnabled"
        Me.DialogEnabled.ReadOnly = True
        '
        'DialogDescription
        '
        Me.DialogDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DialogDescription.HeaderText = "Title"
        Me.DialogDescription.Name = "DialogDescription"
        Me.DialogDescription.ReadOnly = True
        Me.DialogDescription.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DialogText
        '
        Me.DialogText.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DialogText.HeaderText = "Text"
        Me.DialogText.Name = "DialogText"
        Me.DialogText.ReadOnly = True
        Me.DialogText.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'cmuKnownDialog
        '
        Me.cmuKnownDialog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmuKnownDialog_EditRule, Me.cmuKnownDialog_RemoveRule})
        Me.cmuKnownDialog.Name = "cmuKnownDialog"
        Me.cmuKnownDialog.Size = New System.Drawing.Size(146, 48)
        '
        'cmuKnownDialog_EditRule
        '
        Me.cmuKnownDialog_EditRule.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmuKnownDialog_EditRule.Name = "cmuKnownDialog_EditRule"
        Me.cmuKnownDialog_EditRule.Size = New System.Drawing.Size(145, 22)
        Me.cmuKnownDialog_EditRule.Text = "Edit rule"
        '
        'cmuKnownDialog_RemoveRule
        '
        Me.cmuKnownDialog_RemoveRule.Name = "cmuKnownDialog_RemoveRule"
        Me.cmuKnownDialog_RemoveRule.Size = New System.Drawing.Size(145, 22)
        Me.cmuKnownDialog_RemoveRule.Text = "Remove rule"
        '
        'tpUnknownDialogs
        '
        Me.tpUnknownDialogs.Controls.Add(Me.dgvUnknownDialogs)
        Me.tpUnknownDialogs.Location = New System.Drawing.Point(4, 22)
        Me.tpUnknownDialogs.Name = "tpUnknownDialogs"
        Me.tpUnknownDialogs.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUnknownDialogs.Size = New System.Drawing.Size(762, 329)
        Me.tpUnknownDialogs.TabIndex = 1
        Me.tpUnknownDialogs.Text = "Unknown dialogs"
        Me.tpUnknownDialogs.UseVisualStyleBackColor = True
        '
        'dgvUnknownDialogs
        '
        Me.dgvUnknownDialogs.AllowUserToAddRows = False
        Me.dgvUnknownDialogs.AllowUserToDeleteRows = False
        Me.dgvUnknownDialogs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvUnknownDialogs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUnknownDialogs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.UnknownDialogSource, Me.UnknownDialogTitle, Me.UnknownDialogText})
        Me.dgvUnknownDialogs.ContextMenuStrip = Me.cmuUnknownDialog
        Me.dgvUnknownDialogs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvUnknownDialogs.Location = New System.Drawing.Point(3, 3)
        Me.dgvUnknownDialogs.MultiSelect = False
        Me.dgvUnknownDialogs.Name = "dgvUnknownDialogs"
        Me.dgvUnknownDialogs.ReadOnly = True
        Me.dgvUnknownDialogs.RowHeadersVisible = False
        Me.dgvUnknownDialogs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvUnknownDialogs.Size = New System.Drawing.Size(756, 323)
        Me.dgvUnknownDialogs.TabIndex = 1
        '
        'UnknownDialogSource
        '
        Me.UnknownDialogSource.HeaderText = "Source"
        Me.UnknownDialogSource.Name = "UnknownDialogSource"
        Me.UnknownDialogSource.ReadOnly = True
        Me.UnknownDialogSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'UnknownDialogTitle
        '
        Me.UnknownDialogTitle.HeaderText = "Title"
        Me.UnknownDialogTitle.Name = "UnknownDialogTitle"
        Me.UnknownDialogTitle.ReadOnly = True
        Me.UnknownDialogTitle.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'UnknownDialogText
        '
        Me.UnknownDialogText.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.UnknownDialogText.HeaderText = "Text"
        Me.UnknownDialogText.Name = "UnknownDialogText"
        Me.UnknownDialogText.ReadOnly = True
        Me.UnknownDialogText.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'cmuUnknownDialog
        '
        Me.cmuUnknownDialog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmuUnknownDialog_AddRule})
        Me.cmuUnknownDialog.Name = "cmuUnknownDialog"
        Me.cmuUnknownDialog.Size = New System.Drawing.Size(136, 26)
        '
        'cmuUnknownDialog_AddRule
        '
        Me.cmuUnknownDialog_AddRule.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmuUnknownDialog_AddRule.Name = "cmuUnknownDialog_AddRule"
        Me.cmuUnknownDialog_AddRule.Size = New System.Drawing.Size(135, 22)
        Me.cmuUnknownDialog_AddRule.Text = "Add Rule"
        '
        'DialogManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 414)
        Me.Controls.Add(Me.tcDialogs)
        Me.Controls.Add(Me.lblSepBttom)
        Me.Controls.Add(Me.cmdOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogManager"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dialog Manager"
        Me.tcDialogs.ResumeLayout(False)
        Me.tpKnownDialogs.ResumeLayout(False)
        CType(Me.dgvKnownDialogs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmuKnownDialog.ResumeLayout(False)
        Me.tpUnknownDialogs.ResumeLayout(False)
        CType(Me.dgvUnknownDialogs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmuUnknownDialog.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblSepBttom As System.Windows.Forms.Label
    Friend WithEvents tcDialogs As System.Windows.Forms.TabControl
    Friend WithEvents tpKnownDialogs As System.Windows.Forms.TabPage
    Friend WithEvents tpUnknownDialogs As System.Windows.Forms.TabPage
    Friend WithEvents dgvKnownDialogs As System.Windows.Forms.DataGridView
    Friend WithEvents dgvUnknownDialogs As System.Windows.Forms.DataGridView
    Friend WithEvents cmuUnknownDialog As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmuUnknownDialog_AddRule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmuKnownDialog As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmuKnownDialog_EditRule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmuKnownDialog_RemoveRule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnknownDialogSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UnknownDialogTitle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UnknownDialogText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DialogEnabled As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DialogDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DialogText As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
