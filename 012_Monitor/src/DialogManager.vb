''' <summary>
''' A form for reviewing dialog rules in two grids: rules already known, and detected dialogs that
''' match no rule. The caller sets KnownDialogs, UnknownDialogs and OpenToUnknownTab before showing
''' it, and Load then fills both grids from those lists. The add, edit and remove actions change the
''' lists in place and then rebuild the grids, so a grid row index stays equal to its list index.
''' Adding a rule moves an entry from the unknown list to the known list. Since the properties hand
''' out the list objects themselves, a caller holding the same lists sees every change.
''' </summary>
Public Class DialogManager

    Private m_KnownDialogs As New List(Of KnownDialog)
    Private m_UnknownDialogs As New List(Of KnownDialog)
    ''' <summary>
    ''' Read only during Load, so it must be set before the form is shown.
    ''' </summary>
    Private m_OpenToUnknownTab As Boolean = False


    Public Property KnownDialogs() As List(Of KnownDialog)
        Get
            Return Me.m_KnownDialogs
        End Get
        Set(ByVal value As List(Of KnownDialog))
            Me.m_KnownDialogs = value
        End Set
    End Property

    Public Property UnknownDialogs() As List(Of KnownDialog)
        Get
            Return Me.m_UnknownDialogs
        End Get
        Set(ByVal value As List(Of KnownDialog))
            Me.m_UnknownDialogs = value
        End Set
    End Property

    Public Property OpenToUnknownTab() As Boolean
        Get
            Return Me.m_OpenToUnknownTab
        End Get
        Set(ByVal value As Boolean)
            Me.m_OpenToUnknownTab = value
        End Set
    End Property

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Setting DialogResult before closing lets a ShowDialog caller tell OK apart from other
        ' ways of closing the form.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub DialogManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.loadKnownDialogs()
        Me.loadUnknownDialogs()
        If Me.m_OpenToUnknownTab = True Then
            ' Index 1 assumes the unknown-dialogs page is the second tab.
            Me.tcDialogs.SelectedTab = Me.tcDialogs.TabPages(1)
        End If
    End Sub

    Private Sub loadKnownDialogs()
        Dim nRow As Int32 = 0
        Me.dgvKnownDialogs.Rows.Clear()
        ' Sizing the grid first creates one blank row per rule, so Rows(nRow) exists for each item
        ' visited by the loop in list order.
        Me.dgvKnownDialogs.RowCount = Me.m_KnownDialogs.Count

        For Each knownItem As KnownDialog In Me.m_KnownDialogs
            With Me.dgvKnownDialogs.Rows(nRow)
                .Cells(0).Value = knownItem.Enabled
                .Cells(1).Value = knownItem.DialogTitle
                ' The text column shows only the first text entry, with "..." appended when there
                ' are more. For example, the entries "A" and "B" display as "A...".
                If knownItem.TextList.Count = 0 Then
                    .Cells(2).Value = String.Empty
                End If
                If knownItem.TextList.Count = 1 Then
                    .Cells(2).Value = knownItem.TextList(0)
                End If
                If knownItem.TextList.Count > 1 Then
                    .Cells(2).Value = knownItem.TextList(0) & "..."
                End If
            End With
            nRow = nRow + 1
        Next
    End Sub

    Private Sub loadUnknownDialogs()
        Dim nRow As Int32 = 0
        Me.dgvUnknownDialogs.Rows.Clear()

        ' Six padding rows are added beyond the list, and those rows have no backing entry. With 3
        ' unknown dialogs the grid has 9 rows, and rows 3 to 8 are blank.
        Me.dgvUnknownDialogs.RowCount = Me.m_UnknownDialogs.Count + 6

        For Each UnknownDialog As KnownDialog In Me.m_UnknownDialogs
            With Me.dgvUnknownDialogs.Rows(nRow)
                .Cells(0).Value = UnknownDialog.DetectedVia
                .Cells(1).Value = UnknownDialog.DialogTitle
                If UnknownDialog.TextList.Count = 0 Then
                    .Cells(2).Value = String.Empty
                End If
                If UnknownDialog.TextList.Count = 1 Then
                    .Cells(2).Value = UnknownDialog.TextList(0)
                End If
                If UnknownDialog.TextList.Count > 1 Then
                    .Cells(2).Value = UnknownDialog.TextList(0) & "..."
                End If
            End With
            nRow = nRow + 1
        Next
    End Sub

    Private Sub cmuUnknownDialog_AddRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmuUnknownDialog_AddRule.Click
        Me.AddRuleForSelectedUnknown()
    End Sub

    Private Sub cmuKnownDialog_EditRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmuKnownDialog_EditRule.Click
        Me.EditKnownDialog()
    End Sub

    Private Sub cmuKnownDialog_RemoveRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmuKnownDialog_RemoveRule.Click
        ' Acts only when exactly one row is selected, and removes by row index because the grid
        ' mirrors the list order.
        If Not Me.dgvKnownDialogs.SelectedRows.Count = 1 Then Return
        Dim item As Int32 = Me.dgvKnownDialogs.SelectedRows(0).Index
        Me.KnownDialogs.RemoveAt(item)
        Me.loadKnownDialogs()
    End Sub

    Private Sub EditKnownDialog()
        If Not Me.dgvKnownDialogs.SelectedRows.Count = 1 Then Return
        Dim item As Int32 = Me.dgvKnownDialogs.SelectedRows(0).Index
        Dim activeDialog As KnownDialog = Me.KnownDialogs.Item(item)


        If activeDialog Is Nothing Then Return


        ' ruleForm is disposed when the Using block ends, whether or not the user confirmed.
        Using ruleForm As New DialogRule(activeDialog)
        ruleForm.IsEditMode = True
        If ruleForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Stores whatever ActiveDialog the rule form returns, replacing the old entry. It does
            ' not rely on the rule being edited in place.
            Me.KnownDialogs.Item(item) = ruleForm.ActiveDialog
            Me.loadKnownDialogs()
            Me.loadUnknownDialogs()
        End If
        End Using

    End Sub

    Private Sub AddRuleForSelectedUnknown()
        If Not Me.dgvUnknownDialogs.SelectedRows.Count = 1 Then Return
        Dim item As Int32 = Me.dgvUnknownDialogs.SelectedRows(0).Index
        ' Skips the padding rows. With 3 unknown dialogs, selecting row 5 gives item 5, which is
        ' at least 3, so the method returns.
        If item >= Me.UnknownDialogs.Count Then Return
        Dim activeDialog As KnownDialog = Me.UnknownDialogs.Item(item)


        If activeDialog Is Nothing Then Return


        Using ruleForm As New DialogRule(activeDialog)
        If ruleForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The new rule is added before the unknown entry is removed. The item index is still
            ' valid for the removal because nothing has been removed before it.
            Me.KnownDialogs.Add(ruleForm.ActiveDialog)
            Me.UnknownDialogs.RemoveAt(item)

            Me.loadKnownDialogs()
            Me.loadUnknownDialogs()
        End If
        End Using
    End Sub

    Private Sub dgvUnknownDialogs_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvUnknownDialogs.DoubleClick
        Me.AddRuleForSelectedUnknown()
    End Sub

    Private Sub dgvKnownDialogs_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvKnownDialogs.DoubleClick
        Me.EditKnownDialog()
    End Sub
End Class
