' Stand-in for the MyXPButton control library (not served by any registry), written from the suite's
' callers only: a Windows Forms Button that keeps the shape, style and image offset it is given.

Public Enum BtnShape
    Rectangle
End Enum

Public Enum XPStyle
    [Default]
End Enum

Public Class MyXPButton
    Inherits Button

    Public Property BtnStyle As XPStyle = XPStyle.Default
    ''' <summary>Offset of the button's image from where the Button would place it.</summary>
    Public Property AdjustImageLocation As Point
    Public Property BtnShape As BtnShape = BtnShape.Rectangle
End Class
