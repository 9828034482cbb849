''' <summary>
''' Adds no members or handlers of its own here.
''' </summary>
Public Class TfrmSombreado

End Class
