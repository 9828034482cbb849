' Stand-in for the vendor's DevComponents DotNetBar library (not served by any registry), written from
' the suite's callers only: the form and controls, each the Windows Forms control it extends plus the
' members the suite sets (styling kept as plain values).
Namespace DevComponents.DotNetBar

    Public Class Office2007Form
        Inherits Form
        Public Property EnableGlass As Boolean
    End Class

    Public Class ButtonX
        Inherits Button
        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle
        Public Property FocusCuesEnabled As Boolean
        Public Property ImagePosition As eImagePosition
    End Class

    Public Class LabelX
        Inherits Label
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property WordWrap As Boolean
        Private _align As StringAlignment
        Public Property TextAlignment As StringAlignment
            Get
                Return _align
            End Get
            Set(value As StringAlignment)
                _align = value
                TextAlign = {ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight}(value)
            End Set
        End Property
    End Class

End Namespace

Namespace DevComponents.DotNetBar.Controls

    ''' <summary>A TextBoxX's own button (ButtonCustom, ButtonCustom2), put inside the box once shown.</summary>
    Public Class InputButtonSettings
        Friend ReadOnly Button As New Button With {.Dock = DockStyle.Right, .Width = 22, .Visible = False, .Cursor = Cursors.Default}
        Private ReadOnly _owner As Control
        Friend Sub New(owner As Control)
            _owner = owner
        End Sub
        Public Property Visible As Boolean
            Get
                Return Button.Visible
            End Get
            Set(value As Boolean)
                If value AndAlso Button.Parent Is Nothing Then _owner.Controls.Add(Button)
                Button.Visible = value
            End Set
        End Property
        Public Property Text As String
            Get
                Return Button.Text
            End Get
            Set(value As String)
                Button.Text = value
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return Button.Enabled
            End Get
            Set(value As Boolean)
                Button.Enabled = value
            End Set
        End Property
        Public Property Image As Image
            Get
                Return Button.Image
            End Get
            Set(value As Image)
                Button.Image = value
            End Set
        End Property
    End Class

    ''' <summary>A text box with up to two buttons of its own at the right edge.</summary>
    Public Class TextBoxX
        Inherits TextBox
        Public Event ButtonCustomClick As EventHandler
        Public Event ButtonCustom2Click As EventHandler

        Public Sub New()
            ButtonCustom = New InputButtonSettings(Me)
            ButtonCustom2 = New InputButtonSettings(Me)
            AddHandler ButtonCustom.Button.Click, Sub(s, e) RaiseEvent ButtonCustomClick(Me, e)
            AddHandler ButtonCustom2.Button.Click, Sub(s, e) RaiseEvent ButtonCustom2Click(Me, e)
        End Sub

        Public ReadOnly Property ButtonCustom As InputButtonSettings
        Public ReadOnly Property ButtonCustom2 As InputButtonSettings
        Public ReadOnly Property Border As New ElementStyle
        ''' <summary>
        ''' FocusHighlightEnabled and WatermarkText are only kept, so nothing is painted from them.
        ''' DotNetBar's TextBoxX tints the box while it has focus, and it shows the watermark text
        ''' while the box is empty.
        ''' </summary>
        Public Property FocusHighlightEnabled As Boolean
        Public Property WatermarkText As String = ""
    End Class

    ''' <summary>A combo box; in owner-draw mode it draws each entry's text itself.</summary>
    Public Class ComboBoxEx
        Inherits ComboBox
        Public Property Style As eDotNetBarStyle
        Public Property FocusCuesEnabled As Boolean
        Public Property FocusHighlightEnabled As Boolean

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 Then
                TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

    Public Class CheckBoxX
        Inherits CheckBox
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Style As eDotNetBarStyle
        Public Property CheckValue As Object
    End Class

    Public Class ProgressBarX
        Inherits ProgressBar
        Public ReadOnly Property BackgroundStyle As New ElementStyle
    End Class

    Public Class ReflectionLabel
        Inherits Label
        Public ReadOnly Property BackgroundStyle As New ElementStyle

        ' The caption's markup (<b>, <i>, <font size="+n" color="...">) is drawn as its words: bold where
        ' it says <b>, at the size that size="+n" adds to the label's font.
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            ' Any <b> makes the whole caption bold, and <i> and color are dropped. No mirrored
            ' reflection is drawn below the text. DotNetBar's ReflectionLabel draws each marked
            ' span in its own style and adds a reflection beneath the caption.
            Dim tamaño = Font.Size + CSng(Val(System.Text.RegularExpressions.Regex.Match(Text, "size=""([+-]?\d+)""").Groups(1).Value))
            Using letra As New Font(Font.FontFamily, tamaño, If(Text.Contains("<b>"), FontStyle.Bold, FontStyle.Regular))
                TextRenderer.DrawText(e.Graphics, System.Text.RegularExpressions.Regex.Replace(Text, "<[^>]*>", ""), letra, ClientRectangle, ForeColor, TextFormatFlags.VerticalCenter)
            End Using
        End Sub
    End Class

    Public Class DataGridViewX
        Inherits DataGridView
        Public Property HighlightSelectedColumnHeaders As Boolean
        Public Property SelectAllSignVisible As Boolean
    End Class

    Public Class GroupPanel
        Inherits Panel
    End Class

    Public Class Slider
        Inherits TrackBar
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Style As eDotNetBarStyle
        Public Property FocusCuesEnabled As Boolean
        Private _orientation As eOrientation
        Public Property SliderOrientation As eOrientation
            Get
                Return _orientation
            End Get
            Set(value As eOrientation)
                _orientation = value
                Orientation = If(value = eOrientation.Vertical, Orientation.Vertical, Orientation.Horizontal)
            End Set
        End Property
    End Class

End Namespace
