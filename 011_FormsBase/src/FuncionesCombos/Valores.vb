' Reads and sets the selection of ComboBoxEx controls holding ComboItem entries, matching by Tag
' or Text. TagSeleccionado casts SelectedItem, so it needs a selected ComboItem. The seekers pick
' the first match, or fall back to index 0 when items exist, and leave an empty combo untouched.
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.Editors
Namespace FuncionesCombos

Public Class Valores
    Public Shared Function TagSeleccionado(ByVal Combo As ComboBoxEx) As String
        Dim item As ComboItem = Combo.SelectedItem
        Return item.Tag.ToString
    End Function

    Public Shared Sub SeleccionaPorTag(ByVal Combo As ComboBoxEx, ByVal Tag As String)
        Dim item As ComboItem
        For A As Integer = 0 To Combo.Items.Count - 1
            item = Combo.Items(A)
            If item.Tag.ToString = Tag Then
                Combo.SelectedIndex = A
                Return
            End If
        Next
        If Combo.Items.Count > 0 Then
            Combo.SelectedIndex = 0
        End If

    End Sub
    Public Shared Sub SeleccionaPorTexto(ByVal Combo As ComboBoxEx, ByVal Tag As String)
        Dim item As ComboItem
        For A As Integer = 0 To Combo.Items.Count - 1
            item = Combo.Items(A)
            If item.Text.ToString = Tag Then
                Combo.SelectedIndex = A
                Return
            End If
        Next
        If Combo.Items.Count > 0 Then
            Combo.SelectedIndex = 0
        End If

    End Sub

End Class

End Namespace
