Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' The user32 calls DialogWatcher makes. Under Mono, Monitor.dll.config maps user32.dll to the
''' native stand-in built from stubs/User32.
''' </summary>
Public Class User32

    ''' <summary>
    ''' WH_CBT makes the hook procedure run with codes such as HCBT_ACTIVATE before a window is
    ''' activated.
    ''' </summary>
    Enum HookType As Integer
        WH_CBT = 5
    End Enum

    ''' <summary>
    ''' The native side keeps only a function pointer to this delegate, so the caller must hold a
    ''' reference to it until UnhookWindowsHookEx.
    ''' </summary>
    Delegate Function HookProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    ''' <summary>
    ''' Returning nonzero continues the enumeration, and returning zero stops it.
    ''' </summary>
    Delegate Function EnumWindowsProc(ByVal hwnd As IntPtr, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' The call returns IntPtr.Zero on failure; otherwise the handle it returns is the one
    ''' UnhookWindowsHookEx and CallNextHookEx take.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function SetWindowsHookEx(ByVal idHook As HookType, ByVal lpfn As HookProc, ByVal hMod As IntPtr, ByVal dwThreadId As Integer) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function UnhookWindowsHookEx(ByVal hhk As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' A hook procedure should pass every code on through this call, so that other hooks in the
    ''' chain still run.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function CallNextHookEx(ByVal hhk As IntPtr, ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' With WM_GETTEXT, wParam is the buffer capacity in characters, and the StringBuilder must
    ''' already have that capacity.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As StringBuilder) As IntPtr
    End Function

    ''' <summary>
    ''' nMaxCount includes the terminating null, and the result is the count of characters copied, 0
    ''' on failure.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function GetClassName(ByVal hWnd As IntPtr, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
    End Function

    ''' <summary>
    ''' Passing IntPtr.Zero as hwndChildAfter starts at the first child; passing the previous result
    ''' walks on to the next match.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function FindWindowEx(ByVal hwndParent As IntPtr, ByVal hwndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
    End Function

    ''' <summary>
    ''' The control ID found here is the one a WM_COMMAND message carries in the low word of wParam.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function GetDlgCtrlID(ByVal hWnd As IntPtr) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function EnumWindows(ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As Integer) As Integer
    End Function

End Class
