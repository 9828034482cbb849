' Stand-in for the vendor's DevComponents DotNetBar library (not served by any registry), written from
' the suite's callers only: the items that bars, panels and tab strips hold. Each item shows itself as a
' Windows Forms ToolStrip item, whose clicks and text it hands on.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace DevComponents.DotNetBar

    ''' <summary>A list of items that tells its owner when it changes.</summary>
    Public Class ItemCollection(Of T As BaseItem)
        Inherits Collection(Of T)
        Friend Changed As Action

        Public Sub AddRange(newItems As T())
            For Each i In newItems
                Items.Add(i)
            Next
            Changed?.Invoke()
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            Changed?.Invoke()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As T)
            MyBase.SetItem(index, item)
            Changed?.Invoke()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            Changed?.Invoke()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed?.Invoke()
        End Sub
    End Class

    Public Class BaseItem
        Inherits Component
        Private _text As String = ""
        Private _tooltip As String = ""
        Private _visible As Boolean = True
        Private _image As Image
        Friend View As ToolStripItem

        Public Event Click As EventHandler

        Public Sub New()
            SubItems.Changed = AddressOf ShowSubItems
        End Sub

        Public Property Name As String = ""
        Public ReadOnly Property SubItems As New ItemCollection(Of BaseItem)
        Public Property BeginGroup As Boolean
        ''' <summary>
        ''' Cursor is only stored and never reaches the ToolStrip item, so the pointer does not
        ''' change over the item. In DotNetBar the item shows this cursor while the mouse is over
        ''' it.
        ''' </summary>
        Public Property Cursor As Cursor
        Public Property ForeColor As Color

        Public Overridable Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                If View IsNot Nothing Then View.Text = value
            End Set
        End Property
        Public Property Tooltip As String
            Get
                Return _tooltip
            End Get
            Set(value As String)
                _tooltip = value
                If View IsNot Nothing Then View.ToolTipText = value
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If View IsNot Nothing Then View.Available = value
            End Set
        End Property
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                If View IsNot Nothing Then View.Image = value
            End Set
        End Property

        ''' <summary>Raises Click as a user's click would.</summary>
        Public Sub RaiseClick()
            OnClick(EventArgs.Empty)
        End Sub
        Protected Overridable Sub OnClick(e As EventArgs)
            RaiseEvent Click(Me, e)
        End Sub

        ''' <summary>The ToolStrip item that shows this item; inMenu for a sub-item.</summary>
        Protected Overridable Function CreateView(inMenu As Boolean) As ToolStripItem
            Return New ToolStripLabel
        End Function

        Friend Function MakeView(inMenu As Boolean) As ToolStripItem
            View = CreateView(inMenu)
            View.Name = Name
            View.Text = _text
            View.ToolTipText = _tooltip
            If _image IsNot Nothing Then View.Image = _image
            View.Available = _visible
            If Not ForeColor.IsEmpty Then View.ForeColor = ForeColor
            AddHandler View.Click, Sub() OnClick(EventArgs.Empty)
            ShowSubItems()
            Return View
        End Function

        Private Sub ShowSubItems()
            Dim menu = TryCast(View, ToolStripDropDownItem)
            If menu Is Nothing Then Return
            menu.DropDownItems.Clear()
            For Each i In SubItems
                menu.DropDownItems.Add(i.MakeView(True))
            Next
            Dim button = TryCast(menu, ToolStripDropDownButton)
            If button IsNot Nothing Then button.ShowDropDownArrow = SubItems.Count > 0
        End Sub
    End Class

    Public Class ButtonItem
        Inherits BaseItem

        Public Sub New()
        End Sub
        Public Sub New(name As String, text As String)
            Me.Name = name
            Me.Text = text
        End Sub

        Public Property AutoExpandOnClick As Boolean
        Public Property ButtonStyle As eButtonStyle
        Public Property ImageIndex As Integer = -1
        Public Property ItemAlignment As eItemAlignment
        Public Property SubItemsExpandWidth As Integer

        Protected Overrides Function CreateView(inMenu As Boolean) As ToolStripItem
            Dim v As ToolStripDropDownItem = If(inMenu, New ToolStripMenuItem, CType(New ToolStripDropDownButton, ToolStripDropDownItem))
            If ImageIndex >= 0 Then v.ImageIndex = ImageIndex
            If ButtonStyle = eButtonStyle.TextOnlyAlways Then v.DisplayStyle = ToolStripItemDisplayStyle.Text
            If ItemAlignment = eItemAlignment.Far Then v.Alignment = ToolStripItemAlignment.Right
            Return v
        End Function
    End Class

    Public Class LabelItem
        Inherits BaseItem
        Public Property BorderSide As eBorderSide
        Public Property BorderType As eBorderType
    End Class

    ''' <summary>A drop-down list inside a bar.</summary>
    Public Class ComboBoxItem
        Inherits BaseItem
        Private ReadOnly _box As New ToolStripComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}

        Public Event SelectedIndexChanged As EventHandler

        Public Sub New()
            AddHandler _box.SelectedIndexChanged, Sub(s, e) RaiseEvent SelectedIndexChanged(Me, e)
        End Sub

        Public ReadOnly Property Items As ComboBox.ObjectCollection
            Get
                Return _box.Items
            End Get
        End Property
        Public Property SelectedIndex As Integer
            Get
                Return _box.SelectedIndex
            End Get
            Set(value As Integer)
                _box.SelectedIndex = value
            End Set
        End Property
        Public Property SelectedItem As Object
            Get
                Return _box.SelectedItem
            End Get
            Set(value As Object)
                _box.SelectedItem = value
            End Set
        End Property
        Public Property DropDownHeight As Integer
            Get
                Return _box.DropDownHeight
            End Get
            Set(value As Integer)
                _box.DropDownHeight = value
            End Set
        End Property
        Public Property ItemHeight As Integer
            Get
                Return _box.ComboBox.ItemHeight
            End Get
            Set(value As Integer)
                _box.ComboBox.ItemHeight = value
            End Set
        End Property

        Protected Overrides Function CreateView(inMenu As Boolean) As ToolStripItem
            Return _box
        End Function
    End Class

End Namespace

Namespace DevComponents.Editors

    ''' <summary>An entry of a ComboBoxEx or ComboBoxItem; the list shows its Text.</summary>
    Public Class ComboItem
        Public Property Text As String = ""
        Public Property Tag As Object
        ''' <summary>
        ''' FontSize is only stored. Neither ComboBoxEx's owner drawing, which uses the event's
        ''' font, nor the ToolStrip list reads it. In DotNetBar an entry is drawn at its own font
        ''' size.
        ''' </summary>
        Public Property FontSize As Single

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

End Namespace
