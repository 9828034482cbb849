' Stand-in for the MyXPButton control library (not served by any registry), written from the suite's
' callers only: a Windows Forms Button that keeps the shape, style and image offset it is given; an
' elliptic shape clips the button to an ellipse.
Imports System.Drawing.Drawing2D

Public Enum BtnShape
    Rectangle
    Ellipse
End Enum

Public Enum XPStyle
    [Default]
    Blue
    OliveGreen
    Silver
End Enum

Public Class MyXPButton
    Inherits Button

    Private _shape As BtnShape = BtnShape.Rectangle

    Public Property BtnStyle As XPStyle = XPStyle.Default
    ''' <summary>Offset of the button's image from where the Button would place it.</summary>
    Public Property AdjustImageLocation As Point

    Public Property BtnShape As BtnShape
        Get
            Return _shape
        End Get
        Set(value As BtnShape)
            _shape = value
            ApplyShape()
        End Set
    End Property

    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        MyBase.OnSizeChanged(e)
        ApplyShape()
    End Sub

    Private Sub ApplyShape()
        If _shape = BtnShape.Ellipse AndAlso Width > 0 AndAlso Height > 0 Then
            Dim p As New GraphicsPath
            p.AddEllipse(0, 0, Width, Height)
            Region = New Region(p)
        Else
            Region = Nothing
        End If
    End Sub
End Class
