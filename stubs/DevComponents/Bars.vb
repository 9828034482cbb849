' Stand-in for the vendor's DevComponents DotNetBar library (not served by any registry), written from
' the suite's callers only: the controls that hold items (Bar, RibbonBar, ItemPanel, NavigationPane).
' Each shows its items on a Windows Forms ToolStrip.
Imports System.ComponentModel

Namespace DevComponents.DotNetBar

    ''' <summary>A control showing a row of items.</summary>
    Public MustInherit Class ItemContainerControl
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly _strip As New ToolStrip With {.Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden}

        Public Sub New()
            Items.Changed = AddressOf ShowItems
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            Controls.Add(_strip)
        End Sub

        Public ReadOnly Property Items As New ItemCollection(Of BaseItem)
        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(200, 25)
            End Get
        End Property
        ''' <summary>
        ''' Style and AntiAlias are only stored and change nothing that is drawn, since the
        ''' ToolStrip paints the items. In DotNetBar, Style picks the look the control is rendered
        ''' with.
        ''' </summary>
        Public Property Style As eDotNetBarStyle
        Public Property AntiAlias As Boolean
        Public Property ShowToolTips As Boolean
            Get
                Return _strip.ShowItemToolTips
            End Get
            Set(value As Boolean)
                _strip.ShowItemToolTips = value
            End Set
        End Property
        Public Property Images As ImageList
            Get
                Return _strip.ImageList
            End Get
            Set(value As ImageList)
                _strip.ImageList = value
            End Set
        End Property

        Private Sub ShowItems()
            _strip.Items.Clear()
            For Each i In Items
                If i.BeginGroup AndAlso _strip.Items.Count > 0 Then _strip.Items.Add(New ToolStripSeparator)
                _strip.Items.Add(i.MakeView(False))
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class Bar
        Inherits ItemContainerControl
        Public Property BarType As eBarType
        Public Property GrabHandleStyle As eGrabHandleStyle
        Public Property ItemSpacing As Integer
        Public Property Stretch As Boolean
    End Class

    Public Class RibbonBar
        Inherits ItemContainerControl
        Public Property AutoOverflowEnabled As Boolean
        Public Property ContainerControlProcessDialogKey As Boolean
        ''' <summary>Kept as set by the designer; this stand-in checks nothing.</summary>
        Public Property LicenseKey As String
        Public Property TitleVisible As Boolean
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property BackgroundMouseOverStyle As New ElementStyle
        Public ReadOnly Property TitleStyle As New ElementStyle
        Public ReadOnly Property TitleStyleMouseOver As New ElementStyle
    End Class

    Public Class ItemPanel
        Inherits ItemContainerControl
    End Class

    Public Class NavigationPane
        Inherits ItemContainerControl
    End Class

End Namespace
