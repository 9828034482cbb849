''' <summary>
''' Text holds the encoded control text, and Id holds the positive control id from GetDlgCtrlID.
''' </summary>
Public Class ShellControl
    Public Text As String = String.Empty
    Public Id As Integer
End Class
