' Stand-in for the vendor's DevComponents DotNetBar library (not served by any registry), written from
' the suite's callers only: the styling enums and style objects, kept as plain settable values.
Namespace DevComponents.DotNetBar

    Public Enum eDotNetBarStyle
        Office2007
        StyleManagerControlled
    End Enum
    Public Enum eStyle
        Office2007Blue
        Office2007Silver
        Office2007Black
        Office2007VistaGlass
        Office2010Silver
        Windows7Blue
    End Enum
    Public Enum eTabStripStyle
        Office2007Document
        Office2007Dock
        VS2005Dock
        SimulatedTheme
        Metro
    End Enum
    Public Enum eTabLayoutType
        FixedWithNavigationBox
    End Enum
    Public Enum eButtonColor
        Magenta
        Office2007WithBackground
        OrangeWithBackground
    End Enum
    Public Enum eButtonStyle
        ImageAndText
        TextOnlyAlways
    End Enum
    Public Enum eImagePosition
        Right
    End Enum
    Public Enum eItemAlignment
        Far
    End Enum
    Public Enum eOrientation
        Vertical = 1
    End Enum
    Public Enum eBarType
        StatusBar
    End Enum
    Public Enum eGrabHandleStyle
        ResizeHandle
    End Enum
    Public Enum eBorderType
        SingleLine
        Sunken
    End Enum
    <Flags>
    Public Enum eBorderSide
        Left = 1
        Right = 2
        Top = 4
        Bottom = 8
    End Enum

    ''' <summary>The application-wide colour scheme.</summary>
    Public Class StyleManager
        Public Shared Property Style As eStyle
    End Class

    ''' <summary>A colour slot of a style (Style.BackColor1.Color = …).</summary>
    Public Class StyleColor
        Public Property Color As Color
    End Class

    ''' <summary>Background, border and title styles of the controls.</summary>
    Public Class ElementStyle
        Public Property [Class] As String = ""
        Public ReadOnly Property BackColor1 As New StyleColor
        Public ReadOnly Property BackColor2 As New StyleColor
        Public ReadOnly Property BorderColor As New StyleColor
        Public Property Border As eBorderType
        Public Property BorderSide As eBorderSide
        Public Property GradientAngle As Integer
    End Class

End Namespace
