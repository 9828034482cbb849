' Stand-in for the vendor's DevComponents DotNetBar library (not served by any registry), written from
' the suite's callers only: a tab control whose tabs each show one attached panel. The tab headers are
' Windows Forms ToolStrip buttons; only the selected tab's panel is visible.
Imports System.ComponentModel

Namespace DevComponents.DotNetBar

    Public Class TabStripTabChangedEventArgs
        Inherits EventArgs
    End Class

    Public Class TabItem
        Inherits BaseItem
        Private _attached As Control
        Friend Owner As TabControl

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>The panel shown while this tab is selected.</summary>
        Public Property AttachedControl As Control
            Get
                Return _attached
            End Get
            Set(value As Control)
                _attached = value
                Owner?.ShowSelected()
            End Set
        End Property

        Protected Overrides Function CreateView(inMenu As Boolean) As ToolStripItem
            Return New ToolStripButton
        End Function
    End Class

    Public Class TabControlPanel
        Inherits Panel
        Private _item As TabItem

        Public ReadOnly Property Style As New ElementStyle
        Public Property TabItem As TabItem
            Get
                Return _item
            End Get
            Set(value As TabItem)
                _item = value
                If value IsNot Nothing AndAlso value.AttachedControl IsNot Me Then value.AttachedControl = Me
            End Set
        End Property
    End Class

    Public Class TabControl
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly _strip As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Private _selected As Integer = -1

        Public Event SelectedTabChanged(sender As Object, e As TabStripTabChangedEventArgs)

        Public Sub New()
            Tabs.Changed = AddressOf TabsChanged
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            Controls.Add(_strip)
        End Sub

        Public ReadOnly Property Tabs As New ItemCollection(Of TabItem)
        ''' <summary>
        ''' Style, TabLayoutType, AntiAlias, CanReorderTabs and SelectedTabFont are only stored
        ''' here: nothing in this stub reads them, so the headers keep the plain ToolStrip look and
        ''' cannot be dragged into a new order, whereas in DotNetBar these settings change how the
        ''' tab strip is drawn and let the user reorder tabs.
        ''' </summary>
        Public Property Style As eTabStripStyle
        Public Property TabLayoutType As eTabLayoutType
        Public Property AntiAlias As Boolean
        Public Property CanReorderTabs As Boolean
        Public Property SelectedTabFont As Font
        Public Property TabsVisible As Boolean
            Get
                Return _strip.Visible
            End Get
            Set(value As Boolean)
                _strip.Visible = value
            End Set
        End Property

        Public Property SelectedTabIndex As Integer
            Get
                Return _selected
            End Get
            Set(value As Integer)
                If value = _selected Then Return
                _selected = value
                ShowSelected()
                RaiseEvent SelectedTabChanged(Me, New TabStripTabChangedEventArgs())
            End Set
        End Property

        Public Property SelectedTab As TabItem
            Get
                If _selected < 0 OrElse _selected >= Tabs.Count Then Return Nothing
                Return Tabs(_selected)
            End Get
            Set(value As TabItem)
                SelectedTabIndex = Tabs.IndexOf(value)
            End Set
        End Property

        ''' <summary>Selects the next visible tab; False when there is none.</summary>
        Public Function SelectNextTab() As Boolean
            Return [Step](1)
        End Function
        ''' <summary>Selects the previous visible tab; False when there is none.</summary>
        Public Function SelectPreviousTab() As Boolean
            Return [Step](-1)
        End Function

        Private Function [Step](stepBy As Integer) As Boolean
            Dim i = _selected + stepBy
            Do While i >= 0 AndAlso i < Tabs.Count
                If Tabs(i).Visible Then
                    SelectedTabIndex = i
                    Return True
                End If
                i += stepBy
            Loop
            Return False
        End Function

        Private Sub TabsChanged()
            _strip.Items.Clear()
            For Each t As TabItem In Tabs
                t.Owner = Me
                Dim header = DirectCast(t.MakeView(False), ToolStripButton)
                AddHandler header.Click, Sub() SelectedTab = t
                _strip.Items.Add(header)
            Next
            ShowSelected()
        End Sub

        ''' <summary>Shows the selected tab's panel and hides the others'.</summary>
        Friend Sub ShowSelected()
            For i = 0 To Tabs.Count - 1
                Dim t = Tabs(i)
                If t.View IsNot Nothing Then DirectCast(t.View, ToolStripButton).Checked = (i = _selected)
                If t.AttachedControl IsNot Nothing Then
                    t.AttachedControl.Visible = (i = _selected)
                    If i = _selected Then t.AttachedControl.BringToFront()
                End If
            Next
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            ' The header strip docks first, so the panels fill the space below it.
            If e.Control IsNot _strip Then _strip.SendToBack()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
