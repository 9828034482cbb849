''' <summary>
''' Scrolling panel for TfrmVisorImagenes: double-buffered, and it keeps its scroll position when a
''' child takes the focus, so only panning moves the image.
''' </summary>
Public Class PanelModificado
    Inherits Panel

    Public Sub New()
        Me.DoubleBuffered = True
    End Sub

    Protected Overrides Function ScrollToControl(ByVal activeControl As Control) As Point
        Return Me.DisplayRectangle.Location
    End Function
End Class
