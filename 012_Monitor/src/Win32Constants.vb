''' <summary>
''' Window message and CBT hook codes used by DialogWatcher.
''' </summary>
Public Module Win32Constants

    Public Const WM_COMMAND As Integer = &H111
    Public Const WM_GETTEXT As Integer = &HD

    Public Enum CBTEnum As Integer
        HCBT_ACTIVATE = 5
    End Enum

End Module
