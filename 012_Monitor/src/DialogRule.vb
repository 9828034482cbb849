''' <summary>
''' Edits one KnownDialog rule in place. Load copies the rule's title, text lines, buttons, enabled
''' flag, action and response settings into the controls, and OK writes the controls back through
''' UpdateActiveDialog. The enabled checkbox and the action combo write to the rule as soon as they
''' change, so Cancel puts back only those two fields, using values saved at load. Control enabling
''' cascades in three levels: the enabled flag gates the action combo, the PostMessage action gates
''' the two radio buttons, and each radio gates its own input.
''' </summary>
Public Class DialogRule
    Private m_ActiveDialog As KnownDialog = New KnownDialog
    Public Property ActiveDialog() As KnownDialog
        Get
            Return Me.m_ActiveDialog
        End Get
        Set(ByVal value As KnownDialog)
            Me.m_ActiveDialog = value
        End Set
    End Property

    ''' <summary>
    ''' These are snapshots taken in Load so that Cancel can undo the live edits made by the
    ''' checkbox and combo handlers. Other fields are written only on OK, so they need no snapshot.
    ''' </summary>
    Private m_OriginalEnabled As Boolean
    Private m_OriginalAction As KnownDialog.KnownDialogResponse

    Private m_IsEditMode As Boolean = False
    Public Property IsEditMode() As Boolean
        Get
            Return Me.m_IsEditMode
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsEditMode = value
        End Set
    End Property

    Public Sub New(ByVal dialog As KnownDialog)
        InitializeComponent()
        Me.m_ActiveDialog = dialog
    End Sub

    Private Sub DialogRule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.m_OriginalEnabled = Me.m_ActiveDialog.Enabled
        Me.m_OriginalAction = Me.m_ActiveDialog.Action
        Me.cboAction.Items.Clear()
        ' The items are enum names as text, so a selection is mapped back to the enum by string
        ' comparison in UpdateActiveDialog and UpdateDialogResponse.
        Me.cboAction.Items.Add(KnownDialog.KnownDialogResponse.Undefined.ToString)
        Me.cboAction.Items.Add(KnownDialog.KnownDialogResponse.PostMessage.ToString)
        Me.cboAction.Items.Add(KnownDialog.KnownDialogResponse.Ignore.ToString)

        Me.txtTitle.Text = Me.m_ActiveDialog.DialogTitle


        Me.txtDialogText.Clear()
        For Each s As String In Me.m_ActiveDialog.TextList
            Me.txtDialogText.AppendText(s + ControlChars.CrLf)
        Next

        Me.lvDialogButtons.Items.Clear()
        For Each sc As ShellControl In Me.m_ActiveDialog.ButtonList
            Dim lvi As New ListViewItem
            lvi.Text = sc.Text
            lvi.SubItems.Add(sc.Id.ToString)
            Me.lvDialogButtons.Items.Add(lvi)
        Next

        ' Setting Checked or Text here can raise the change handlers, which write the same values
        ' back to the rule, so loading leaves the rule unchanged.
        Me.chkRuleIsEnabled.Checked = Me.m_ActiveDialog.Enabled
        Me.UpdateActionsEnabled()
        Me.cboAction.Text = Me.m_ActiveDialog.Action.ToString
        ' A radio is checked when its setting holds a value. For example, a consistent id of 5
        ' checks rbPostControlId, while -1 leaves it unchecked; an empty button text leaves
        ' rbPostControlIdOfButtonText unchecked.
        Me.rbPostControlIdOfButtonText.Checked = (Me.m_ActiveDialog.RespondWithControlIdOfText <> String.Empty)
        Me.rbPostControlId.Checked = (Me.m_ActiveDialog.RespondWithConsistantControlId > -1)
        Me.cboIdForButton.Text = Me.m_ActiveDialog.RespondWithControlIdOfText
        ' The assignment throws if the value lies outside numConsistentId's Minimum and Maximum.
        Me.numConsistentId.Value = CDec(Me.m_ActiveDialog.RespondWithConsistantControlId)

        Me.ResizeControls()
    End Sub

    ''' <summary>
    ''' Called only from OK. Lines that are empty in the text box are skipped, so the trailing CrLf
    ''' added by Load does not add an empty entry. The button list is only displayed and is not
    ''' written back. The action is left as it is if the combo text matches no enum name.
    ''' </summary>
    Private Sub UpdateActiveDialog()
        Me.m_ActiveDialog.DialogTitle = Me.txtTitle.Text
        Me.m_ActiveDialog.TextList.Clear()
        Dim s As String
        For Each s In Me.txtDialogText.Lines
            If Not String.IsNullOrEmpty(s) Then
                Me.m_ActiveDialog.TextList.Add(s)
            End If
        Next

        Me.m_ActiveDialog.Enabled = Me.chkRuleIsEnabled.Checked
        If Me.cboAction.Text = KnownDialog.KnownDialogResponse.Ignore.ToString Then
            Me.m_ActiveDialog.Action = KnownDialog.KnownDialogResponse.Ignore
        ElseIf Me.cboAction.Text = KnownDialog.KnownDialogResponse.PostMessage.ToString Then
            Me.m_ActiveDialog.Action = KnownDialog.KnownDialogResponse.PostMessage
        ElseIf Me.cboAction.Text = KnownDialog.KnownDialogResponse.Undefined.ToString Then
            Me.m_ActiveDialog.Action = KnownDialog.KnownDialogResponse.Undefined
        End If
        ' Both response fields are written regardless of which radio is checked.
        Me.m_ActiveDialog.RespondWithControlIdOfText = Me.cboIdForButton.Text
        Me.m_ActiveDialog.RespondWithConsistantControlId = CInt(Me.numConsistentId.Value)

    End Sub

    Private Sub DialogRule_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.ResizeControls()
    End Sub
    Private Sub ResizeControls()
        ' For example, a list width of 300 with column 1 at 80 gives column 0 a width of 300 - 80
        ' - 22 = 198.
        Me.lvDialogButtons.Columns.Item(0).Width = Me.lvDialogButtons.Width - Me.lvDialogButtons.Columns.Item(1).Width - 22
    End Sub

    Private Sub chkRuleIsEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRuleIsEnabled.CheckedChanged
        ' The flag is written to the rule at once because UpdateActionEnabled reads the rule, not
        ' the checkbox.
        Me.m_ActiveDialog.Enabled = Me.chkRuleIsEnabled.Checked
        Me.UpdateActionEnabled()
    End Sub
    ''' <summary>
    ''' This follows the Enabled flag. When enabled, UpdateActionsEnabled follows the chosen action.
    ''' </summary>
    Private Sub UpdateActionEnabled()
        Me.cboAction.Enabled = Me.m_ActiveDialog.Enabled
        If Me.m_ActiveDialog.Enabled Then
            Me.UpdateActionsEnabled()
        Else
            ' When the rule is disabled, all four response controls are disabled whatever the
            ' action.
            Me.rbPostControlIdOfButtonText.Enabled = Me.m_ActiveDialog.Enabled
            Me.cboIdForButton.Enabled = Me.m_ActiveDialog.Enabled
            Me.rbPostControlId.Enabled = Me.m_ActiveDialog.Enabled
            Me.numConsistentId.Enabled = Me.m_ActiveDialog.Enabled
        End If
    End Sub

    Private Sub rbPostControlIdOfButtonText_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPostControlIdOfButtonText.CheckedChanged
        ' Requiring Enabled as well keeps the input off while the radio itself is disabled, as it
        ' is for any action other than PostMessage.
        Me.cboIdForButton.Enabled = (Me.rbPostControlIdOfButtonText.Enabled AndAlso Me.rbPostControlIdOfButtonText.Checked)
    End Sub

    Private Sub rbPostControlId_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPostControlId.CheckedChanged
        Me.numConsistentId.Enabled = (Me.rbPostControlId.Enabled AndAlso Me.rbPostControlId.Checked)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.UpdateActiveDialog()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Only the two fields changed live are restored, since every other field is written only
        ' by OK.
        Me.m_ActiveDialog.Enabled = Me.m_OriginalEnabled
        Me.m_ActiveDialog.Action = Me.m_OriginalAction
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cboAction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAction.SelectedIndexChanged
        Me.UpdateDialogResponse()
    End Sub

    ''' <summary>
    ''' Writes the chosen action to the rule at once, then refreshes the response controls from it.
    ''' Text that matches no enum name leaves the action unchanged.
    ''' </summary>
    Private Sub UpdateDialogResponse()
        If Me.cboAction.Text = KnownDialog.KnownDialogResponse.Ignore.ToString Then
            Me.m_ActiveDialog.Action = KnownDialog.KnownDialogResponse.Ignore
        End If

        If Me.cboAction.Text = KnownDialog.KnownDialogResponse.PostMessage.ToString Then
            Me.m_ActiveDialog.Action = KnownDialog.KnownDialogResponse.PostMessage
        End If

        If Me.cboAction.Text = KnownDialog.KnownDialogResponse.Undefined.ToString Then
            Me.m_ActiveDialog.Action = KnownDialog.KnownDialogResponse.Undefined
        End If
        Me.UpdateActionsEnabled()
    End Sub
    ''' <summary>
    ''' Reads only the rule's Action, not its Enabled flag.
    ''' </summary>
    Private Sub UpdateActionsEnabled()
        If Me.m_ActiveDialog.Action = KnownDialog.KnownDialogResponse.PostMessage Then
            Me.rbPostControlIdOfButtonText.Enabled = True
            Me.rbPostControlId.Enabled = True
            ' Under PostMessage, each input follows its own radio's check state.
            Me.cboIdForButton.Enabled = Me.rbPostControlIdOfButtonText.Checked
            Me.numConsistentId.Enabled = Me.rbPostControlId.Checked
        Else
            Me.rbPostControlIdOfButtonText.Enabled = False
            Me.rbPostControlId.Enabled = False
            Me.cboIdForButton.Enabled = False
            Me.numConsistentId.Enabled = False
        End If
    End Sub

End Class
